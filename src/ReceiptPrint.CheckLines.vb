Partial Public Class ReceiptPrint

    ''' <summary>
    ''' Appends the lines of one check to strPrintBuffer and a matching attribute to
    ''' intPrintBufferCounterAttr. Mode 0 prints the 領収書 title, reprint and void marks, messages,
    ''' payments, change and check number. Other modes print ご請求金額 with the amount still due. Mode 2
    ''' also leaves out the item column header, the rules and the whole totals block. Only row 0 of
    ''' DataHeader and MasterPreset is read.
    ''' </summary>
    Private Sub subCheckPrints(ByVal intPrintMode As Integer)
        '会計票
        Dim strItemNameBase As String
        ' The item and totals sections reuse these few variables for every line. Each time
        ' strItemName or strItemCount is assigned, its width is measured again at once, so padding
        ' never uses a width left over from an earlier line.
        Dim strItemName As String
        Dim strItemOne As String
        Dim strItemCount As String
        ' The widths come from fncByteCheck rather than Len. All padding counts columns the way
        ' that function measures them, and the 38, 27, 21, 17, 11 and 6 used in this method are in
        ' the same measure.
        Dim lngItemNameByte As Long
        Dim lngItemOneByte As Long
        Dim lngItemCountByte As Long
        Dim lngAppendCount As Long
        Dim strBuffer As String
        Dim strDateBuffer As String
        Dim intDateBuffer As Integer
        ' lngAmount is reused for the heading amount and for every totals, payment and change
        ' line, and it is always set just before it is formatted.
        Dim lngAmount As Long
        Dim lngBufferLength As Long
        Dim i As Integer

        ' Any exception raised below, such as a missing table, an empty DataHeader or
        ' MasterPreset, a DBNull passed to CStr or CDate, or a negative count given to Space, is
        ' caught by the Catch and thrown again to the caller. The buffer then keeps only the
        ' lines appended before the failure, so the exception, not a short printout, is how a
        ' data problem shows up.
        Try
            ' Mode 0 adds the title, the reprint and void marks and the shop messages. Every other
            ' mode adds the heading and the amount due instead.
            If intPrintMode = 0 Then
                '領収書
                intPrintBufferCounter += 1
                ' Every line is appended the same way. The counter is raised, then both arrays are
                ' grown to the same bound, so that strPrintBuffer(i) and
                ' intPrintBufferCounterAttr(i) always describe one line. The method never resets
                ' the counter; it appends after whatever the buffer already holds.
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The title's indent is written into the literal. The ご請求金額 heading in the other
                ' branch is instead centred by computation.
                strPrintBuffer(intPrintBufferCounter) = "　　　　　 領 収 書"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 3
                ' Any non-zero REPRINT_COUNT marks the copy as a reprint. The void mark can follow
                ' in either branch.
                If ds.Tables("DataHeader").Rows(0).Item("REPRINT_COUNT") <> 0 Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' The reprint banner and the void lines below carry attribute 0, the same as
                    ' plain text lines.
                    strPrintBuffer(intPrintBufferCounter) = "■■■■■■■■再印字■■■■■■■■"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    ' VOID_FLG is tested here and again in the Else branch. A voided check
                    ' therefore gets the void mark and time on its first print as well as on
                    ' reprints.
                    If CInt(ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 1 Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = "◆◆◆◆◆◆◆◆ 取消 ◆◆◆◆◆◆◆◆"
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        ' 12 spaces plus the 16 characters of date and time give a 28-column line.
                        strPrintBuffer(intPrintBufferCounter) = Space(12) & _
                                                                CDate(ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("yyyy-MM-dd") & _
                                                                " " & _
                                                                CDate(ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("HH:mm")
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    End If

                    ' In the reprint branch the blank line always follows. In the other branch it
                    ' follows only when a void mark was printed.
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                Else
                    ' This branch adds the same void mark and time as the reprint branch, followed
                    ' by its own blank line.
                    If CInt(ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 1 Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = "◆◆◆◆◆◆◆◆ 取消 ◆◆◆◆◆◆◆◆"
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = Space(12) & _
                                                                CDate(ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("yyyy-MM-dd") & _
                                                                " " & _
                                                                CDate(ds.Tables("DataHeader").Rows(0).Item("VOID_DATE")).ToString("HH:mm")
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = ""
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                End If


                ' Shop messages are left off a voided check. The section name, address and phone
                ' below are printed either way.
                If CInt(ds.Tables("DataHeader").Rows(0).Item("VOID_FLG")) = 0 Then

                    'メッセージヘッダー
                    If CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE1")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        ' The MESSAGE columns have no DBNull check. CStr on DBNull throws, which
                        ' ends the whole method through the Catch. SECTION_ADD2 and SECTION_ADD3
                        ' are the only preset columns tested for DBNull.
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE1")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                    ' MESSAGE2 to MESSAGE5 are tested each on its own, so an empty MESSAGE1 does
                    ' not stop the later messages from printing.
                    If CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE2")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE2")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                    If CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE3")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE3")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                    If CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE4")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE4")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                    If CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE5")) <> "" Then
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("MESSAGE5")), 1, 38)
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If

                    ' The blank line after the messages is added only on this non-void path. A
                    ' voided check goes straight on to the section name.
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

            Else
                'ご請求金額
                strBuffer = "ご請求金額"
                ' The heading width is measured rather than fixed, so changing the heading text
                ' changes its indent with it.
                lngBufferLength = fncByteCheck(strBuffer)
                ' Centres the heading in 38 columns. CInt rounds halves to even, so a width of 10
                ' gives (38 - 10) / 2 = 14 spaces, and a width of 11 gives 13.5, which becomes 14.
                intDateBuffer = CInt((38 - lngBufferLength) / 2)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' Only the left side is padded, and nothing follows the heading on its line.
                strPrintBuffer(intPrintBufferCounter) = Space(intDateBuffer) & strBuffer
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                'お会計
                lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + _
                                 ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + _
                                 ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") - _
                                 ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT"))
                ' This is the amount still to pay: TOTAL_AMOUNT + ADJUST_AMOUNT +
                ' AUTO_ADJUST_AMOUNT - DEPOSIT_AMOUNT, for example 10,000 + 500 + 0 - 3,000 =
                ' 7,500. It must stay equal to the 合計 figure printed in the non-zero modes further
                ' down. The "c" format takes its currency symbol and separators from the current
                ' culture.
                strBuffer = StrConv(lngAmount.ToString("c"), VbStrConv.None)
                ' The measured text includes the currency symbol and separators, so a culture with
                ' a longer symbol widens the amount and reduces the padding around it.
                lngBufferLength = fncByteCheck(strBuffer)
                ' Fix on a whole number changes nothing, and the division gives a Double that is
                ' stored in an Integer with banker's rounding. For a width of 7: (17 - 7) / 2 = 5
                ' spaces on each side, 17 columns in all. For a width of 8: 4.5 becomes 4, giving
                ' 16 columns. A width over 17 makes the count negative, so Space throws and the
                ' method stops through the Catch.
                intDateBuffer = Fix(17 - lngBufferLength) / 2
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The same number of spaces goes on both sides, so the amount is centred within 17
                ' columns rather than the 38 used for other lines.
                strPrintBuffer(intPrintBufferCounter) = Space(intDateBuffer) & _
                                                        strBuffer & _
                                                        Space(intDateBuffer)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                ' Attribute 7 is used only on this amount line, and 3 only on the title and 合計
                ' lines. The meaning of the attribute belongs to the code that reads the buffer.
                intPrintBufferCounterAttr(intPrintBufferCounter) = 7
                ' After this blank line the heading path joins the shop block that mode 0 also
                ' prints.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            'セクション名
            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            ' DBNull must be tested before CStr, which throws on DBNull.
            If Not IsDBNull(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")) Then
                If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")) <> "" Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")), 1, 38)
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If
            End If
            If Not IsDBNull(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")) Then
                If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")) <> "" Then
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")), 1, 38)
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If
            End If
            'セクション電話番号
            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")) <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = fncCharacterResultSE(CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")), 1, 38)
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            ' This blank line always separates the shop block from the check header, in every
            ' mode.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            strPrintBuffer(intPrintBufferCounter) = ""
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0

            'ヘッダー部分
            If ds.Tables("DataHeader").Rows(0).Item("TABLE_NAME") <> "" Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "TABLE:" & ds.Tables("DataHeader").Rows(0).Item("TABLE_NAME")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            ' START_TIME and ACCOUNTS_DATE are each tested for DBNull before CDate, so either one
            ' may be missing and the check still prints.
            If Not IsDBNull(ds.Tables("DataHeader").Rows(0).Item("START_TIME")) Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' 22 spaces plus "yyyy-MM-dd HH:mm" (16 characters) fill exactly 38 columns and
                ' put the time flush right.
                strPrintBuffer(intPrintBufferCounter) = Space(22) & _
                                                        CDate(ds.Tables("DataHeader").Rows(0).Item("START_TIME")).ToString("yyyy-MM-dd") & _
                                                        " " & _
                                                        CDate(ds.Tables("DataHeader").Rows(0).Item("START_TIME")).ToString("HH:mm")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If
            ' When ACCOUNTS_DATE is present, the GUEST line carries it. A check can show both
            ' times, only one of them, or just the guest count.
            If Not IsDBNull(ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")) Then
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' "GUEST:" (6) + three digits + 13 spaces + 16 characters of date = 38. Guest 7
                ' prints as "007". A number of 1000 or more widens the line past 38.
                strPrintBuffer(intPrintBufferCounter) = "GUEST:" & _
                                                        CInt(ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER")).ToString("000") & _
                                                        Space(13) & _
                                                        CDate(ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")).ToString("yyyy-MM-dd") & _
                                                        " " & _
                                                        CDate(ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_DATE")).ToString("HH:mm")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            Else
                ' Without ACCOUNTS_DATE, only the guest count is printed, with no date.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "GUEST:" & _
                                                        CInt(ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER")).ToString("000")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0
            End If

            ' Mode 2 lists items with no column header and no rules around them.
            If intPrintMode <> 2 Then
                ' Modes 0 and 1 print a rule, the column header and a second rule before the
                ' items.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' The header words are placed by spaces inside the literal. Changing the 21, 6 or
                ' 11 column widths below means editing this text to match.
                strPrintBuffer(intPrintBufferCounter) = "品 名                  数量       金額"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

            End If

            ' One line per detail row. An empty table prints no item lines, but the rules and
            ' totals still follow.
            For Each objRow As Object In ds.Tables("DataDetailsDisplay").Rows
                ' With binds objRow, so each bare .Item call in this block reads the current
                ' detail row.
                With objRow
                    '担当者コードNULL
                    If IsDBNull(.Item("STAFF_NAME")) Then
                        ' IsDBNull must be tested before comparing STAFF_NAME with "". A
                        ' late-bound "=" between DBNull and a String throws rather than returning
                        ' False.
                        strItemName = fncCharacterResultSE(CStr(.Item("MULTI_NAME")), 1, 21)
                        lngItemNameByte = fncByteCheck(strItemName)
                    ' An empty staff name is treated the same as a missing one.
                    ElseIf .Item("STAFF_NAME") = "" Then
                        '担当者コードNULL
                        strItemName = fncCharacterResultSE(CStr(.Item("MULTI_NAME")), 1, 21)
                        lngItemNameByte = fncByteCheck(strItemName)
                    Else
                        ' A DBNull SET_FLG is caught here, before the late-bound > 0 test below
                        ' sees it.
                        If IsDBNull(.Item("SET_FLG")) Then
                            strItemName = fncCharacterResultSE(CStr(.Item("MULTI_NAME")), 1, 21)
                            lngItemNameByte = fncByteCheck(strItemName)
                        ' The staff name is appended in brackets only when STAFF_NAME is non-empty
                        ' and SET_FLG is greater than zero. A DBNull SET_FLG prints the plain
                        ' name. The 21 passed here must match the 21 used in the padding below.
                        ElseIf .Item("SET_FLG") > 0 Then
                            ' The staff name is added before the cut, so a long item name can lose
                            ' the bracketed part. A 19-column name plus "(A)" measures 22 and is
                            ' cut back to 21.
                            strItemName = fncCharacterResultSE(CStr(.Item("MULTI_NAME") & "(" & .Item("STAFF_NAME") & ")"), 1, 21)
                            lngItemNameByte = fncByteCheck(strItemName)
                        Else
                            strItemName = fncCharacterResultSE(CStr(.Item("MULTI_NAME")), 1, 21)
                            lngItemNameByte = fncByteCheck(strItemName)
                        End If
                    End If
                    'レートで消費税の場合"*"を付ける
                    If .Item("RTAX_TARGET") = 1 Or .Item("TO_TARGET") = 1 Then
                        ' The "*" goes into the printed name only, not into the DataTable row, so a
                        ' second print of the same DataSet shows it once. It is what the footnote
                        ' "*は軽減税率対象商品です" refers to, but that footnote is printed only when
                        ' SUBTOTAL_RTAX_AMOUNT is non-zero.
                        strItemName = fncCharacterResultSE("*" & strItemName, 1, 21)
                        lngItemNameByte = fncByteCheck(strItemName)
                    End If

                    ' The quantity always shows one decimal, so 2 prints as "2.0" and 1.25 as
                    ' "1.3".
                    strItemOne = CDbl(.Item("QUANTITY")).ToString("F1")
                    ' The quantity is measured after formatting. A value such as 12345.0 takes 7
                    ' columns, one more than its 6-column field.
                    lngItemOneByte = fncByteCheck(strItemOne)

                    strItemCount = CLng(.Item("AMOUNT")).ToString("#,0")
                    ' AMOUNT has thousands separators and no decimals. Up to 999,999,999 (11
                    ' characters) fits the amount column, and a minus sign, as in -1,200, uses one
                    ' of those columns.
                    lngItemCountByte = fncByteCheck(strItemCount)

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' The column layout is a 21-wide name, then quantity right-aligned in 6, then
                    ' amount right-aligned in 11, giving 38. Example: "*Beer" (width 5) gets 16
                    ' spaces, "2.0" gets 3 and "1,200" gets 6. If any part is wider than its
                    ' column, Space receives a negative count and throws.
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(21 - lngItemNameByte) & _
                                                            Space(6 - lngItemOneByte) & _
                                                            strItemOne & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End With
            Next

            ' Everything down to the tax lines is left out in mode 2.
            If intPrintMode <> 2 Then
                ' This rule closes the item list.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' The pre-discount 小計 line and the double rule below appear only when at least one
                ' discount is non-zero.
                If CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Or _
                   CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then
                    '小計
                    strItemName = "小 計"
                    lngItemNameByte = fncByteCheck(strItemName)
                    ' SUBTOTAL_AMOUNT is printed as stored. The discounts are taken off it only
                    ' for the second 小計 line.
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT"))
                    ' VbStrConv.None performs no conversion, so each StrConv call on an amount
                    ' leaves the text from ToString as it is.
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' Totals lines use a label padded to 27 and an amount right-aligned in 11,
                    ' giving the same 38 columns. The 27 must equal the width passed to
                    ' fncCharacterResultSE for payment names.
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                ' Each discount is printed as its stored figure after the ▲ label. The second 小計
                ' subtracts the same figures, so a discount stored as 1,000 prints 1,000 here and
                ' lowers that 小計 by 1,000.
                If CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Then
                    '割引
                    strItemName = "割 引▲"
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                ' The 値引 line follows 割引 and uses DISCOUNT_AMOUNT the same way.
                If CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then
                    '値引
                    strItemName = "値 引▲"
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                If CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) <> 0 Or _
                   CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) <> 0 Then
                    '区切り線
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' This double rule separates the discount lines from the net 小計 that follows.
                    strPrintBuffer(intPrintBufferCounter) = "======================================"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '小計（サービス料以外）
                strItemName = "小 計"
                lngItemNameByte = fncByteCheck(strItemName)
                ' This is the subtotal after both discounts: 10,000 - (1,000 + 500) = 8,500. It is
                ' printed even when no discount applies, in which case it equals SUBTOTAL_AMOUNT.
                lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) - _
                               (CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT")) + _
                               CLng(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")))
                strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                lngItemCountByte = fncByteCheck(strItemCount)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                        Space(27 - lngItemNameByte) & _
                                                        Space(11 - lngItemCountByte) & _
                                                        strItemCount
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' A positive ADJUST_AMOUNT always produces a サービス料 line, even when
                ' SUBTOTAL_SERVICE_AMOUNT is zero. Without it, the line appears only for a
                ' non-zero SUBTOTAL_SERVICE_AMOUNT. A positive AUTO_ADJUST_AMOUNT is added in both
                ' cases.
                If ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") > 0 Then

                    ' The four combinations below give at most one service line: both adjustments
                    ' positive, only ADJUST_AMOUNT positive, only AUTO_ADJUST_AMOUNT positive, or
                    ' neither. In the last case the line prints only for a non-zero
                    ' SUBTOTAL_SERVICE_AMOUNT.
                    If ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") > 0 Then

                        strItemName = "サービス料"
                        lngItemNameByte = fncByteCheck(strItemName)
                        ' Example: 800 + 200 + 50 = 1,050.
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                               Space(27 - lngItemNameByte) & _
                                                               Space(11 - lngItemCountByte) & _
                                                               strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    Else

                        strItemName = "サービス料"
                        lngItemNameByte = fncByteCheck(strItemName)
                        ' A zero or negative AUTO_ADJUST_AMOUNT is left out here, so 800 + 200
                        ' gives 1,000. A negative one goes to the 調整値引 line instead.
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                Space(27 - lngItemNameByte) & _
                                                                Space(11 - lngItemCountByte) & _
                                                                strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    End If

                Else

                    If ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") > 0 Then

                        ' With no positive ADJUST_AMOUNT, a positive AUTO_ADJUST_AMOUNT still
                        ' prints a service line, even with no service subtotal.
                        strItemName = "サービス料"
                        lngItemNameByte = fncByteCheck(strItemName)
                        ' Example: 800 + 30 = 830. A negative ADJUST_AMOUNT goes to the 調整値引 line
                        ' instead.
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                Space(27 - lngItemNameByte) & _
                                                                Space(11 - lngItemCountByte) & _
                                                                strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else

                        ' With no positive adjustment and a zero service subtotal, no service line
                        ' is printed at all.
                        If CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT")) <> 0 Then

                            strItemName = "サービス料"
                            lngItemNameByte = fncByteCheck(strItemName)
                            lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT"))
                            strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                            lngItemCountByte = fncByteCheck(strItemCount)
                            intPrintBufferCounter += 1
                            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                            strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                    Space(27 - lngItemNameByte) & _
                                                                    Space(11 - lngItemCountByte) & _
                                                                    strItemCount
                            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                            intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                        End If
                    End If
                End If

                ' Negative adjustments are printed as a positive figure after the ▲ label. Each of
                ' ADJUST_AMOUNT and AUTO_ADJUST_AMOUNT is included here only when it is below
                ' zero. A positive one has already gone into the サービス料 line above.
                If ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") < 0 Then

                    ' In this branch a positive AUTO_ADJUST_AMOUNT is not part of the figure,
                    ' since it was already added to the service line.
                    If ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") < 0 Then

                        strItemName = "調整値引▲"

                        lngItemNameByte = fncByteCheck(strItemName)
                        ' Example: (-300 + -20) * -1 = 320.
                        lngAmount = CLng((ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) * (-1))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                               Space(27 - lngItemNameByte) & _
                                                               Space(11 - lngItemCountByte) & _
                                                               strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    Else

                        strItemName = "調整値引▲"
                        lngItemNameByte = fncByteCheck(strItemName)
                        ' Example: -300 * -1 = 300.
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") * (-1))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                               Space(27 - lngItemNameByte) & _
                                                               Space(11 - lngItemCountByte) & _
                                                               strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    End If

                Else

                    ' With ADJUST_AMOUNT zero or positive, only a negative AUTO_ADJUST_AMOUNT
                    ' gives a 調整値引 line, for example -20 printed as 20.
                    If ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") < 0 Then

                        strItemName = "調整値引▲"
                        lngItemNameByte = fncByteCheck(strItemName)
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") * (-1))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                               Space(27 - lngItemNameByte) & _
                                                               Space(11 - lngItemCountByte) & _
                                                               strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    End If

                End If

                ' This double rule always comes before 合計 in modes other than 2.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "======================================"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                '合計
                If intPrintMode = 0 Then
                    ' Mode 0 prints the whole bill with the deposit still included, and the
                    ' deposit and payments are listed after it.
                    strItemName = "合 計"
                    lngItemNameByte = fncByteCheck(strItemName)
                    ' Example: 10,000 + 500 + 0 = 10,500.
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + _
                                     ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + _
                                     ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 3

                Else

                    strItemName = "合 計"
                    lngItemNameByte = fncByteCheck(strItemName)
                    ' In modes other than 0, the deposit is taken off the total, giving the same
                    ' figure as the heading amount. Mode 0 leaves the deposit in and prints it
                    ' separately as 預り金 below.
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + _
                                     ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + _
                                     ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") - _
                                     ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 3

                End If

                ' A second double rule closes the 合計 line before the tax lines.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = "======================================"
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                ' Each tax line is printed only when its amount is non-zero. The rate is joined to
                ' the label as stored, so its formatting comes from the column value.
                If CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT")) <> 0 Then
                    '消費税率
                    strItemName = ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") & "%消費税"
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                ' The reduced-rate footnote is tied to this tax line, not to whether any item
                ' received a "*".
                If CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT")) <> 0 Then
                    '消費税率（レート）
                    strItemName = ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") & "%消費税"
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' The footnote has no amount and is not padded.
                    strPrintBuffer(intPrintBufferCounter) = "*は軽減税率対象商品です"
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

            End If


            'お買い上げ明細
            If intPrintMode = 0 Then
                '(1)空行
                intPrintBufferCounter += 1
                ' The payment block below is printed only in mode 0. The other modes print only
                ' the deposit.
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' This blank line separates the totals from the deposit and payment lines.
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                '(2)預り金
                If ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT") > 0 Then
                    ' A deposit is printed only when it is greater than zero.
                    strItemName = "預り金"
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                               Space(27 - lngItemNameByte) & _
                                                               Space(11 - lngItemCountByte) & _
                                                               strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '(3)決済１
                If ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_FLG") = 1 Then
                    ' Payment 1 is printed whatever its flag holds. Both branches produce the same
                    ' name and amount line.
                    strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME")), 1, 27)
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                              Space(27 - lngItemNameByte) & _
                                                              Space(11 - lngItemCountByte) & _
                                                              strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                Else
                    'クレじゃない場合
                    '　　「決済名称」と「金額」
                    strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME")), 1, 27)
                    lngItemNameByte = fncByteCheck(strItemName)
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                              Space(27 - lngItemNameByte) & _
                                                              Space(11 - lngItemCountByte) & _
                                                              strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '(4)決済２
                If CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_FLG")) <> 0 Then
                    ' Payments 2 and 3 are printed only when their flag is non-zero.
                    If ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_FLG") = 1 Then
                        strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME")), 1, 27)
                        lngItemNameByte = fncByteCheck(strItemName)
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                  Space(27 - lngItemNameByte) & _
                                                                  Space(11 - lngItemCountByte) & _
                                                                  strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME")), 1, 27)
                        lngItemNameByte = fncByteCheck(strItemName)
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                        Space(27 - lngItemNameByte) & _
                                                        Space(11 - lngItemCountByte) & _
                                                        strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                End If

                '(5)決済3
                If CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_FLG")) <> 0 Then
                    If ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_FLG") = 1 Then
                        strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME")), 1, 27)
                        lngItemNameByte = fncByteCheck(strItemName)
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                  Space(27 - lngItemNameByte) & _
                                                                  Space(11 - lngItemCountByte) & _
                                                                  strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    Else
                        strItemName = fncCharacterResultSE(CStr(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME")), 1, 27)
                        lngItemNameByte = fncByteCheck(strItemName)
                        lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT"))
                        strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                        lngItemCountByte = fncByteCheck(strItemCount)
                        intPrintBufferCounter += 1
                        ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                        strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                                  Space(27 - lngItemNameByte) & _
                                                                  Space(11 - lngItemCountByte) & _
                                                                  strItemCount
                        ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                        intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                    End If
                End If

                ' Change is the sum of all three payments' change. The blank line and the つり銭 line
                ' appear only when that sum is non-zero, for example 500 + 0 + 0 = 500.
                If CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_CHANGE")) + _
                   CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_CHANGE")) + _
                   CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_CHANGE")) <> 0 Then

                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    ' This blank line separates the payments from the change line and appears only
                    ' together with it.
                    strPrintBuffer(intPrintBufferCounter) = ""
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                    '(6)釣り銭
                    strItemName = "つり銭"
                    ' The short label goes through the same 27-column cut as the payment names.
                    strItemName = fncCharacterResultSE(strItemName, 1, 27)
                    lngItemNameByte = fncByteCheck(strItemName)
                    ' The change is summed again with CLng on each part, as in the test above, so
                    ' the printed figure is the one that was compared with zero.
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_CHANGE")) + _
                                CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_CHANGE")) + _
                                CLng(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_CHANGE"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                            Space(27 - lngItemNameByte) & _
                                                            Space(11 - lngItemCountByte) & _
                                                            strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If

                '(7)空行の追加
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                strPrintBuffer(intPrintBufferCounter) = ""
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                ' ACCOUNTS_CODE is zero-padded to 4 digits and CHECK_NO to 5, so 12 and 345 print
                ' as "0012 00345".
                strPrintBuffer(intPrintBufferCounter) = CInt(ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_CODE")).ToString("0000") & _
                                                        " " & _
                                                        CInt(ds.Tables("DataHeader").Rows(0).Item("CHECK_NO")).ToString("00000")
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0

            Else
                '預り金（領収書も）
                If ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT") > 0 Then
                    ' In modes other than 0, the deposit is already subtracted from the heading
                    ' and the total. This line shows the amount that was taken off.
                    strItemName = "預り金"
                    lngItemNameByte = fncByteCheck(strItemName)
                    ' In modes other than 0 this is the last possible line. With no deposit, the
                    ' method ends after the totals, or in mode 2 after the items.
                    lngAmount = CLng(ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT"))
                    strItemCount = StrConv(lngAmount.ToString("#,0"), VbStrConv.None)
                    lngItemCountByte = fncByteCheck(strItemCount)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    strPrintBuffer(intPrintBufferCounter) = strItemName & _
                                                           Space(27 - lngItemNameByte) & _
                                                           Space(11 - lngItemCountByte) & _
                                                           strItemCount
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0
                End If
            End If

        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its original stack trace, so
            ' the caller sees the statement where the data failed.
            Throw
        End Try
    End Sub

End Class
