''' <summary>
''' 顧客ボトル: the bottles each customer keeps (DataCustomerBottle), listed, added, changed and
''' deleted per customer. CustomerSelectList reads the same rows.
''' </summary>
Public Class CustomerBottle

    ''' <summary>
    ''' Holds the MasterCustomer, MasterItem and DataCustomerBottle tables. Each grid's selected row
    ''' index is used directly as a row index into its table, so the grids must keep the tables' row
    ''' order.
    ''' </summary>
    Private dsBottle As New DataSet

    Private Sub CustomerBottle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListDisplay()
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    '　顧客とボトル(商品)を読み込む
    Private Sub ListDisplay()
        Dim ip As New InterfaceMulti
        Try
            ' Customer codes 90000 and up are not customers; code 0 holds the walk-ins' bottles.
            Dim sql_text As String = "SELECT CUSTOMER_CODE, CUSTOMER_NAME FROM MasterCustomer" & SectionWhere()
            sql_text &= " AND CUSTOMER_CODE < 90000 ORDER BY CUSTOMER_CODE"
            ' A return of -1 from either read ends loading before anything is bound, so the item
            ' list and customer grid stay empty.
            If ip.DataBaseRead(sql_text, dsBottle, "MasterCustomer", -1, False, 0) = -1 Then Exit Sub
            sql_text = "SELECT ITEM_CODE, ITEM_NAME FROM MasterItem" & SectionWhere() & " AND ITEM_CODE > 0 ORDER BY ITEM_CODE"
            If ip.DataBaseRead(sql_text, dsBottle, "MasterItem", -1, False, 0) = -1 Then Exit Sub

            ComboBoxItem.DataSource = dsBottle.Tables("MasterItem")
            ComboBoxItem.DisplayMember = "ITEM_NAME"
            ListBind(DataGridViewCustomer, dsBottle.Tables("MasterCustomer"), "CUSTOMER_CODE|コード|70", "CUSTOMER_NAME|顧客名|220")
            ' BUSINESS_TODAY gives an eight-digit yyyyMMdd number, and the "0000/00/00" mask turns
            ' it into yyyy/MM/dd text that CDate can parse.
            DateTimePicker1.Value = CDate(BUSINESS_TODAY(ds).ToString("0000/00/00"))
        Catch ex As Exception
            ShowMessage(ex.Message, 1)
        End Try
    End Sub

    '　選んだ顧客のボトルを表示する
    Private Sub BottleDisplay()
        Dim ip As New InterfaceMulti
        Dim sql_text As String = "SELECT * FROM DataCustomerBottle" & SectionWhere() & " AND CUSTOMER_CODE = " & CustomerCode()
        sql_text &= " ORDER BY ACQUISITION_DATE, NECK_NAME"
        If ip.DataBaseRead(sql_text, dsBottle, "DataCustomerBottle", -1, False, 0) = -1 Then Exit Sub
        ListBind(DataGridViewBottle, dsBottle.Tables("DataCustomerBottle"), "NECK_NAME|ネック名|140", "ITEM_NAME|ボトル名|170",
                 "RESIDUAL_QTY|残量|80|#,0.0%", "ACQUISITION_DATE|登録日|120|0000/00/00")
    End Sub

    Private Function CustomerCode() As Integer
        ' Needs a selected customer row. With none, SelectedRows(0) throws.
        Return CInt(dsBottle.Tables("MasterCustomer").Rows(DataGridViewCustomer.SelectedRows(0).Index)("CUSTOMER_CODE"))
    End Function

    Private Sub DataGridViewCustomer_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewCustomer.SelectionChanged
        ' SelectionChanged can fire while the grid has no selection, for example during rebinding.
        ' Without this check, CustomerCode would fail.
        If DataGridViewCustomer.SelectedRows.Count = 0 Then Exit Sub
        BottleDisplay()
    End Sub

    Private Sub DataGridViewBottle_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewBottle.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim row As DataRow = dsBottle.Tables("DataCustomerBottle").Rows(e.RowIndex)
        TextBoxNeck.Text = row("NECK_NAME").ToString
        ComboBoxItem.Text = row("ITEM_NAME").ToString
        ' RESIDUAL_QTY is stored as a fraction and edited as a percentage, so 0.75 shows as 75.
        ' EntrySet divides by 100 to undo this.
        TextBoxQty.Text = (CDbl(row("RESIDUAL_QTY")) * 100).ToString
        DateTimePicker1.Value = CDate(CInt(row("ACQUISITION_DATE")).ToString("0000/00/00"))
    End Sub

    '　入力を確かめる（顧客・残量、変更と削除ではボトル行も）
    Private Function EntryCheck(ByVal NeedBottle As Boolean) As Boolean
        If DataGridViewCustomer.SelectedRows.Count = 0 Then
            ShowMessage("顧客が選択されていません", 1)
            Return False
        End If
        If NeedBottle AndAlso DataGridViewBottle.SelectedRows.Count = 0 Then
            ShowMessage("ボトルが選択されていません", 1)
            Return False
        End If
        ' Only the numeric form is checked, not the range. An entry of 150 is stored as 1.5.
        If Not IsNumeric(TextBoxQty.Text) Then
            ShowMessage("残量が入力されていません", 1)
            Return False
        End If
        Return True
    End Function

    '　入力をボトル行へ写す
    Private Sub EntrySet(ByVal row As DataRow)
        row("NECK_NAME") = TextBoxNeck.Text
        row("ITEM_NAME") = ComboBoxItem.Text
        row("RESIDUAL_QTY") = CDbl(TextBoxQty.Text) / 100
        ' Stored in the same yyyyMMdd integer form that the grid mask and the cell-click handler
        ' read back.
        row("ACQUISITION_DATE") = CInt(DateTimePicker1.Value.ToString("yyyyMMdd"))
        row("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        If Not EntryCheck(False) Then Exit Sub
        Dim row As DataRow = dsBottle.Tables("DataCustomerBottle").NewRow
        ' A new row takes its corp, section-type and section codes from DataUser row 0, the same
        ' three columns on every added row.
        For Each name As String In {"CORP_CODE", "SECTYPE_CODE", "SECTION_CODE"}
            row(name) = ds.Tables("DataUser").Rows(0)(name)
        Next
        row("CUSTOMER_CODE") = CustomerCode()
        EntrySet(row)
        dsBottle.Tables("DataCustomerBottle").Rows.Add(row)
        BottleWrite()
    End Sub

    Private Sub ButtonChange_Click(sender As Object, e As EventArgs) Handles ButtonChange.Click
        If Not EntryCheck(True) Then Exit Sub
        EntrySet(dsBottle.Tables("DataCustomerBottle").Rows(DataGridViewBottle.SelectedRows(0).Index))
        BottleWrite()
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        If DataGridViewBottle.SelectedRows.Count = 0 Then
            ShowMessage("ボトルが選択されていません", 1)
            Exit Sub
        End If
        If ShowMessage("選択したボトルを削除しますか？", 2) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
        ' RemoveAt drops the row from the table instead of marking it deleted. The rewrite in
        ' BottleWrite then leaves it out, which is how it leaves the database.
        dsBottle.Tables("DataCustomerBottle").Rows.RemoveAt(DataGridViewBottle.SelectedRows(0).Index)
        BottleWrite()
    End Sub

    ''' <summary>
    ''' Writes the customer's whole bottle list: the customer's rows are deleted and the list
    ''' inserted again (ServerUp mode 4), so the local and head-office copies match without
    ''' relying on a row number. ROW_ID is left to the database.
    ''' </summary>
    Private Sub BottleWrite()
        Dim CI As New InterfaceMulti
        Dim sql As String = "SELECT * FROM DataCustomerBottle" & SectionWhere() & " AND CUSTOMER_CODE = " & CustomerCode()
        Dim dsUp As New DataSet
        ' The table is copied so that removing ROW_ID leaves the grid-bound table in dsBottle
        ' untouched.
        dsUp.Tables.Add(dsBottle.Tables("DataCustomerBottle").Copy)
        dsUp.Tables(0).Columns.Remove("ROW_ID")
        ' The first call must finish before the second. If either one fails, the head-office write
        ' and the refresh are skipped, and dsBottle keeps the unsaved change.
        If CI.DataBaseUpdate(sql, dsUp, "DataCustomerBottle", 3, -1, False, 0) = False Then Exit Sub
        If CI.DataBaseUpdate(sql, dsUp, "DataCustomerBottle", 1, -1, False, 0) = False Then Exit Sub
        ServerUp(sql, dsUp, "DataCustomerBottle", 4)
        ' Rereading brings back the ROW_ID values the database assigned, and it restores the table
        ' order that the grid indexes depend on.
        BottleDisplay()
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        ' Setting DialogResult closes a form shown with ShowDialog, and OK is reported back to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
