''' <summary>
''' 入出金: the business day's cash deposits (DW_FLG 1) and withdrawals (DW_FLG 2) in DataDandW,
''' whose totals SectionInspection and SectionClose (VOID_FLG 0) and IncomeAndExpenses read. 取消
''' voids a line (VOID_FLG 1) instead of deleting it.
''' </summary>
Partial Class DandWEntry

    Protected Overrides Sub PeriodInit()
        LineTable = "DataDandW"
        AmountColumn = "DW_VALUE"
        PeriodColumn = "BUSINESS_DAY"
        DandWMode = True
        PeriodValue = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"))
        ButtonYM.Text = PeriodValue.ToString("0000/00/00")
    End Sub

End Class
