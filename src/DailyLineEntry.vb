''' <summary>
''' The line entry 入出金 (DandWEntry, DataDandW) and 経費入力 (DailyExpenses, DataExpenses)
''' share: the lines of one period in a grid, and 追加/変更/削除 of a line's description
''' (MasterDescription), amount and memo. Each screen names its table, amount column and period
''' (PeriodInit); 入出金 also has 区分 (DW_FLG 1 入金, 2 出金) and voids (VOID_FLG 1) instead of
''' deleting.
''' </summary>
Public Class DailyLineEntry
    '　各画面が設定する：明細のテーブル、金額の列、期間の列と値。DandWMode は入出金（区分あり、削除は取消）
    Protected LineTable As String = ""
    ''' <summary>
    ''' AmountColumn is shown as 金額 and written by EntrySet through CInt, so amounts are whole
    ''' numbers.
    ''' </summary>
    Protected AmountColumn As String = ""
    Protected PeriodColumn As String = ""
    ''' <summary>
    ''' PeriodValue is matched against PeriodColumn in every read and is stamped onto each new line.
    ''' </summary>
    Protected PeriodValue As Integer = 0
    ''' <summary>
    ''' DandWMode adds VOID_FLG = 0 to every read, shows 区分 from DW_FLG and turns 削除 into a void.
    ''' </summary>
    Protected DandWMode As Boolean = False
    ''' <summary>
    ''' dsLines holds MasterDescription, which supplies the combo and the name lookups, and the line
    ''' table that each ListDisplay rereads.
    ''' </summary>
    Private dsLines As New DataSet

    Private Sub DailyLineEntry_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim CI As New InterfaceMulti
        Try
            ' PeriodInit must come first, because LineSelect and ListDisplay use the table, column
            ' and period it sets.
            PeriodInit()
            '　摘要マスタ
            Dim sql As String = "SELECT * FROM MasterDescription" & SectionWhere() & " ORDER BY DESCRIPTION_CODE"
            If CI.DataBaseRead(sql, dsLines, "MasterDescription", -1, False, 0) = -1 Then Exit Sub
            ComboBoxDescription.DataSource = dsLines.Tables("MasterDescription")
            ComboBoxDescription.DisplayMember = "DESCRIPTION_NAME"
            ComboBoxDescription.ValueMember = "DESCRIPTION_CODE"
            ' Combo index 0 stands for DW_FLG 1 (入金) and index 1 for 2 (出金). The index is DW_FLG
            ' minus 1 everywhere.
            ComboBoxFlag.SelectedIndex = 0
            ListDisplay()
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets PeriodValue and the period shown on ButtonYM. Each screen overrides it.
    ''' </summary>
    Protected Overridable Sub PeriodInit()
    End Sub

    '　期間の明細を読む SELECT（extra は条件・並び順）
    Private Function LineSelect(ByVal extra As String) As String
        ' The period is joined with AND, so SectionWhere must open the WHERE clause. For DataDandW
        ' on 20240515 this gives "... AND BUSINESS_DAY = 20240515".
        Dim sql As String = "SELECT * FROM " & LineTable & SectionWhere() & " AND " & PeriodColumn & " = " & CInt(PeriodValue)
        If DandWMode Then sql &= " AND VOID_FLG = 0"
        Return sql & extra
    End Function

    ''' <summary>
    ''' Reads the period's lines (voided ones left out) and shows them with the description's
    ''' name; nothing is selected afterwards.
    ''' </summary>
    Protected Sub ListDisplay()
        Dim CI As New InterfaceMulti
        Try
            If CI.DataBaseRead(LineSelect(" ORDER BY ROW_ID"), dsLines, LineTable, -1, False, 0) = -1 Then Exit Sub
            Dim dt As DataTable = dsLines.Tables(LineTable)
            ' The name columns are added only when missing, so a reread into a table that already
            ' has them does not add them twice.
            If Not dt.Columns.Contains("DESCRIPTION_NAME") Then
                dt.Columns.Add("DESCRIPTION_NAME", GetType(String))
                dt.Columns.Add("DW_NAME", GetType(String))
            End If
            For Each dr As DataRow In dt.Rows
                ' A null DESCRIPTION_CODE is looked up as 0. A code with no MasterDescription row
                ' shows an empty name.
                Dim Names() As DataRow = dsLines.Tables("MasterDescription").Select("DESCRIPTION_CODE = " & CInt(If(IsDBNull(dr("DESCRIPTION_CODE")), 0, dr("DESCRIPTION_CODE"))))
                dr("DESCRIPTION_NAME") = If(Names.Length = 0, "", Names(0)("DESCRIPTION_NAME"))
                ' DW_FLG 2 shows the second combo item, 出金.
                If DandWMode Then dr("DW_NAME") = ComboBoxFlag.Items(CInt(dr("DW_FLG")) - 1)
            Next
            With DataGridView1
                .Columns.Clear()
                ' With AutoGenerateColumns off, only the columns added by ListGridColumn appear,
                ' not every column of the row.
                .AutoGenerateColumns = False
                .DataSource = dt
                If DandWMode Then ListGridColumn(DataGridView1, "DW_NAME", "区分", 100)
                ListGridColumn(DataGridView1, "DESCRIPTION_NAME", "摘要", 260)
                ListGridColumn(DataGridView1, AmountColumn, "金額", 140, "#,0", DataGridViewContentAlignment.MiddleRight)
                ListGridColumn(DataGridView1, "MEMO", "メモ", 300)
                ' No line is left selected, so 変更 and 削除 need a fresh pick after each reload.
                .ClearSelection()
            End With
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    '　選択中の明細（なければ Nothing）
    Private Function SelectedLine() As DataRow
        ' SelectionChanged and LineButton_Click both treat Nothing as "no line chosen".
        If DataGridView1.SelectedRows.Count = 0 Then Return Nothing
        Return CType(DataGridView1.SelectedRows(0).DataBoundItem, DataRowView).Row
    End Function

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        '　選択した明細を入力欄に出す
        Dim dr As DataRow = SelectedLine()
        ' With nothing selected, the entry fields keep their current contents.
        If dr Is Nothing Then Exit Sub
        If DandWMode Then ComboBoxFlag.SelectedIndex = CInt(dr("DW_FLG")) - 1
        ComboBoxDescription.SelectedValue = If(IsDBNull(dr("DESCRIPTION_CODE")), 0, dr("DESCRIPTION_CODE"))
        ' The amount is written with separators, for example 12345 becomes "12,345". EntrySet and
        ' ButtonAmount_Click strip them again.
        ButtonAmount.Text = CInt(dr(AmountColumn)).ToString("#,0")
        TextBoxMemo.Text = If(IsDBNull(dr("MEMO")), "", dr("MEMO"))
    End Sub

    Private Sub ButtonAmount_Click(sender As Object, e As EventArgs) Handles ButtonAmount.Click
        Try
            ' An empty button starts the entry at 0. Commas are removed before CInt, so "12,345"
            ' becomes 12345.
            Dim amount As Double = If(ButtonAmount.Text = "", 0, CInt(Replace(ButtonAmount.Text, ",", "")))
            ' Confirming 0 empties the button, which EntrySet then rejects as a missing amount.
            If EntryNumValue("金額", amount) Then ButtonAmount.Text = If(amount = 0, "", CInt(amount).ToString("#,0"))
        Catch ex As Exception
        End Try
    End Sub

    '　入力欄の内容を明細の行に書く。金額がなければ知らせて False
    Private Function EntrySet(ByVal dr As DataRow) As Boolean
        ' The amount is the only required field. An unselected description is stored as 0.
        If ButtonAmount.Text = "" Then
            ShowMessage("金額が入力されていません", 1)
            Return False
        End If
        If DandWMode Then dr("DW_FLG") = ComboBoxFlag.SelectedIndex + 1
        dr("DESCRIPTION_CODE") = If(ComboBoxDescription.SelectedIndex < 0, 0, ComboBoxDescription.SelectedValue)
        dr(AmountColumn) = CInt(Replace(ButtonAmount.Text, ",", ""))
        dr("MEMO") = TextBoxMemo.Text
        dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
        Return True
    End Function

    ''' <summary>
    ''' 追加 (mode 1), 変更 (2) and 削除 (3, or 2 with VOID_FLG 1 where lines are voided) of one
    ''' line, saved locally and then sent with ServerUp. 変更 and 削除 need a selected line.
    ''' </summary>
    Private Sub LineButton_Click(sender As Object, e As EventArgs) Handles Button201.Click, Button202.Click, Button203.Click
        Dim CI As New InterfaceMulti
        Try
            ' The mode follows the button: Button201 is 1, Button202 is 2 and Button203 is 3. The
            ' same value goes to DataBaseUpdate and ServerUp.
            Dim Mode As Integer = If(sender Is Button201, 1, If(sender Is Button202, 2, 3))
            Dim Line As DataRow = SelectedLine()
            If Mode <> 1 AndAlso Line Is Nothing Then
                ShowMessage("選択されていません", 1)
                Exit Sub
            End If
            ' For 追加, ROW_ID 0 is read so that dsWork gets the table's columns for NewRow. For 変更
            ' and 削除 the row must still match the period and void filters. The same SQL is passed
            ' to the save and to ServerUp.
            Dim sql As String = LineSelect(" AND ROW_ID = " & If(Mode = 1, 0, CInt(Line("ROW_ID"))))
            Dim dsWork As New DataSet
            If CI.DataBaseRead(sql, dsWork, LineTable, -1, False, 0) = -1 Then Exit Sub
            Dim dr As DataRow
            If Mode = 1 Then
                ' A new line takes its corporation and section codes from the signed-in user's
                ' DataUser row, and its period from PeriodValue.
                Dim User As DataRow = ds.Tables("DataUser").Rows(0)
                dr = dsWork.Tables(LineTable).NewRow
                dr("CORP_CODE") = User("CORP_CODE")
                dr("SECTYPE_CODE") = User("SECTYPE_CODE")
                dr("SECTION_CODE") = User("SECTION_CODE")
                dr(PeriodColumn) = PeriodValue
                If DandWMode Then dr("VOID_FLG") = 0
                ' If EntrySet rejects the input, nothing is added or saved.
                If Not EntrySet(dr) Then Exit Sub
                dsWork.Tables(LineTable).Rows.Add(dr)
            ElseIf dsWork.Tables(LineTable).Rows.Count = 0 Then
                Exit Sub
            Else
                dr = dsWork.Tables(LineTable).Rows(0)
                If Mode = 2 AndAlso Not EntrySet(dr) Then Exit Sub
                ' For 入出金, 削除 sets VOID_FLG 1 and is saved as 変更 (mode 2). The row stays in the
                ' table, but LineSelect hides it from then on.
                If Mode = 3 AndAlso DandWMode Then
                    dr("VOID_FLG") = 1
                    dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    Mode = 2
                End If
            End If
            ' The line is saved locally first. Only when that succeeds are the same SQL, data and
            ' mode sent with ServerUp.
            If Not CI.DataBaseUpdate(sql, dsWork, LineTable, Mode, -1, False, 0) Then Exit Sub
            GlobalInformation.ServerUp(sql, dsWork, LineTable, Mode)
            ' The grid is reread so that it shows the saved change.
            ListDisplay()
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        ' Setting DialogResult closes the modal screen with OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
