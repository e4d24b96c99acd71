''' <summary>
''' Point entry for the member whose QR code was scanned (LINE_UserID): the balance, and points
''' added or used, written to DataLinePointHistory and the member's MasterLineCustomer row at the
''' head office. A follower who is not a member yet is registered first.
''' </summary>
Public Class MemberPointMaintenance

    ''' <summary>
    ''' The caller sets this before the form loads, and every lookup and history row uses this ID.
    ''' </summary>
    Public LINE_UserID As String
    Private dsPoint As New DataSet
    ''' <summary>
    ''' This is the member's row index in dsPoint, or -1 while no member is found, and PointEntry
    ''' does nothing while it is -1.
    ''' </summary>
    Private MemberIndex As Integer = -1

    Private Sub MemberPointMaintenance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' AndAlso skips the add when the first lookup succeeds, and the second lookup runs
            ' only when MemberAdd returns True.
            If MemberFind() = -1 AndAlso MemberAdd({LINE_UserID}) Then MemberFind()
        Catch ex As Exception
            ShowMessage(ex.Message, 1)
        End Try
        ' This check is outside the Try, so the not-found message also appears after the lookup or
        ' the add threw.
        If MemberIndex = -1 Then ShowMessage("会員が見つかりません", 1)
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    '　会員を読み、名前と残高を表示する（見つからなければ -1）
    Private Function MemberFind() As Integer
        ' The index is reset first so that a reread without this ID does not keep pointing at an
        ' old row.
        MemberIndex = -1
        If MemberRead(MemberListSql(), dsPoint, "MasterLineCustomer") = -1 Then Return -1
        For i As Integer = 0 To dsPoint.Tables("MasterLineCustomer").Rows.Count - 1
            Dim row As DataRow = dsPoint.Tables("MasterLineCustomer").Rows(i)
            ' The loop does not stop at a match, so if the ID appeared twice the last matching row
            ' would win.
            If row("LINE_ID") = LINE_UserID Then
                MemberIndex = i
                LabelName.Text = row("DISPLAY_NAME").ToString & "　" & row("CUSTOMER_NAME").ToString
                ' A DBNull balance shows as 0 pt, and 1234 shows as 1,234 pt.
                LabelBalance.Text = Format(If(IsDBNull(row("POINT_BALANCE")), 0, row("POINT_BALANCE")), "#,0") & " pt"
            End If
        Next
        Return MemberIndex
    End Function

    Private Sub ButtonPlus_Click(sender As Object, e As EventArgs) Handles ButtonPlus.Click
        PointEntry(1)
    End Sub

    Private Sub ButtonMinus_Click(sender As Object, e As EventArgs) Handles ButtonMinus.Click
        PointEntry(-1)
    End Sub

    '　加算（1）・利用（-1）を履歴と残高に書く
    Private Sub PointEntry(ByVal Sign As Integer)
        If MemberIndex = -1 Then Exit Sub
        ' Blank, non-numeric, zero and negative entries are rejected, while 2.5 passes and is used
        ' as 2.5.
        If Not IsNumeric(TextBoxPoint.Text) OrElse Val(TextBoxPoint.Text) <= 0 Then
            ShowMessage("ポイントが入力されていません", 1)
            Exit Sub
        End If
        Dim Points As Double = CDbl(TextBoxPoint.Text)
        Dim row As DataRow = dsPoint.Tables("MasterLineCustomer").Rows(MemberIndex)
        Dim Balance As Double = If(IsDBNull(row("POINT_BALANCE")), 0, row("POINT_BALANCE"))
        ' A use larger than the balance is refused: with a balance of 100, using 120 fails and
        ' using 100 leaves 0.
        If Sign < 0 AndAlso Points > Balance Then
            ShowMessage("ポイントが不足しています", 1)
            Exit Sub
        End If
        ' One timestamp goes into both the history row and POINT_DATE, so the two carry the same
        ' time.
        Dim Stamp As Date = Now
        ' The history row is written before the balance, so if this write fails the balance is
        ' left unchanged.
        If RecordAdd("DataLinePointHistory", Stamp, "LINE_ID", LINE_UserID, "VOID_FLG", 0, "POINT_PLUS", If(Sign > 0, Points, 0),
                     "POINT_MINUS", If(Sign < 0, Points, 0), "MEMO", TextBoxMemo.Text) = False Then
            ShowMessage("登録できませんでした", 1)
            Exit Sub
        End If
        ' With a balance of 100, Sign -1 and 30 points, the new balance is 70.
        row("POINT_BALANCE") = Balance + Sign * Points
        row("POINT_DATE") = Stamp
        row("LAST_UPDATE_DAY") = Now
        If MemberUpdate(MemberListSql(), dsPoint, "MasterLineCustomer", 2) = False Then
            ShowMessage("登録できませんでした", 1)
        End If
        TextBoxPoint.Text = ""
        TextBoxMemo.Text = ""
        ' The member is reread so the label shows the balance as stored.
        MemberFind()
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
