' Shows the detail lines behind one row of the shared `ds` table DataDetailsDisplay, and lets the
' user change their status, start time, unit price and back amount. Load filters DataDetails by
' that row's keys and copies the matches into a separate DataDetailsList table.
' subDataGridViewMenu binds that table to the grid and styles it. DataGridViewMenu_CellClick edits
' a DataDetailsList row, writes the same value to DataDetails rows with the same LINE_NO, then
' rebuilds the grid. ROW_INDEX, CHECK_MODE, TABLE_NO and ENTRY_TIME must be set before the form
' loads. Resizing scales every control and its font against the last client size.
Imports System.ComponentModel
Public Class DetailsSelectList
    ''' <summary>
    ''' Client size that the next SizeChanged measures against. Load sets it first, and each resize
    ''' replaces it, so each scale step is relative to the previous step, not to the design size.
    ''' </summary>
    Private originalSize As Size
    ''' <summary>
    ''' DPI read from the first Paint event; Paint turns it into dpiPercent.
    ''' </summary>
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    ''' <summary>
    ''' Primary screen size in pixels, filled by prc_Get_MonitorResolution during Load before
    ''' prc_Get_AspectRatio reads it.
    ''' </summary>
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Text label such as "16 : 9", or the raw height/width ratio as text when no listed ratio
    ''' matches.
    ''' </summary>
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' Becomes True after the first Paint, so DPI is read only once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' When True before Load, the grid is disabled, so no cell click can change any data.
    ''' </summary>
    Public CHECK_MODE As Boolean

    ''' <summary>
    ''' Passed on unchanged to each StaffSelectList opened from the GUEST_STAFF column.
    ''' </summary>
    Public TABLE_NO As Integer
    Public ENTRY_TIME As Date
    ''' <summary>
    ''' Row position in ds.Tables("DataDetailsDisplay") whose GROUP_NO, MULTI_CODE, GUEST_CODE and
    ''' STAFF_CODE choose which detail lines Load shows.
    ''' </summary>
    Public ROW_INDEX As Integer
    ''' <summary>
    ''' Stores the primary screen size and both orientations of its ratio; for 1920×1080,
    ''' aspectWidthFirst is 0.5625 and aspectHeightFirst is about 1.778.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    ''' <summary>
    ''' Matches height/width against four common ratios. For 1920×1080 the ratio is 0.5625, which
    ''' equals 9/16, so aspectRatio becomes "16 : 9". For 1280×1024 the ratio is 0.8, which gives "5
    ''' : 4".
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim ratio As Single = monitorHeight / monitorWidth
        Select Case ratio
            Case 3 / 4
                aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                aspectRatio = "5 : 4"
            Case 9 / 16
                aspectRatio = "16 : 9"
            Case 10 / 16
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Screen data is read first, then the starting client size is stored, so SizeChanged has a
    ''' base before any resize. The selected DataDetailsList table is then built and bound.
    ''' </summary>
    Private Sub DetailsSelectList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call prc_Get_MonitorResolution()
        Call prc_Get_AspectRatio()

        originalSize = ClientSize

        Try
            ' In check mode the grid stays visible but cannot be clicked, and no row or cell is
            ' highlighted.
            If CHECK_MODE Then
                DataGridViewMenu.Enabled = False
                DataGridViewMenu.ClearSelection()
                DataGridViewMenu.CurrentCell = Nothing
            End If
            ' A positive GROUP_NO selects every line of that group for the guest and item,
            ' whatever the staff. For example, MULTI_CODE 5, GUEST_CODE 12 and GROUP_NO 3 give the
            ' filter "MULTI_CODE = 5 AND GUEST_CODE = 12 AND GROUP_NO = 3".
            If ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("GROUP_NO") > 0 Then
                ' Values are joined into the filter text without quotes, so these key columns must
                ' hold numbers. Rows come back ordered by START_TIME, earliest first.
                Dim DataRowDetailsList() As DataRow = ds.Tables("DataDetails").Select("MULTI_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("MULTI_CODE") & " AND GUEST_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("GUEST_CODE") & " AND GROUP_NO = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("GROUP_NO"), "START_TIME ASC")
                ' CopyToDataTable throws when no row matched. The Catch below then ends Load
                ' without building the grid.
                Dim DtSelect As DataTable = DataRowDetailsList.CopyToDataTable
                DtSelect.TableName = "DataDetailsList"
                ' An earlier DataDetailsList is removed before adding, because a DataSet rejects a
                ' second table with the same name.
                If fncDataSetCheck(ds, "DataDetailsList") Then ds.Tables.Remove("DataDetailsList")
                ds.Tables.Add(DtSelect)
            Else
                ' With no group and MULTI_CODE 0, only MULTI_CODE is filtered, so lines of every
                ' guest and staff with code 0 are listed.
                If ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("MULTI_CODE") = 0 Then
                    Dim DataRowDetailsList() As DataRow = ds.Tables("DataDetails").Select("MULTI_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("MULTI_CODE"), "START_TIME ASC")
                    Dim DtSelect As DataTable = DataRowDetailsList.CopyToDataTable
                    DtSelect.TableName = "DataDetailsList"
                    If fncDataSetCheck(ds, "DataDetailsList") Then ds.Tables.Remove("DataDetailsList")
                    ds.Tables.Add(DtSelect)
                Else
                    ' Otherwise the staff code narrows the match as well, giving only this staff
                    ' member's lines for the guest, item and group.
                    Dim DataRowDetailsList() As DataRow = ds.Tables("DataDetails").Select("STAFF_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("STAFF_CODE") & " AND MULTI_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("MULTI_CODE") & " AND GUEST_CODE = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("GUEST_CODE") & " AND GROUP_NO = " & ds.Tables("DataDetailsDisplay").Rows(ROW_INDEX)("GROUP_NO"), "START_TIME ASC")
                    Dim DtSelect As DataTable = DataRowDetailsList.CopyToDataTable
                    DtSelect.TableName = "DataDetailsList"
                    If fncDataSetCheck(ds, "DataDetailsList") Then ds.Tables.Remove("DataDetailsList")
                    ds.Tables.Add(DtSelect)
                End If
            End If

            ' The grid is bound to the DataDetailsList inside `ds`, not to the local DtSelect, so
            ' later handlers that index ds.Tables("DataDetailsList") address the same rows the
            ' grid shows.
            Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads DPI on the first paint only. 96, 120, 144 and 192 map to 100, 125, 150 and 200
    ''' percent; any other DPI leaves dpiPercent unchanged.
    ''' </summary>
    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
            graphicsDpi = CInt(e.Graphics.DpiX)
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

    ''' <summary>
    ''' Scales each top-level control by new size ÷ previous size. Going from 800×600 to 1000×750
    ''' gives factors of 1.25 and 1.25, so a 9 pt font becomes 11.25 pt and each control's bounds
    ''' grow by 25%.
    ''' </summary>
    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()
        ' When minimized the client area collapses, so returning here keeps originalSize.
        ' Restoring the window then gives factors near 1 instead of scaling up from a tiny size.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim widthMagnification As Single = CSng(Me.ClientSize.Width / originalSize.Width)
        Dim heightMagnification As Single = CSng(Me.ClientSize.Height / originalSize.Height)
        Dim controlMagnification As SizeF = New SizeF(widthMagnification, heightMagnification)
        For Each ctl As Control In Me.Controls
            ' IntegralHeight is turned off so list and combo boxes take the exact scaled height
            ' instead of snapping to whole item rows.
            If TypeOf ctl Is ListBox Then
                Dim lb As ListBox = CType(ctl, ListBox)
                lb.IntegralHeight = False
            End If
            If TypeOf ctl Is ComboBox Then
                Dim cmb As ComboBox = CType(ctl, ComboBox)
                cmb.IntegralHeight = False
            End If
            ' Font size follows only the height factor. A wider-only resize therefore widens
            ' controls but leaves the text size as it was.
            Dim resizedFontSize As Single = ctl.Font.Size * controlMagnification.Height
            Dim resizedFont As Font = New Font(ctl.Font.FontFamily, resizedFontSize, ctl.Font.Style, ctl.Font.Unit)
            ctl.Font = resizedFont
            ' Control.Scale also scales the control's child controls, so only the form's direct
            ' controls are visited here.
            ctl.Scale(controlMagnification)
        Next
        ' Each resize becomes the base for the next one, so scaling builds up step by step rather
        ' than starting again from the design size.
        originalSize = Me.ClientSize
    End Sub

    ''' <summary>
    ''' Does nothing; all rescaling happens step by step in SizeChanged.
    ''' </summary>
    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Exit Sub
    End Sub
    ''' <summary>
    ''' Rebuilds and styles the grid from scratch on every call, so it is used both for the first
    ''' load and for refreshes after each edit. Column order fixes the indexes that CellClick
    ''' switches on: 0 status, 1 guest/staff, 2 item, 3 unit price, 4 quantity, 5 amount, 6 start
    ''' time and, only when ACCOUNT_MODE is 1, 7 back amount. Adding or reordering columns means
    ''' changing CellClick to match.
    ''' </summary>
    Private Sub subDataGridViewMenu(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Dim clmn As New DataGridViewTextBoxColumn
        Dim clmn_b As New DataGridViewButtonColumn

        Try
            With DGV
                ' With AutoGenerateColumns off, only the columns added below appear. Columns are
                ' cleared first so repeated calls don't stack duplicates.
                '　列を消す前に表を外す（Mono では、セルを押した後に列だけ消すと消えた列のセルが描かれて画面が落ちる）
                .DataSource = Nothing
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                ' The status and guest/staff columns have no DataPropertyName, so they are
                ' unbound. Their cell values are filled row by row further down after binding.
                clmn_b = New DataGridViewButtonColumn
                With clmn_b
                    .UseColumnTextForButtonValue = False
                    .Name = "BUTTON_ACT1"
                    .HeaderText = "状 態"
                End With
                .Columns.Add(clmn_b)

                clmn_b = New DataGridViewButtonColumn
                With clmn_b
                    .Name = "GUEST_STAFF"
                    .HeaderText = "会員/担当"
                End With
                .Columns.Add(clmn_b)

                clmn = New DataGridViewTextBoxColumn
                With clmn
                    .DataPropertyName = "MULTI_NAME"
                    .Name = "MULTI_NAME"
                    .HeaderText = "品 名"
                End With
                .Columns.Add(clmn)

                clmn_b = New DataGridViewButtonColumn
                With clmn_b
                    ' The column name and DataPropertyName must match the DataDetails column
                    ' spelling "UNNIT_PRICE" exactly, or the cells bind to nothing.
                    .DataPropertyName = "UNNIT_PRICE"
                    .Name = "UNNIT_PRICE"
                    .HeaderText = "単 価"
                End With
                .Columns.Add(clmn_b)

                clmn = New DataGridViewTextBoxColumn
                With clmn
                    .DataPropertyName = "QUANTITY"
                    .Name = "QUANTITY"
                    .HeaderText = "数量"
                End With
                .Columns.Add(clmn)

                clmn = New DataGridViewTextBoxColumn
                With clmn
                    .DataPropertyName = "AMOUNT"
                    .Name = "AMOUNT"
                    .HeaderText = "金 額"
                End With
                .Columns.Add(clmn)

                clmn_b = New DataGridViewButtonColumn
                With clmn_b
                    .DataPropertyName = "START_TIME"
                    .Name = "START_TIME"
                    .HeaderText = "提供"
                End With
                .Columns.Add(clmn_b)

                ' The back-amount column exists only in ACCOUNT_MODE 1, read from the first
                ' MasterPreset row; mode 2 adds nothing. The same test must guard its styling
                ' below.
                Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                    Case Is = 1
                        clmn_b = New DataGridViewButtonColumn
                        With clmn_b
                            .DataPropertyName = "INCENTIVE_AMOUNT"
                            .Name = "INCENTIVE_AMOUNT"
                            .HeaderText = "バック額"
                        End With
                        .Columns.Add(clmn_b)
                    Case Is = 2
                End Select

                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                ' The header height is set while resizing is enabled, then locked at 30 by
                ' DisableResizing further down, so users cannot drag it.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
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
                ' All cells are read-only. Edits go only through the dialogs opened from
                ' CellClick.
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both
                ' Full-row single selection keeps the clicked cell's RowIndex pointing at one
                ' detail line.
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                With .Columns("BUTTON_ACT1")
                    .Width = 60
                    .Visible = True
                    ' Every column is NotSortable. The row loop below and CellClick both assume
                    ' grid row n is DataDetailsList row n, and sorting would break that.
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                End With

                With .Columns("GUEST_STAFF")
                    .Width = 250
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns("MULTI_NAME")
                    .Width = 265
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With

                With .Columns("UNNIT_PRICE")
                    .Width = 90
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    ' "C" shows the price as currency in the current culture, and "F1" on QUANTITY
                    ' gives one decimal place.
                    .DefaultCellStyle.Format = "C"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns("QUANTITY")
                    .Width = 50
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .DefaultCellStyle.Format = "F1"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns("AMOUNT")
                    .Width = 90
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .DefaultCellStyle.Format = "C"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns("START_TIME")
                    .Width = 55
                    .Visible = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                    ' Start time shows as 24-hour hours and minutes only; the date part is hidden.
                    .DefaultCellStyle.Format = "HH:mm"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                    Case Is = 1
                        With .Columns("INCENTIVE_AMOUNT")
                            .Width = 90
                            .Visible = True
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                            .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                            .DefaultCellStyle.Format = "C"
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        End With
                    Case Is = 2

                End Select

                ' Grid rows line up with dt rows by index. This holds because adding rows and
                ' sorting are both disabled.
                If DGV.Rows.Count <> 0 Then
                    For row As Integer = 0 To DGV.Rows.Count - 1
                        DGV.Rows(row).Height = 30
                        ' DISPLAY_KBN picks the name shown: 0 staff, 1 guest, 2 both as
                        ' "guest/staff" (for example guest A and staff B show "A/B"), and 3 the
                        ' guest for SET_FLG 1, otherwise the staff. Other values leave the cell
                        ' empty.
                        Select Case dt.Rows(row)("DISPLAY_KBN")
                            Case Is = 0
                                DGV.Rows(row).Cells("GUEST_STAFF").Value = dt.Rows(row)("STAFF_NAME")
                            Case Is = 1
                                DGV.Rows(row).Cells("GUEST_STAFF").Value = dt.Rows(row)("GUEST_NAME")
                            Case Is = 2
                                DGV.Rows(row).Cells("GUEST_STAFF").Value = dt.Rows(row)("GUEST_NAME") & "/" & dt.Rows(row)("STAFF_NAME")
                            Case Is = 3
                                If dt.Rows(row)("SET_FLG") = 1 Then
                                    DGV.Rows(row).Cells("GUEST_STAFF").Value = dt.Rows(row)("GUEST_NAME")
                                Else
                                    DGV.Rows(row).Cells("GUEST_STAFF").Value = dt.Rows(row)("STAFF_NAME")
                                End If
                        End Select
                        ' The status cell is cleared first, so an ACTIVATION_FLG outside 0, 1, 9
                        ' and 19 shows a blank button and the row keeps its current colour.
                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = ""

                        ' Status text and row colour follow ACTIVATION_FLG, with SET_FLG choosing
                        ' the wording. 0 has no colour and shows 提供予 for SET_FLG 0 or 継続中
                        ' otherwise. 1 is RoyalBlue and shows 提供済 or 終 了. 9 and 19 are red and
                        ' always show 取消済.
                        Select Case dt.Rows(row)("ACTIVATION_FLG")
                            Case Is = 0
                                Select Case dt.Rows(row)("SET_FLG")
                                    Case Is = 0
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "提供予"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Nothing
                                    Case Is = 1
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "継続中"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Nothing
                                    Case Else
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "継続中"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Nothing
                                End Select
                            Case Is = 1
                                Select Case dt.Rows(row)("SET_FLG")
                                    Case Is = 0
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "提供済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.RoyalBlue
                                    Case Is = 1
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "終 了"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.RoyalBlue
                                    Case Else
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "終 了"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.RoyalBlue
                                End Select
                            Case Is = 9
                                Select Case dt.Rows(row)("SET_FLG")
                                    Case Is = 0
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                    Case Is = 1
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                    Case Else
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                End Select

                            Case Is = 19
                                Select Case dt.Rows(row)("SET_FLG")
                                    Case Is = 0
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                    Case Is = 1
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                    Case Else
                                        DGV.Rows(row).Cells("BUTTON_ACT1").Value = "取消済"
                                        DGV.Rows(row).DefaultCellStyle.BackColor = Color.Red
                                End Select
                        End Select
                    Next
                End If

                ' With more than 17 rows the grid scrolls so the last 16 rows show. With 20 rows
                ' the first shown row index is 4, so rows 4 to 19 are visible.
                If DGV.Rows.Count > 17 Then .FirstDisplayedScrollingRowIndex = DGV.Rows.Count - 16
                ' Selection is cleared after binding, so no row starts highlighted and a refresh
                ' does not keep a stale selection.
                .ClearSelection()
                .CurrentCell = Nothing
            End With
        Catch ex As Exception
            ' Build errors are shown to the user in a modal message box, unlike Load and
            ' CellClick, whose Catch blocks show nothing.
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Acts on the clicked column index in the order subDataGridViewMenu set up. Each edit changes
    ''' the DataDetailsList row, copies the result to DataDetails rows with the same LINE_NO, and
    ''' rebuilds the grid. Columns 2, 4 and 5 do nothing, and a header click (RowIndex -1) is
    ''' ignored.
    ''' </summary>
    Private Sub DataGridViewMenu_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewMenu.CellClick
        Try
            If e.RowIndex <> -1 Then

                Select Case e.ColumnIndex
                    ' Clicking the status steps ACTIVATION_FLG 0 → 1 → 9 → 0, and 19 goes back to
                    ' 1. Any value not listed, including 0, becomes 1. The row colour is set at
                    ' once; the rebuild below redraws the text.
                    Case 0
                        '状態
                        Select Case ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG")
                            Case Is = 1
                                ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG") = 9
                                DataGridViewMenu.Rows(Convert.ToInt32(e.RowIndex)).DefaultCellStyle.BackColor = Color.Red
                            Case Is = 9
                                ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG") = 0
                                DataGridViewMenu.Rows(Convert.ToInt32(e.RowIndex)).DefaultCellStyle.BackColor = Nothing
                            Case Is = 19
                                ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG") = 1
                                DataGridViewMenu.Rows(Convert.ToInt32(e.RowIndex)).DefaultCellStyle.BackColor = Color.RoyalBlue
                            Case Else
                                ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG") = 1
                                DataGridViewMenu.Rows(Convert.ToInt32(e.RowIndex)).DefaultCellStyle.BackColor = Color.RoyalBlue
                        End Select

                        ' Only the first DataDetails row with the matching LINE_NO receives the
                        ' new flag, because the loop stops there.
                        For Each drv As Object In ds.Tables("DataDetails").Rows
                            If drv("LINE_NO") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("LINE_NO") Then
                                drv("ACTIVATION_FLG") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG")

                                Exit For
                            End If
                        Next
                        ' The grid is rebuilt before the guest step below. Rows changed in that
                        ' step are written to DataDetails only, and this grid does not show them.
                        Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))

                        ' For a guest line (DISPLAY_KBN 1), the new flag is also copied to the
                        ' latest-started line of each staff member found under the same guest
                        ' code.
                        If ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("DISPLAY_KBN") = 1 Then
                            Dim continueFlg As Boolean = True
                            Dim DataTableSearch As DataTable = DataSearchFirst(ds.Tables("DataDetails"), "GUEST_CODE = " & ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("GUEST_CODE"), Nothing)
                            If IsNothing(DataTableSearch) Then
                                continueFlg = False
                            End If
                            If continueFlg Then
                                continueFlg = DataSearch(DataTableSearch, "STAFF_CODE > 0", Nothing)
                            End If
                            If continueFlg Then
                                continueFlg = DataSearch(DataTableSearch, "ACTIVATION_FLG = 0", Nothing)
                            End If

                            If Not IsNothing(DataTableSearch) Then
                                'DISTINCT
                                Dim ObjDv As New DataView(DataTableSearch)
                                ' ToTable(True, {"STAFF_CODE"}) gives one row per distinct staff
                                ' code found in the search result.
                                Dim DescDistinct As Boolean = True
                                Dim ArrDistinctColumn(0) As String
                                ArrDistinctColumn(0) = "STAFF_CODE"
                                Dim DataTableDistinct As DataTable = ObjDv.ToTable(DescDistinct, ArrDistinctColumn)
                                For Each DataRowDistinct As DataRow In DataTableDistinct.Rows
                                    Dim DataRowSearch() As DataRow
                                    Dim Sort As String
                                    Sort = String.Format("STAFF_CODE = {0}", DataRowDistinct("STAFF_CODE"))
                                    ' Sorting by START_TIME descending puts each staff member's
                                    ' most recent line first. For example, lines starting at 20:00
                                    ' and 21:00 leave the 21:00 line at index 0.
                                    DataRowSearch = DataTableSearch.Select(Sort, "START_TIME DESC")
                                    'DataTable再作成後のKEY項目取得
                                    For Each drv As Object In ds.Tables("DataDetails").Rows
                                        ' Unlike the status loop above, this one has no Exit For,
                                        ' so every DataDetails row with that LINE_NO is updated.
                                        If drv("LINE_NO") = DataRowSearch(0)("LINE_NO") Then
                                            drv("ACTIVATION_FLG") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("ACTIVATION_FLG")
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    ' Clicking the guest/staff cell opens staff selection for the line's LINE_NO,
                    ' except for guest rows (DISPLAY_KBN 1) and for staff rows with SET_FLG 1.
                    Case 1

                        Select Case ds.Tables("DataDetailsList").Rows(e.RowIndex)("DISPLAY_KBN")
                            Case Is = 1 '会員
                            Case Is = 2

                                ' A line with GROUP_NO 0 always opens selection. A grouped line
                                ' opens it only when PARENTS_FLG is 0; otherwise the click does
                                ' nothing.
                                If ds.Tables("DataDetailsList").Rows(e.RowIndex)("GROUP_NO") = 0 Then
                                    'ペア
                                    Dim StaffSelectListForm As New StaffSelectList
                                    StaffSelectListForm.TABLE_NO = TABLE_NO
                                    StaffSelectListForm.ENTRY_TIME = ENTRY_TIME
                                    StaffSelectListForm.LINE_NO = ds.Tables("DataDetailsList").Rows(e.RowIndex)("LINE_NO")
                                    Dim Result As DialogResult = StaffSelectListForm.ShowDialog
                                    StaffSelectListForm.Close()
                                    StaffSelectListForm.Dispose()
                                    Select Case Result
                                        Case Is = DialogResult.Cancel
                                        Case Is = DialogResult.Abort
                                        ' Setting this form's DialogResult to OK closes it when it
                                        ' is shown as a dialog, and passes OK to its caller.
                                        ' Cancel and Abort leave this form open.
                                        Case Is = DialogResult.OK : DialogResult = DialogResult.OK
                                    End Select
                                ElseIf ds.Tables("DataDetailsList").Rows(e.RowIndex)("PARENTS_FLG") = 0 Then
                                    'グループ
                                    Dim StaffSelectListForm As New StaffSelectList
                                    StaffSelectListForm.TABLE_NO = TABLE_NO
                                    StaffSelectListForm.ENTRY_TIME = ENTRY_TIME
                                    StaffSelectListForm.LINE_NO = ds.Tables("DataDetailsList").Rows(e.RowIndex)("LINE_NO")
                                    Dim Result As DialogResult = StaffSelectListForm.ShowDialog
                                    StaffSelectListForm.Close()
                                    StaffSelectListForm.Dispose()
                                    Select Case Result
                                        Case Is = DialogResult.Cancel
                                        Case Is = DialogResult.Abort
                                        Case Is = DialogResult.OK : DialogResult = DialogResult.OK
                                    End Select
                                End If
                            Case Is = 3 'スタッフ
                                ' A staff line with SET_FLG 1 returns at once, so its staff cannot
                                ' be changed here.
                                If ds.Tables("DataDetailsList").Rows(e.RowIndex)("SET_FLG") = 1 Then Exit Sub
                                If ds.Tables("DataDetailsList").Rows(e.RowIndex)("GROUP_NO") = 0 Then
                                    'ペア
                                    Dim StaffSelectListForm As New StaffSelectList
                                    StaffSelectListForm.TABLE_NO = TABLE_NO
                                    StaffSelectListForm.ENTRY_TIME = ENTRY_TIME
                                    StaffSelectListForm.LINE_NO = ds.Tables("DataDetailsList").Rows(e.RowIndex)("LINE_NO")
                                    Dim Result As DialogResult = StaffSelectListForm.ShowDialog
                                    StaffSelectListForm.Close()
                                    StaffSelectListForm.Dispose()
                                    Select Case Result
                                        Case Is = DialogResult.Cancel
                                        Case Is = DialogResult.Abort
                                        Case Is = DialogResult.OK : DialogResult = DialogResult.OK
                                    End Select
                                ElseIf ds.Tables("DataDetailsList").Rows(e.RowIndex)("PARENTS_FLG") = 0 Then
                                    'グループ
                                    Dim StaffSelectListForm As New StaffSelectList
                                    StaffSelectListForm.TABLE_NO = TABLE_NO
                                    StaffSelectListForm.ENTRY_TIME = ENTRY_TIME
                                    StaffSelectListForm.LINE_NO = ds.Tables("DataDetailsList").Rows(e.RowIndex)("LINE_NO")
                                    Dim Result As DialogResult = StaffSelectListForm.ShowDialog
                                    StaffSelectListForm.Close()
                                    StaffSelectListForm.Dispose()
                                    Select Case Result
                                        Case Is = DialogResult.Cancel
                                        Case Is = DialogResult.Abort
                                        Case Is = DialogResult.OK : DialogResult = DialogResult.OK
                                    End Select
                                End If

                        End Select

                    ' Unit price edit. AMOUNT is recomputed as price × quantity, so 1500 × 2 gives
                    ' 3000, and the group price and amount copy the single values.
                    Case 3 '単価
                        Dim EntryNumForm As New EntryNum
                        EntryNumForm.ENTRY_LABEL = "単価"
                        EntryNumForm.ENTRY_NUM = ds.Tables("DataDetailsList").Rows(e.RowIndex)("UNNIT_PRICE")
                        Select Case EntryNumForm.ShowDialog
                            Case Is = DialogResult.OK
                                ' The entered number is written before AMOUNT is computed, because
                                ' the product reads UNNIT_PRICE back from the row.
                                ds.Tables("DataDetailsList").Rows(e.RowIndex)("UNNIT_PRICE") = EntryNumForm.ENTRY_NUM

                                ds.Tables("DataDetailsList").Rows(e.RowIndex)("AMOUNT") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("UNNIT_PRICE") * ds.Tables("DataDetailsList").Rows(e.RowIndex)("QUANTITY")
                                ds.Tables("DataDetailsList").Rows(e.RowIndex)("GROUP_UNNIT_PRICE") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("UNNIT_PRICE")
                                ds.Tables("DataDetailsList").Rows(e.RowIndex)("GROUP_AMOUNT") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("AMOUNT")

                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                                ' Each DataDetails row with the same LINE_NO gets the new price,
                                ' and its AMOUNT is recomputed from that row's own QUANTITY.
                                For Each drv As Object In ds.Tables("DataDetails").Rows
                                    If drv("LINE_NO") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("LINE_NO") Then
                                        drv("UNNIT_PRICE") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("UNNIT_PRICE")
                                        drv("AMOUNT") = drv("UNNIT_PRICE") * drv("QUANTITY")
                                        drv("GROUP_UNNIT_PRICE") = drv("UNNIT_PRICE")
                                        drv("GROUP_AMOUNT") = drv("AMOUNT")

                                    End If
                                Next
                                Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))
                            Case Is = DialogResult.Cancel
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                            Case Is = DialogResult.Abort
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                            Case Else
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                        End Select
                    ' Start time edit. The guest path and the SET_FLG 1 staff path move a whole
                    ' set of lines by the same offset. A staff line with another SET_FLG gets the
                    ' entered time itself. DISPLAY_KBN 2 does nothing.
                    Case 6 '提供開始時間・終了
                        Select Case ds.Tables("DataDetailsList").Rows(e.RowIndex)("DISPLAY_KBN")
                            Case Is = 1
                                Dim EntryTimeForm As New EntryTime
                                EntryTimeForm.ENTRY_LABEL = "開始時間"
                                EntryTimeForm.ENTRY_DATE = ds.Tables("DataDetailsList").Rows(e.RowIndex)("START_TIME")
                                Select Case EntryTimeForm.ShowDialog
                                    Case Is = DialogResult.OK
                                        ' The offset is the entered time minus the clicked row's
                                        ' current time. It is taken before either loop changes
                                        ' that row, so every matching line moves by the same
                                        ' amount: 20:00 → 20:30 gives +30 minutes, so a 21:15 line
                                        ' becomes 21:45.
                                        Dim ts As TimeSpan = EntryTimeForm.ENTRY_DATE.Subtract(CDate(ds.Tables("DataDetailsList").Rows(e.RowIndex)("START_TIME")))
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                        For Each drv As Object In ds.Tables("DataDetails").Rows
                                            ' Only lines with a nonzero SET_FLG and the same
                                            ' GUEST_CODE move. Lines with SET_FLG 0 keep their
                                            ' time, even when one of them is the clicked row.
                                            If drv("SET_FLG") <> 0 Then
                                                If drv("GUEST_CODE") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("GUEST_CODE") Then
                                                    drv("START_TIME") = CDate(drv("START_TIME")).AddMinutes(ts.TotalMinutes)
                                                End If
                                            End If
                                        Next
                                        ' The same shift is applied to DataDetailsList because it
                                        ' is a separate copy, not a view, of DataDetails.
                                        For Each drv As Object In ds.Tables("DataDetailsList").Rows
                                            If drv("SET_FLG") <> 0 Then
                                                If drv("GUEST_CODE") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("GUEST_CODE") Then
                                                    drv("START_TIME") = CDate(drv("START_TIME")).AddMinutes(ts.TotalMinutes)
                                                End If
                                            End If
                                        Next
                                        Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))
                                    Case Is = DialogResult.Cancel
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                    Case Is = DialogResult.Abort
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                    Case Else
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                End Select
                            Case Is = 2
                            Case Is = 3
                                Dim EntryTimeForm As New EntryTime
                                EntryTimeForm.ENTRY_LABEL = "開始時間"
                                EntryTimeForm.ENTRY_DATE = ds.Tables("DataDetailsList").Rows(e.RowIndex)("START_TIME")
                                Select Case EntryTimeForm.ShowDialog
                                    Case Is = DialogResult.OK
                                        Dim ts As TimeSpan = EntryTimeForm.ENTRY_DATE.Subtract(CDate(ds.Tables("DataDetailsList").Rows(e.RowIndex)("START_TIME")))
                                        ' The entered time is kept in a local before the dialog is
                                        ' disposed, because the non-set branch below needs it
                                        ' after disposal.
                                        Dim EntryDate As Date = EntryTimeForm.ENTRY_DATE
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                        If ds.Tables("DataDetailsList").Rows(e.RowIndex)("SET_FLG") = 1 Then
                                            For Each drv As Object In ds.Tables("DataDetails").Rows
                                                If drv("SET_FLG") <> 0 Then
                                                    If drv("GUEST_CODE") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("GUEST_CODE") Then
                                                        drv("START_TIME") = CDate(drv("START_TIME")).AddMinutes(ts.TotalMinutes)
                                                    End If
                                                End If
                                            Next
                                            For Each drv As Object In ds.Tables("DataDetailsList").Rows
                                                If drv("SET_FLG") <> 0 Then
                                                    If drv("GUEST_CODE") = ds.Tables("DataDetailsList").Rows(e.RowIndex)("GUEST_CODE") Then
                                                        drv("START_TIME") = CDate(drv("START_TIME")).AddMinutes(ts.TotalMinutes)
                                                    End If
                                                End If
                                            Next
                                        Else
                                            ' Only lines sharing this LINE_NO change, and they
                                            ' take the entered time itself rather than an offset.
                                            For Each drv As Object In ds.Tables("DataDetails").Rows
                                                If drv("LINE_NO") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("LINE_NO") Then
                                                    drv("START_TIME") = EntryDate
                                                End If
                                            Next
                                            ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("START_TIME") = EntryDate
                                        End If
                                        Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))
                                    Case Is = DialogResult.Cancel
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                    Case Is = DialogResult.Abort
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                    Case Else
                                        EntryTimeForm.Close()
                                        EntryTimeForm.Dispose()
                                End Select

                        End Select
                    ' Index 7 exists only when ACCOUNT_MODE is 1, so in mode 2 this branch cannot
                    ' be reached. The back amount is copied to every DataDetails row with the same
                    ' LINE_NO.
                    Case 7 'バック額
                        Dim EntryNumForm As New EntryNum
                        EntryNumForm.ENTRY_LABEL = "バック額"
                        EntryNumForm.ENTRY_NUM = ds.Tables("DataDetailsList").Rows(e.RowIndex)("INCENTIVE_AMOUNT")
                        Select Case EntryNumForm.ShowDialog
                            Case Is = DialogResult.OK
                                ds.Tables("DataDetailsList").Rows(e.RowIndex)("INCENTIVE_AMOUNT") = EntryNumForm.ENTRY_NUM

                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                                For Each drv As Object In ds.Tables("DataDetails").Rows
                                    If drv("LINE_NO") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("LINE_NO") Then
                                        drv("INCENTIVE_AMOUNT") = ds.Tables("DataDetailsList").Rows(Convert.ToInt32(e.RowIndex))("INCENTIVE_AMOUNT")
                                    End If
                                Next
                                Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsList"))
                            Case Is = DialogResult.Cancel
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                            Case Is = DialogResult.Abort
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                            Case Else
                                EntryNumForm.Close()
                                EntryNumForm.Dispose()
                        End Select
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Setting DialogResult to OK closes this form when it is shown as a dialog. The edits are
    ''' already written into the shared `ds`.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
