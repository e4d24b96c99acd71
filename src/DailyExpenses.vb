''' <summary>
''' 経費入力: the month's expense lines in DataExpenses (BUSINESS_MONTH yyyyMM), which
''' IncomeAndExpenses sums per DESCRIPTION_CODE. ButtonYM picks another month.
''' </summary>
Partial Class DailyExpenses

    '　対象年月（yyyyMM）。呼び出し側が設定する
    Public BUSINESS_YM As Integer

    ''' <summary>
    ''' PeriodInit runs from the base Load before the lines are read, so BUSINESS_YM must be set
    ''' before the form is shown. For example, 202405 appears on ButtonYM as "2024/05".
    ''' </summary>
    Protected Overrides Sub PeriodInit()
        LineTable = "DataExpenses"
        AmountColumn = "EXPENSES_VALUE"
        PeriodColumn = "BUSINESS_MONTH"
        PeriodValue = BUSINESS_YM
        ButtonYM.Text = BUSINESS_YM.ToString("0000/00")
    End Sub

    Private Sub ButtonYM_Click(sender As Object, e As EventArgs) Handles ButtonYM.Click
        Try
            Dim EntryDate As New EntryDateYM
            EntryDate.ENTRY_LABEL = "対象年月"
            ' The dialog starts from the month shown on ButtonYM, so it opens on whichever month
            ' was last chosen.
            EntryDate.ENTRY_DATE = CDate(ButtonYM.Text)
            If EntryDate.ShowDialog() = DialogResult.OK Then
                ButtonYM.Text = EntryDate.ENTRY_DATE.ToString("yyyy/MM")
                ' PeriodValue becomes the yyyyMM integer that LineSelect compares with
                ' BUSINESS_MONTH, so ListDisplay rereads that month. On Cancel the month stays as
                ' it was.
                PeriodValue = CInt(EntryDate.ENTRY_DATE.ToString("yyyyMM"))
                ListDisplay()
            End If
            EntryDate.Close()
            EntryDate.Dispose()
        Catch ex As Exception
        End Try
    End Sub

End Class
