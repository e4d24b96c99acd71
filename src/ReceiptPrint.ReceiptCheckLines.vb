' Lays out a receipt (領収書) as a sequence of text lines held in ReceiptPrint's shared buffers, and
' leaves them in those fields after the call. The one method appends each line to strPrintBuffer
' and a matching attribute code to intPrintBufferCounterAttr, advancing intPrintBufferCounter
' first so both arrays always share the same upper bound. The amount line and the closing
' reference line are built from row 0 of the DataHeader table in ds. The optional section name,
' address and phone lines come from row 0 of MasterPreset. Every other line is fixed text or a
' blank line that sets the vertical spacing.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class ReceiptPrint

#Region "印字処理"

    ''' <summary>
    ''' Appends to the buffers instead of resetting them, so intPrintBufferCounter must already hold
    ''' the index of the last filled line (or the starting value the caller chose) when this runs.
    ''' Both DataHeader and MasterPreset need at least one row; otherwise the Rows(0) lookups throw
    ''' and the exception is passed on.
    ''' </summary>
    Private Sub subReceiptCheckPrints()
        ' Any exception is passed on to the caller by the Catch. Lines already added stay in the
        ' buffer and the lines after the failing step are never added.
        Try
            '************************************
            '行数＝印刷項目数に応じて設定すること
            '************************************

            'ヘッダー
            '**************
            intPrintBufferCounter += 1
            ' Each line follows the same four steps: bump the counter, grow strPrintBuffer to that
            ' upper bound, write the text, then grow and write intPrintBufferCounterAttr at the
            ' same index. Keep this order and pairing so index N in both arrays describes the same
            ' line.
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = "　　　 領　収　書"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            ' The title line gets attribute &H4, the addressee line &H5 and every other line &H0.
            ' The codes are only stored here and are read elsewhere.
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H4

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' The blank lines between printed items set the vertical layout. Per the comment
            ' above, the number of lines must match the printed items, so adding or removing one
            ' shifts everything below it.
            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' The addressee line is only full-width spaces followed by 様. No name is taken from
            ' the data.
            strPrintBuffer(intPrintBufferCounter) = "　　　　　　　　　　　　　　　　　　様"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H5

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            Dim lngRyoshuKingaku As Long

            ' The received amount is TOTAL_AMOUNT plus ADJUST_AMOUNT plus AUTO_ADJUST_AMOUNT from
            ' the first header row. The columns are added as Object values and the sum is stored
            ' in a Long, so for example 10000 + (-500) + 3 gives 9503.
            lngRyoshuKingaku = ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")

            Dim strKingaku As String
            ' ToString("C") formats with the current culture's currency pattern, so the symbol,
            ' grouping and decimals depend on the machine's culture. VbStrConv.None leaves the
            ' text as formatted, and 円 is then appended.
            strKingaku = StrConv(lngRyoshuKingaku.ToString("C"), VbStrConv.None, 0) & "円"

            Dim intHankigo As Long = fncByteCheck(strKingaku)

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            ' Left padding is (30 - length) / 3, a Double converted to Integer when passed to
            ' Space. For an 8-character amount string, (30 - 8) / 3 = 7.33, which becomes 7
            ' spaces. The string must stay at most 30 characters, because a negative count makes
            ' Space throw ArgumentException.
            strPrintBuffer(intPrintBufferCounter) = Space((30 - strKingaku.Length) / 3) & strKingaku

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H4

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' Fixed wording states what the payment is for. It contains no data.
            strPrintBuffer(intPrintBufferCounter) = "　　　　但し、ご飲食代として　　　　"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = "　　　　　　　上記正に領収いたしました"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' The payment-date line has empty year, month and day fields. No date from ds is
            ' written into it.
            strPrintBuffer(intPrintBufferCounter) = "　　入金日　　　　年　　月　　日"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' These four lines form two boxes drawn with box-drawing characters, with the right
            ' one labelled 収入印紙. They must stay consecutive and keep the same spacing, or the box
            ' edges will not line up.
            strPrintBuffer(intPrintBufferCounter) = "　　　　┌──┐　　　┌──┐"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = "　　　　│　　│　　　│収入│"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = "　　　　│　　│　　　│印紙│"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = "　　　　└──┘　　　└──┘"

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            ' Each of the five MasterPreset fields is printed only when CStr of it is non-empty,
            ' so missing parts of the section block collapse instead of leaving blank lines. A
            ' DBNull value makes CStr throw InvalidCastException, so these columns must hold
            ' strings, empty ones included.
            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")) <> "" Then

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                Dim str As String = ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME")

                ' The text is the trimmed result of fncCharacterResultSE(str, 1, 38). It is
                ' right-aligned to a width of 38 by prefixing 38 minus the value fncByteCheck
                ' returns for it. For example, a return of 20 gives 18 spaces. A return above 38
                ' would make Space throw.
                Dim strText As String = Trim(fncCharacterResultSE(str, 1, 38))
                Dim intSpace As Integer = fncByteCheck(strText)
                strPrintBuffer(intPrintBufferCounter) = Space(38 - intSpace) + strText

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                ' Only the section name is followed by a blank line. The address and phone lines
                ' below are printed back to back.
                strPrintBuffer(intPrintBufferCounter) = ""

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            End If

            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")) <> "" Then

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                Dim str As String = ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD1")

                Dim strText As String = Trim(fncCharacterResultSE(str, 1, 38))
                Dim intSpace As Integer = fncByteCheck(strText)
                ' Uses the same 38-wide right alignment as the section name line.
                strPrintBuffer(intPrintBufferCounter) = Space(38 - intSpace) + strText

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            End If

            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")) <> "" Then

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                Dim str As String = ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD2")

                Dim strText As String = Trim(fncCharacterResultSE(str, 1, 38))
                Dim intSpace As Integer = fncByteCheck(strText)
                ' Uses the same 38-wide right alignment. The line is omitted when SECTION_ADD2 is
                ' empty.
                strPrintBuffer(intPrintBufferCounter) = Space(38 - intSpace) + strText

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            End If

            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")) <> "" Then

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                Dim str As String = ds.Tables("MasterPreset").Rows(0).Item("SECTION_ADD3")

                Dim strText As String = Trim(fncCharacterResultSE(str, 1, 38))
                Dim intSpace As Integer = fncByteCheck(strText)
                ' Uses the same 38-wide right alignment. The line is omitted when SECTION_ADD3 is
                ' empty.
                strPrintBuffer(intPrintBufferCounter) = Space(38 - intSpace) + strText

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            End If

            If CStr(ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")) <> "" Then

                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)

                Dim str As String = ds.Tables("MasterPreset").Rows(0).Item("SECTION_TEL")

                Dim strText As String = Trim(fncCharacterResultSE(str, 1, 38))
                Dim intSpace As Integer = fncByteCheck(strText)
                ' The phone line is the last optional line. Its alignment matches the address
                ' lines above it.
                strPrintBuffer(intPrintBufferCounter) = Space(38 - intSpace) + strText

                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            End If

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' This blank line separates the section block, or the stamp boxes if every section
            ' field was empty, from the reference line.
            strPrintBuffer(intPrintBufferCounter) = ""

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)

            ' The last line joins ACCOUNTS_CODE padded to four digits and CHECK_NO padded to five,
            ' with a space between. For example, 12 and 345 give "0012 00345". The formats pad but
            ' do not truncate, so 12345 as the code prints all five digits. CInt rounds
            ' non-integer values and throws if they are DBNull or out of Integer range.
            strPrintBuffer(intPrintBufferCounter) = CInt(ds.Tables("DataHeader").Rows(0).Item("ACCOUNTS_CODE")).ToString("0000") & " " & CInt(ds.Tables("DataHeader").Rows(0).Item("CHECK_NO")).ToString("00000")

            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = &H0

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region


End Class
