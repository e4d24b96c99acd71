' Recomputes the single summary row of the DataHeader table from the DataDetails rows whose
' ACTIVATION_FLG is 0 or 1, then picks a rounding adjustment from row 0 of MasterPreset. One
' method runs top to bottom. It sets the guest count and earliest start time, then the subtotal
' and discounts. Next come a service amount and two tax amounts (CTAX and RTAX), each based on a
' target sum less its prorated share of the discount, and finally the total and the rounding.
' Later blocks read back header values that earlier blocks wrote, so the order of the blocks
' matters. Any exception is shown in a modal message box and swallowed, and fields already written
' keep their new values.
Imports Insiders.Windows.Forms

Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on the tables in place; the method never reassigns dsExtension, so ByRef changes
    ''' nothing for the caller. DataHeader and MasterPreset must each hold a row 0 and every named
    ''' column must exist, otherwise the indexer throws and the catch block reports it.
    ''' DISCOUNT_PERCENT, DISCOUNT_AMOUNT, ADJUST_AMOUNT and the three rate columns are read without
    ''' DBNull checks. Both branches compute the same fields, so an edit to one formula must be
    ''' repeated in the other.
    ''' </summary>
    Private Sub subHeaderUpdate(ByRef dsExtension As DataSet)
        Try

            ' Rows.Count counts every detail row, active or not. A table whose rows all carry
            ' another ACTIVATION_FLG still takes this branch, and its filtered sums are DBNull and
            ' give zeros as in the Else branch.
            If dsExtension.Tables("DataDetails").Rows.Count > 0 Then
                ' Assigning a Double or Object to these Integer locals rounds to the nearest whole
                ' number, half to even, as CInt does.
                Dim intAmountDisc, intServiceRate, intCtaxRate, intRtaxRate As Integer
                Dim intCalcServiceAmount As Integer
                Dim intCalcRoundingServiceAmount As Integer
                Dim intCalcCtaxAmount As Integer
                Dim intCalcRoundingCtaxAmount As Integer
                ' Total discount, the percentage part plus the fixed DISCOUNT_AMOUNT, which each
                ' target block below prorates by its share of the subtotal.
                Dim intAmountDiscService As Long

                ' CopyToDataTable throws on an empty row array, so the no-match case is settled
                ' here before the copy below is attempted.
                If dsExtension.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Length = 0 Then
                    dsExtension.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = 0
                Else
                    ' Only rows with a positive GUEST_CODE and an active flag are copied, so
                    ' inactive rows and code 0 never count as guests.
                    Dim dv As New DataView(dsExtension.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").CopyToDataTable())
                    Dim distinct As Boolean = True
                    Dim columns() As String = New String() {"GUEST_CODE"}
                    ' ToTable with distinct True keeps one row per GUEST_CODE value: codes 3, 3
                    ' and 7 give 2 rows, so GUEST_NUMBER becomes 2.
                    Dim distinctTable As DataTable = dv.ToTable(distinct, columns)

                    dsExtension.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = distinctTable.Rows.Count
                End If

                ' Earliest START_TIME over active rows whose DISPLAY_KBN is 1, or 3 with
                ' MULTI_CODE 0. MIN over no matching rows returns DBNull, which is written to the
                ' header rather than leaving the previous value.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("START_TIME") = System.DBNull.Value
                Else
                    dsExtension.Tables("DataHeader").Rows(0)("START_TIME") = dsExtension.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                End If

                ' SUM over no matching rows yields DBNull, hence the explicit 0; otherwise the sum
                ' is widened to Long before it is stored.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0
                Else
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = CLng(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                ' The percentage discount applies only to active rows flagged DISCOUNT_TARGET = 1,
                ' not to the whole subtotal.
                If Not IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    intAmountDisc = dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                    ' CInt rounds half to even: 10 percent of 12345 is 1234.5 and is stored as
                    ' 1234.
                    dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") * intAmountDisc / 100)
                Else
                    dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = 0
                End If

                ' Must follow the block above because it reads the DISCOUNT_PERCENT_AMOUNT just
                ' written.
                intAmountDiscService = dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")

                ' The service base covers active rows with SERVICE_TARGET = 1 and TO_TARGET = 0,
                ' so rows with TO_TARGET = 1 never earn service.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    ' OrElse short-circuits, so a zero subtotal never reaches the division by
                    ' SUBTOTAL_AMOUNT below. Service is also zeroed when the service target sum is
                    ' below the whole discount, not just its share: a target of 1000 with a 2000
                    ' discount gives no service.
                    If dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < intAmountDiscService Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                    Else
                        ' Service base is the service target less its prorated share of the
                        ' discount. With a subtotal of 20000, a discount of 2000 and a target of
                        ' 10000, this is 10000 - 1000 = 9000. intAmountDiscService is a Long, so the
                        ' product is Long and does not overflow. A zero SUBTOTAL_AMOUNT takes the branch
                        ' above instead.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))
                        ' Continuing the example, a base of 9000 at a SUBTOTAL_SERVICE_RATE of 10
                        ' gives 900.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100)
                    End If
                End If


                ' Computes the tax contained in the service charged on rows that are both service
                ' and CTAX targets. The CTAX block below adds it to SUBTOTAL_CTAX_AMOUNT, so this
                ' block must run first.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    intCalcRoundingServiceAmount = 0
                Else
                    ' The left side is the service on these rows and the right side is its
                    ' prorated discount share. For a positive service the share exceeds it only
                    ' when the total discount exceeds SUBTOTAL_AMOUNT. The zero-subtotal test
                    ' again guards the division.
                    If dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        intCalcRoundingServiceAmount = 0
                    Else
                        ' With a base of 11000 and a service rate of 10 the service is 1100. A
                        ' subtotal of 22000 and a discount of 2200 make its share 110, leaving
                        ' 990. At a CTAX rate of 10 the contained tax is 990 * 10 / 110 = 90, and
                        ' the Double result is rounded when assigned to the Integer.
                        intCalcRoundingServiceAmount = (CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) - CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))) * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))
                    End If
                End If

                ' The CTAX base covers active rows with CTAX_TARGET = 1 and TO_TARGET = 0.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    ' Zeroes the tax when the prorated discount share exceeds the base, which for
                    ' a positive base happens only when the discount exceeds the subtotal. The
                    ' first test keeps the later division from dividing by zero.
                    If dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                    Else
                        ' The subtraction is done in Double and CInt rounds once. A base of 22000
                        ' with a subtotal of 22000 and a discount of 2200 gives 22000 - 2200 =
                        ' 19800.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))
                        ' rate / (100 + rate) takes the tax as a portion contained in the amount
                        ' rather than adding it on top: 19800 * 10 / 110 = 1800, plus the service
                        ' tax of 90 gives 1890.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))) + intCalcRoundingServiceAmount
                    End If
                End If

                ' Unlike the service and CTAX bases, this base includes rows with TO_TARGET = 1
                ' even when RTAX_TARGET is 0.
                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    ' Same zeroing rule and divide-by-zero guard as the CTAX block.
                    If dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                    Else
                        ' Here the prorated share gets its own CInt before the subtraction, so the
                        ' result can differ by one from the CTAX block, which rounds only the
                        ' difference.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ' Contained-tax portion with no service add-on: a base of 10500 at a
                        ' SUBTOTAL_RTAX_RATE of 5 gives 10500 * 5 / 105 = 500.
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE")))
                    End If
                End If

                ' The CTAX and RTAX amounts are portions of the amounts and are not added here. A
                ' subtotal of 20000 with discounts of 2000 and service of 900 gives a total of
                ' 18900.
                dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") = dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") - (dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")) + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT")

                ' A DBNull mode is written back into MasterPreset as 0, so the preset row itself
                ' changes. Mode 0 then falls to Case Else and gives no adjustment.
                If IsDBNull(dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")) Then dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE") = 0
                ' TOTAL_AMOUNT itself is never rounded; AUTO_ADJUST_AMOUNT carries the difference
                ' between the payment amount and its rounded value.
                Select Case dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")
                    Case 1
                        'Tidak Ada Pembulatan
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                    Case 2
                        'Pembulatan 1000 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' Multiplying by 10 ^ -3 (0.001 as a Double) and dividing back rounds up
                        ' to a multiple of 1000. For 12345 this gives 12.345, Ceiling 13, then
                        ' 13000, so the adjustment is 655. Assigning to Integer rounds away any
                        ' floating-point remainder of the division, and for negative amounts
                        ' Ceiling moves toward zero.
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -3) / 10 ^ -3
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 3
                        'Pembulatan 100 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' Same scheme with a step of 100: 12345 becomes 12400 and the adjustment
                        ' is 55.
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -2) / 10 ^ -2
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 4
                        'Pembulatan 10 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' Step of 10: 12345 becomes 12350 and the adjustment is 5.
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -1) / 10 ^ -1
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 5
                        'Pembulatan 1000 ke bawah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' Floor rounds down instead: 12345 becomes 12000 and the adjustment is
                        ' -345.
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -3) / 10 ^ -3
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 6
                        'Pembulatan 100 ke bwah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 12345 becomes 12300 and the adjustment is -45.
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -2) / 10 ^ -2
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 7
                        'Pembulatan 10 ke bawah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 12345 becomes 12340 and the adjustment is -5.
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -1) / 10 ^ -1
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    ' Mode 0 and any value outside 1 to 7 give no adjustment.
                    Case Else
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                End Select
            Else
                ' With no detail rows every SUM below is DBNull. Subtotal, service and taxes
                ' therefore become 0, DISCOUNT_PERCENT_AMOUNT too, and TOTAL_AMOUNT is 0 minus
                ' the stored DISCOUNT_AMOUNT. The rest mirrors the branch above.
                dsExtension.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = 0
                dsExtension.Tables("DataHeader").Rows(0)("START_TIME") = System.DBNull.Value

                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0
                Else
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = CLng(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                ' Declared again because the locals of the other branch are scoped to that If
                ' block.
                Dim intAmountDisc, intServiceRate, intCtaxRate, intRtaxRate As Integer
                Dim intCalcServiceAmount As Integer
                Dim intCalcRoundingServiceAmount As Integer
                Dim intCalcCtaxAmount As Integer
                Dim intCalcRoundingCtaxAmount As Integer
                Dim intAmountDiscService As Long

                If Not IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    intAmountDisc = dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                    dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") * intAmountDisc / 100)
                Else
                    dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = 0
                End If

                ' DISCOUNT_PERCENT_AMOUNT is 0 in this branch, so this is just the header's
                ' DISCOUNT_AMOUNT.
                intAmountDiscService = dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")

                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    ' Unlike the detail branch there is no SUBTOTAL_AMOUNT test here. With no
                    ' detail rows the SUM above is DBNull, so this inner If is not reached.
                    If CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < intAmountDiscService Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                    Else
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100)
                    End If
                End If


                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    intCalcRoundingServiceAmount = 0
                Else
                    If CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        intCalcRoundingServiceAmount = 0
                    Else
                        intCalcRoundingServiceAmount = (CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) - CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))) * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))
                    End If
                End If

                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    If CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                    Else
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))) + intCalcRoundingServiceAmount
                    End If
                End If

                If IsDBNull(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    If CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                    Else
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(CInt(dsExtension.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * intAmountDiscService / dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = CInt(dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") * dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE") / (100 + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE")))
                    End If
                End If

                ' With no details this is 0 - DISCOUNT_AMOUNT + 0, for example -500 for a fixed
                ' discount of 500.
                dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") = dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") - (dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")) + dsExtension.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT")
                If IsDBNull(dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")) Then dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE") = 0
                ' Same rounding table as the detail branch. With a total of -500 and an
                ' ADJUST_AMOUNT of 0, mode 2 gives Ceiling(-0.5) = 0 and an adjustment of 500,
                ' while mode 5 floors to -1000 and gives an adjustment of -500.
                Select Case dsExtension.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")
                    Case 1
                        'Tidak Ada Pembulatan
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                    Case 2
                        'Pembulatan 1000 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -3) / 10 ^ -3
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 3
                        'Pembulatan 100 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -2) / 10 ^ -2
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 4
                        'Pembulatan 10 ke atas
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Ceiling(intPaymentAmount * 10 ^ -1) / 10 ^ -1
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 5
                        'Pembulatan 1000 ke bawah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -3) / 10 ^ -3
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 6
                        'Pembulatan 100 ke bwah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -2) / 10 ^ -2
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case 7
                        'Pembulatan 10 ke bawah
                        Dim intPaymentAmount As Integer = CLng(dsExtension.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + dsExtension.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim intPaymentRoundingAmount As Integer = Math.Floor(intPaymentAmount * 10 ^ -1) / 10 ^ -1
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = intPaymentRoundingAmount - intPaymentAmount
                    Case Else
                        dsExtension.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                End Select
            End If
        Catch ex As Exception
            ' A failure in any step above ends here. The message is shown and not rethrown, so the
            ' caller cannot tell that the header may be only partly updated.
            Dim msg As New MessageFormBox
            msg.MessageText = ex.Message()
            msg.MessageMode = 0
            ' ShowDialog blocks until the user closes the box.
            msg.ShowDialog()
            msg.Close()
            ' A form shown with ShowDialog is not disposed when it closes, so Dispose releases it
            ' here.
            msg.Dispose()
        End Try
    End Sub

End Class
