''' <summary>
''' 営業日報: one line per closed business day of the range, from the day's last close summary in
''' DataSalesSummary (SUMMARY_FLG 3, the highest SUMMARY_NO, as BizDayChange reads it), with a
''' totals line; Excel output through ExcelOutput.MakeExcelDailyList.
''' </summary>
Partial Class DailyReportList

    ''' <summary>
    ''' Each entry is "COLUMN|見出し|書式" as ShowList reads it. The first column is text and carries 合計,
    ''' and every other column is summed. The "%" formats show 0.9 as 90.0%.
    ''' </summary>
    Private Shared ReadOnly ListColumns() As String = {
        "営業日|営業日|", "BUDGET_AMOUNT|売上目標|C", "SALES_AMOUNT|売上金額|C", "PERCENT_COMPLETE|達成率|#,0.0%",
        "GUEST_NUM|客数|#,0", "GUEST_PRICE|客単価|C", "SETS_NUM|組数|#,0", "SETS_PRICE|組単価|C",
        "GOWORK_CNT|出勤|#,0", "PERSONNEL_EXPENSE_RATIO|人費率|#,0.0%", "PAY_1|現金|C", "PAY_2|カード|C",
        "PAY_3|売掛|C", "PAY_4|ポイント|C", "PAY_5|未収|C", "PAY_6|その他|C", "DEPOSIT_AMOUNT|入金|C",
        "WITHDRAWAL_AMOUNT|出金|C", "DAILY_PAYMENT|日払|C", "DAILY_PAYMENT_FULL|全額日払|C", "CASH_AMOUNT|現金実在高|C"}

    Protected Overrides Sub ListDisplay()
        Dim impMulti As New InterfaceMulti
        Try
            Dim Sql As String = "SELECT DataSalesSummaryA.* FROM DataSalesSummary AS DataSalesSummaryA INNER JOIN"
            ' 営業日ごとに締（SUMMARY_FLG 3）の最後の SUMMARY_NO だけを取る
            Sql &= " (SELECT CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, MAX(SUMMARY_NO) AS SUMMARY_NO_MAX FROM DataSalesSummary" & SectionWhere()
            ' The two NOT tests keep both ends of the range. For example, 20240501 to 20240515
            ' includes the 1st and the 15th.
            Sql &= " AND (NOT BUSINESS_DAY < " & CInt(DayFrom) & " AND NOT BUSINESS_DAY > " & CInt(DayTo) & ") AND SUMMARY_FLG = 3"
            Sql &= " GROUP BY CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY) AS DataSalesSummaryB"
            Sql &= " ON DataSalesSummaryA.CORP_CODE = DataSalesSummaryB.CORP_CODE AND DataSalesSummaryA.SECTYPE_CODE = DataSalesSummaryB.SECTYPE_CODE"
            Sql &= " AND DataSalesSummaryA.SECTION_CODE = DataSalesSummaryB.SECTION_CODE AND DataSalesSummaryA.BUSINESS_DAY = DataSalesSummaryB.BUSINESS_DAY"
            ' When a day has close summaries 1 and 2, only the row with SUMMARY_NO 2 comes back,
            ' so each day appears once.
            Sql &= " AND DataSalesSummaryA.SUMMARY_NO = DataSalesSummaryB.SUMMARY_NO_MAX"
            Sql &= " ORDER BY BUSINESS_DAY ASC"
            If impMulti.DataBaseRead(Sql, ds, "DailyReportList", -1, False, 0) = -1 Then Exit Sub

            Dim dt As DataTable = ds.Tables("DailyReportList")
            ' The 営業日 text is built from BUSINESS_DAY, so 20240515 becomes "2024/05/15".
            If Not dt.Columns.Contains("営業日") Then dt.Columns.Add("営業日", GetType(String))
            For Each dr As DataRow In dt.Rows
                dr("営業日") = CInt(dr("BUSINESS_DAY")).ToString("0000/00/00")
            Next
            '　合計の率・単価は合計の額から求め直す
            Dim Total As DataRow = ShowList(dt, ListColumns)
            ' Summing the daily rates would mean nothing, so the rate is recomputed from the
            ' totals. Sales of 900,000 against a budget of 1,000,000 give 0.9, shown as 90.0%. A
            ' zero budget gives 0.
            Total("PERCENT_COMPLETE") = If(Total("BUDGET_AMOUNT") = 0, 0, Total("SALES_AMOUNT") / Total("BUDGET_AMOUNT"))
            ' Fix truncates the result, so sales of 1,000,000 over 30 guests gives 33,333.
            Total("GUEST_PRICE") = If(Total("GUEST_NUM") = 0, 0, Fix(Total("SALES_AMOUNT") / Total("GUEST_NUM")))
            Total("SETS_PRICE") = If(Total("SETS_NUM") = 0, 0, Fix(Total("SALES_AMOUNT") / Total("SETS_NUM")))
            ' Each day's rate is weighted by its sales. Days with (0.3, 100,000) and (0.2,
            ' 300,000) give (30,000 + 60,000) / 400,000 = 0.225.
            Total("PERSONNEL_EXPENSE_RATIO") = If(Total("SALES_AMOUNT") = 0, 0, (From dr As DataRow In dt.Rows Select CDbl(dr("PERSONNEL_EXPENSE_RATIO")) * CDbl(dr("SALES_AMOUNT"))).Sum() / Total("SALES_AMOUNT"))
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

End Class
