Partial Public Class Account
    Inherits Form

    ''' <summary>
    ''' Reads the filtered DataDetails sums, the header inputs (DISCOUNT_PERCENT, DISCOUNT_AMOUNT,
    ''' the three SUBTOTAL_*_RATE fields and ADJUST_AMOUNT) and MasterPreset row 0, then writes
    ''' every computed header field. DataHeader and MasterPreset must each already hold a row 0.
    ''' Otherwise the first Rows(0) access throws, and the handler at the end only reports the
    ''' error. Fields written before a failure keep their new values, because nothing is rolled
    ''' back.
    ''' </summary>
    Private Sub subHeaderUpdate()
        ' ヘッダー画面の計算部分を更新する

        Try
            ' Both branches set the same header fields. The empty-table branch skips the guest
            ' count and START_TIME queries and sets them directly.
            If GlobalInformation.ds.Tables("DataDetails").Rows.Count > 0 Then
                ' CopyToDataTable throws on an empty row array, so the zero-match case must be
                ' handled here, before the copy in the Else branch.
                If GlobalInformation.ds.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Length = 0 Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER") = 0
                Else
                    ' Copies the matching rows into a new table so that a DataView over them can
                    ' be reduced to distinct values.
                    Dim dview As DataView = New DataView(GlobalInformation.ds.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").CopyToDataTable)
                    Dim bool As Boolean = True
                    Dim strs() As String = New String() {"GUEST_CODE"}
                    ' ToTable with distinct = True and only the GUEST_CODE column keeps one row
                    ' per code. For example, active rows with codes 3, 3 and 5 give two rows, so
                    ' GUEST_NUMBER becomes 2.
                    Dim dt As DataTable = dview.ToTable(bool, strs)

                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER") = dt.Rows.Count
                End If

                '初回オペのタイムを取り出す
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' 初回オペのタイムを取り出せない場合(ルームデータが取れない場合)
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME") = DBNull.Value
                Else
                    ' 初回オペのタイムを取り出せた場合
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME") = GlobalInformation.ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                End If

                ' 小計(オーナー金額を計算する)
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    ' An empty match returns DBNull from Compute. It is replaced with 0 because
                    ' later steps divide by SUBTOTAL_AMOUNT and compare it with 0.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0
                Else
                    ' Every active row's AMOUNT counts here, whatever its target flags. This
                    ' subtotal is the denominator for every proportional discount share below.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = CLng(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                ' Keeps its default of 0 when no discount-target rows are active. It is only read
                ' inside the Else branch below.
                Dim discountTotal As Integer
                ' With no active discount-target rows, DISCOUNT_PERCENT_AMOUNT is set to 0, so it
                ' adds nothing to ratio or the total.
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") = 0
                Else
                    ' The Object returned by Compute is converted implicitly to Integer. A sum
                    ' outside the Integer range throws OverflowException, which the handler at the
                    ' end catches.
                    discountTotal = GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                    ' CInt rounds halves to the nearest even number. With DISCOUNT_PERCENT 5 and a
                    ' discount-target sum of 1250, 62.5 becomes 62. With 10 percent of 10000 the
                    ' result is exactly 1000, which the later examples use.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT") * discountTotal / 100)
                End If

                ' サービス対象額を求める
                Dim ratio As Long = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")
                ' The service base covers active rows with SERVICE_TARGET = 1, excluding TO_TARGET
                ' rows. ratio holds the whole discount (percentage amount plus DISCOUNT_AMOUNT)
                ' and is used as an amount, not a rate.
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = 0
                ElseIf GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0 OrElse CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < ratio Then
                    ' Reached when the subtotal is 0 or the service base is smaller than the whole
                    ' discount. OrElse stops at the zero test, so the division by SUBTOTAL_AMOUNT
                    ' in the Else branch never meets a zero subtotal.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    ' Removes the service base's proportional share of the discount. With subtotal
                    ' 10000, service base 8000 and ratio 1000, the share is 8000 × 1000 / 10000 =
                    ' 800, so the target is 7200.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    ' Applies the service rate as a plain percentage. At SUBTOTAL_SERVICE_RATE 10,
                    ' a target of 7200 gives 720, and CInt rounds any fraction.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100)
                End If

                ' Holds the consumption tax contained in the service charge on rows that are both
                ' service- and tax-targeted. It is added to SUBTOTAL_CTAX_AMOUNT later, so it must
                ' be computed first.
                Dim wkAmount As Integer
                ' A DBNull sum means no active row is both service- and ctax-targeted, so no tax
                ' on service charge is added.
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    wkAmount = 0
                ElseIf GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0 OrElse CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    ' The charge s is compared with its discount share s × ratio / subtotal. For a
                    ' positive s, this is true only when ratio exceeds the subtotal. The
                    ' zero-subtotal test again guards the division.
                    wkAmount = 0
                Else
                    ' s = CInt(base × service rate / 100). The discounted charge is s − CInt(s ×
                    ' ratio / subtotal), and its contained tax is charge × CTAX rate / (100 +
                    ' rate). Base 8000 at 10 percent gives s = 800, minus a share of 80, which is
                    ' 720. At a CTAX rate of 10, 720 × 10 / 110 = 65.45, stored in the Integer as
                    ' 65.
                    wkAmount = (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) - CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT"))) * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE"))
                End If

                'サービス料に係るＣ．税金を計算する
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' No active ctax-targeted non-TO rows, so both the target and the tax are 0,
                    ' and wkAmount is not added.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = 0
                ElseIf GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0 OrElse CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    ' Same zero-subtotal and discount-exceeds-base tests as the service block. In
                    ' this branch wkAmount is also dropped from SUBTOTAL_CTAX_AMOUNT.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    ' Uses the same proportional reduction as the service target. A base of 8000
                    ' with ratio 1000 over a subtotal of 10000 gives 7200.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    ' The target is treated as tax-inclusive, so the contained tax is target ×
                    ' rate / (100 + rate). At rate 10, 7200 gives 654.5, which rounds to 655.
                    ' Adding the wkAmount of 65 from the service charge gives 720.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE"))) + wkAmount
                End If

                ' 料飲に係る税金を計算する
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' Unlike the service and ctax bases, this base includes TO_TARGET rows,
                    ' combined by OR with RTAX_TARGET.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = 0
                ElseIf GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0 OrElse CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    ' The same zero-subtotal and discount-exceeds-base tests send the RTAX target
                    ' and amount to 0.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    ' Here the discount share is rounded separately before subtraction. A base of
                    ' 3000 with ratio 1000 over a subtotal of 10000 gives a share of 300, so the
                    ' target is 2700.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    ' Extracts the tax contained in the target. At SUBTOTAL_RTAX_RATE 8, 2700 × 8
                    ' / 108 = 200. No service-charge tax is added here.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE")))
                End If


                ' ヘッダーのTotal額を計算して呈示する
                GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") - (GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT")

                ' Total金額から金額の丸め方式に基づいて丸める
                If IsDBNull(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE")) Then
                    ' The 0 is written back into the MasterPreset row itself, so it persists for
                    ' later readers, and this pass falls through to Case Else.
                    GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE") = 0
                End If
                ' Each rounding case stores only the difference from the unrounded amount in
                ' AUTO_ADJUST_AMOUNT. TOTAL_AMOUNT itself is never changed.
                Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE")
                    Case 1
                        ' 金額の丸め方式が"四捨五入"の場合
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = 0
                    ' The multiplier 10 ^ -3 makes this case round up to a multiple of 1000,
                    ' whatever the case label says.
                    Case 2
                        ' 金額の丸め方式が"1円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        ' The amount being rounded is TOTAL_AMOUNT plus the header's
                        ' ADJUST_AMOUNT, so any manual adjustment is included before rounding.
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' With 9720 and ADJUST_AMOUNT 0, Ceiling(9.72) = 10, and 10 / 0.001 gives
                        ' 10000.
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -3) / (10 ^ -3)
                        ' Stores the rounded amount minus the unrounded amount, here 10000 − 9720
                        ' = 280. The amount plus AUTO_ADJUST_AMOUNT therefore equals the rounded
                        ' value.
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case 3
                        ' 金額の丸め方式が"10円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' Rounds up to a multiple of 100. Ceiling(97.2) = 98, so 9720 becomes 9800
                        ' and the adjustment is 80.
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -2) / (10 ^ -2)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case 4
                        ' 金額の丸め方式が"100円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' Rounds up to a multiple of 10. 9720 is unchanged (adjustment 0), while
                        ' 9725 gives Ceiling(972.5) = 973, which is 9730, an adjustment of 5.
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -1) / (10 ^ -1)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case 5
                        ' 金額の丸め方式が"1円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' Floors to a multiple of 1000. Floor(9.72) = 9, so 9720 becomes 9000 and
                        ' the adjustment is −720.
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -3) / (10 ^ -3)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case 6
                        ' 金額の丸め方式が"10円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' Floors to a multiple of 100. 9720 becomes 9700 with an adjustment of
                        ' −20.
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -2) / (10 ^ -2)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case 7
                        ' 金額の丸め方式が"100円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        ' Floors to a multiple of 10. 9725 becomes 9720 with an adjustment of −5.
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -1) / (10 ^ -1)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Mode 0, a DBNull mode normalized to 0 above, and any value outside 1 to 7
                    ' leave no adjustment.
                    Case Else
                        ' 金額の丸め方式が"なし"の場合
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = 0
                End Select
            Else
                ' With no detail rows there are no guests and no start time. The steps below
                ' repeat the branch above, but every sum is DBNull, so every target and charge
                ' becomes 0, DISCOUNT_PERCENT_AMOUNT included.
                GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER") = 0
                ' The earliest-start query is skipped in this branch, and START_TIME is cleared
                ' directly.
                GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("START_TIME") = DBNull.Value

                ' 小計(オーナー金額を計算する)
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = 0
                Else
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") = CLng(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                ' Declared without an initializer, but it is assigned before use, just as in the
                ' branch above.
                Dim ratio As Long
                Dim discountTotal As Integer
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") = 0
                Else
                    ' Implicit narrowing as in the other branch. A value outside the Integer range
                    ' would throw and be caught by the handler at the end.
                    discountTotal = GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT") * discountTotal / 100)
                End If

                ' サービス対象額を求める
                ratio = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")
                ' Here the ElseIf has no zero-subtotal test. That is only safe because the sums in
                ' this branch come back DBNull and take the first path.
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = 0
                ElseIf CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < ratio Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100)
                End If

                Dim wkAmount As Integer
                ' Computes wkAmount for the service charge the same way as the first branch.
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    wkAmount = 0
                ElseIf CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    wkAmount = 0
                Else
                    wkAmount = (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) - CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_RATE") / 100) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT"))) * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE"))
                End If

                'サービス料に係るＣ．税金を計算する
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' Zeros the ctax target and amount when the sum is DBNull, matching the first
                    ' branch.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = 0
                ElseIf CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - (CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE"))) + wkAmount
                End If

                ' 料飲に係る税金を計算する
                If IsDBNull(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' Zeros the RTAX target and amount when the sum is DBNull, matching the first
                    ' branch.
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = 0
                ElseIf CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")) Then
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt(CInt(GlobalInformation.ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * ratio / GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")))
                    GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT") = CInt(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_TARGET_AMOUNT") * GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") / (100 + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE")))
                End If


                ' ヘッダーのTotal額を計算して呈示する
                GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") = GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") - (GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")) + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT")

                ' Total金額から金額の丸め方式に基づいて丸める
                If IsDBNull(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE")) Then
                    ' Normalizes the rounding mode as in the first branch, so the same mode table
                    ' applies to the total computed here.
                    GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE") = 0
                End If
                ' The total here is minus the fixed DISCOUNT_AMOUNT, because the subtotal, the
                ' percentage discount and the service amount are all 0. With DISCOUNT_AMOUNT 550,
                ' the total is −550. Ceiling moves toward zero for negative amounts, so case 3
                ' gives −500 with an adjustment of 50, while case 6 gives −600 with an adjustment
                ' of −50.
                Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("AUTO_ADJUST_MODE")
                    Case 1
                        ' 金額の丸め方式が"四捨五入"の場合
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = 0
                    ' Same round-up to a multiple of 1000 as case 2 of the first branch.
                    Case 2
                        ' 金額の丸め方式が"1円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -3) / (10 ^ -3)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Same round-up to a multiple of 100 as case 3 above.
                    Case 3
                        ' 金額の丸め方式が"10円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -2) / (10 ^ -2)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Same round-up to a multiple of 10 as case 4 above.
                    Case 4
                        ' 金額の丸め方式が"100円単位で切り上げ"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Ceiling(tmpAmount * 10 ^ -1) / (10 ^ -1)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Same floor to a multiple of 1000 as case 5 above.
                    Case 5
                        ' 金額の丸め方式が"1円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -3) / (10 ^ -3)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Same floor to a multiple of 100 as case 6 above.
                    Case 6
                        ' 金額の丸め方式が"10円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -2) / (10 ^ -2)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    ' Same floor to a multiple of 10 as case 7 above.
                    Case 7
                        ' 金額の丸め方式が"100円単位で切り捨て"の場合
                        Dim tmpAmount As Integer
                        Dim tmpUnit As Integer
                        tmpAmount = CLng(GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT"))
                        tmpUnit = Math.Floor(tmpAmount * 10 ^ -1) / (10 ^ -1)
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = tmpUnit - tmpAmount
                    Case Else
                        ' 金額の丸め方式が"なし"の場合
                        GlobalInformation.ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT") = 0
                End Select
            End If
        Catch ex As Exception
            ' Any exception, such as a missing row 0, a failed conversion or an overflow, ends the
            ' recalculation here. The message is passed to ShowMessage, and header fields already
            ' written keep their new values.
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

End Class
