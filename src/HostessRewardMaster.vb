''' <summary>
''' Shows a staff pay master: a grid lists the staff of the logged-in user's corp, sectype and
''' section, and the detail controls edit one staff member's pay cycle, pay type, hourly rate,
''' deduction flag, deduction amount and tax rate. On load it fills three combo boxes from fixed
''' lookup tables, runs the two init routines and calls ListDisplay. ListDisplay re-reads the rows
''' into the shared ds as "MasterHostessRewardBase", copies them into "MasterHostessReward" and
''' binds the grid to that copy. ButtonSearch filters the copy by name. Clicking a grid row fills
''' the detail controls, and Button202 writes them back through MasterDataUpdate and then reloads
''' the list. Resizing scales every top-level control and its font by the change in client size.
''' </summary>
Public Class HostessRewardMaster
    Dim originalSize As Size    'フォームのオリジナルサイズ
    ''' <summary>
    ''' Set from the horizontal DPI of the first Paint event only.
    ''' </summary>
    Dim graphicsDpi As Integer


    ''' <summary>
    ''' Scaling percent for the common DPI values. An unlisted DPI leaves it at its previous value,
    ''' which is 0 if it was never set.
    ''' </summary>
    Dim dpiPercent As Integer

    Dim monitorWidth As Integer                  '画面の解像度（横）
    Dim monitorHeight As Integer                 '画面の解像度（縦）
    Dim aspectRatio As String                    'アスペクト比
    Dim aspectWidthFirst As Single              'アスペクト比　横
    Dim aspectHeightFirst As Single             'アスペクト比　縦
    ''' <summary>
    ''' Turned on after the first Paint so the DPI is read just once.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
    Private Sub prc_Get_MonitorResolution()
        '画面の解像度取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' Holds height divided by width, and the next field holds width divided by height. For
        ' 1920x1080 these are 0.5625 and about 1.778.
        aspectWidthFirst = CType(monitorHeight / monitorWidth, Single)
        aspectHeightFirst = CType(monitorWidth / monitorHeight, Single)
    End Sub
    Private Sub prc_Get_AspectRatio()

        Dim num As Single
        num = CType(monitorHeight / monitorWidth, Single)

        ' Exact Single comparison against the common ratios. 1920x1080 gives exactly 0.5625, so it
        ' shows "16 : 9". 1366x768 gives about 0.5622, so it falls to Case Else and the raw number
        ' becomes the text.
        Select Case num
            Case 0.75F
                aspectRatio = "4 : 3"

            Case 0.8F
                aspectRatio = "5 : 4"

            Case 0.5625F
                aspectRatio = "16 : 9"

            Case 0.625F
                aspectRatio = "16 : 10"

            Case Else
                aspectRatio = num.ToString

        End Select
    End Sub
    Private Sub HostessRewardMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()         '画面の解像度を取得

        prc_Get_AspectRatio()               'アスペクト比を取得

        ' Baseline for the first resize. SizeChanged divides by this size, so it must be set
        ' before the user can resize.
        originalSize = clientsize
        Try
            ' Both branches are empty, so ACCOUNT_MODE changes nothing here. Reading row 0 still
            ' throws into the Catch if MasterPreset has no rows.
            Select Case ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                Case 1, 2
                Case Else
            End Select

            ' This local DataSet only holds the fixed lookup lists. The combos bind by ValueMember
            ' "ID", so SelectedValue carries the ID stored in the master row, not the displayed
            ' name.
            Dim dsTarget = New DataSet

            dsTarget.Tables.Add("TARGET_CYCLE")
            dsTarget.Tables("TARGET_CYCLE").Columns.Add("ID", GetType(Integer))
            dsTarget.Tables("TARGET_CYCLE").Columns.Add("NAME", GetType(String))

            Dim dr = dsTarget.Tables("TARGET_CYCLE").NewRow()
            dr("ID") = 1 : dr("NAME") = "月払い" : dsTarget.Tables("TARGET_CYCLE").Rows.Add(dr)
            dr = dsTarget.Tables("TARGET_CYCLE").NewRow()
            dr("ID") = 2 : dr("NAME") = "半月払い" : dsTarget.Tables("TARGET_CYCLE").Rows.Add(dr)

            ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox1.DataSource = dsTarget.Tables("TARGET_CYCLE")
            ComboBox1.DisplayMember = "NAME"
            ComboBox1.ValueMember = "ID"
            ' Each combo starts on ID 1. SelectClearDisplay later blanks them once ListDisplay
            ' runs.
            ComboBox1.SelectedValue = 1

            dsTarget.Tables.Add("PAYMENY_TYPE")
            dsTarget.Tables("PAYMENY_TYPE").Columns.Add("ID", GetType(Integer))
            dsTarget.Tables("PAYMENY_TYPE").Columns.Add("NAME", GetType(String))

            dr = dsTarget.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 1 : dr("NAME") = "月給" : dsTarget.Tables("PAYMENY_TYPE").Rows.Add(dr)
            dr = dsTarget.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 2 : dr("NAME") = "日給" : dsTarget.Tables("PAYMENY_TYPE").Rows.Add(dr)
            dr = dsTarget.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 3 : dr("NAME") = "時給" : dsTarget.Tables("PAYMENY_TYPE").Rows.Add(dr)

            ComboBox2.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox2.DataSource = dsTarget.Tables("PAYMENY_TYPE")
            ComboBox2.DisplayMember = "NAME"
            ComboBox2.ValueMember = "ID"
            ComboBox2.SelectedValue = 1

            dsTarget.Tables.Add("HOSTESS_DEDUCTION_FLG")
            dsTarget.Tables("HOSTESS_DEDUCTION_FLG").Columns.Add("ID", GetType(Integer))
            dsTarget.Tables("HOSTESS_DEDUCTION_FLG").Columns.Add("NAME", GetType(String))

            dr = dsTarget.Tables("HOSTESS_DEDUCTION_FLG").NewRow()
            dr("ID") = 1 : dr("NAME") = "利用する" : dsTarget.Tables("HOSTESS_DEDUCTION_FLG").Rows.Add(dr)
            dr = dsTarget.Tables("HOSTESS_DEDUCTION_FLG").NewRow()
            ' The deduction flag uses 1 for the first entry and 0 for the second, unlike the other
            ' lists, which start at 1 and count up.
            dr("ID") = 0 : dr("NAME") = "利用しない" : dsTarget.Tables("HOSTESS_DEDUCTION_FLG").Rows.Add(dr)

            ComboBox3.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox3.DataSource = dsTarget.Tables("HOSTESS_DEDUCTION_FLG")
            ComboBox3.DisplayMember = "NAME"
            ComboBox3.ValueMember = "ID"
            ComboBox3.SelectedValue = 1

            ' Runs the two init routines before ListDisplay, which relies on the "DataUser" table
            ' in ds for the filter codes.
            HostessRewardMasterInit()
            ServerHostessRewardMasterInit(ds)

            ListDisplay()

        Catch ex As Exception
            ' Any load failure is shown in a modal message box and the form stays open.
            Dim msgfrm As New MessageFormBox With {
                    .MessageText = ex.Message,
                    .MessageMode = 0
                }
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
    End Sub
    Private Sub HostessRewardMaster_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If isIgnoreEvent = False Then
            graphicsDpi = CType(e.Graphics.DpiX, Integer)
            'dpi値（横）を取得
            'もし、Yを参照する場合、e.Graphics.DpiYを使用する。

            Select Case graphicsDpi
                Case 96
                    dpiPercent = 100
                Case 120
                    dpiPercent = 125
                Case 144
                    dpiPercent = 150
                Case 192
                    dpiPercent = 200
                Case Else
                    'Nothing to do
            End Select
            ' Left set for the life of the form, so later repaints skip the DPI lookup.
            isIgnoreEvent = True
        End If

    End Sub

    Private Sub HostessRewardMaster_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        '最小化ならリターン
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        SuspendLayout()

        '縦横比を計算する
        Dim wr As Single = CType(ClientSize.Width / originalSize.Width, Single)
        Dim hr As Single = CType(ClientSize.Height / originalSize.Height, Single)
        Dim raito As New SizeF(wr, hr)
        'すべてのコントロールのサイズとオフセットを変更する
        For Each ctrl As Control In Controls
            'フォントを大きくすると、ComboBoxなどのItem数が減る（データが隠れる）ので、対象外
            If TypeOf ctrl Is ListBox Then
                Dim l As ListBox = DirectCast(ctrl, ListBox)
                ' With IntegralHeight off, the list height follows the scale factor exactly
                ' instead of snapping to a whole number of items.
                l.IntegralHeight = False
            End If
            If TypeOf ctrl Is ComboBox Then
                Dim c As ComboBox = DirectCast(ctrl, ComboBox)
                c.IntegralHeight = False
            End If
            ' The font follows the height ratio only, so a resize that is only horizontal leaves
            ' the text size unchanged.
            Dim fontSize As Single = ctrl.Font.Size * raito.Height
            Dim oldFont As System.Drawing.Font = ctrl.Font
            ctrl.Font = New System.Drawing.Font(ctrl.Font.FontFamily, fontSize, ctrl.Font.Style, ctrl.Font.Unit)
            ' The old font is disposed unless it is the form's own font. A control that inherits
            ' the form font shares that object, and disposing it would break the form.
            If ctrl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
            ctrl.Scale(raito)
        Next ctrl
        ' Becomes the new baseline, so the next resize is measured from the current size.
        originalSize = Me.ClientSize
        ResumeLayout()
    End Sub
    Private Sub HostessRewardMaster_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub
    ''' <summary>
    ''' Builds one replacement row for the staff member selected in the grid and hands it to the
    ''' update and server calls. It needs DataGridViewList.CurrentCell to be set, which Button202
    ''' guards by checking SelectedRows.
    ''' </summary>
    Private Sub MasterDataUpdate()

        Dim inf As New InterfaceMulti

        Try
            Dim tblsT As DataTable
            '追加パラメータのセット
            tblsT = ds.Tables("MasterHostessReward").Clone

            tblsT.TableName = "MasterHostessReward"
            Dim dsT As New DataSet
            dsT.Tables.Add(tblsT)
            Dim drT As DataRow = dsT.Tables("MasterHostessReward").NewRow
            drT("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            drT("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            drT("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")

            ' The grid row index is used directly as the table row index. This works because the
            ' grid is bound to this table and its only column cannot be sorted.
            drT("STAFF_CODE") = ds.Tables("MasterHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_CODE")
            drT("STAFF_NAME") = ds.Tables("MasterHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_NAME")
            drT("支給サイクル") = ComboBox1.SelectedValue

            drT("就業種別") = ComboBox2.SelectedValue

            ' Label text is stored with thousands separators, so commas are stripped first,
            ' turning "1,500" into 1500. An empty label makes CInt throw, which goes to the Catch.
            drT("時給単価") = CInt(Replace(Label2.Text, ",", ""))

            drT("HOSTESS_DEDUCTION") = ComboBox3.SelectedValue
            drT("HOSTESS_DEDUCTION_AMOUNT") = CInt(Replace(Label9.Text, ",", ""))
            ' The tax rate label is formatted with two decimals, for example "10.50", and is
            ' parsed back as a Double.
            drT("HOSTESS_TAX_RATE") = CDbl(Replace(Label10.Text, ",", ""))
            drT("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            dsT.Tables("MasterHostessReward").Rows.Add(drT)


            Dim strWhere As String
            strWhere = "SELECT *"
            strWhere &= " FROM MasterHostessReward"
            ' The key values from the new row are inserted straight into the SQL text, so the
            ' statement selects the existing record by corp, sectype, section and staff code.
            strWhere &= " WHERE CORP_CODE = " & dsT.Tables("MasterHostessReward").Rows(0).Item("CORP_CODE")
            strWhere &= " AND SECTYPE_CODE = " & dsT.Tables("MasterHostessReward").Rows(0).Item("SECTYPE_CODE")
            strWhere &= " AND SECTION_CODE = " & dsT.Tables("MasterHostessReward").Rows(0).Item("SECTION_CODE")
            strWhere &= " AND STAFF_CODE = " & dsT.Tables("MasterHostessReward").Rows(0).Item("STAFF_CODE")
            ' If DataBaseUpdate returns False, the method exits before ServerUp, so that call is
            ' reached only after a True result.
            If inf.DataBaseUpdate(strWhere, dsT, "MasterHostessReward", 2, -1, False, 0) = False Then Exit Sub '更新を行うことを確認する

            ServerUp(strWhere, dsT, "MasterHostessReward", 2)
        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {
                    .MessageText = ex.Message,
                    .MessageMode = 0
                }
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
            ' The error is rethrown after it is shown. Button202 then skips ListDisplay, and its
            ' own empty Catch absorbs the error.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the section's rows into ds as "MasterHostessRewardBase" and keeps that untouched as
    ''' the source for ButtonSearch. A copy named "MasterHostessReward" replaces any earlier one and
    ''' is what the grid and the detail controls use. Errors are caught and ignored.
    ''' </summary>
    Private Sub ListDisplay()
        Dim inf As New InterfaceMulti
        Try

            Dim strWhere As String
            strWhere = "SELECT *"
            strWhere &= " FROM MasterHostessReward"
            strWhere &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strWhere &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strWhere &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            strWhere &= " ORDER BY STAFF_CODE"

            inf.DataBaseRead(strWhere, ds, "MasterHostessRewardBase", -1, False, 0)

            Dim tbls As DataTable
            tbls = ds.Tables("MasterHostessRewardBase").Copy

            tbls.TableName = "MasterHostessReward"

            ' An existing table with the same name is removed first, so that Tables.Add does not
            ' fail on a duplicate name.
            If fncDataSetCheck(ds, "MasterHostessReward") Then
                ds.Tables.Remove("MasterHostessReward")
            End If

            ds.Tables.Add(tbls)


            Call subDataGridView(DataGridViewList, ds.Tables("MasterHostessReward"))
            ' After a reload no row is selected, so the detail controls are blanked to match.
            SelectClearDisplay()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the grid's columns for the given table and applies its fixed styling. It ends with
    ''' no row selected.
    ''' </summary>
    Private Sub subDataGridView(DGV As DataGridView, dt As DataTable)

        Try

            Dim column As New DataGridViewTextBoxColumn
            Dim btncolumn As New DataGridViewButtonColumn
            With DGV

                .Columns.Clear()

                ' With auto-generation off, only the STAFF_NAME column is shown, even though the
                ' bound table carries every column.
                .AutoGenerateColumns = False

                .DataSource = dt

                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "STAFF_NAME"  'データソース側のフィールド名
                column.Name = "STAFF_NAME"             'DataGridView上でのフィールド名
                column.HeaderText = "名前"
                .Columns.Add(column)

                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False

                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = (DataGridViewHeaderBorderStyle.[Single])
                .ColumnHeadersDefaultCellStyle.Alignment = (DataGridViewContentAlignment.MiddleCenter)
                .ColumnHeadersDefaultCellStyle.WrapMode = (DataGridViewTriState.[False])

                .ColumnHeadersDefaultCellStyle.BackColor = (Color.Black)
                .ColumnHeadersDefaultCellStyle.ForeColor = (Color.WhiteSmoke)
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = (Color.Black)

                ' The header height was set to 30 above, and this final mode stops the user from
                ' changing it.
                .ColumnHeadersHeightSizeMode = (DataGridViewColumnHeadersHeightSizeMode.DisableResizing)

                .DefaultCellStyle.SelectionBackColor = (Color.Green)
                .DefaultCellStyle.ForeColor = (Color.White)
                .DefaultCellStyle.BackColor = (Color.FromArgb(13, 23, 74))

                .ReadOnly = (True)
                .RowHeadersVisible = (False)
                .AllowUserToAddRows = (False)
                .AllowUserToDeleteRows = (False)
                .AllowUserToResizeColumns = (True)
                .AllowUserToResizeRows = (False)
                .ScrollBars = (ScrollBars.Both)
                .SelectionMode = (DataGridViewSelectionMode.FullRowSelect)
                .MultiSelect = (False)
                .Cursor = Cursors.Hand


                .Columns("STAFF_NAME").Width = 298
                .Columns("STAFF_NAME").Visible = (True)
                ' Sorting stays disabled so that grid row indexes keep matching table row indexes,
                ' which SelectDataDisplay and MasterDataUpdate rely on.
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                If .Rows.Count <> 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                    Next
                End If


                '初めからあるデータから行を選択状態にするとエラーになるので
                .ClearSelection()       '全ての行を未選択状態にする
                ' Because CurrentCell is cleared, SelectedRows is empty until the user clicks a
                ' row, and Button202 does nothing before that.
                .CurrentCell = Nothing  '初期状態にて選択されているセルを未選択状態にする

            End With

        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {
                    .MessageText = ex.Message,
                    .MessageMode = 0
                }
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try

    End Sub
    Private Sub DataGridViewList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewList.CellClick
        Try
            ' Row index -1 is the header row, so clicks on the header are ignored.
            If e.RowIndex = -1 Then Exit Sub
            SelectDataDisplay(e.RowIndex)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies one row of "MasterHostessReward" into the detail controls. Numbers are shown with
    ''' separators, so a rate of 1500 becomes "1,500" and a tax rate of 10.5 becomes "10.50". Any
    ''' failure, such as a DBNull value, is ignored and leaves the controls partly filled.
    ''' </summary>
    Private Sub SelectDataDisplay(Row As Integer)
        Try
            Label4.Text = ds.Tables("MasterHostessReward").Rows(Row).Item("STAFF_NAME")
            ComboBox1.SelectedValue = ds.Tables("MasterHostessReward").Rows(Row).Item("支給サイクル")
            ComboBox2.SelectedValue = ds.Tables("MasterHostessReward").Rows(Row).Item("就業種別")

            Label2.Text = CInt(ds.Tables("MasterHostessReward").Rows(Row).Item("時給単価")).ToString("#,0")

            ComboBox3.SelectedValue = ds.Tables("MasterHostessReward").Rows(Row).Item("HOSTESS_DEDUCTION")
            Label9.Text = CInt(ds.Tables("MasterHostessReward").Rows(Row).Item("HOSTESS_DEDUCTION_AMOUNT")).ToString("#,0")
            Label10.Text = CDbl(ds.Tables("MasterHostessReward").Rows(Row).Item("HOSTESS_TAX_RATE")).ToString("#,0.00")

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Setting SelectedValue to -1 matches no lookup ID, so each combo shows nothing. The empty
    ''' labels also make Button2, Button1 and Button5 exit, so values can only be edited after a row
    ''' has been chosen.
    ''' </summary>
    Private Sub SelectClearDisplay()
        Try

            Label4.Text = ""
            ComboBox1.SelectedValue = -1
            ComboBox2.SelectedValue = -1

            Label2.Text = ""

            ComboBox3.SelectedValue = -1
            Label9.Text = ""
            Label10.Text = ""
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        '変更
        Try
            ' A row must be selected, which only happens after a user click because the grid is
            ' loaded with nothing selected.
            If DataGridViewList.SelectedRows.Count < 1 Then Exit Sub
            MasterDataUpdate()
            ' Reloads the list from the database so the grid shows the saved values. This also
            ' clears the selection and the detail controls.
            ListDisplay()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        '戻る
        Try

            ' If the form was opened with ShowDialog, setting DialogResult closes it and returns
            ' OK to the caller.
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the section's rows from the database, then rebuilds "MasterHostessReward" from the
    ''' fresh base table. An empty search box gives the whole list, and otherwise only the staff
    ''' names containing the text are kept.
    ''' </summary>
    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        Dim inf As New InterfaceMulti

        Try


            Dim strWhere As String
            strWhere = "SELECT *"
            strWhere &= " FROM MasterHostessReward"
            strWhere &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strWhere &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strWhere &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            strWhere &= " ORDER BY STAFF_CODE"

            inf.DataBaseRead(strWhere, ds, "MasterHostessRewardBase", -1, False, 0)


            If (txtSearch.Text = "") Then

                Dim tbls As DataTable
                tbls = ds.Tables("MasterHostessRewardBase").Copy

                tbls.TableName = "MasterHostessReward"

                If fncDataSetCheck(ds, "MasterHostessReward") Then
                    ds.Tables.Remove("MasterHostessReward")
                End If

                ds.Tables.Add(tbls)
            Else

                Dim tbls As DataTable
                tbls = ds.Tables("MasterHostessRewardBase").Copy

                tbls.TableName = "MasterHostessReward"

                If fncDataSetCheck(ds, "MasterHostessReward") Then
                    ds.Tables.Remove("MasterHostessReward")
                End If

                ds.Tables.Add(tbls)

                ' The filter wraps the processed text in wildcards. Searching "Aki" gives
                ' STAFF_NAME LIKE '*Aki*', which matches any name containing it.
                If (ds.Tables("MasterHostessRewardBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Length > 0) Then
                    '0より大きい

                    tbls = ds.Tables("MasterHostessRewardBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                    tbls.TableName = "MasterHostessReward"

                    If fncDataSetCheck(ds, "MasterHostessReward") Then
                        ds.Tables.Remove("MasterHostessReward")
                    End If

                    ds.Tables.Add(tbls)
                Else
                    ' With no matches, the full copy added above is emptied but keeps its columns,
                    ' so the grid binds and shows no rows.
                    ds.Tables("MasterHostessReward").Clear()
                End If
            End If

            Call subDataGridView(DataGridViewList, ds.Tables("MasterHostessReward"))
            SelectClearDisplay()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Edits the hourly rate through the number-entry dialog, starting from the current label
    ''' value. Only an OK result writes the new value back, and every result closes and disposes the
    ''' dialog.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '時給単価
        Try
            ' An empty label means no row is selected, so there is nothing to edit.
            If Label2.Text = "" Then Exit Sub
            Dim EntryNumDialog As New EntryNum

            EntryNumDialog.ENTRY_LABEL = Button2.Text
            EntryNumDialog.ENTRY_NUM = CInt(Replace(Label2.Text, ",", ""))
            Select Case EntryNumDialog.ShowDialog()
                Case DialogResult.OK
                    ' The entered number is shown with thousands separators, matching how
                    ' MasterDataUpdate strips commas before saving.
                    Label2.Text = EntryNumDialog.ENTRY_NUM.ToString("#,0")
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Cancel
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Abort
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case Else
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
            End Select

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Edits the tax rate the same way as the hourly rate, but parses and shows it with two
    ''' decimals, so 8 becomes "8.00".
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'ホステス税率
        Try
            If Label10.Text = "" Then Exit Sub
            Dim EntryNumDialog As New EntryNum

            EntryNumDialog.ENTRY_LABEL = Button1.Text
            EntryNumDialog.ENTRY_NUM = CDbl(Replace(Label10.Text, ",", ""))
            Select Case EntryNumDialog.ShowDialog()
                Case DialogResult.OK
                    Label10.Text = EntryNumDialog.ENTRY_NUM.ToString("#,0.00")
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Cancel
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Abort
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case Else
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
            End Select


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Edits the deduction amount with the same dialog and shows it as a whole number with
    ''' separators.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        'ほすてす控除額
        Try
            If Label9.Text = "" Then Exit Sub
            Dim EntryNumDialog As New EntryNum

            EntryNumDialog.ENTRY_LABEL = Button5.Text
            EntryNumDialog.ENTRY_NUM = CInt(Replace(Label9.Text, ",", ""))
            Select Case EntryNumDialog.ShowDialog()
                Case DialogResult.OK
                    Label9.Text = EntryNumDialog.ENTRY_NUM.ToString("#,0")
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Cancel
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case DialogResult.Abort
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
                Case Else
                    EntryNumDialog.Close()
                    EntryNumDialog.Dispose()
            End Select
        Catch ex As Exception

        End Try

    End Sub
End Class
