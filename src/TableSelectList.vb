''' <summary>
''' A dialog that lists indicator labels for the current user's corp, sectype and section codes and
''' lets the user mark one, returning its CONTROL_ID and label through TABLE_NO and TABLE_NAME. On
''' load it reads the monitor resolution, records the client size, builds a query chosen by
''' ListMode, reads the rows into GlobalInformation.ds as "TableSelectList" and binds them to
''' DataGridView1. A cell click toggles a row's green mark, and Button1 turns the marks into the
''' returned values. Resizing rescales every control and its font by the ratio of the new client
''' size to the previous one, and the first paint records the screen DPI.
''' </summary>
Public Class TableSelectList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before showing the form: 1 hides indicators that already have a DataHeader
    ''' row, and 0 or any other value lists all indicators with CONTROL_FLG 0.
    ''' </summary>
    Public ListMode As Integer 'リスト種類
    ''' <summary>
    ''' Output fields, filled only by Button1_Click from the marked row.
    ''' </summary>
    Public TABLE_NO As Integer 'テーブルNo
    Public TABLE_NAME As String

#Region " Form Resize Fucntion"
    ''' <summary>
    ''' Baseline for resize scaling; it is replaced after each resize, so each scale factor is
    ''' relative to the previous size, not to the designer size.
    ''' </summary>
    Dim originalSize As Drawing.Size
    ''' <summary>
    ''' Set on the first paint; dpiPercent stays unchanged for any DPI other than 96, 120, 144 or
    ''' 192.
    ''' </summary>
    Dim graphicsDpi As Integer
    Dim dpiPercent As Integer
    Dim monitorWidth, monitorHeight As Integer
    Dim aspectRatio As String
    Dim aspectWidthFirst, aspectHeightFirst As Single 'float = single
    ''' <summary>
    ''' Becomes True after the first Paint, so the DPI lookup runs only once.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
#End Region

    'モニター解像度を取得する
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        ' The "/" operator on Integers yields a Double, so 1920x1080 gives 0.5625 here and about
        ' 1.7778 in aspectHeightFirst.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    'モニターのアスペクト比を求める
    Private Sub prc_Get_AspectRatio()
        ' The cases match exact Single values: 1920x1080 gives 0.5625 and matches 16:9, while
        ' 1366x768 gives about 0.5622 and falls to Case Else, which stores the decimal text.
        Dim chkValue As Single = monitorHeight / monitorWidth 'アスペクト比をシングルで求める
        Select Case chkValue
            Case 0.75F 'アスペクト比が4:3の場合
                aspectRatio = "4 : 3"
            Case 0.8F  'アスペクト比が5:4の場合
                aspectRatio = "5 : 4"
            Case 0.5625F 'アスペクト比が16:9の場合
                aspectRatio = "16 : 9"
            Case 0.625F 'アスペクト比が16:10の場合
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = chkValue.ToString
        End Select
    End Sub

    Private Sub TableSelectList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The resolution must be read first, because prc_Get_AspectRatio divides the fields it
        ' sets.
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' Captured before any user resize, so the first SizeChanged after load scales relative to
        ' the loaded size.
        originalSize = Me.ClientSize

        Dim CommandSQL As String
        Dim ClsCustom As New InterfaceMulti

        Try

            ' Both columns are needed: the grid shows CONTROL_LABEL, and Button1 reads CONTROL_ID
            ' from the same table row.
            CommandSQL = "Select DataIndicator.CONTROL_ID, DataIndicator.CONTROL_LABEL"

            Select Case ListMode
                Case 0 'テーブル選択
                    CommandSQL = CommandSQL & " FROM DataIndicator"
                    CommandSQL = CommandSQL & " WHERE DataIndicator.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.CONTROL_FLG = 0"
                Case 1 '席移動、栈飞
                    ' With the LEFT JOIN and "TABLE_NO IS NULL", only indicators with no matching
                    ' DataHeader row are kept; the join has no business-day condition, so a header
                    ' row on any day excludes the indicator.
                    CommandSQL = CommandSQL & " FROM DataIndicator LEFT JOIN"
                    CommandSQL = CommandSQL & " DataHeader ON"
                    CommandSQL = CommandSQL & " DataIndicator.CORP_CODE = DataHeader.CORP_CODE"
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTYPE_CODE = DataHeader.SECTYPE_CODE"
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTION_CODE = DataHeader.SECTION_CODE"
                    CommandSQL = CommandSQL & " AND DataIndicator.CONTROL_ID = DataHeader.TABLE_NO"

                    CommandSQL = CommandSQL & " WHERE DataIndicator.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.CONTROL_FLG = 0"
                    CommandSQL = CommandSQL & " AND DataHeader.TABLE_NO IS NULL"

                Case Else
                    CommandSQL = CommandSQL & " FROM DataIndicator"
                    CommandSQL = CommandSQL & " WHERE DataIndicator.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    CommandSQL = CommandSQL & " AND DataIndicator.CONTROL_FLG = 0"
            End Select

            ' Button1 maps grid row index to table row index, which holds because the grid shows
            ' rows in this order and its column is not sortable.
            CommandSQL = CommandSQL & " ORDER BY DataIndicator.CONTROL_LABEL ASC"

            ' Only -1 leaves without binding the grid; 0 and 1 both continue, so an empty result
            ' still binds an empty list.
            Select Case ClsCustom.DataBaseRead(CommandSQL, GlobalInformation.ds, "TableSelectList")
                Case -1 'ロールバックした場合
                    Exit Sub
                Case 0 'レコードの取得に失敗した場合 
                Case 1 'レコードの取得ができた場合 
            End Select

            Select Case ListMode
                Case 0 'テーブル選択
                    Button1.Text = "選択"
                ' In any mode other than 0, Button1 keeps its designer text.
                Case 1 '席移動、栈飞
            End Select

            subDataGridViewTableList(DataGridView1, GlobalInformation.ds.Tables("TableSelectList"))

        Catch ex As Exception
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try

    End Sub

    Private Sub TemplateForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If isIgnoreEvent = False Then
            Dim double_DPI As Double = e.Graphics.DpiX
            ' DpiX is a Single and is rounded into the Integer, so 96.0 becomes 96 and maps to 100
            ' percent.
            graphicsDpi = double_DPI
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

        ' A minimized form is skipped because its client size would give zero scales and would
        ' leave a zero baseline for the next restore.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' For example, a baseline of 400x300 resized to 600x450 gives scales of 1.5 and 1.5.
            Dim widthScale As Single = CType(Me.ClientSize.Width, Double) / CType(originalSize.Width, Double)
            Dim heightScale As Single = CType(Me.ClientSize.Height, Double) / CType(originalSize.Height, Double)
            Dim formScale As New SizeF(widthScale, heightScale)

            For Each ctrl As Control In Me.Controls
                Dim isListBox As Boolean = (TypeOf ctrl Is ListBox)
                Dim isComboBox As Boolean = (TypeOf ctrl Is ComboBox)

                If isListBox Then
                    Dim objLB As ListBox = CType(ctrl, ListBox)
                    ' IntegralHeight is turned off so that list heights follow the scale instead
                    ' of snapping to whole items.
                    objLB.IntegralHeight = False
                End If

                If isComboBox Then
                    Dim objCB As ComboBox = CType(ctrl, ComboBox)
                    objCB.IntegralHeight = False
                End If

                Dim oldFont As System.Drawing.Font = ctrl.Font
                ' Only the height scale sizes the font: a 10-point font at a height scale of 1.5
                ' becomes 15 points, while ctrl.Scale resizes the bounds on both axes.
                Dim scaled As Single = ctrl.Font.Size * formScale.Height
                ctrl.Font = New System.Drawing.Font(ctrl.Font.FontFamily, scaled, ctrl.Font.Style, ctrl.Font.Unit)
                ' The old font is disposed unless it is the form's own Font object, which other
                ' controls may still be using.
                If oldFont IsNot Me.Font Then oldFont.Dispose()
                ctrl.Scale(formScale)
            Next
            ' Resetting the baseline makes the next change relative to this one: going from 600
            ' back to 300 wide then gives 0.5.
            originalSize = Me.ClientSize
        End If

        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Binds dt with a single visible column, CONTROL_LABEL; CONTROL_ID stays only in the
    ''' DataTable.
    ''' </summary>
    Private Sub subDataGridViewTableList(ByVal DGV As DataGridView, ByVal dt As DataTable) '単品部門

        Try
            Dim TextColumn As New DataGridViewTextBoxColumn

            With DGV
                .Columns.Clear()
                ' Auto-generation is switched off before DataSource is assigned, so no columns
                ' from dt other than the one added below appear.
                .AutoGenerateColumns = False
                .DataSource = dt

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "CONTROL_LABEL"
                TextColumn.Name = "CONTROL_LABEL"
                TextColumn.HeaderText = "CONTROL_LABEL"
                .Columns.Add(TextColumn)

                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
                .ReadOnly = True

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Several rows can be marked at once; Button1 then keeps the one with the highest
                ' index.
                .MultiSelect = True
                .Cursor = Cursors.Hand

                .Columns("CONTROL_LABEL").Width = 148
                .Columns("CONTROL_LABEL").Visible = True
                .Columns("CONTROL_LABEL").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("CONTROL_LABEL").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CONTROL_LABEL").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CONTROL_LABEL").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CONTROL_LABEL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("CONTROL_LABEL").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count <> 0 Then
                    For LoopCount As Integer = 0 To .Rows.Count - 1
                        ' The height is set row by row to 30 after binding, so rows bound later
                        ' would keep the default height.
                        .Rows(LoopCount).Height = 30
                    Next LoopCount
                End If

                ' Marks are tracked by row BackColor, not by selection, so clearing the selection
                ' here leaves no row looking chosen at start.
                .ClearSelection()

            End With
        Catch ex As Exception
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim isMarked As Boolean = False
        Try
            For LoopCount As Integer = 0 To DataGridView1.Rows.Count - 1
                ' A row counts as marked when its BackColor is not Color.Empty, which CellClick
                ' sets when it unmarks a row. The loop does not stop early, so with rows 2 and 5
                ' marked, row 5's values win.
                If DataGridView1.Rows(LoopCount).DefaultCellStyle.BackColor <> Nothing Then
                    TABLE_NO = GlobalInformation.ds.Tables("TableSelectList").Rows(LoopCount)("CONTROL_ID")
                    TABLE_NAME = GlobalInformation.ds.Tables("TableSelectList").Rows(LoopCount)("CONTROL_LABEL")
                    isMarked = True
                End If
            Next LoopCount

        Catch ex As Exception
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
            isMarked = False
        End Try

        ' The dialog closes with OK only when a row is marked and read without error. Otherwise
        ' it stays open.
        If isMarked Then Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        Try
            ' A click on the column header reports RowIndex -1 and is ignored.
            If e.RowIndex <> -1 Then

                Dim dgv As DataGridView = CType(sender, DataGridView)

                ' Clicking toggles the mark: a green row goes back to Color.Empty and is
                ' deselected, and any other row turns green and is selected, so Button1 can find
                ' it by color.
                If dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green Then
                    dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Nothing
                    dgv.Rows(e.RowIndex).Selected = False
                Else
                    dgv.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green
                    dgv.Rows(e.RowIndex).Selected = True
                End If

                dgv = Nothing

            End If

        Catch ex As Exception
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try

    End Sub

End Class
