Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the slip into strPrintBuffer, with a style code for each line in
    ''' intPrintBufferCounterAttr. Mode 0 prints the receipt heading, messages and the payment
    ''' section. Any other mode prints the centred amount due instead, and deposit is the only line
    ''' after the totals. Mode 2 also drops the column heading, the rules and the whole totals
    ''' block, but still prints every item line. Both DataHeader and MasterPreset must hold a row 0.
    ''' An exception anywhere ends the build, and the lines already added stay in the buffer with
    ''' the counter matching them.
    ''' </summary>
    Private Sub subCheckPrints(ByVal intPrintMode As Integer)

        'intPrintMode
        '0:Nomal
        '1:Pay
        '2:Check

        Dim s1 As String                 '文字数チェック用
        ' Reused for each right-hand figure: the formatted amount on item lines and on every
        ' label-and-amount line in the totals and payment sections. It is overwritten before each
        ' use, so it never carries a value from one line to the next.
        Dim s2 As String                 '金額文字列
        ' Display width of the item name after it is cut to 21 and after the optional star is
        ' added. The padding Space(21 - sX) depends on this width being at most 21.
        Dim sX As Long                 '文字数
        ' Holds two different widths: the label width on total-style lines and the quantity width
        ' on item lines. Its value is only meaningful right after the fncByteCheck call that sets
        ' it.
        Dim i1 As Long                 '文字数
        ' Every amount passes through this Long before it is formatted. Assigning a DataRow value
        ' here converts it implicitly, so a fractional value is rounded and a null value makes the
        ' conversion throw.
        Dim i2 As Long                 '金額
        ' Width of the formatted amount, used as Space(11 - i3) to right-align the amount in the
        ' last 11 columns of a line.
        Dim i3 As Long                 '文字数
        ' Quantity as text with one decimal place, right-aligned in the 6-column quantity field of
        ' an item line.
        Dim stu As String
        ' Indent for the centred lines in the amount-due branch. Dividing with / gives a Double,
        ' and storing it here rounds half to even, so 13.5 becomes 14 and 12.5 becomes 12.
        Dim lngIntLen As Integer

        ' Every line below runs under this one handler, including every DataSet lookup. An error
        ' in any field therefore stops all later lines, not just the line being built.
        Try

            ' The mode is tested again further down. The rules and the totals block test for <> 2,
            ' and the receipt total and closing section test for = 0. A new mode value has to be
            ' checked against each of these tests.
            If intPrintMode = 0 Then
                '領収書
                intPrintBufferCounter += 1
                ' The counter is raised first and both arrays are then resized to it. The counter
                ' therefore always equals the index of the last line, and the text and attribute
                ' arrays stay the same length. Every later block repeats this step and must keep
                ' the same order.
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The indent is typed as full-width spaces inside the literal rather than
                ' computed, so a change to the heading text means counting the spaces again by
                ' hand.
                strPrintBuffer(intPrintBufferCounter) = "　　　　　 領 収 書"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                ' Style 3 is shared with the two total lines, and most other lines use 0.
                intPrintBufferCounterAttr(intPrintBufferCounter) = 3

                ' The reprint mark comes first, and the void mark and time follow it inside this
                ' branch. The ElseIf below prints the void mark without a reprint mark, so a
                ' voided slip always shows it once. Both paths end with one blank line.
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("REPRINT_COUNT") <> 0 Then
                    '再印字
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' REPRINT_COUNT is only compared with zero. A first reprint and a later one
                    ' print the same banner, and the count itself never appears on the slip.
                    strPrintBuffer(intPrintBufferCounter) = "■■■■■■■■再印字■■■■■■■■"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    ' CInt throws on a null VOID_FLG. Only exactly 1 counts as voided. A value
                    ' such as 2 prints no void mark here or in the ElseIf, and the message block
                    ' below skips it too, because that block needs exactly 0.
                    If CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 1 Then
                        '取消
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        ' The same banner text is repeated in the ElseIf branch. Both copies must
                        ' be edited together so that reprinted and first-time voided slips look
                        ' alike.
                        strPrintBuffer(intPrintBufferCounter) = "◆◆◆◆◆◆◆◆ 取消 ◆◆◆◆◆◆◆◆"
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                        ' The void time gets its own line under the banner. CDate throws on a null
                        ' VOID_DATE, which ends the whole build at this point.
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        ' 12 spaces plus the 16-character date and time puts the void time at the
                        ' right of the banner width.
                        strPrintBuffer(intPrintBufferCounter) = Space(12) & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("yyyy-MM-dd") & " " & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("HH:mm")
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    '空行
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' This blank line closes the reprint block whether or not the void lines were
                    ' added inside it.
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ElseIf CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 1 Then
                    '取消
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' This branch runs only when REPRINT_COUNT is zero and VOID_FLG is 1, so a
                    ' first-time voided slip carries the void mark without a reprint banner.
                    strPrintBuffer(intPrintBufferCounter) = "◆◆◆◆◆◆◆◆ 取消 ◆◆◆◆◆◆◆◆"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' Uses the same format as the reprint branch: the date and the time are
                    ' formatted separately from one CDate value and joined with a space.
                    strPrintBuffer(intPrintBufferCounter) = Space(12) & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("yyyy-MM-dd") & " " & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("HH:mm")
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    '空行
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                ' Shop messages appear only on a slip that is not voided. Each of the five is
                ' skipped when empty, so the number of lines varies. A null value makes CStr
                ' throw.
                If CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 0 Then
                    'メッセージ
                    If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE1")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        ' 38 is the full line width, matching the 38-character rules and the limit
                        ' used for the section lines further down.
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE1")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE2")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE2")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE3")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE3")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE4")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE4")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE5")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("MESSAGE5")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                    '空行
                    intPrintBufferCounter += 1
                    ' This blank line is added even when all five messages are empty. An unvoided
                    ' receipt therefore always has at least this line between the heading block
                    ' and the section lines.
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

            Else
                ' This branch replaces the receipt heading, the void and reprint marks and the
                ' messages. Reprint and void status are not shown at all outside mode 0.
                s1 = "ご請求金額"
                i1 = fncByteCheck(s1)
                'インデント計算
                lngIntLen = (38 - i1) / 2

                'ご請求金額
                intPrintBufferCounter += 1
                ' The label is centred on the 38-column width using the indent computed above.
                ' Unlike the amount line below, it gets no trailing padding.
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = Space(lngIntLen) & s1
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                '空行
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                '金額合計
                i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") +
                     GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") +
                     GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") -
                     GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT")

                ' The "c" format follows the current culture's currency symbol and grouping,
                ' unlike the "#,0" used on every other amount line.
                s1 = StrConv(i2.ToString("c"), VbStrConv.None, 0)
                ' Example: a currency string of width 9 gives (17 - 9) / 2 = 4, so the line is 4 +
                ' 9 + 4 = 17 columns. Width 10 gives 3.5, which rounds to 4 and makes an 18-column
                ' line. A width above 17 gives a negative count, and Space throws.
                i1 = fncByteCheck(s1)
                'インデント計算
                lngIntLen = Fix(17 - i1) / 2
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' Padding is added on both sides, so the line width is the amount width plus twice
                ' lngIntLen.
                strPrintBuffer(intPrintBufferCounter) = Space(lngIntLen) & s1 & Space(lngIntLen)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                ' This line alone uses style 7, and the 17-column centring above is sized for it,
                ' not for the 38 used elsewhere.
                intPrintBufferCounterAttr(intPrintBufferCounter) = 7
                '空行
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            '営業所
            If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' Each section line is capped at 38 like the messages and is printed in every
                ' mode, so the shop details appear on receipts and on amount-due slips alike.
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            ' Unlike the name, first address and phone lines, these two fields are tested for
            ' DBNull before CStr. A null here simply leaves out the line, while a null in the
            ' other three makes CStr throw.
            If IsDBNull(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")) = False Then
                If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")) <> "" Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")), 1, 38)
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If
            End If
            If IsDBNull(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")) = False Then
                If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")) <> "" Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")), 1, 38)
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If
            End If
            If CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            '空行
            intPrintBufferCounter += 1
            ' This blank line always follows the section block, even when none of the section
            ' lines printed.
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            strPrintBuffer(intPrintBufferCounter) = ""
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            '卓
            If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TABLE_NAME") <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The table name is joined as text after the fixed prefix and is not cut to any
                ' width, so a long name runs past 38 columns.
                strPrintBuffer(intPrintBufferCounter) = "TABLE:" & GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TABLE_NAME")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            '開始時刻
            If IsDBNull(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME")) = False Then
                ' START_TIME is optional. A null value leaves out this line and does not throw.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' 22 spaces plus the 16 characters of "yyyy-MM-dd HH:mm" right-aligns the start
                ' time on the 38-column line.
                strPrintBuffer(intPrintBufferCounter) = Space(22) & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME")).ToString("yyyy-MM-dd") & " " & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME")).ToString("HH:mm")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            '宿泊客
            If IsDBNull(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")) = False Then
                ' A non-null ACCOUNTS_DATE puts its date and time on the right of the guest line,
                ' and the Else branch prints the guest number alone. CInt throws on a null
                ' GUEST_NUMBER in either branch.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' "GUEST:" (6) plus 3 digits plus 13 spaces plus 16 date characters fills 38
                ' columns. A guest number above 999 prints more digits and pushes the date past
                ' the edge.
                strPrintBuffer(intPrintBufferCounter) = "GUEST:" & CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER")).ToString("000") & Space(13) & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")).ToString("yyyy-MM-dd") & " " & CDate(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")).ToString("HH:mm")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            Else
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The guest number keeps its three-digit padding here too, so 7 prints as
                ' GUEST:007 with or without the date.
                strPrintBuffer(intPrintBufferCounter) = "GUEST:" & CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER")).ToString("000")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            ' Mode 2 lists the items without the rules and column heading, and without the totals
            ' that close this block further down.
            If intPrintMode <> 2 Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The rules are 38 characters long, the line width that all the padding in this
                ' method is built to fill.
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The heading labels are spaced by hand to sit over the 21, 6 and 11 column item
                ' fields. If those widths change, this literal has to be respaced to match.
                strPrintBuffer(intPrintBufferCounter) = "品 名                  数量       金額"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            '品名表示
            For Each drw As Object In GlobalInformation.ds.Tables("DataDetailsDisplay").Rows

                ' The staff name is appended only when STAFF_NAME is non-null and non-empty, and
                ' SET_FLG is non-null and above 0. Every other case prints the name alone. The
                ' order of the tests matters: each null check must come before the comparison it
                ' guards.
                If IsDBNull(drw("STAFF_NAME")) = True Then
                    ' CStr throws on a null MULTI_NAME. This happens in every branch below, and it
                    ' stops the slip at this item.
                    s1 = CStr(drw("MULTI_NAME"))
                    ' The 21 matches the name column width that the padding below assumes, and a
                    ' wider result makes Space(21 - sX) negative.
                    s1 = fncCharacterResultSE(s1, 1, 21)
                    sX = fncByteCheck(s1)
                ElseIf drw("STAFF_NAME") = "" Then
                    s1 = CStr(drw("MULTI_NAME"))
                    s1 = fncCharacterResultSE(s1, 1, 21)
                    sX = fncByteCheck(s1)
                ElseIf IsDBNull(drw("SET_FLG")) = True Then
                    s1 = CStr(drw("MULTI_NAME"))
                    s1 = fncCharacterResultSE(s1, 1, 21)
                    sX = fncByteCheck(s1)
                ElseIf drw("SET_FLG") > 0 Then
                    ' The 21 limit is applied to the joined text, not to the item name alone, so
                    ' the staff part shares the 21 columns with the name.
                    s1 = CStr(drw("MULTI_NAME") & "(" & drw("STAFF_NAME") & ")")
                    s1 = fncCharacterResultSE(s1, 1, 21)
                    sX = fncByteCheck(s1)
                Else
                    s1 = CStr(drw("MULTI_NAME"))
                    s1 = fncCharacterResultSE(s1, 1, 21)
                    sX = fncByteCheck(s1)
                End If
                ' The "*" goes into the printed name only, so the row keeps its name for the next
                ' print. Or evaluates both flags, so a null in either one throws even when the
                ' other is 1.
                If drw("RTAX_TARGET") = 1 Or drw("TO_TARGET") = 1 Then
                    ' The star is put in front and the result is cut to 21 again, so on a name
                    ' that already fills the column the star takes a column from the name.
                    s1 = fncCharacterResultSE("*" & s1, 1, 21)
                    ' The width is measured again because the star and the second cut changed the
                    ' text that the padding must fit.
                    sX = fncByteCheck(s1)
                End If

                ' The quantity always shows one decimal, so 2 prints as "2.0" and 1.25 prints as
                ' "1.3".
                stu = CDbl(drw("QUANTITY")).ToString("F1")
                ' i1 now holds the quantity width, which is used as Space(6 - i1) to right-align
                ' the quantity.
                i1 = fncByteCheck(stu)

                ' CLng throws on a null AMOUNT and rounds a fractional value half to even. For
                ' example, 100.5 becomes 100 and 101.5 becomes 102.
                i2 = CLng(drw("AMOUNT"))
                ' "#,0" adds group separators and no decimals. A negative amount gets a leading
                ' minus sign, which takes one of the 11 amount columns.
                s2 = i2.ToString("#,0")
                i3 = fncByteCheck(s2)

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The item line is 21 + 6 + 11 = 38 columns: name padded to 21, quantity
                ' right-aligned in 6, amount right-aligned in 11. For example, "2.0" (width 3)
                ' gets 3 spaces and "1,200" (width 5) gets 6 spaces. A quantity of 10000 gives
                ' "10000.0" (width 7), so Space gets -1 and throws, which stops the slip at this
                ' line.
                strPrintBuffer(intPrintBufferCounter) = s1 & Space(21 - sX) & Space(6 - i1) & stu & Space(11 - i3) & s2

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

            Next

            ' This second test of mode 2 opens the totals block. Every subtotal, discount,
            ' service, total, tax and footnote line below sits inside it.
            If intPrintMode <> 2 Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' This dashed rule closes the item list. The double rules further down mark the
                ' subtotal and total lines.
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' The gross subtotal and its closing rule appear only when there is a discount.
                ' Without one, the single subtotal below already equals the gross figure.
                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Or
            CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then

                    ' This is the gross subtotal, printed before any discount. Example: a
                    ' SUBTOTAL_AMOUNT of 10,000 with discounts of 1,000 and 500 prints this 10,000
                    ' line, the two discount lines, a double rule, and then the net subtotal.
                    s1 = "小 計"
                    i1 = fncByteCheck(s1)
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' Total-style lines are 27 + 11 = 38 columns: label padded to 27 and amount
                    ' right-aligned in 11. A label wider than 27 or an amount wider than 11 makes
                    ' Space throw.
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                End If
                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Then
                    ' The amount is formatted as stored, and the mark in the label shows that it
                    ' is a deduction. This line and the fixed discount line are tested separately,
                    ' so both can appear together.
                    s1 = "割 引▲"
                    i1 = fncByteCheck(s1)
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then
                    s1 = "値 引▲"
                    i1 = fncByteCheck(s1)
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Or
            CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' The double rule goes only under the discount lines. Without a discount, the
                    ' single subtotal follows the dashed rule directly.
                    strPrintBuffer(intPrintBufferCounter) = "======================================"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                s1 = "小 計"
                i1 = fncByteCheck(s1)
                ' This is the subtotal after both discounts. Example: 10,000 - (1,000 + 500) =
                ' 8,500.
                i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) -
                 (CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) +
                  CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")))
                s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                i3 = fncByteCheck(s2)

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' Positive adjustments are folded into the service charge line and negative ones
                ' go to the adjustment discount line below. A zero ADJUST_AMOUNT takes neither
                ' positive branch, so it adds nothing to either line. Example: service 1,000,
                ' ADJUST 200 and AUTO 30 prints 1,230. In this branch the line is printed even
                ' when SUBTOTAL_SERVICE_AMOUNT is 0.
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") > 0 Then
                    ' Both adjustments are positive here, so both are added into the service line.
                    ' The values are summed as late-bound objects and then stored as a Long.
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") > 0 Then
                        s1 = "サービス料"
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") +
                         GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") +
                         GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        ' ADJUST_AMOUNT is positive and AUTO_ADJUST_AMOUNT is zero or negative, so
                        ' only ADJUST_AMOUNT joins the service charge. Example: service 1,000,
                        ' ADJUST 200 and AUTO -30 prints 1,200 here and 30 on the adjustment
                        ' discount line.
                        s1 = "サービス料"
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") +
                         GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                Else

                    ' Outside the ADJUST_AMOUNT > 0 branch, a service line appears when
                    ' SUBTOTAL_SERVICE_AMOUNT is non-zero or AUTO_ADJUST_AMOUNT is positive, so a
                    ' positive AUTO_ADJUST_AMOUNT alone still prints one here.
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") > 0 Then
                        ' ADJUST_AMOUNT is zero or negative and AUTO_ADJUST_AMOUNT is positive.
                        ' Example: service 0 with AUTO 50 still prints a service line of 50.
                        s1 = "サービス料"
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") +
                         GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        ' Neither adjustment is positive, so the service line appears only for a
                        ' non-zero base amount. CLng throws on a null value.
                        If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT")) <> 0 Then
                            s1 = "サービス料"
                            i1 = fncByteCheck(s1)
                            i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT"))
                            s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                            i3 = fncByteCheck(s2)

                            intPrintBufferCounter += 1
                            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                            strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                            intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                        End If
                    End If

                End If
                ' This mirrors the service block so each adjustment lands on exactly one line. A
                ' positive amount was already shown with the service charge, and a negative one is
                ' shown here as a positive number after the mark.
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") < 0 Then
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") < 0 Then
                        s1 = "調整値引▲"
                        i1 = fncByteCheck(s1)
                        ' Both amounts are negative, so their sum is flipped in sign. Example:
                        ' (-200 + -30) * -1 = 230.
                        i2 = (GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") +
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) * -1
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        ' ADJUST_AMOUNT is negative and AUTO_ADJUST_AMOUNT is zero or positive. A
                        ' positive AUTO_ADJUST_AMOUNT already went into the service line. Example:
                        ' ADJUST -200 prints 200 here.
                        s1 = "調整値引▲"
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") * -1
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                Else
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") < 0 Then
                        ' ADJUST_AMOUNT is zero or positive and AUTO_ADJUST_AMOUNT is negative.
                        ' Any positive ADJUST_AMOUNT already went into the service line. Example:
                        ' AUTO -30 prints 30 here.
                        s1 = "調整値引▲"
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") * -1
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                End If


                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The total gets a double rule above it and another below, which sets it apart
                ' from the subtotal and tax lines.
                strPrintBuffer(intPrintBufferCounter) = "======================================"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' The receipt total leaves the deposit in and prints it separately further down.
                ' Other modes subtract it, matching the amount due printed at the top. Example:
                ' total 11,000 with deposit 3,000 prints 11,000 on a receipt and 8,000 otherwise.
                If intPrintMode = 0 Then
                    s1 = "合 計"
                    i1 = fncByteCheck(s1)
                    ' The printed total is TOTAL_AMOUNT plus both adjustments, summed as
                    ' late-bound objects. Example: TOTAL 11,000, ADJUST 200 and AUTO -30 prints
                    ' 11,170.
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") +
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") +
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 3
                Else
                    s1 = "合 計"
                    i1 = fncByteCheck(s1)
                    ' This is the same expression as the amount-due line at the top of the slip,
                    ' so the two figures agree. If one of them is changed, the other must be
                    ' changed to match.
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") +
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") +
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") -
                      GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 3
                End If

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "======================================"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' The CTAX and RTAX tax lines are tested separately, each on its own non-zero
                ' amount, so both can appear on one slip.
                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT")) <> 0 Then

                    ' The rate is joined as stored, so a rate of 10 gives a label of "10%"
                    ' followed by the text.
                    s1 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") & "%消費税"
                    i1 = fncByteCheck(s1)
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                End If

                ' The footnote explaining the "*" added to item names is printed only when this
                ' tax amount is non-zero.
                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT")) <> 0 Then
                    ' The label uses the same text as the line above, so the two tax lines differ
                    ' only by the stored rate.
                    s1 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") & "%消費税"
                    i1 = fncByteCheck(s1)
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' The footnote is tied to this tax amount, not to whether any item was
                    ' actually starred in the list above.
                    strPrintBuffer(intPrintBufferCounter) = "*は軽減税率対象商品です"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

            End If

            ' Only the receipt gets the deposit, payment, change and account-code lines. The other
            ' modes take the Else branch, which adds only a deposit line.
            If intPrintMode = 0 Then

                '空行
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' The deposit is shown only when it is positive. A zero or negative deposit adds
                ' no line here.
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT") > 0 Then
                    s1 = "預り金"
                    i1 = fncByteCheck(s1)
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                End If

                ' Payment 1 is printed whatever PAYMENT1_FLG holds, because both branches build
                ' the same line.
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_FLG") = 1 Then
                    ' Payment names are cut to 27 so that they fill the label column of a
                    ' total-style line, and CStr throws on a null name.
                    s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME")), 1, 27)
                    i1 = fncByteCheck(s1)
                    ' PAYMENT1_AMOUNT converts implicitly to the Long, so a null amount throws
                    ' here.
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                Else
                    s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME")), 1, 27)
                    i1 = fncByteCheck(s1)
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                End If

                ' Payments 2 and 3 are printed only when their flag is non-zero.
                If CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_FLG")) <> 0 Then

                    ' Flag 1 and any other non-zero value build the same line, so the inner test
                    ' does not change the output.
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_FLG") = 1 Then
                        s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME")), 1, 27)
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME")), 1, 27)
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                End If

                If CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_FLG")) <> 0 Then

                    ' As with payment 2, both inner branches build the same line, so any non-zero
                    ' PAYMENT3_FLG prints it.
                    If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_FLG") = 1 Then
                        s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME")), 1, 27)
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        s1 = fncCharacterResultSE(CStr(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME")), 1, 27)
                        i1 = fncByteCheck(s1)
                        i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT")
                        s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                        i3 = fncByteCheck(s2)

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                End If

                'つり銭
                If CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_CHANGE")) +
                CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_CHANGE")) +
                CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_CHANGE")) <> 0 Then
                    '空行
                    intPrintBufferCounter += 1
                    ' This separating blank line, like the change line, appears only when the
                    ' three change amounts sum to something other than zero. A negative sum counts
                    ' too.
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    s1 = "つり銭"
                    ' The same 27 limit applies as for payment names, so the label fits the label
                    ' column.
                    s1 = fncCharacterResultSE(s1, 1, 27)
                    i1 = fncByteCheck(s1)
                    ' The three change amounts are added together and printed as one figure.
                    ' Example: 500, 0 and 0 print 500, and CLng throws if any of the three is
                    ' null.
                    i2 = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_CHANGE")) +
                     CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_CHANGE")) +
                     CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_CHANGE"))
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '空行
                intPrintBufferCounter += 1
                ' The blank line before the codes is always added, whether or not a change line
                ' was printed.
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' This prints the account code padded to 4 digits and the check number padded to
                ' 5. Example: 12 and 345 print as "0012 00345". Larger values print more digits,
                ' and values beyond the Integer range make CInt throw.
                strPrintBuffer(intPrintBufferCounter) = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_CODE")).ToString("0000") & " " & CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("CHECK_NO")).ToString("00000")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

            Else
                '2020.12.15
                '立会い確認の時に、預り金があるときに表示する
                If GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT") > 0 Then
                    ' In mode 2 there is no totals block, so this line comes directly after the
                    ' last item line. In mode 1 it follows the closing double rule and tax lines.
                    s1 = "預り金"
                    i1 = fncByteCheck(s1)
                    i2 = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT")
                    s2 = StrConv(i2.ToString("#,0"), VbStrConv.None, 0)
                    i3 = fncByteCheck(s2)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = s1 & Space(27 - i1) & Space(11 - i3) & s2
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '2020.12.15
            End If

        Catch ex As Exception
            ' The error text goes to ShowMessage and the sub returns normally, so the caller gets
            ' no exception and has to judge the result from the buffer and the counter.
            ShowMessage(ex.Message, 0)
        End Try

    End Sub

End Class
