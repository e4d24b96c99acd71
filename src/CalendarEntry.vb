''' <summary>
''' Shows a business date range as a week-by-week calendar grid and lets the user switch that range.
''' On load it reads the screen size, turns the caller-supplied BUSINESS_DAY_FROM and
''' BUSINESS_DAY_TO integers into the texts of ButtonFrom and ButtonTo, lights the matching period
''' button, defines the calendar table and calls ListDisplay. ListDisplay widens the range to whole
''' Sunday-to-Saturday weeks, builds one DataRow per week in dtCalendar, stores it in the shared
''' data set ds as CalendarList and passes it to subDataGridViewDaily, which rebuilds the grid
''' columns and colors each day. The period buttons and the two date dialogs rewrite the button
''' texts and then call ListDisplay again, so those texts are the state that every redraw reads. The
''' resize handler rescales the controls against the last recorded client size.
''' </summary>
Public Class CalendarEntry
    ''' <summary>
    ''' Baseline for proportional scaling: it is captured in Load and replaced after every
    ''' non-minimized resize, so each SizeChanged scales relative to the previous size, not the
    ''' first one.
    ''' </summary>
    Private originalSize As Drawing.Size
    ''' <summary>
    ''' Holds DpiX from the first Paint as an integer. dpiPercent holds its percentage for the four
    ''' DPI values that Paint recognizes, and it keeps its previous value (0 at first) for any other
    ''' DPI.
    ''' </summary>
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    ''' <summary>
    ''' Primary-screen pixel size, filled by prc_Get_MonitorResolution. prc_Get_AspectRatio reads
    ''' these fields, so it must run after that method, as Load does.
    ''' </summary>
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' A label such as "4 : 3", or the raw height-to-width ratio written as a number string when it
    ''' matches none of the listed ratios.
    ''' </summary>
    Dim aspectRatio As String
    ''' <summary>
    ''' aspectWidthFirst is height divided by width, and aspectHeightFirst is its reciprocal. For a
    ''' 1920 by 1080 screen they are 0.5625 and about 1.7778.
    ''' </summary>
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single
    ''' <summary>
    ''' Guards Paint so that the DPI is read only once. It is set True after the first paint and is
    ''' not reset anywhere in this class.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False
    ''' <summary>
    ''' Public range bounds that the caller sets before the form loads, as eight-digit yyyyMMdd
    ''' integers. Load formats them into ButtonFrom and ButtonTo and does not read them again, so
    ''' every later change lives only in the button texts.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
    'カレンダー
    Private dtCalendar As New DataTable()


    ''' <summary>
    ''' Dividing two Integers with / gives a Double in VB, so both ratios keep their fractions
    ''' before they are narrowed to Single.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        '画面の解像度を取得
        monitorWidth = Windows.Forms.Screen.PrimaryScreen.Bounds.Width()
        monitorHeight = Windows.Forms.Screen.PrimaryScreen.Bounds.Height()
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight

    End Sub

    ''' <summary>
    ''' Classifies the stored resolution by an exact comparison of height over width. For example,
    ''' 1024 by 768 gives 0.75 and matches "4 : 3". 1366 by 768 gives about 0.5622, which equals no
    ''' Case, so Case Else stores that number as text.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        '解像度からアスペクト比（４：３等）を取得するためのプロシージャー
        Dim width As Double
        Dim height As Double
        Dim ratio As Single

        width = monitorWidth
        height = monitorHeight

        ' Both operands are Double, and the quotient is rounded to Single here. The Case constants
        ' are Single literals, so a ratio such as 768/960 compares equal to 0.8F after that
        ' rounding.
        ratio = height / width

        Select Case ratio
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString()
        End Select


    End Sub

    ''' <summary>
    ''' The order matters. The resolution is read before the aspect ratio, originalSize is taken
    ''' before any scaling, and the table columns are defined before ListDisplay fills them.
    ''' </summary>
    Private Sub CalendarEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' Records the client size at load time, so the first SizeChanged after load scales
        ' relative to it.
        originalSize = Me.ClientSize

        Dim CharacterConversion As New InterfaceMulti()
        ' Everything in this Try stops at the first exception. If the MasterPreset table or its
        ' first row is missing, the buttons are not filled, no columns are added and no calendar
        ' is drawn; only the error box appears.
        Try
            ' Both ACCOUNT_MODE branches are empty, so the only effect of this lookup is the
            ' exception raised when the value cannot be read.
            Select Case ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                Case 1
                Case 2
            End Select

            ' The format "0000/00/00" inserts slashes between the integer's digits, so 12345678
            ' becomes "1234/56/78". ListDisplay later strips the slashes to get the integer back.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Picks the period button to light from the range. Equal ends mean a single day
            ' (Period0). A To whose day is 15 means the first half (Period2). A From whose day is
            ' 16 means the second half (Period3). Anything else lights the whole-month button
            ' (Period1). Mid(..., 7, 2) reads characters 7 and 8 of the yyyyMMdd digits, which are
            ' the day.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ' Nothing converts to the empty Color, which clears the explicit green so the
                ' button shows its default color.
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Color.Green
            ElseIf CInt(Mid(CStr(BUSINESS_DAY_TO), 7, 2)) = 15 Then
                ButtonPeriod2.BackColor = Color.Green
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Nothing
            ElseIf CInt(Mid(CStr(BUSINESS_DAY_FROM), 7, 2)) = 16 Then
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

            'カレンダーテーブルの初期化
            dtCalendar.Columns.Add("Month", GetType(Integer)).DefaultValue = 0
            dtCalendar.Columns.Add("WeekOfMonth", GetType(Integer)).DefaultValue = 0
            ' Date columns default to DBNull. subDataGridViewDaily checks IsDBNull before it
            ' classifies or compares a day.
            dtCalendar.Columns.Add("Sunday", GetType(DateTime)).DefaultValue = DBNull.Value
            ' Value columns start as empty strings. ListDisplay fills only the DisplayValue
            ' columns.
            dtCalendar.Columns.Add("SundayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("SundayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Monday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("MondayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("MondayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Tuesday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("TuesdayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("TuesdayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Wednesday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("WednesdayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("WednesdayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Thursday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("ThursdayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("ThursdayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Friday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("FridayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("FridayDisplayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("Saturday", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCalendar.Columns.Add("SaturdayValue", GetType(String)).DefaultValue = ""
            dtCalendar.Columns.Add("SaturdayDisplayValue", GetType(String)).DefaultValue = ""

            'データグリッドビューにディスプレイを表示
            Call ListDisplay()

            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception
            ' Load errors show ex.Message in a MessageFormBox with MessageMode 0, the mode this
            ' form uses for every error box. The dialog is closed and disposed once the user
            ' dismisses it.
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the DPI only on the first paint. The four listed DpiX values map to 100 to 200
    ''' percent, and any other value leaves dpiPercent as it was.
    ''' </summary>
    Private Sub CalendarEntry_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If (isIgnoreEvent = False) Then
            ' DpiX is a Single and is converted to Integer on assignment, so a fractional DPI is
            ' rounded before the Select Case.
            graphicsDpi = e.Graphics.DpiX
            '100%:DPI96
            '125%:DPI120
            '150%:DPI144
            '200%:DPI192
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
    ''' Scales each direct child of the form by the ratio of the new client size to originalSize,
    ''' then makes the current size the new baseline. Fonts follow only the vertical ratio. For
    ''' example, a height going from 400 to 600 gives rate_y 1.5, so a 10-point font becomes 15
    ''' points, and Scale multiplies each control's bounds by rate_x across and 1.5 down.
    ''' </summary>
    Private Sub CalendarEntry_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' SuspendLayout here and ResumeLayout at the end group the font and bounds changes into
        ' one layout pass.
        Me.SuspendLayout()
        ' Skipping the minimized state keeps originalSize from being replaced by the minimized
        ' client size, so a restore is scaled against the last normal size.
        If Not WindowState = FormWindowState.Minimized Then
            Dim rate_x As Single = CType(Me.ClientSize.Width / originalSize.Width, Single)
            Dim rate_y As Single = CType(Me.ClientSize.Height / originalSize.Height, Single)

            ' DPI 設定が 150% のときは、rate_x = 1.16666651f、rate_y = 1.16666663f となった

            Dim resizeRate As New SizeF(rate_x, rate_y)
            ' 1.16666651f, 1.16666663f

            For Each c As Control In Me.Controls
                ' IntegralHeight is turned off so that list boxes and combo boxes take the scaled
                ' height exactly instead of snapping to a whole number of items.
                If TypeOf (c) Is ListBox Then
                    'ListBoxの場合
                    CType(c, ListBox).IntegralHeight = False
                End If
                If TypeOf (c) Is ComboBox Then
                    'ComboBoxの場合
                    CType(c, ComboBox).IntegralHeight = False
                End If
                ' コントロールのフォント変更
                Dim newFontSize As Single = c.Font.Size * resizeRate.Height
                ' DPI 設定が 150% のときは、14.25 × 1.16666659577687 = 16.625
                ' DPI 設定が 200% のときは、14.25 × 1.25 = 17.8125
                c.Font = New Drawing.Font(c.Font.FontFamily, newFontSize, c.Font.Style, c.Font.Unit)
                '' サイズ変更
                c.Scale(resizeRate)
            Next
            '' サイズが変わったので更新
            originalSize = Me.ClientSize


        End If

        Me.ResumeLayout()
    End Sub


    Private Sub CalendarEntry_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd

    End Sub


    'カレンダー明細表示
    Private Sub ListDisplay()
        Dim CharacterConversion As New InterfaceMulti()
        ' Rebuilds the calendar from the texts of ButtonFrom and ButtonTo, not from
        ' BUSINESS_DAY_FROM or BUSINESS_DAY_TO, so every caller updates those texts first. It
        ' widens the range back to the Sunday on or before From and forward to the Saturday on or
        ' after To. It then walks each day, starts a new DataRow whenever the week number changes,
        ' and publishes the table in ds as CalendarList.
        Try
            '　データリセット
            dtCalendar.Rows.Clear()

            ' adjust is 1 minus the weekday number (Weekday returns 1 for Sunday through 7 for
            ' Saturday). For example, a Wednesday (4) gives -3, which moves the start back to its
            ' Sunday.
            Dim adjust As Int32 = 0

            '## 指定された日付の曜日を調べる
            Select Case Weekday(CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")))
                Case 1
                    adjust = 0
                Case 2
                    adjust = -1
                Case 3
                    adjust = -2
                Case 4
                    adjust = -3
                Case 5
                    adjust = -4
                Case 6
                    adjust = -5
                Case 7
                    adjust = -6
            End Select

            '' 7(土)曜以外の場合、その週の土曜日まで表示する
            Dim adjust_end As Int32 = 0


            '## 指定された日付の曜日を調べる
            Select Case Weekday(CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")))
                ' adjust_end is 7 minus the weekday number. For example, a Tuesday (3) gives 4,
                ' which moves the end forward to its Saturday, and a Saturday gives 0.
                Case 1
                    adjust_end = 6
                Case 2
                    adjust_end = 5
                Case 3
                    adjust_end = 4
                Case 4
                    adjust_end = 3
                Case 5
                    adjust_end = 2
                Case 6
                    adjust_end = 1
                Case 7
                    adjust_end = 0
            End Select

            ' LastDayOfMonth holds the padded start, the Sunday on or before From. The button text
            ' is parsed by removing the slashes, converting to an integer, reformatting it as
            ' 0000/00/00 and then applying CDate.
            Dim LastDayOfMonth As Date = CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")).AddDays(adjust)
            ' DayEndOfMonth holds the padded end, the Saturday on or after To.
            Dim DayEndOfMonth As Date = CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")).AddDays(adjust_end)
            'カレンダーの合計日数を求める
            Dim daycounts As Integer = DateDiff(DateInterval.Day, LastDayOfMonth, DayEndOfMonth)
            ' daycounts above is the padded end minus the padded start in days, so the loop below
            ' runs daycounts + 1 times to include both ends. One Sunday-to-Saturday week gives 6
            ' and seven passes; two weeks give 13 and fourteen passes.
            Dim WorkDate As Date = LastDayOfMonth
            ' add records that a row has been started, so the last row can be appended after the
            ' loop. If the padded end comes before the padded start, the loop never runs, add
            ' stays False and the table stays empty.
            Dim add As Boolean = False
            ' WeekOfMonth holds the week number of the row being filled; 0 means no row has been
            ' started yet.
            Dim WeekOfMonth As Integer = 0
            Dim wrow As DataRow = Nothing


            For dayListCnt As Integer = 1 To daycounts + 1

                ' First pass: start the first row and record its week number.
                If WeekOfMonth = 0 Then
                    'カウントスタート
                    WeekOfMonth = DatePart("ww", WorkDate, vbSunday, FirstWeekOfYear.FirstFullWeek)
                    ' NewRow only creates a detached row that holds the column defaults. The row
                    ' joins the table when Rows.Add is called, either at a week change or after
                    ' the loop.
                    wrow = dtCalendar.NewRow
                    add = True
                    wrow("Month") = WorkDate.Month
                    WeekOfMonth = DatePart("ww", WorkDate, vbSunday, FirstWeekOfYear.FirstFullWeek)
                    ' Each day's date goes into the column named for its weekday. The same mapping
                    ' is repeated in both branches below.
                    Select Case Weekday(WorkDate)
                        Case vbSunday
                            wrow("Sunday") = WorkDate
                        Case vbMonday
                            wrow("Monday") = WorkDate
                        Case vbTuesday
                            wrow("Tuesday") = WorkDate
                        Case vbWednesday
                            wrow("Wednesday") = WorkDate
                        Case vbThursday
                            wrow("Thursday") = WorkDate
                        Case vbFriday
                            wrow("Friday") = WorkDate
                        Case vbSaturday
                            wrow("Saturday") = WorkDate
                    End Select

                Else
                    ' Same week as the current row, so this fills in another weekday of that row.
                    If WeekOfMonth = DatePart("ww", WorkDate, vbSunday, FirstWeekOfYear.FirstFullWeek) Then
                        Select Case Weekday(WorkDate)
                            Case vbSunday
                                wrow("Sunday") = WorkDate
                            Case vbMonday
                                wrow("Monday") = WorkDate
                            Case vbTuesday
                                wrow("Tuesday") = WorkDate
                            Case vbWednesday
                                wrow("Wednesday") = WorkDate
                            Case vbThursday
                                wrow("Thursday") = WorkDate
                            Case vbFriday
                                wrow("Friday") = WorkDate
                            Case vbSaturday
                                wrow("Saturday") = WorkDate
                        End Select

                    Else
                        ' The week number has changed, so the finished row is appended before a
                        ' new one is created. This way each DataRow is added only once.
                        WeekOfMonth = DatePart("ww", WorkDate, vbSunday, FirstWeekOfYear.FirstFullWeek)
                        dtCalendar.Rows.Add(wrow)
                        ' 次の行を作成
                        wrow = dtCalendar.NewRow
                        add = True
                        wrow("Month") = WorkDate.Month
                        wrow("WeekOfMonth") = DatePart("ww", WorkDate, vbSunday, FirstWeekOfYear.FirstFullWeek)

                        Select Case Weekday(WorkDate)
                            Case vbSunday
                                wrow("Sunday") = WorkDate
                            Case vbMonday
                                wrow("Monday") = WorkDate
                            Case vbTuesday
                                wrow("Tuesday") = WorkDate
                            Case vbWednesday
                                wrow("Wednesday") = WorkDate
                            Case vbThursday
                                wrow("Thursday") = WorkDate
                            Case vbFriday
                                wrow("Friday") = WorkDate
                            Case vbSaturday
                                wrow("Saturday") = WorkDate

                        End Select

                    End If
                End If

                ' WorkDate is recomputed from the padded start on every pass. Pass k therefore
                ' handles the start plus k-1 days, and the next pass sees the start plus k.
                WorkDate = LastDayOfMonth.AddDays(dayListCnt)

            Next


            ' Appends the last row. The loop leaves it pending because no later week change
            ' triggers its Rows.Add.
            If add Then
                dtCalendar.Rows.Add(wrow)
            End If

            ' Fills each display text with the day of the month; a date on the 7th shows "7". The
            ' range is padded to whole Sunday-to-Saturday weeks, so each row is expected to have
            ' all seven dates set. CDate on a DBNull cell would throw and jump to the error box.
            For Each wrow In dtCalendar.Rows
                wrow("SundayDisplayValue") = CDate(wrow("Sunday")).Day
                wrow("MondayDisplayValue") = CDate(wrow("Monday")).Day
                wrow("TuesdayDisplayValue") = CDate(wrow("Tuesday")).Day
                wrow("WednesdayDisplayValue") = CDate(wrow("Wednesday")).Day
                wrow("ThursdayDisplayValue") = CDate(wrow("Thursday")).Day
                wrow("FridayDisplayValue") = CDate(wrow("Friday")).Day
                wrow("SaturdayDisplayValue") = CDate(wrow("Saturday")).Day
            Next

            ' テーブル名の再設定
            dtCalendar.TableName = "CalendarList"

            ' データセットに同名のテーブルが存在していたら削除する
            If (fncDataSetCheck(ds, "CalendarList")) Then
                ' The same dtCalendar object was added on the previous call. Tables.Add rejects a
                ' second table with the same name, and a DataTable can belong to only one DataSet,
                ' so the old entry is removed before the table is added again below.
                ds.Tables.Remove("CalendarList")
            End If
            ' データセットにテーブルを追加する
            ds.Tables.Add(dtCalendar)

            '画面リスト明細にデータグリッドビューを行う
            Call subDataGridViewDaily(Me.DataGridViewDaily, ds.Tables("CalendarList"))

        Catch ex As Exception
            ' ErrorToString with no argument returns the description of the current Err object,
            ' which entering the Catch has set from the exception.
            Dim ErrMsg As String = ErrorToString()
            Dim MsgBox As New MessageFormBox()
            MsgBox.MessageText = ErrMsg
            MsgBox.MessageMode = 0
            MsgBox.ShowDialog()

            MsgBox.Close()
            MsgBox.Dispose()
        End Try

    End Sub

    'データグリッドビューにカレンダーを表示
    Private Sub subDataGridViewDaily(ByVal DGV As DataGridView, ByVal dt As DataTable)
        ' Rebuilds the grid from scratch on every call. Existing columns are cleared and
        ' auto-generation is turned off, so only the seven DisplayValue columns added below
        ' appear; each is bound by DataPropertyName to its text column in the table.
        Try
            Dim tb As New DataGridViewTextBoxColumn()
            Dim bt As New DataGridViewButtonColumn()
            With DGV

                ' 列のクリア
                .Columns.Clear()
                ' 自動生成列の無効化
                .AutoGenerateColumns = False

                ' DataTable オブジェクトを、データソースにバインドする
                .DataSource = dt

                ' Columns are added in Sunday-to-Saturday order, giving grid indexes 0 to 6, which
                ' DataGridViewDaily_CellClick maps back to table columns.
                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "SundayDisplayValue"
                tb.Name = "SundayDisplayValue"
                tb.HeaderText = "日"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "MondayDisplayValue"
                tb.Name = "MondayDisplayValue"
                tb.HeaderText = "月"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "TuesdayDisplayValue"
                tb.Name = "TuesdayDisplayValue"
                tb.HeaderText = "火"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "WednesdayDisplayValue"
                tb.Name = "WednesdayDisplayValue"
                tb.HeaderText = "水"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "ThursdayDisplayValue"
                tb.Name = "ThursdayDisplayValue"
                tb.HeaderText = "木"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "FridayDisplayValue"
                tb.Name = "FridayDisplayValue"
                tb.HeaderText = "金"
                .Columns.Add(tb)

                tb = New DataGridViewTextBoxColumn()
                tb.DataPropertyName = "SaturdayDisplayValue"
                tb.Name = "SaturdayDisplayValue"
                tb.HeaderText = "土"
                .Columns.Add(tb)

                ' 背景色を設定
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                ' ヘッダーのスタイルを設定
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                ' The header height is set to 30 while the size mode is EnableResizing. The mode
                ' is switched to DisableResizing further down, which leaves a fixed 30-pixel
                ' header.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30

                ' GridDefaultFont and GridDefaultFontSize are used for every header font and cell
                ' font in this grid.
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]

                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]

                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Cell text defaults to white on the dark blue background. The coloring loop below
                ' overrides ForeColor cell by cell.
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' 編集不可
                .[ReadOnly] = True
                ' 行ヘッダを表示しない
                .RowHeadersVisible = False
                ' ユーザーによる行の追加を許可しない
                .AllowUserToAddRows = False
                ' ユーザーによる行の削除を許可しない
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                ' ユーザーによる行のサイズ変更を許可しない
                ' 常にスクロールバーを表示
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both
                ' Only one cell at a time can be selected, and that cell is the one
                ' DataGridViewDaily_CellClick reports on.
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                '単一選択
                .MultiSelect = False
                .Cursor = Cursors.Hand
                'カーソルの形状

                .Columns("SundayDisplayValue").Width = 100
                .Columns("SundayDisplayValue").Visible = True

                ' ユーザーによるソート禁止
                .Columns("SundayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("SundayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SundayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Sunday's header text is red and Saturday's is blue; the five weekday headers are
                ' black.
                .Columns("SundayDisplayValue").HeaderCell.Style.ForeColor = Color.Red

                'データ部のフォントセット
                .Columns("SundayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SundayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SundayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                ' The same width, sort, font and alignment settings are repeated for each
                ' remaining weekday column. Sorting stays disabled on every column so that grid
                ' row i keeps matching table row i, which the coloring loop relies on.
                .Columns("MondayDisplayValue").Width = 100
                .Columns("MondayDisplayValue").Visible = True

                ' ユーザーによるソート禁止
                .Columns("MondayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("MondayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MondayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MondayDisplayValue").HeaderCell.Style.ForeColor = Color.Black

                'データ部のフォントセット
                .Columns("MondayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MondayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MondayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("TuesdayDisplayValue").Width = 100
                .Columns("TuesdayDisplayValue").Visible = True

                ' ユーザーによるソート禁止
                .Columns("TuesdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("TuesdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("TuesdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TuesdayDisplayValue").HeaderCell.Style.ForeColor = Color.Black

                'データ部のフォントセット
                .Columns("TuesdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("TuesdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TuesdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("WednesdayDisplayValue").Width = 100
                .Columns("WednesdayDisplayValue").Visible = True

                ' ユーザーによるソート禁止
                .Columns("WednesdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("WednesdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("WednesdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("WednesdayDisplayValue").HeaderCell.Style.ForeColor = Color.Black

                'データ部のフォントセット
                .Columns("WednesdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("WednesdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("WednesdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("ThursdayDisplayValue").Width = 100
                .Columns("ThursdayDisplayValue").Visible = True

                ' ユーザーによるソート禁止
                .Columns("ThursdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("ThursdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("ThursdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ThursdayDisplayValue").HeaderCell.Style.ForeColor = Color.Black

                'データ部のフォントセット
                .Columns("ThursdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("ThursdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ThursdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("FridayDisplayValue").Width = 100
                .Columns("FridayDisplayValue").Visible = True

                .Columns("FridayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("FridayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("FridayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("FridayDisplayValue").HeaderCell.Style.ForeColor = Color.Black

                'データ部のフォントセット
                .Columns("FridayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("FridayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("FridayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                .Columns("SaturdayDisplayValue").Width = 100
                .Columns("SaturdayDisplayValue").Visible = True

                .Columns("SaturdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                'ヘッダーのフォントセット 
                .Columns("SaturdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SaturdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SaturdayDisplayValue").HeaderCell.Style.ForeColor = Color.Blue

                'データ部のフォントセット
                .Columns("SaturdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SaturdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SaturdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                '固定部
                .Columns(0).Frozen = True


                ' 行の高さを指定（ドット）
                If .Rows.Count = 0 Then
                Else
                    ' For each row, the height is set to 100 and the cells are colored in two
                    ' passes. First, each non-null date is classified by OfficeClosed: 2 gives
                    ' blue text, 3 gives red, and any other result leaves the default white.
                    ' Second, any date outside the button range turns gray. The gray pass runs
                    ' last, so a padding day stays gray even when OfficeClosed marks it.
                    For i As Integer = 0 To .Rows.Count - 1
                        .Rows(i).Height = 100
                        ' IsDBNull keeps an unfilled weekday away from OfficeClosed and CDate; the
                        ' empty Then branch simply skips that cell.
                        If IsDBNull(dt.Rows(i)("Sunday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Sunday"), 0)
                                Case 2
                                    .Rows(i).Cells("SundayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("SundayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Monday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Monday"), 0)
                                Case 2
                                    .Rows(i).Cells("MondayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("MondayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Tuesday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Tuesday"), 0)
                                Case 2
                                    .Rows(i).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Wednesday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Wednesday"), 0)
                                Case 2
                                    .Rows(i).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Thursday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Thursday"), 0)
                                Case 2
                                    .Rows(i).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Friday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Friday"), 0)
                                Case 2
                                    .Rows(i).Cells("FridayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("FridayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        If IsDBNull(dt.Rows(i)("Saturday")) _
                        Then
                        Else
                            Select Case OfficeClosed(dt.Rows(i)("Saturday"), 0)
                                Case 2
                                    .Rows(i).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(i).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If
                        ' The range ends are parsed again from the button texts for each
                        ' comparison. VB converts the formatted "yyyy/MM/dd" string to a Date to
                        ' compare it with the cell's date. Days before From or after To are the
                        ' padding that ListDisplay added.
                        If IsDBNull(dt.Rows(i)("Sunday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Sunday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Sunday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("SundayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                        If IsDBNull(dt.Rows(i)("Monday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Monday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Monday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then

                                .Rows(i).Cells("MondayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                        If IsDBNull(dt.Rows(i)("Tuesday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Tuesday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Tuesday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                        If IsDBNull(dt.Rows(i)("Wednesday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Wednesday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Wednesday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                        If IsDBNull(dt.Rows(i)("Thursday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Thursday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Thursday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If IsDBNull(dt.Rows(i)("Friday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Friday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Friday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("FridayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                        If IsDBNull(dt.Rows(i)("Saturday")) _
                        Then
                        Else
                            If CDate(dt.Rows(i)("Saturday")) < CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00") _
                            Or CDate(dt.Rows(i)("Saturday")) > CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00") _
                            Then
                                .Rows(i).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                    Next

                End If

                ' Clearing the selection and CurrentCell after binding keeps the first cell from
                ' showing the green selection color.
                .ClearSelection()
                .CurrentCell = Nothing
            End With
        Catch ex As Exception
            ' Errors while building the grid show the current Err description in the mode-0 error
            ' box, and the dialog is disposed after it is dismissed.
            Dim ErrMsg As String = ErrorToString()
            Dim MsgBox As New MessageFormBox()
            MsgBox.MessageText = ErrMsg
            MsgBox.MessageMode = 0
            MsgBox.ShowDialog()

            MsgBox.Close()
            MsgBox.Dispose()
        End Try
    End Sub

    '期日ボタン押下
    Private Sub ButtonPeriod2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPeriod2.Click
        ' First-half period: the 1st through the 15th of the month in ButtonFrom. The month in
        ' ButtonTo is ignored. The button is lit before the range is computed, so it stays lit
        ' even if parsing fails.
        Try
            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim NewActualPrevPeriodFrom As Integer
            Dim NewActualPrevPeriodTo As Integer

            ' Mid(..., 1, 6) takes the year and month digits of the text without slashes.
            ' Appending "01" or "15" and applying CInt gives the yyyyMMdd integers for the 1st and
            ' the 15th.
            NewActualPrevPeriodFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            NewActualPrevPeriodTo = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "15")

            ' Both texts are written before ListDisplay runs because ListDisplay reads the range
            ' only from these texts.
            ButtonFrom.Text = NewActualPrevPeriodFrom.ToString("0000/00/00")
            ButtonTo.Text = NewActualPrevPeriodTo.ToString("0000/00/00")
            'カレンダー表示
            Call ListDisplay()
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try


    End Sub
    ''' <summary>
    ''' Second-half period: the 16th through the last day of the month in ButtonFrom.
    ''' </summary>
    Private Sub ButtonPeriod3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim NewActualThisPeriodFrom As Integer
            Dim NewActualThisPeriodTo As Integer
            Dim LastDay As DateTime

            NewActualThisPeriodFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16")
            ' To find the last day of the month, the 16th is moved one month ahead, DateSerial
            ' takes the 1st of that month, and one day is subtracted. For a 30-day month this ends
            ' on the 30th; for February it ends on the 28th or 29th.
            LastDay = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")).AddMonths(1)
            LastDay = DateSerial(LastDay.Year, LastDay.Month, 1).AddDays(-1)
            NewActualThisPeriodTo = CInt(LastDay.ToString("yyyyMMdd"))

            ButtonFrom.Text = NewActualThisPeriodFrom.ToString("0000/00/00")
            ButtonTo.Text = NewActualThisPeriodTo.ToString("0000/00/00")
            'カレンダー表示
            Call ListDisplay()
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Whole month of ButtonFrom: the 1st through the last day, computed the same way as in
    ''' ButtonPeriod3_Click but starting from the 1st.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            Dim NewActualAllPeriodFrom As Integer
            Dim NewActualAllPeriodTo As Integer
            Dim LastDay As DateTime

            NewActualAllPeriodFrom = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            LastDay = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")).AddMonths(1)
            LastDay = DateSerial(LastDay.Year, LastDay.Month, 1).AddDays(-1)
            NewActualAllPeriodTo = CInt(LastDay.ToString("yyyyMMdd"))

            ButtonFrom.Text = NewActualAllPeriodFrom.ToString("0000/00/00")
            ButtonTo.Text = NewActualAllPeriodTo.ToString("0000/00/00")
            'カレンダー表示
            Call ListDisplay()
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Single-day range set to BUSINESS_DAY from the first row of the DataControl table in ds, not
    ''' to BUSINESS_DAY_FROM. If that table or row is missing, the exception shows in the error box,
    ''' the button texts stay unchanged and Period0 stays lit.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPeriod0.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            Dim NewActualToday As Integer

            NewActualToday = CInt(ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"))

            ButtonFrom.Text = NewActualToday.ToString("0000/00/00")
            ButtonTo.Text = NewActualToday.ToString("0000/00/00")
            'カレンダー表示
            Call ListDisplay()
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Opens EntryDate filled with the current From date. Only an OK result writes the chosen date
    ''' back and redraws the calendar. Every result closes and disposes the dialog, and the period
    ''' button highlight is not changed here.
    ''' </summary>
    Private Sub ButtonFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFrom.Click
        Try
            Dim EntryDateForm As New EntryDate()
            EntryDateForm.ENTRY_LABEL = "開始日"
            ' CDate parses the "yyyy/MM/dd" button text. The text written back keeps that format
            ' so that ListDisplay can strip the slashes into an eight-digit integer.
            EntryDateForm.ENTRY_DATE = CDate(ButtonFrom.Text)
            Select Case EntryDateForm.ShowDialog
                Case System.Windows.Forms.DialogResult.OK
                    ButtonFrom.Text = EntryDateForm.ENTRY_DATE.ToString("yyyy/MM/dd")
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()
                    Call ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()

                Case System.Windows.Forms.DialogResult.Abort
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()
                Case Else
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()
            End Select
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Works like ButtonFrom_Click, but for the end of the range. When To falls in an earlier week
    ''' than From, ListDisplay's padded range is empty and the grid shows no rows.
    ''' </summary>
    Private Sub ButtonTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTo.Click
        Try
            Dim EntryDateForm As New EntryDate()
            EntryDateForm.ENTRY_LABEL = "終了日"
            EntryDateForm.ENTRY_DATE = CDate(ButtonTo.Text)
            Select Case EntryDateForm.ShowDialog
                Case System.Windows.Forms.DialogResult.OK

                    ButtonTo.Text = EntryDateForm.ENTRY_DATE.ToString("yyyy/MM/dd")
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()
                    Call ListDisplay()

                Case System.Windows.Forms.DialogResult.Cancel
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()

                Case System.Windows.Forms.DialogResult.Abort
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()

                Case Else
                    EntryDateForm.Close()
                    EntryDateForm.Dispose()
            End Select
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the date behind the clicked cell. Header clicks have a row or column index of -1 and
    ''' are ignored. Grid column c maps to table column c*3+2: Sunday (0) maps to 2, Wednesday (3)
    ''' to 11 and Saturday (6) to 20, each being that weekday's DateTime column. The row is looked
    ''' up by e.RowIndex in CalendarList, which matches the grid because sorting is disabled.
    ''' </summary>
    Private Sub DataGridViewDaily_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewDaily.CellClick
        Try
            If e.RowIndex = -1 Then Return
            If e.ColumnIndex = -1 Then Return

            Dim msgbox As New MessageFormBox()
            ' The DateTime value is converted to text when it is assigned to MessageText.
            ' MessageMode 1 is the mode this form uses for informational boxes.
            msgbox.MessageText = ds.Tables("CalendarList").Rows(e.RowIndex).Item(e.ColumnIndex * 3 + 2)
            msgbox.MessageMode = 1

            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()


        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Setting the form's DialogResult closes a form shown with ShowDialog and returns OK to the
    ''' caller.
    ''' </summary>
    Private Sub Button204_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button204.Click
        Try
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = ex.Message.ToString()
            msgbox.MessageMode = 0
            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Creates an ExcelOutput, then shows the completion message in informational mode 1. The empty
    ''' Catch ends the handler without any message if either step throws.
    ''' </summary>
    Private Sub Button200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button200.Click
        Try
            Dim ObjExcelOutput As New ExcelOutput()
            Dim msgbox As New MessageFormBox()
            msgbox.MessageText = "ドキュメントに営業日報として作成しました"
            msgbox.MessageMode = 1

            msgbox.ShowDialog()
            msgbox.Close()
            msgbox.Dispose()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Compares a cell with the cell directly above it in the same column. It returns False when
    ''' either value equals Nothing; otherwise it returns True only when the two ToString texts
    ''' match. row must be at least 1, because row - 1 is read.
    ''' </summary>
    Public Function IsTheSameCellValue(ByRef dgv As DataGridView, ByVal column As Integer, ByVal row As Integer) As Boolean
        Dim cell1 As DataGridViewCell = dgv(column, row)
        Dim cell2 As DataGridViewCell = dgv(column, row - 1)
        If cell1.Value = Nothing Or cell2.Value = Nothing Then Return False
        If cell1.Value.ToString() = cell2.Value.ToString() Then Return True Else Return False
    End Function

    Private Sub DataGridViewDaily_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridViewDaily.CellFormatting
    End Sub

    Private Sub DataGridViewDaily_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridViewDaily.CellPainting

    End Sub
End Class
