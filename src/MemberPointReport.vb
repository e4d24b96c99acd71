''' <summary>
''' ポイント履歴: the points the store's members gained and used in the period
''' (DataLinePointHistory at the head office), with their names.
''' </summary>
Public Class MemberPointReport

    ''' <summary>
    ''' The caller sets both days before Load, and they drive both the period label and the query
    ''' filter.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
    Private dsReport As New DataSet

    Private Sub MemberPointReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelPeriod.Text = PeriodText(BUSINESS_DAY_FROM, BUSINESS_DAY_TO)
        ListDisplay()
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    Private Sub ListDisplay()
        Dim sql_text As String = "SELECT ACCRUAL_DATE, DISPLAY_NAME, CUSTOMER_NAME, POINT_PLUS, POINT_MINUS, H.MEMO"
        ' Because of the inner join, history rows whose channel and LINE ID match no member row
        ' are not listed.
        sql_text &= " FROM DataLinePointHistory H INNER JOIN MasterLineCustomer C ON C.CHANNEL_ID = H.CHANNEL_ID AND C.LINE_ID = H.LINE_ID"
        ' Sorting by ACCRUAL_DATE lists the entries oldest first.
        sql_text &= SectionWhere() & PeriodWhere("ACCRUAL_DATE", BUSINESS_DAY_FROM, BUSINESS_DAY_TO) & " ORDER BY ACCRUAL_DATE"
        ' The date column is shown to the minute, and both point columns use thousands separators.
        MemberList(DataGridViewPoint, sql_text, dsReport, "DataLinePointHistory", "ACCRUAL_DATE|日時|170|yyyy/MM/dd HH:mm",
                 "DISPLAY_NAME|LINE名|180", "CUSTOMER_NAME|氏名|150", "POINT_PLUS|加算|90|#,0", "POINT_MINUS|利用|90|#,0", "MEMO|メモ|140")
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
