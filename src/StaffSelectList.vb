Imports System.Windows.Forms
Public Class StaffSelectList
    ''' <summary>
    ''' Reads the primary screen's pixel size into the shared fields and derives both orientation
    ''' ratios from it. prc_Get_AspectRatio depends on these fields, so this must run first, as the
    ''' Load handler does.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        'モニタ解像度の個別取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' `/` on two Integers is floating-point division in VB, so for a 1920 x 1080 screen
        ' aspectWidthFirst is 0.5625 and aspectHeightFirst is about 1.7778, both stored as Single.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ''' <summary>
    ''' Turns height/width into a readable ratio label. Common ratios become text such as "16 : 9",
    ''' and any other value is kept as the raw decimal.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim wkAspectRatio As Single
        wkAspectRatio = monitorHeight / monitorWidth

        Select Case wkAspectRatio
            Case 0.75
                aspectRatio = "4 : 3"
            ' 0.8 has no exact binary form, so the literal carries F to compare Single against
            ' Single. The other cases (0.75, 0.5625, 0.625) are exact binary fractions and match
            ' without it.
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                ' A ratio outside the listed cases is stored as plain text. For example, 1366 x
                ' 768 gives a Single of about 0.5622, so aspectRatio holds that number's string.
                aspectRatio = wkAspectRatio.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Client size that the next SizeChanged compares against. It is captured in Load and replaced
    ''' after every rescale, so each resize scales relative to the previous size, not the first one.
    ''' </summary>
    Private originalSize As Size
    Dim graphicsDpi As Integer
    ''' <summary>
    ''' Stays 0 until a Paint sees one of the four listed DPI values. Any other DPI leaves its
    ''' previous value.
    ''' </summary>
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    Dim aspectRatio As String
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single
    ''' <summary>
    ''' Latch that limits the DPI read to the first Paint event. Later repaints skip the Select.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
    ''' <summary>
    ''' TABLE_NO and ENTRY_TIME are public so they can be set from outside the form. Here they are
    ''' only read and passed on to ModuleGlobalAccount.MenuAdd.
    ''' </summary>
    Public TABLE_NO As Integer
    Public ENTRY_TIME As Date
    ''' <summary>
    ''' -1 selects the multi-pick path in every handler. Any other value means one existing
    ''' DataDetails row with this LINE_NO is being edited, and only one staff row can be marked.
    ''' </summary>
    Public LINE_NO As Integer

    Private Sub StaffSelectList_Load(sender As Object, e As EventArgs) Handles Me.Load
        '**********************************************
        '* 最初の動作
        '**********************************************

        '解像度取得
        Call prc_Get_MonitorResolution()

        'アスペクト比取得
        Call prc_Get_AspectRatio()

        ' Taken after the resolution and ratio helpers and before the grid is built. This gives
        ' SizeChanged its starting baseline.
        originalSize = Me.ClientSize

        Dim ifDB As New InterfaceMulti
        Dim wkStr As String

        '共通情報の読込
        Try
            'CODE
            wkStr = "SELECT MasterStaff.*"
            wkStr = wkStr + " FROM MasterStaff INNER JOIN"
            wkStr = wkStr + " DataStaffGrade ON MasterStaff.CORP_CODE = DataStaffGrade.CORP_CODE AND MasterStaff.SECTYPE_CODE = DataStaffGrade.SECTYPE_CODE AND MasterStaff.SECTION_CODE = DataStaffGrade.SECTION_CODE AND MasterStaff.STAFF_CODE = DataStaffGrade.STAFF_CODE"
            ' The filter values come from row 0 of the DataUser and DataControl tables and are
            ' appended without quotes. They must therefore be numeric for the SQL to parse.
            wkStr = wkStr & " WHERE MasterStaff.CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            wkStr = wkStr & " AND MasterStaff.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            wkStr = wkStr & " AND MasterStaff.SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Keeps only grade rows that have started and not yet ended for the current
            ' BUSINESS_DAY. Staff must also have STAFF_FLG = 1 and no EXT_DAY, and results are
            ' sorted by name.
            wkStr = wkStr + " AND (NOT (DataStaffGrade.START_TIME IS NULL)) AND (DataStaffGrade.END_TIME IS NULL)"
            wkStr = wkStr & " AND DataStaffGrade.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            wkStr = wkStr + " AND MasterStaff.STAFF_FLG = 1"
            wkStr = wkStr + " AND MasterStaff.EXT_DAY IS NULL"
            wkStr = wkStr + " ORDER BY STAFF_NAME ASC"
            ' A result of -1 leaves the form without building the grid. 0 and every other result
            ' fall through to the same display code.
            Select Case ifDB.DataBaseRead(wkStr, ds, "MasterStaff", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                Case Else
            End Select

            ' Button2 creates a new group, which only makes sense in multi-pick mode, so it is
            ' disabled when editing a single line.
            If LINE_NO <> -1 Then
                Button2.Enabled = False
            End If

            ' The grid is bound to MasterStaff in query order. All handlers use a grid row index
            ' directly as the MasterStaff row index, so the two orders must stay aligned.
            subDataGridViewStaffList(DataGridView1, ds.Tables("MasterStaff"))

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
            ' DpiX is a Single and is converted to Integer here. For example, 120 becomes
            ' dpiPercent 125.
            graphicsDpi = e.Graphics.DpiX

            Select Case graphicsDpi
                Case 96
                    dpiPercent = 100
                Case 120
                    dpiPercent = 125
                Case 144
                    dpiPercent = 150
                Case 192
                    dpiPercent = 200
            End Select
            isIgnoreEvent = True
        End If
    End Sub

    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()
        ' A minimized form reports a zero client size. Scaling by that would shrink every control
        ' to nothing and store a zero baseline, so minimizing is skipped.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Ratio of new to previous client size. Going from 400 to 600 pixels of height gives
            ' 1.5, so a 9-point font becomes 13.5 points.
            Dim scaleWidth As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim scaleHeight As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim scaleRatio As New SizeF(scaleWidth, scaleHeight)
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is ListBox Then
                    ' IntegralHeight is turned off so list and combo boxes take the exact scaled
                    ' height instead of snapping to a whole number of item rows.
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                ' Fonts follow only the vertical ratio, so widening the form alone leaves text
                ' size unchanged.
                Dim wkFontSize = ctrl.Font.Size * scaleRatio.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, wkFontSize, ctrl.Font.Style, ctrl.Font.Unit)
                ctrl.Scale(scaleRatio)
            Next
            ' Storing the new size makes the next event's ratio incremental. This keeps repeated
            ' resizes from compounding the scale.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub subDataGridViewStaffList(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim DataGridViewTextBoxColumn3 As New DataGridViewTextBoxColumn

            With DGV
                ' Columns are cleared and auto-generation is turned off before binding. Without
                ' this, each call would add columns for every field of the table, not just
                ' STAFF_NAME.
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                '表示項目の設定
                'スタッフネーム
                DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn
                DataGridViewTextBoxColumn3.DataPropertyName = "STAFF_NAME"
                DataGridViewTextBoxColumn3.Name = "STAFF_NAME"
                DataGridViewTextBoxColumn3.HeaderText = "STAFF_NAME"
                .Columns.Add(DataGridViewTextBoxColumn3)

                '全体の設定
                .BackgroundColor = Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(74, Byte), Integer))
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Green matches the back color that CellClick uses to mark picked rows. Both the
                ' click handler and the buttons read that back color, not the grid's Selected
                ' state.
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(74, Byte), Integer))
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' FullRowSelect with MultiSelect lets several rows look selected at once. Only
                ' green back color counts as a pick in the handlers.
                .MultiSelect = True
                .Cursor = Cursors.Hand

                '項目のスタイル
                'スタッフネーム
                .Columns("STAFF_NAME").Width = 278
                .Columns("STAFF_NAME").Visible = True
                ' Sorting is disabled so grid row indexes keep matching MasterStaff row indexes.
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count <> 0 Then
                    For wricnt = 0 To .Rows.Count - 1 Step 1
                        .Rows(wricnt).Height = 30
                        ' Marks staff who already appear in DataDetails. For example, a row with
                        ' STAFF_CODE 105 is checked with the filter "STAFF_CODE = 105" and turns
                        ' pink if any detail row matches.
                        If ds.Tables("DataDetails").Select("STAFF_CODE = " & dt.Rows(wricnt).Item("STAFF_CODE")).Length > 0 Then
                            .Rows(wricnt).DefaultCellStyle.BackColor = Color.LightPink
                        End If

                    Next
                End If
                ' Clears the grid's automatic first-row selection so nothing looks picked when the
                ' form opens.
                .ClearSelection()
            End With
        Catch ex As Exception
            ' Any failure while building the grid is shown in a MessageFormBox with MessageMode 0.
            ' The form stays open.
            Dim msgfrm As New MessageFormBox
            msgfrm.MessageText = ex.Message
            msgfrm.MessageMode = 0
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Multi-pick mode: each green row is passed to MenuAdd by its row index.
            If LINE_NO = -1 Then

                Dim wkSelectedLines As Integer = 0

                For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                    If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                        wkSelectedLines += 1
                    End If
                Next

                ' With nothing picked, MenuAdd still runs once, with row index -1.
                If wkSelectedLines = 0 Then '2019-04-12 Multiline Fix
                    'MENU(大)
                    Call ModuleGlobalAccount.MenuAdd(TABLE_NO, ENTRY_TIME, 0, -1, 1, 0, 1, 1)
                Else
                    For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                        If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                            ' wricnt is the grid row index, which is also the MasterStaff row
                            ' index.
                            Call ModuleGlobalAccount.MenuAdd(TABLE_NO, ENTRY_TIME, 0, wricnt, 1, 0, 1, 1)
                        End If
                    Next
                End If

            Else
                Dim wkSelectedLines As Integer = 0
                For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                    If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                        wkSelectedLines += 1
                    End If
                Next

                If wkSelectedLines = 0 Then '2019-04-12 Multiline Fix
                    ' Edit mode with no pick clears the staff on the first DataDetails row whose
                    ' LINE_NO matches, setting STAFF_CODE to 0 and STAFF_NAME to "".
                    For Each _dr As DataRow In ds.Tables("DataDetails").Rows
                        If _dr("LINE_NO") = LINE_NO Then
                            _dr("STAFF_CODE") = 0
                            _dr("STAFF_NAME") = ""
                            Exit For
                        End If
                    Next
                Else
                    For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                        If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                            For Each _dr As DataRow In ds.Tables("DataDetails").Rows
                                If _dr("LINE_NO") = LINE_NO Then
                                    ' Copies code and name from the MasterStaff row at the picked
                                    ' index. CellClick keeps a single green row in this mode, so
                                    ' one row is written.
                                    _dr("STAFF_CODE") = ds.Tables("MasterStaff").Rows(wricnt).Item("STAFF_CODE")
                                    _dr("STAFF_NAME") = ds.Tables("MasterStaff").Rows(wricnt).Item("STAFF_NAME")
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Dim msgfrm As New MessageFormBox
            msgfrm.MessageText = ex.Message
            msgfrm.MessageMode = 0
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
            Exit Sub
        End Try
        ' Only reached when no exception occurred. The error path exits early and the dialog stays
        ' open.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            ' Clicks on the column header have RowIndex -1 and are ignored.
            If e.RowIndex = -1 Then
                Exit Sub
            End If
            Dim dgv As DataGridView = DirectCast(sender, DataGridView)
            If LINE_NO = -1 Then
                ' In multi-pick mode a click toggles the row. A green row reverts to pink if its
                ' staff is already in DataDetails, and otherwise to an empty color.
                If dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green Then
                    If ds.Tables("DataDetails").Select("STAFF_CODE = " & ds.Tables("MasterStaff").Rows(e.RowIndex).Item("STAFF_CODE")).Length > 0 Then
                        dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.LightPink
                    Else '2019-04-14 back color material fix
                        ' New Color is Color.Empty, so the row's own back color is unset and it
                        ' shows the grid's default navy cell color.
                        dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = New Color
                    End If
                    dgv.Rows(e.RowIndex).Selected = False
                Else
                    dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green
                    dgv.Rows(e.RowIndex).Selected = True
                End If
            Else
                ' In edit mode every row is first reset to pink or empty, then only the clicked
                ' row turns green. This keeps exactly one pick.
                For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                    If ds.Tables("DataDetails").Select("STAFF_CODE = " & ds.Tables("MasterStaff").Rows(wricnt).Item("STAFF_CODE")).Length > 0 Then
                        dgv.Rows(wricnt).DefaultCellStyle.BackColor = Color.LightPink
                    Else '2019-04-14 back color material fix
                        dgv.Rows(wricnt).DefaultCellStyle.BackColor = New Color
                    End If
                    dgv.Rows(wricnt).Selected = False
                Next

                dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green
                dgv.Rows(e.RowIndex).Selected = True
            End If
            dgv = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If LINE_NO = -1 Then

                Dim wkSelectedLines As Integer = 0
                Dim wkNewGroup As Integer = 0
                Dim wkNewLine As Integer = 1

                For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                    If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                        wkSelectedLines += 1
                    End If
                Next

                ' With no rows picked, the handler leaves before DialogResult is set, so the
                ' dialog stays open.
                If wkSelectedLines = 0 Then
                    Exit Sub
                Else
                    ' Compute returns DBNull when DataDetails has no GROUP_NO values, so numbering
                    ' starts at 1. Otherwise it continues from the maximum, so a maximum of 3
                    ' gives group 4.
                    If IsDBNull(ds.Tables("DataDetails").Compute("MAX(GROUP_NO)", Nothing)) = True Then
                        wkNewGroup = 1
                    Else
                        wkNewGroup = ds.Tables("DataDetails").Compute("MAX(GROUP_NO)", Nothing) + 1
                    End If

                    Call ModuleGlobalAccount.MenuAdd(TABLE_NO, ENTRY_TIME, 0, -1, 1, wkNewGroup, wkNewLine, 1)
                    wkNewLine = 0
                    For wricnt = 0 To DataGridView1.Rows.Count - 1 Step 1
                        If DataGridView1.Rows(wricnt).DefaultCellStyle.BackColor = Color.Green Then
                            Call ModuleGlobalAccount.MenuAdd(TABLE_NO, ENTRY_TIME, 0, wricnt, 1, wkNewGroup, wkNewLine, wkSelectedLines)
                        End If
                    Next

                End If


            End If
        Catch ex As Exception
            Dim msgfrm As New MessageFormBox
            msgfrm.MessageText = ex.Message
            msgfrm.MessageMode = 0
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
            Exit Sub
        End Try
        ' When LINE_NO is not -1, the Try body does nothing and the dialog still closes with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
