' Shows a modal list of each day's latest sales summary over a chosen date range. On confirmation
' it copies the chosen day into the shared DataControl row and writes it back through
' InterfaceMulti. The caller sets BUSINESS_DAY_FROM and BUSINESS_DAY_TO as yyyyMMdd integers
' before showing the form. Load writes them into ButtonFrom and ButtonTo as yyyy/MM/dd text, and
' after that those two captions are the only place the range is kept. The four period buttons and
' the two date pickers all rewrite the captions and call ListDisplay, which queries by the
' captions and hands the result to subDataGridViewDaily to rebuild the grid. Button200 passes the
' selected grid row index to CreatePASTDAY, which reads the same DataSalesSummary table, so grid
' rows and table rows must stay in the same order; a separate set of handlers scales controls and
' fonts with the window.
Imports System.ComponentModel

''' <summary>
''' Relies on a shared DataSet ds whose DataUser, DataControl and MasterPreset tables are read at
''' row 0, so each must hold at least one row before the form loads.
''' </summary>
Public Class BizDayChange
    ' for resize *********************************
    Private originalSize As Drawing.Size
    ' resize related variables.
    Private graphicsDpi As Integer ' Screen DPI setting (96, 120, 144, 192)
    ''' <summary>
    ''' Stays 0 when the DPI read in Paint is none of the four listed values, because the Select
    ''' there has no Case Else.
    ''' </summary>
    Private dpiPercent As Integer ' Normalized dpiPercent (100, 125, 150, 200)
    Private monitorWidth As Integer ' Screen width
    Private monitorHeight As Integer ' Screen height
    ''' <summary>
    ''' Holds one of four fixed labels or, for any other shape, the height/width ratio as text; e.g.
    ''' 1366x768 gives about 0.5622.
    ''' </summary>
    Private aspectRatio As String ' Screen aspect ratio
    ''' <summary>
    ''' Both ratios use the primary screen's full bounds, so taskbar space is included; 1920x1080
    ''' gives 0.5625 here and about 1.7778 in aspectHeightFirst.
    ''' </summary>
    Private aspectWidthFirst As Single ' 16:9 = 0.5625 or 16:10 = 0.625 or 4:3 = 0.75
    Private aspectHeightFirst As Single ' 16:9 = 1.7777 or 16:10 = 1.6 or 4:3 = 1.3
    ' ********************************************
    Private isIgnoreEvent As Boolean = False ' resize related flag that disable events.

    ''' <summary>
    ''' Range ends supplied by the caller as yyyyMMdd integers. They must be set before the form
    ''' loads, because Load reads them once; later range changes update only the button captions,
    ''' not these fields.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer

    ' for resize ******************************************************************************
    Private Sub prc_Get_MonitorResolution()
        ' Current screen resolution retrieval process executed by Form1_Load
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        ' Reads the primary screen, not the screen the form opens on, so with several monitors
        ' these figures can differ from the form's own display.
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' For widescreen ( For CTO, future)
        aspectWidthFirst = monitorHeight / monitorWidth
        ' The / operator yields a Double here, which is narrowed to Single on assignment.
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    ''' <summary>
    ''' Classifies the ratio by exact equality with the Single literals, so only resolutions whose
    ''' height/width lands on those values get a named label. 1920x1080 gives 0.5625 and matches 16
    ''' : 9, while 1366x768 falls through to Case Else. It reads monitorWidth and monitorHeight, so
    ''' it must run after prc_Get_MonitorResolution.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        ' Screen resolution to get the operator's screen and get the screen ratio classification
        Dim screenAspectRatio As Single = monitorHeight / monitorWidth
        Select Case screenAspectRatio
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                ' ToString uses the current culture, so the decimal separator in this text can
                ' differ between machines.
                aspectRatio = screenAspectRatio.ToString()
        End Select
    End Sub
    ' ******************************************************************************

    Private Sub BizDayChange_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' for resize ***************************************
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        ' Baseline for the first SizeChanged scaling. It is taken here, after the designer has
        ' laid out the form, so the first resize measures from the designed client size.
        originalSize = Me.ClientSize
        ' *************************************************

        Dim impMulti As New InterfaceMulti
        Try
            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1
                Case 2
            End Select

            ' A 0000/00/00 custom format on an Integer inserts literal slashes between digit
            ' groups; e.g. 12345678 becomes "1234/56/78". A yyyyMMdd value therefore shows as
            ' yyyy/MM/dd.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")
            ' Picks which period button to highlight from the shape of the range, tested in this
            ' order. Equal ends mean a single day (ButtonPeriod0). An end day of 15 means the
            ' first half (ButtonPeriod2). A start day of 16 means the second half (ButtonPeriod3).
            ' Anything else falls to ButtonPeriod1. Because equality is tested first, a one-day
            ' range on the 15th or 16th still highlights ButtonPeriod0.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ' Nothing becomes Color.Empty, which makes BackColor fall back to the inherited
                ' colour, so only one button stays green.
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Color.Green
            ElseIf CInt(Mid(BUSINESS_DAY_TO, 7, 2)) = 15 Then
                ButtonPeriod2.BackColor = Color.Green
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Nothing
            ElseIf CInt(Mid(BUSINESS_DAY_FROM, 7, 2)) = 16 Then
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Color.Green
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Nothing
            Else
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Color.Green
                ButtonPeriod0.BackColor = Nothing
            End If

            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Must follow the caption assignments, because ListDisplay reads the range back out of
            ' ButtonFrom.Text and ButtonTo.Text rather than from the public fields.
            ListDisplay()

            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
        Catch ex As Exception

        End Try

    End Sub
    'Initial application screen resolution judgment and classification

    Private Sub BizDayChange_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' *********************************************************************************
        ' This process is Initialize of parent window.
        If Not isIgnoreEvent Then
            ' DpiX comes from the first Paint's Graphics. isIgnoreEvent then stops every later
            ' Paint from repeating the mapping, so a DPI change after the first paint is not
            ' picked up.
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
        ' *********************************************************************************

    End Sub
    ''' <summary>
    ''' Scales every top-level control by the ratio of the new client size to originalSize, then
    ''' makes the new size the baseline, so scaling is incremental. E.g. a client width going from
    ''' 800 to 1000 gives scaleWidth 1.25, and a later return to 800 gives 0.8, landing back at the
    ''' first layout up to rounding. Fonts follow only the height ratio, so a window that grows
    ''' wider but not taller keeps its text size.
    ''' </summary>
    Private Sub BizDayChange_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' *********************************************************************************
        ' Handles processing when window resolution and window size are changed vertically
        ' Design resolution that corresponds to a resolution change in the design.
        ' Control size and font size recalculate
        ' Corresponding Event is "Me.Resize"... for us
        ' *********************************************************************************
        Me.SuspendLayout()

        Dim scaleWidth As Single
        Dim scaleHeight As Single
        ' Minimizing shrinks the client area to zero. Scaling at that point would collapse every
        ' control and font and make the zero size the baseline for all later ratios, so this case
        ' is skipped and originalSize is kept.
        If Me.WindowState <> FormWindowState.Minimized Then
            scaleWidth = Me.ClientSize.Width / originalSize.Width
            scaleHeight = Me.ClientSize.Height / originalSize.Height
            Dim curRes As New SizeF(scaleWidth, scaleHeight)
            Dim ctrl As Control
            For Each ctrl In Me.Controls
                'Decided changing "integralHeight" to false on combobox and listbox in resizing the form
                'Why: Since "integralHeight" is true, the height of listbox automatically adjust to the size of single item. This means the height is mutable.

                'Reference: https://msdn.microsoft.com/en-us/library/fk7axb7t(v=vs.110).aspx
                If TypeOf ctrl Is ListBox Then
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                ' *************************************
                ' Scaling Font
                ' *************************************
                Dim scale_font As Single = ctrl.Font.Size * curRes.Height
                ' A new Font object is built because a Font's size cannot be changed in place;
                ' family, style and unit carry over. E.g. 9pt with scaleHeight 1.2 becomes 10.8pt.
                ctrl.Font = New Drawing.Font(ctrl.Font.FontFamily, scale_font, ctrl.Font.Style, ctrl.Font.Unit)
                ' *************************************
                ctrl.Scale(curRes)
            Next ctrl
            ' Stored only after all controls are scaled, so the next event measures from this
            ' size.
            originalSize = Me.ClientSize
        End If
        ' Pairs with the SuspendLayout call above, so the whole batch of size and font changes is
        ' laid out once rather than per control.
        Me.ResumeLayout()

    End Sub
    Private Sub BizDayChange_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    ''' <summary>
    ''' Loads the latest summary for each day in the range shown on the captions and rebuilds the
    ''' grid from it. On a database error it returns early and leaves the grid as it was.
    ''' </summary>
    Private Sub ListDisplay()
        Dim impMulti As New InterfaceMulti

        Try
            Dim Sql As String

            Sql = "SELECT DataSalesSummaryA.*"
            Sql = Sql & " FROM DataSalesSummary"
            Sql = Sql & " AS DataSalesSummaryA"
            Sql = Sql & " INNER JOIN"
            ' The inner query finds, for each business day in the range that has SUMMARY_FLG 3
            ' rows, the highest SUMMARY_NO. The outer join then fetches the full DataSalesSummary
            ' row carrying that number, so a day summarised as numbers 1, 2 and 3 appears once, as
            ' row 3. The three codes are grouped so they can serve as join keys.
            Sql = Sql & " (SELECT CORP_CODE, SECTYPE_CODE,BUSINESS_DAY, SECTION_CODE, MAX(SUMMARY_NO) AS SUMMARY_NO_MAX"
            Sql = Sql & " FROM DataSalesSummary"
            ' The user's codes come from DataUser row 0 and are placed into the text unquoted, so
            ' they are expected to be numeric.
            Sql = Sql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' NOT < and NOT > make both ends inclusive. The captions are turned back into yyyyMMdd
            ' by dropping the slashes, e.g. "1234/06/15" becomes 12340615. CInt throws if a
            ' caption is not all digits after that, which sends control to the Catch below.
            Sql = Sql & " AND (NOT BUSINESS_DAY < " & CStr(CInt(Replace(ButtonFrom.Text, "/", "")))
            Sql = Sql & " AND NOT BUSINESS_DAY > " & CStr(CInt(Replace(ButtonTo.Text, "/", ""))) & ")"
            Sql = Sql & " AND SUMMARY_FLG = " & CStr(3)
            Sql = Sql & " GROUP BY CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY)"
            Sql = Sql & " AS DataSalesSummaryB"
            Sql = Sql & " ON"
            Sql = Sql & " DataSalesSummaryA.CORP_CODE = DataSalesSummaryB.CORP_CODE"
            Sql = Sql & " AND DataSalesSummaryA.SECTYPE_CODE = DataSalesSummaryB.SECTYPE_CODE"
            Sql = Sql & " AND DataSalesSummaryA.SECTION_CODE = DataSalesSummaryB.SECTION_CODE"
            Sql = Sql & " AND DataSalesSummaryA.BUSINESS_DAY = DataSalesSummaryB.BUSINESS_DAY"
            Sql = Sql & " AND DataSalesSummaryA.SUMMARY_NO = DataSalesSummaryB.SUMMARY_NO_MAX"
            ' Ascending day order is the order the grid shows, and CreatePASTDAY depends on it
            ' when it indexes this table by grid row.
            Sql = Sql & " ORDER BY BUSINESS_DAY ASC"

            ' A result of -1 returns before the grid is touched, so the previous rows stay on
            ' screen. Both 0 and a positive count go on to rebuild the grid from the table in ds,
            ' so a range with no data shows an empty grid.
            Select Case impMulti.DataBaseRead(Sql, ds, "DataSalesSummary", -1, False, 0)
                Case -1 ' Database Errer
                    Exit Sub
                Case 0 ' No record
                Case Else ' Record exist
            End Select

            ' The table itself is bound, so the grid shows the same rows that CreatePASTDAY later
            ' reads by index.
            subDataGridViewDaily(DataGridViewDaily, ds.Tables("DataSalesSummary"))

        Catch ex As Exception
            Dim strMessage As String = ErrorToString()
            ' Shows the error in a modal MessageFormBox and returns; the grid keeps whatever state
            ' it had reached when the error occurred.
            Dim msgbox As New MessageFormBox With {
                .MessageText = strMessage,
                .MessageMode = 0
            }
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns from scratch on each call and binds the grid to dt. STATUS and
    ''' BUSINESS_DAY have no DataPropertyName, so they are unbound and filled in the row loop at the
    ''' end; the other nine columns are bound by name to fields of dt.
    ''' </summary>
    Private Sub subDataGridViewDaily(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim col As New DataGridViewTextBoxColumn
            Dim colTemp As New DataGridViewButtonColumn

            With DGV

                ' Needed because this runs on every range change; without it, each reload would
                ' append another full set of columns.
                .Columns.Clear()

                ' Turned off before DataSource is set; otherwise binding would add a column for
                ' every field of dt alongside the ones defined here.
                .AutoGenerateColumns = False
                .DataSource = dt

                col = New DataGridViewTextBoxColumn
                col.Name = "STATUS"
                col.HeaderText = "状態"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.Name = "BUSINESS_DAY"
                col.HeaderText = "営業日"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "BUDGET_AMOUNT"
                col.Name = "BUDGET_AMOUNT"
                col.HeaderText = "売上目標"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "SALES_AMOUNT"
                col.Name = "SALES_AMOUNT"
                col.HeaderText = "売上金額"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "PERCENT_COMPLETE"
                col.Name = "PERCENT_COMPLETE"
                col.HeaderText = "達成率"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "GUEST_NUM"
                col.Name = "GUEST_NUM"
                col.HeaderText = "客数"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "GUEST_PRICE"
                col.Name = "GUEST_PRICE"
                col.HeaderText = "客単価"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "SETS_NUM"
                col.Name = "SETS_NUM"
                col.HeaderText = "組数"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "SETS_PRICE"
                col.Name = "SETS_PRICE"
                col.HeaderText = "組単価"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "GOWORK_CNT"
                col.Name = "GOWORK_CNT"
                col.HeaderText = "出勤"
                .Columns.Add(col)
                col = New DataGridViewTextBoxColumn

                col.DataPropertyName = "PERSONNEL_EXPENSE_RATIO"
                col.Name = "PERSONNEL_EXPENSE_RATIO"
                col.HeaderText = "人費率"
                .Columns.Add(col)

                ' Matches the cell BackColor set below, so the empty area under the last row looks
                ' like part of the list.
                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                ' Header height can be set only while the size mode is not AutoSize. The mode is
                ' switched to EnableResizing, the height fixed at 30, and then DisableResizing
                ' stops users from dragging it.
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
                .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                ' Selected rows turn green, the same colour used to mark the active period button.
                .DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Green
                .DefaultCellStyle.ForeColor = System.Drawing.Color.White
                .DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(13, 23, 74)

                .ReadOnly = True

                .RowHeadersVisible = False

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False

                .ScrollBars = System.Windows.Forms.ScrollBars.Both
                ' Together with ReadOnly and MultiSelect off, a click selects exactly one whole
                ' row, which Button200 then reads.
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False

                .Cursor = Cursors.Hand

                ' Each column gets the same block of settings; only width, alignment and Format
                ' differ, and the money columns are right-aligned.
                .Columns("STATUS").Width = 50
                .Columns("STATUS").Visible = True
                .Columns("STATUS").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STATUS").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STATUS").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STATUS").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STATUS").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STATUS").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("BUSINESS_DAY").Width = 65
                .Columns("BUSINESS_DAY").Visible = True
                .Columns("BUSINESS_DAY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("BUSINESS_DAY").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("BUSINESS_DAY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUSINESS_DAY").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("BUSINESS_DAY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUSINESS_DAY").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("BUDGET_AMOUNT").Width = 100
                .Columns("BUDGET_AMOUNT").Visible = True
                .Columns("BUDGET_AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("BUDGET_AMOUNT").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("BUDGET_AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUDGET_AMOUNT").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("BUDGET_AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("BUDGET_AMOUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                ' Format "C" uses the current culture's currency symbol and decimal places.
                .Columns("BUDGET_AMOUNT").DefaultCellStyle.Format = "C"

                .Columns("SALES_AMOUNT").Width = 100
                .Columns("SALES_AMOUNT").Visible = True
                .Columns("SALES_AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SALES_AMOUNT").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SALES_AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SALES_AMOUNT").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SALES_AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("SALES_AMOUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("SALES_AMOUNT").DefaultCellStyle.Format = "C"

                .Columns("PERCENT_COMPLETE").Width = 80
                .Columns("PERCENT_COMPLETE").Visible = True
                .Columns("PERCENT_COMPLETE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("PERCENT_COMPLETE").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("PERCENT_COMPLETE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("PERCENT_COMPLETE").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("PERCENT_COMPLETE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("PERCENT_COMPLETE").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                ' "#,0.0%" multiplies by 100 before printing, so a stored 0.853 shows as 85.3% and
                ' 1 as 100.0%. The field therefore holds a fraction, which is also what the < 1
                ' test in the row loop assumes.
                .Columns("PERCENT_COMPLETE").DefaultCellStyle.Format = "#,0.0%"

                .Columns("GUEST_NUM").Width = 55
                .Columns("GUEST_NUM").Visible = True
                .Columns("GUEST_NUM").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("GUEST_NUM").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GUEST_NUM").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_NUM").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GUEST_NUM").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_NUM").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                ' "#,0" rounds to a whole number with group separators, e.g. 1234.6 shows as
                ' 1,235.
                .Columns("GUEST_NUM").DefaultCellStyle.Format = "#,0"

                .Columns("GUEST_PRICE").Width = 85
                .Columns("GUEST_PRICE").Visible = True
                .Columns("GUEST_PRICE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("GUEST_PRICE").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GUEST_PRICE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_PRICE").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GUEST_PRICE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("GUEST_PRICE").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("GUEST_PRICE").DefaultCellStyle.Format = "C"

                .Columns("SETS_NUM").Width = 55
                .Columns("SETS_NUM").Visible = True
                .Columns("SETS_NUM").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SETS_NUM").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SETS_NUM").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SETS_NUM").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SETS_NUM").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SETS_NUM").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("SETS_NUM").DefaultCellStyle.Format = "#,0"

                .Columns("SETS_PRICE").Width = 85
                .Columns("SETS_PRICE").Visible = True
                .Columns("SETS_PRICE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SETS_PRICE").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SETS_PRICE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SETS_PRICE").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SETS_PRICE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("SETS_PRICE").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("SETS_PRICE").DefaultCellStyle.Format = "C"

                .Columns("GOWORK_CNT").Width = 55
                .Columns("GOWORK_CNT").Visible = True
                .Columns("GOWORK_CNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("GOWORK_CNT").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GOWORK_CNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GOWORK_CNT").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("GOWORK_CNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GOWORK_CNT").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("GOWORK_CNT").DefaultCellStyle.Format = "#,0"

                .Columns("PERSONNEL_EXPENSE_RATIO").Width = 80
                .Columns("PERSONNEL_EXPENSE_RATIO").Visible = True
                .Columns("PERSONNEL_EXPENSE_RATIO").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("PERSONNEL_EXPENSE_RATIO").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("PERSONNEL_EXPENSE_RATIO").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("PERSONNEL_EXPENSE_RATIO").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("PERSONNEL_EXPENSE_RATIO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("PERSONNEL_EXPENSE_RATIO").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .Columns("PERSONNEL_EXPENSE_RATIO").DefaultCellStyle.Format = "#,0.0%"

                ' Rows.Count is an Integer used as a Boolean here, so the loop is skipped only
                ' when the grid has zero rows. Grid row i and dt row i are treated as the same
                ' record. That holds because no column is sortable and AllowUserToAddRows is off,
                ' so no extra new-row sits at the end.
                If .Rows.Count Then
                    For i As Integer = 0 To .Rows.Count - 1

                        .Rows(i).Height = 26

                        ' Shows only month and day, taken from characters 5-6 and 7-8 of the
                        ' yyyyMMdd value; e.g. 12340615 becomes "06/15".
                        .Rows(i).Cells("BUSINESS_DAY").Value = Mid(dt.Rows(i).Item("BUSINESS_DAY"), 5, 2) & "/" & Mid(dt.Rows(i).Item("BUSINESS_DAY"), 7, 2)
                        ' A fraction below 1, i.e. under 100.0% as displayed, is painted red in
                        ' this cell only.
                        If dt.Rows(i).Item("PERCENT_COMPLETE") < 1 Then
                            .Rows(i).Cells("PERCENT_COMPLETE").Style.ForeColor = Color.Red
                        End If

                        ' BUSINESS_FLG 0 gets the first fixed label in red; any other value gets
                        ' the second label in the default colour.
                        If dt.Rows(i).Item("BUSINESS_FLG") = 0 Then
                            .Rows(i).Cells("STATUS").Value = "店休"
                            .Rows(i).Cells("STATUS").Style.ForeColor = Color.Red
                        Else
                            .Rows(i).Cells("STATUS").Value = "営業"
                        End If

                        ' OfficeClosed receives the day as yyyy/MM/dd text and a 0. Its result
                        ' colours the day cell: 2 turns it blue, 3 turns it red, and 1 or any
                        ' other value leaves the default.
                        Select Case OfficeClosed(CInt(dt.Rows(i).Item("BUSINESS_DAY")).ToString("0000/00/00"), 0)
                            Case 2
                                .Rows(i).Cells("BUSINESS_DAY").Style.ForeColor = Color.Blue
                            Case 3
                                .Rows(i).Cells("BUSINESS_DAY").Style.ForeColor = Color.Red
                            Case 1
                        End Select

                        ' The row for DataControl's current BUSINESS_DAY gets a RoyalBlue
                        ' background, so the day already in DataControl stands out in the list.
                        If CInt(dt.Rows(i).Item("BUSINESS_DAY")) = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")) Then
                            .Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.RoyalBlue
                        End If

                    Next i

                End If

                ' Clearing both the selection and the current cell means Button200 finds no
                ' selected row until the user clicks one, so a reload never leaves a stale choice
                ' ready to confirm.
                .ClearSelection()
                .CurrentCell = Nothing
            End With
        Catch ex As Exception
            Dim strMessage As String = ErrorToString()
            Dim msgbox As New MessageFormBox With {
                .MessageText = strMessage,
                .MessageMode = 0
            }
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the year and month of the current start caption and sets the range to day 01 through
    ''' 15 of that month; e.g. a start of "1234/06/20" gives 12340601 to 12340615. Only ButtonFrom
    ''' is read, so the month always follows the start date, whatever the end date is.
    ''' </summary>
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click
        Try
            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim wkFrom As Integer
            Dim wkTo As Integer
            ' Removing the slashes and taking the first six characters leaves yyyyMM, to which a
            ' fixed two-digit day is appended.
            wkFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            wkTo = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "15")

            ButtonFrom.Text = wkFrom.ToString("0000/00/00")
            ButtonTo.Text = wkTo.ToString("0000/00/00")
            ListDisplay()
        Catch ex As Exception
            ' Errors, such as a caption that does not parse, are reported with ex.Message and the
            ' form stays open.
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the range from the 16th to the last day of the start caption's month. The last day is
    ''' found by moving the 16th forward one month, taking the 1st of that month and stepping back a
    ''' day. E.g. in a leap year, 16 Feb becomes 16 Mar, then 1 Mar, then 29 Feb; for December the
    ''' year rolls over before stepping back to 31 Dec.
    ''' </summary>
    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim wkFrom As Integer
            Dim wkToWork As Date
            Dim wkTo As Integer
            wkFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16")
            ' The Integer is formatted as yyyy/MM/dd text, and that string is converted implicitly
            ' to Date, which parses it according to the current culture.
            wkToWork = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")
            wkToWork = wkToWork.AddMonths(1)  ' 翌月
            ' AddMonths keeps day 16, which exists in every month, so only the year and month
            ' carry into DateSerial.
            wkToWork = DateSerial(wkToWork.Year, wkToWork.Month, 1).AddDays(-1)
            ' Turned back into a yyyyMMdd Integer so it formats with the same 0000/00/00 pattern
            ' as wkFrom.
            wkTo = CInt(wkToWork.ToString("yyyyMMdd"))

            ButtonFrom.Text = wkFrom.ToString("0000/00/00")
            ButtonTo.Text = wkTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Covers the whole month of the start caption, from the 1st to the last day, computed the same
    ''' way as in ButtonPeriod3_Click but starting from the 1st; e.g. a start in month 04 gives 01
    ''' to 30.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            Dim wkFrom As Integer
            Dim wkToWork As Date
            Dim wkTo As Integer
            wkFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            wkToWork = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")
            wkToWork = wkToWork.AddMonths(1)  ' 翌月
            wkToWork = DateSerial(wkToWork.Year, wkToWork.Month, 1).AddDays(-1)
            wkTo = CInt(wkToWork.ToString("yyyyMMdd"))

            ButtonFrom.Text = wkFrom.ToString("0000/00/00")
            ButtonTo.Text = wkTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Collapses the range to the single business day held in DataControl row 0. Both captions then
    ''' show the same date, the case Load classifies as ButtonPeriod0.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            Dim wkFrom As Integer
            wkFrom = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"))

            ButtonFrom.Text = wkFrom.ToString("0000/00/00")
            ButtonTo.Text = wkFrom.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens EntryDate seeded with the current start caption. Only OK changes the caption and
    ''' reloads; Cancel, Abort or any other result disposes the dialog and leaves the range as it
    ''' was. If the new start is after the end, the inclusive range in ListDisplay matches no days
    ''' and the grid comes up empty.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click
        Try
            Dim DateEntry As New EntryDate
            DateEntry.ENTRY_LABEL = "開始日"
            DateEntry.ENTRY_DATE = ButtonFrom.Text

            Dim ret As DialogResult = DateEntry.ShowDialog()

            Select Case ret
                Case DialogResult.OK
                    ' Formatted with yyyy/MM/dd so the caption keeps the slash layout that
                    ' ListDisplay and the period handlers strip and slice by position.
                    ButtonFrom.Text = DateEntry.ENTRY_DATE.ToString("yyyy/MM/dd")
                    DateEntry.Close()
                    DateEntry.Dispose()

                    ListDisplay()

                Case DialogResult.Cancel
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
                Case DialogResult.Abort
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
                Case Else
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
            End Select

        Catch ex As Exception
            Dim msgbox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ButtonFrom_Click, applied to the end of the range.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click
        Try
            Dim DateEntry As New EntryDate
            DateEntry.ENTRY_LABEL = "終了日"
            DateEntry.ENTRY_DATE = ButtonTo.Text

            Dim ret As DialogResult = DateEntry.ShowDialog()

            Select Case ret
                Case DialogResult.OK
                    ButtonTo.Text = DateEntry.ENTRY_DATE.ToString("yyyy/MM/dd")
                    DateEntry.Close()
                    DateEntry.Dispose()

                    ListDisplay()

                Case DialogResult.Cancel
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
                Case DialogResult.Abort
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
                Case Else
                    DateEntry.Close()
                    DateEntry.Dispose()
                    Exit Sub
            End Select

        Catch ex As Exception
            Dim msgbox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Header clicks arrive with RowIndex -1 and return at once. For data cells the column index is
    ''' read into clmNo and nothing more happens, so row selection is left to the grid itself.
    ''' </summary>
    Private Sub DataGridViewDaily_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewDaily.CellClick
        Try
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            Dim clmNo As Integer
            clmNo = e.ColumnIndex

        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it and returns Abort to the caller,
    ''' leaving DataControl untouched.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            Me.DialogResult = DialogResult.Abort
        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Requires a selected row, which after each reload exists only once the user clicks one.
    ''' CreatePASTDAY runs before DialogResult is set, so if it throws, the Catch shows the message
    ''' and the form stays open without returning OK.
    ''' </summary>
    Private Sub Button200_Click(sender As Object, e As EventArgs) Handles Button200.Click
        Try
            If DataGridViewDaily.SelectedRows.Count > 0 Then
                ' CurrentCell.RowIndex is used as an index into the DataSalesSummary table,
                ' relying on grid rows and table rows sharing the same order.
                CreatePASTDAY(DataGridViewDaily.CurrentCell.RowIndex)
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            Dim msgBox As New MessageFormBox With {
                .MessageText = ex.Message.ToString(),
                .MessageMode = 0
            }
            msgBox.ShowDialog()
            msgBox.Close()
            msgBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen summary row's fields into DataControl row 0 and sets its DATA_MODE to
    ''' BUSINESS.PASTDAY and PROCMODE to 1. It then hands DataControl to DataBaseUpdate, and
    ''' ServerUp runs only when that call returns True. ROW must be a valid row index of
    ''' DataSalesSummary.
    ''' </summary>
    Private Sub CreatePASTDAY(ByVal ROW As Integer)
        Dim impMulti As New InterfaceMulti
        Try
            ds.Tables("DataControl").Rows(0)("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
            ds.Tables("DataControl").Rows(0)("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            ds.Tables("DataControl").Rows(0)("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ds.Tables("DataControl").Rows(0)("DATA_MODE") = BUSINESS.PASTDAY
            ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") = ds.Tables("DataSalesSummary").Rows(ROW)("BUSINESS_DAY")
            ds.Tables("DataControl").Rows(0)("SUMMARY_NO") = ds.Tables("DataSalesSummary").Rows(ROW)("SUMMARY_NO")
            ds.Tables("DataControl").Rows(0)("SUMMARY_FLG") = ds.Tables("DataSalesSummary").Rows(ROW)("SUMMARY_FLG")
            ds.Tables("DataControl").Rows(0)("SUMMARY_TIME") = ds.Tables("DataSalesSummary").Rows(ROW)("SUMMARY_TIME")
            ds.Tables("DataControl").Rows(0)("BUSINESS_FLG") = ds.Tables("DataSalesSummary").Rows(ROW)("BUSINESS_FLG")
            ds.Tables("DataControl").Rows(0)("SEND_FLG") = ds.Tables("DataSalesSummary").Rows(ROW)("SEND_FLG")
            ds.Tables("DataControl").Rows(0)("BUDGET_AMOUNT") = ds.Tables("DataSalesSummary").Rows(ROW)("BUDGET_AMOUNT")
            ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT") = ds.Tables("DataSalesSummary").Rows(ROW)("CHANGE_AMOUNT")
            ds.Tables("DataControl").Rows(0)("CHECK_NO") = ds.Tables("DataSalesSummary").Rows(ROW)("CHECK_NO")
            ds.Tables("DataControl").Rows(0)("PROCMODE") = 1
            ds.Tables("DataControl").Rows(0)("OPEN_TIME") = ds.Tables("DataSalesSummary").Rows(ROW)("OPEN_TIME")
            ds.Tables("DataControl").Rows(0)("CLOSE_TIME") = ds.Tables("DataSalesSummary").Rows(ROW)("CLOSE_TIME")

            Dim Sql As String
            Sql = "SELECT *"
            Sql = Sql & " FROM DataControl"
            Sql = Sql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' The select text identifies the stored control record by the same three user codes as
            ' ListDisplay, plus DATA_MODE 1.
            Sql = Sql & " AND DATA_MODE = " & CStr(1)

            If impMulti.DataBaseUpdate(Sql, ds, "DataControl", 1, -1, False, 0) Then
                ServerUp(Sql, ds, "DataControl", 1)
            End If

        Catch ex As Exception
            ' Rethrows with the original stack, so Button200_Click's Catch reports the failure and
            ' skips setting DialogResult. DataControl row 0 keeps whichever fields were already
            ' copied before the error.
            Throw
        End Try
    End Sub


End Class
