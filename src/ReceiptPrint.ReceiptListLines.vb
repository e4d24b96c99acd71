' Builds a settlement, check or quick sales report as plain text lines, choosing the heading from
' a mode number and filling the body from row 0 of tables in the shared GlobalInformation.ds data
' set. Each line is appended to strPrintBuffer, and its print attribute goes into
' intPrintBufferCounterAttr at the same index, with intPrintBufferCounter as the cursor both
' arrays share. Every figure line has the same layout: a title, a right-aligned count column and a
' right-aligned amount column, padded from the widths that fncByteCheck reports. The mode also
' decides which sections appear. Mode 9 leaves out the payment and cash block, and the
' seated-guest block appears only for modes other than 0 and 3.
Partial Public Class ReceiptPrint
#Region "精算・点検レポート"
    ''' <summary>
    ''' レポート印字データ作成
    ''' </summary>
    ''' <param name="intMode">0:精算 1:部分点検 2:締点検 3:集計精算 9:売上速報</param>
    Private Sub subCheckReceiptListPrints(ByVal intMode As Integer)
        ' Appends the lines of a settlement, check or quick sales report to strPrintBuffer, with a
        ' print attribute at the same index in intPrintBufferCounterAttr. Nothing is cleared here,
        ' so new lines follow whatever intPrintBufferCounter already points at. Every figure is
        ' read from row 0 of DataSalesSummary, DataControl and MasterPreset, so each table needs
        ' at least one row. Any exception, such as a missing row, CInt on a DBNull or a negative
        ' padding width, is passed on to PrintStart, which shows it and prints nothing.
        Try
            ' Each figure line is put together from three texts and their reported widths: the
            ' title, strZero for the count column and strVal for the amount. These six variables
            ' are reused from one line to the next, so every block sets all three before it builds
            ' its line. A block that forgot one would print the previous line's value.
            Dim strTitle As String
            Dim lngTitleByte As Long
            ' strZero fills the middle count column. Lines that have no count set it to an empty
            ' string, so that column carries only padding.
            Dim strZero As String
            Dim lngZeroByte As Long
            Dim strVal As String
            Dim lngValByte As Long
            ' cnt carries every amount and count as an Int32. CInt raises OverflowException for a
            ' column value outside the Int32 range, and it rounds fractional values to the nearest
            ' even integer, so a value of 2.5 becomes 2.
            Dim cnt As Integer

            ' The mode only picks the heading. Modes 0 and 3 share the settlement heading, 2 gets
            ' the check heading and 9 gets the quick sales heading. Mode 1, or any other number,
            ' adds no heading and no blank line, so that report starts directly at the business
            ' day line.
            Select Case intMode
                Case 0
                    ' Incrementing the counter first and then calling ReDim Preserve with it makes
                    ' the new element the last slot, keeps the earlier lines, and leaves the
                    ' array's upper bound equal to intPrintBufferCounter.
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = "●●●●●● 精算レポート ●●●●●●"
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    ' Every line this method writes uses attribute 0, the plain style. No line of
                    ' these reports is bold or double size.
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                    ' A blank entry separates the heading from the header lines. It still gets its
                    ' own attribute entry, so the text array and the attribute array stay the same
                    ' length.
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = ""
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' Mode 2 differs from mode 0 in its heading text. Unlike modes 0 and 3, it can
                ' also show the seated-guest block near the end.
                Case 2
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = "●●●●●● 点検レポート ●●●●●●"
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = ""
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' Mode 3 writes the same heading as mode 0. No other line in this method treats 0
                ' and 3 differently, so their output is identical.
                Case 3
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = "●●●●●● 精算レポート ●●●●●●"
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = ""
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' Mode 9 gets its own heading. For this mode, the payment, cash and balance
                ' section further down is skipped entirely.
                Case 9
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = "●●●●●●● 売上速報 ●●●●●●●"
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = ""
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' Case 1 is listed but does nothing, so mode 1 goes straight to the common lines
                ' with no heading.
                Case 1
            End Select

            ' The header lines from here on are written for every mode. The business day is read
            ' as a number and formatted with the custom numeric pattern "0000/00/00", in which the
            ' slashes are literal text. For example, 12345678 gives "1234/56/78", 1234567 gets a
            ' leading zero as "0123/45/67", and a nine-digit value keeps its extra digit at the
            ' front. CLng throws on DBNull or if DataControl has no rows.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "営業日：" & CLng(GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")).ToString("0000/00/00")
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
            ' The store name comes from MasterPreset row 0 through CStr. No padding or truncation
            ' is applied, so a long name simply makes a longer line.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "店舗名：" & CStr(GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME"))
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The output time is read from the local clock when this line is built. In a .NET
            ' custom date format, "/" prints the current culture's date separator and ":" its time
            ' separator, so the printed separators depend on the machine's culture settings.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "出力日：" & Now.ToString("yyyy/MM/dd HH:mm:ss")
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' Separator lines are fixed text with no padding calculation. Each group of figures
            ' below is closed by one.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' Every figure line follows the same layout: the title, then Space(23 - title width)
            ' so the count column starts after 23 places, then the count right-aligned in 4
            ' places, then the amount right-aligned in 11 places, 38 places in all. So a title may
            ' take at most 23 places, a count 4 and an amount 11.
            strTitle = "売上目標"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' The "#,0" format inserts group separators and prints zero as "0". For example,
            ' 1234567 becomes "1,234,567". If fncByteCheck reports 9 for that text, Space(2) puts
            ' it flush against the right edge of the 11-place column.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("BUDGET_AMOUNT"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The full-width space inside this title is part of the text, so it counts toward the
            ' title width like any other character.
            strTitle = "売　上"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' SALES_AMOUNT is printed as stored. It is also the starting figure for the
            ' tax-excluded line below.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("SALES_AMOUNT"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The achievement rate is the only line that reads a Double instead of going through
            ' cnt, so it is not limited to the Int32 range.
            strTitle = "達成率"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' The "%" in "#,0.00%" multiplies the value by 100 before formatting. A stored 0.8534
            ' prints as "85.34%", 1.2 prints as "120.00%", and a stored 85 would print as
            ' "8,500.00%".
            strVal = CDbl(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PERCENT_COMPLETE")).ToString("#,0.00%")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' This separator closes the budget, sales and rate group, which is printed in every
            ' mode.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The tax-excluded sales figure is not read from a column. It is derived from three
            ' columns on the next lines.
            strTitle = "税抜売上"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' The three row values are Objects, so the subtraction is late-bound and happens
            ' before CInt rounds the result. For example, SALES_AMOUNT 11000, CTAX_AMOUNT 900 and
            ' RTAX_AMOUNT 100 print as 10,000. A DBNull in any of them throws.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("SALES_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CTAX_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("RTAX_AMOUNT"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The tax line is the sum of the same two tax columns that the line above subtracts,
            ' so for whole amounts 税抜売上 plus 消費税 equals 売上 as printed: 10,000 + 1,000 = 11,000.
            strTitle = "消費税"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' CTAX_AMOUNT and RTAX_AMOUNT are added late-bound and converted once, so the printed
            ' tax is a single combined figure with no breakdown.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CTAX_AMOUNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("RTAX_AMOUNT"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' This separator closes the tax group. It is written even when the discount block
            ' below is skipped.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' The discount block appears only when the amount-discount and percentage-discount
            ' counts add up to more than zero. Once it is shown, both the 値引 and 割引 lines print,
            ' even if one of their counts is 0. A sum of zero or less skips the whole block,
            ' including its separator.
            If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_PERCENT_AMOUNT_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_AMOUNT_CNT")) > 0 Then
                '値引
                strTitle = "値　引"
                lngTitleByte = fncByteCheck(strTitle)
                ' This line fills both columns. DISCOUNT_AMOUNT_CNT goes into the count column and
                ' DISCOUNT_AMOUNT into the amount column.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_AMOUNT_CNT"))
                ' The count uses "#0", which has no group separator. A count of 12 prints as "12",
                ' and Space(4 - 2) pads it so it ends at the right edge of the count column.
                strZero = cnt.ToString("#0")
                lngZeroByte = fncByteCheck(strZero)
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                '割引
                strTitle = "割　引"
                lngTitleByte = fncByteCheck(strTitle)
                ' 割引 takes its count and amount from the DISCOUNT_PERCENT_ columns, the pair that
                ' the block condition adds to the 値引 pair.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_PERCENT_AMOUNT_CNT"))
                strZero = cnt.ToString("#0")
                lngZeroByte = fncByteCheck(strZero)
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_PERCENT_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                '合計
                strTitle = "合　計"
                lngTitleByte = fncByteCheck(strTitle)
                ' The total line adds both pairs. For example, 3 amount discounts worth 1,500 and
                ' 2 percentage discounts worth 800 print as a count of 5 and an amount of 2,300.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_PERCENT_AMOUNT_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_AMOUNT_CNT"))
                strZero = cnt.ToString("#0")
                lngZeroByte = fncByteCheck(strZero)
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DISCOUNT_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' This separator sits inside the If, so a day without discounts goes straight from
                ' the tax group's separator to the next section.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
            End If

            ' Everything up to the matching End If is left out when intMode is 9: the payment
            ' rows, the cash movements and the balance check. In that mode the report goes on
            ' directly to the guest figures.
            If intMode <> 9 Then
                ' CInt returns an Integer that the If uses directly as its condition, which VB
                ' converts to Boolean. The cash row therefore prints for any nonzero count,
                ' including a negative one, and is skipped only at 0.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1_CNT")) Then
                    '現金
                    strTitle = CType(GlobalInformation.PAYMENT.現金, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    ' PAY_1_CNT and PAY_1 are the count and amount behind this row. PAY_1 is also
                    ' the only payment amount used in the balance formulas further down.
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' This row reads the PAY_2 columns and follows the same rule: it is printed only
                ' when its count is nonzero, and its title is the enum member's name.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_2_CNT")) Then
                    'カード
                    strTitle = CType(GlobalInformation.PAYMENT.カード, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_2_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_2"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' This row reads the PAY_3 pair, with the same nonzero-count test. It adds nothing
                ' to the cash balance lines below.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_3_CNT")) Then
                    '売掛
                    strTitle = CType(GlobalInformation.PAYMENT.売掛, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_3_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_3"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' This row reads the PAY_4 pair. Like the other payment rows, it is skipped
                ' silently when its count is 0, even if PAY_4 itself is not 0.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_4_CNT")) Then
                    'ポイント
                    strTitle = CType(GlobalInformation.PAYMENT.ポイント, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_4_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_4"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' This row reads the PAY_5 pair. PAY_5 appears again below, where it is added to
                ' PAY_9 in the total under the 取消 row.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5_CNT")) Then
                    '未収
                    strTitle = CType(GlobalInformation.PAYMENT.未収, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If
                ' This row reads the PAY_6 pair, the last of the six payment columns added into
                ' the 合計 line that follows.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_6_CNT")) Then
                    'その他
                    strTitle = CType(GlobalInformation.PAYMENT.その他, GlobalInformation.PAYMENT).ToString
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_6_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_6"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' The payment total is printed whether or not any payment row above was printed,
                ' so a day with no payments still shows 合計 with a count of 0 and an amount of 0.
                strTitle = "合　計"
                lngTitleByte = fncByteCheck(strTitle)
                ' The count total adds PAY_1_CNT through PAY_6_CNT late-bound before converting.
                ' For example, counts of 10, 3, 0, 0, 1 and 0 give 14.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_2_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_3_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_4_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_6_CNT"))
                ' Like the other counts, this one uses "#0". A total of 1,000 prints as
                ' "1000", four places wide, which fits the 4-place count column.
                strZero = cnt.ToString("#0")
                lngZeroByte = fncByteCheck(strZero)
                ' The amount total adds PAY_1 through PAY_6 only. PAY_9, which is printed
                ' separately below, is not part of it. For example, PAY_1 of 50,000 and PAY_2 of
                ' 20,000 with the rest at 0 print as 70,000.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_2") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_3") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_4") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_6"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' This separator closes the payment group. The refund group below adds its own
                ' separator only when it is printed.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' PAY_9 is shown under the title 取消 and uses the same nonzero-count test as the
                ' payment rows. When it is printed, it brings its own 合計 line and separator.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_9_CNT")) Then
                    '返金
                    strTitle = "取消"
                    lngTitleByte = fncByteCheck(strTitle)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_9_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_9"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                    ' This second 合計 is not the six-method total. It combines PAY_5 with PAY_9
                    ' only.
                    strTitle = "合　計"
                    lngTitleByte = fncByteCheck(strTitle)
                    ' For example, with PAY_5_CNT of 2 and PAY_9_CNT of 1, the count column shows
                    ' 3, whether or not the PAY_5 row itself was printed.
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5_CNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_9_CNT"))
                    strZero = cnt.ToString("#0")
                    lngZeroByte = fncByteCheck(strZero)
                    ' The amount is the late-bound sum of PAY_5 and PAY_9, converted once by CInt.
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_5") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_9"))
                    strVal = cnt.ToString("#,0")
                    lngValByte = fncByteCheck(strVal)
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                            Space(23 - lngTitleByte) &
                                                            Space(4 - lngZeroByte) &
                                                            strZero &
                                                            Space(11 - lngValByte) &
                                                            strVal
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                    ' This separator ends the refund group and exists only when PAY_9_CNT is
                    ' nonzero.
                    intPrintBufferCounter += 1
                    ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                    '0123456789012345678901234567890123456789012
                    strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                    '印字属性
                    ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                    intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
                End If

                ' The next six lines print cash movement columns exactly as stored, with an empty
                ' count column. They are also the inputs to the three computed lines that follow,
                ' so changing how one of these columns is filled changes both its own line and
                ' those results.
                strTitle = "入金額"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' DEPOSIT_AMOUNT is added in the 理論残高, 残高 and 現金過不足 formulas below.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DEPOSIT_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "出金額"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' WITHDRAWAL_AMOUNT is subtracted in each of the three balance formulas below.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("WITHDRAWAL_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "日払額"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' DAILY_PAYMENT is subtracted in the balance formulas, along with
                ' DAILY_PAYMENT_FULL.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "全日払額"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' DAILY_PAYMENT_FULL is printed as a separate line, and the balance formulas
                ' subtract it as a separate term from DAILY_PAYMENT.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT_FULL"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "釣銭準備金"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' CHANGE_AMOUNT is added in 理論残高 and then taken out again in 残高, so the two
                ' balances differ by exactly this amount.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CHANGE_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "現金実残高"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' CASH_AMOUNT is not part of any balance formula. It is only compared against 理論残高
                ' in the 現金過不足 line.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CASH_AMOUNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' 理論残高 is computed here rather than read from a column.
                strTitle = "理論残高"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' The expression is PAY_1 + CHANGE_AMOUNT + DEPOSIT_AMOUNT - WITHDRAWAL_AMOUNT -
                ' DAILY_PAYMENT_FULL - DAILY_PAYMENT. For example, 50,000 + 30,000 + 5,000 - 2,000
                ' - 0 - 3,000 = 80,000.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CHANGE_AMOUNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DEPOSIT_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("WITHDRAWAL_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT_FULL") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "残　高"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' 残高 repeats the 理論残高 expression and then subtracts CHANGE_AMOUNT again, so the
                ' change fund cancels out. With the numbers above, 80,000 - 30,000 = 50,000. The
                ' inner CInt converts only that last term before the late-bound subtraction.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CHANGE_AMOUNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DEPOSIT_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("WITHDRAWAL_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT_FULL") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT") - CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CHANGE_AMOUNT")))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' This separator sets the balance lines apart from the over/short line that
                ' follows.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "現金過不足"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' 現金過不足 is CASH_AMOUNT minus the 理論残高 expression, which is written out again
                ' rather than reused, so the two must be changed together. A counted 79,500
                ' against 80,000 prints as "-500", with the minus sign taking one of the 11
                ' places. A surplus prints with no sign.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CASH_AMOUNT") - (GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("PAY_1") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("CHANGE_AMOUNT") + GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DEPOSIT_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("WITHDRAWAL_AMOUNT") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT_FULL") - GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT")))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' This separator closes the cash section and is written only for modes other than
                ' 9.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
            End If

            ' The guest and group figures are printed in every mode. They follow the cash section,
            ' or in mode 9 they come straight after the tax or discount lines.
            strTitle = "客　数"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' GUEST_NUM uses "#,0" like the amounts, so a count of 1,234 gets a group separator
            ' here, unlike the "#0" counts in the middle column.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("GUEST_NUM"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            strTitle = "客単価"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' GUEST_PRICE is printed as stored, with no division here, so unlike the seated-guest
            ' averages below this line needs no guard for a zero guest count.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("GUEST_PRICE"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            strTitle = "組　数"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' SETS_NUM is printed in the amount column with a group separator, and its count
            ' column is empty.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("SETS_NUM"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            strTitle = "組単価"
            lngTitleByte = fncByteCheck(strTitle)
            strZero = ""
            lngZeroByte = fncByteCheck(strZero)
            ' SETS_PRICE is also printed as stored. Any rounding of this average happens only
            ' through CInt.
            cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("SETS_PRICE"))
            strVal = cnt.ToString("#,0")
            lngValByte = fncByteCheck(strVal)
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                    Space(23 - lngTitleByte) &
                                                    Space(4 - lngZeroByte) &
                                                    strZero &
                                                    Space(11 - lngValByte) &
                                                    strVal
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

            ' VB evaluates the comparisons first, then Not on intMode = 3, then And and AndAlso
            ' from left to right. The block therefore appears for every mode except 0 and 3, and
            ' only when ACCOUNT_REC is above 0. AndAlso skips reading ACCOUNT_REC when the mode
            ' test is already False.
            If Not intMode = 3 And intMode <> 0 AndAlso GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC") > 0 Then
                ' The seated-guest block opens with its own separator, so it is visually set apart
                ' from the guest figures above.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "在席合計金額"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' ACCOUNT_REC is the same value the block condition requires to be above 0, so
                ' this line never prints 0 or a negative amount.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                ' This separator divides the seated total from the seated counts and averages
                ' below it.
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = "--------------------------------------"
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "在席客数"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' ACCOUNT_REC_NUM is printed here and used below as the divisor for 在席客単価.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_NUM"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "在席客単価"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' Checking for zero before dividing keeps the 0 case on a direct path. Dividing by
                ' zero with "/" would give Infinity or NaN, and CInt throws OverflowException on
                ' either, which would end the whole report.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_NUM")) = 0 Then
                    cnt = 0
                    strVal = cnt.ToString("#,0")
                Else
                    ' "/" always produces a Double, and CInt rounds half to even. For example,
                    ' 25,000 / 3 = 8,333.33 prints as 8,333, and 25 / 2 = 12.5 prints as 12.
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC") / GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_NUM"))
                    strVal = cnt.ToString("#,0")
                End If
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "在席組数"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' ACCOUNT_REC_CNT is printed here and used below as the divisor for 在席組単価.
                cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_CNT"))
                strVal = cnt.ToString("#,0")
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

                strTitle = "在席組単価"
                lngTitleByte = fncByteCheck(strTitle)
                strZero = ""
                lngZeroByte = fncByteCheck(strZero)
                ' This is the same zero guard as for the seated-guest average, applied to the
                ' group count.
                If CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_CNT")) = 0 Then
                    cnt = 0
                    strVal = cnt.ToString("#,0")
                Else
                    ' For example, 10,000 / 4 = 2,500 divides exactly. With a divisor of 3 it
                    ' would print the rounded 3,333.
                    cnt = CInt(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC") / GlobalInformation.ds.Tables("DataSalesSummary").Rows(0)("ACCOUNT_REC_CNT"))
                    strVal = cnt.ToString("#,0")
                End If
                lngValByte = fncByteCheck(strVal)
                intPrintBufferCounter += 1
                ReDim Preserve strPrintBuffer(intPrintBufferCounter)
                '0123456789012345678901234567890123456789012
                strPrintBuffer(intPrintBufferCounter) = strTitle &
                                                        Space(23 - lngTitleByte) &
                                                        Space(4 - lngZeroByte) &
                                                        strZero &
                                                        Space(11 - lngValByte) &
                                                        strVal
                '印字属性
                ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
                intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太
            End If

            ' A blank last line ends the report in every mode, unless an exception stops the
            ' method before it gets here.
            intPrintBufferCounter += 1
            ReDim Preserve strPrintBuffer(intPrintBufferCounter)
            '0123456789012345678901234567890123456789012
            strPrintBuffer(intPrintBufferCounter) = ""
            '印字属性
            ReDim Preserve intPrintBufferCounterAttr(intPrintBufferCounter)
            intPrintBufferCounterAttr(intPrintBufferCounter) = 0 '印字属性（０：なし　１：太文字　２：倍角＆太　３：倍角　４：極太

        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its stack trace intact. Lines
            ' that were already appended stay in both arrays, because nothing here removes them.
            Throw
        End Try
    End Sub
#End Region

End Class
