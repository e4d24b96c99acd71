''' <summary>
''' 会員情報: the store's LINE members (MasterLineCustomer at the head office). A member's details
''' are edited and the member linked to a customer of MasterCustomer; 友だち取得 registers the
''' channel's followers that are not members yet.
''' </summary>
Public Class MemberMaintenance

    ''' <summary>
    ''' dsMember holds the member rows behind the grid, and the grid's selected index is used
    ''' directly as a row index into this table, so the grid must keep the table's row order.
    ''' </summary>
    Private dsMember As New DataSet
    ''' <summary>
    ''' dsCustomer feeds the link combo box and gets a blank row at index 0 after it is read.
    ''' </summary>
    Private dsCustomer As New DataSet

    Private Sub MemberMaintenance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListDisplay()
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    Private Sub ListDisplay()
        Try
            Dim sql_text As String = "SELECT CUSTOMER_CODE, CUSTOMER_NAME FROM MasterCustomer" & SectionWhere()
            ' The appended text starts with AND, so SectionWhere must end in a WHERE condition;
            ' codes 0 and 90000 and above are excluded, which leaves 0 free for the blank entry
            ' inserted below.
            sql_text &= " AND CUSTOMER_CODE > 0 AND CUSTOMER_CODE < 90000 ORDER BY CUSTOMER_CODE"
            ' On a -1 result neither the combo box nor the member grid is filled.
            If New InterfaceMulti().DataBaseRead(sql_text, dsCustomer, "MasterCustomer", -1, False, 0) = -1 Then Exit Sub
            ' The first entry, code 0, is "no customer linked".
            Dim none As DataRow = dsCustomer.Tables("MasterCustomer").NewRow
            none("CUSTOMER_CODE") = 0
            none("CUSTOMER_NAME") = ""
            dsCustomer.Tables("MasterCustomer").Rows.InsertAt(none, 0)
            ComboBoxCustomer.DataSource = dsCustomer.Tables("MasterCustomer")
            ComboBoxCustomer.DisplayMember = "CUSTOMER_NAME"
            ComboBoxCustomer.ValueMember = "CUSTOMER_CODE"
            ' The combo box is bound before the grid is filled because the grid's SelectionChanged
            ' handler sets ComboBoxCustomer.SelectedValue, and that needs the customer list in
            ' place.
            MemberDisplay()
        Catch ex As Exception
            ShowMessage(ex.Message, 1)
        End Try
    End Sub

    Private Sub MemberDisplay()
        MemberList(DataGridViewMember, MemberListSql(), dsMember, "MasterLineCustomer", "DISPLAY_NAME|LINE名|150", "CUSTOMER_NAME|氏名|140",
                 "PHONE_NO1|電話番号|130", "POINT_BALANCE|ポイント|80|#,0")
    End Sub

    Private Sub DataGridViewMember_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewMember.SelectionChanged
        If DataGridViewMember.SelectedRows.Count = 0 Then Exit Sub
        Dim row As DataRow = dsMember.Tables("MasterLineCustomer").Rows(DataGridViewMember.SelectedRows(0).Index)
        TextBoxName.Text = row("CUSTOMER_NAME").ToString
        TextBoxPhone.Text = row("PHONE_NO1").ToString
        TextBoxMail.Text = row("E_MAIL").ToString
        TextBoxBirthday.Text = row("BIRTHDAY").ToString
        TextBoxMemo.Text = row("MEMO").ToString
        ' A DBNull link selects value 0, which matches the blank row at index 0.
        ComboBoxCustomer.SelectedValue = If(IsDBNull(row("CUSTOMER_CODE")), 0, CInt(row("CUSTOMER_CODE")))
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        If DataGridViewMember.SelectedRows.Count = 0 Then
            ShowMessage("会員が選択されていません", 1)
            Exit Sub
        End If
        Dim row As DataRow = dsMember.Tables("MasterLineCustomer").Rows(DataGridViewMember.SelectedRows(0).Index)
        row("CUSTOMER_NAME") = TextBoxName.Text
        row("PHONE_NO1") = TextBoxPhone.Text
        row("E_MAIL") = TextBoxMail.Text
        row("BIRTHDAY") = TextBoxBirthday.Text
        row("MEMO") = TextBoxMemo.Text
        ' Picking the blank entry stores 0, not DBNull, so a member saved without a link keeps
        ' CUSTOMER_CODE 0.
        row("CUSTOMER_CODE") = CInt(ComboBoxCustomer.SelectedValue)
        row("LAST_UPDATE_DAY") = Now
        If MemberUpdate(MemberListSql(), dsMember, "MasterLineCustomer", 2) = False Then
            ShowMessage("登録できませんでした", 1)
        End If
        ' The list is rebuilt whether or not the save succeeded.
        MemberDisplay()
    End Sub

    Private Sub ButtonRefresh_Click(sender As Object, e As EventArgs) Handles ButtonRefresh.Click
        Try
            Dim members As New List(Of String)
            For Each row As DataRow In dsMember.Tables("MasterLineCustomer").Rows
                ' This collects the LINE IDs already in the grid's table, so the member list must
                ' be loaded before this runs.
                members.Add(row("LINE_ID"))
            Next
            ' Except keeps only the followers that are not members and drops duplicates: followers
            ' A, B and C with member B give A and C.
            Dim followers As List(Of String) = FollowerIds().Except(members).ToList
            ' AndAlso keeps MemberAdd from being called when every follower is already a member.
            If followers.Count > 0 AndAlso MemberAdd(followers) = False Then
                ShowMessage("登録できませんでした", 1)
            End If
            MemberDisplay()
        Catch ex As Exception
            ShowMessage(ex.Message, 1)
        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
