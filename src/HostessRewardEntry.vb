''' <summary>
''' Lists the hostess reward records for the user's corporation, section type and section over a
''' chosen date range, and lets the user pick a staff row, change its hourly rate and write the row
''' back. It can also run a reward calculation or recalculation for the selected half or whole
''' month, export to Excel, and open a detail list for the same dates. Load turns BUSINESS_DAY_FROM
''' and BUSINESS_DAY_TO into the texts of ButtonFrom and ButtonTo, and every later query,
''' calculation and export reads its dates back from those texts. Which period button is green
''' records the chosen period, and Button1 and Button2 read that color. ListDisplay and ButtonSearch
''' replace the DataHostessReward table in GlobalInformation.ds and rebind the grid, and the update
''' path reads the row at the grid's current index from that same table.
''' </summary>
Public Class HostessRewardEntry
    ''' <summary>
    ''' Client size at the last scaling step. SizeChanged divides the new size by this value and
    ''' then overwrites it, so each resize scales relative to the previous size rather than the
    ''' designed size.
    ''' </summary>
    Private originalSize As Size
    Private graphicsDpi As Integer
    ''' <summary>
    ''' Scaling percentage taken from graphicsDpi in the Paint handler: 96 gives 100, 120 gives 125,
    ''' 144 gives 150, 192 gives 200. Any other DPI leaves it at 0.
    ''' </summary>
    Private dpiPercent As Integer
    ''' <summary>
    ''' Pixel size of the primary screen, filled by prc_Get_MonitorResolution and then read by
    ''' prc_Get_AspectRatio.
    ''' </summary>
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    ''' <summary>
    ''' Height divided by width, and the inverse on the next field. For a 1920 x 1080 screen these
    ''' are 0.5625 and about 1.778.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Range as yyyymmdd integers, expected to be set before Load runs because Load formats them
    ''' into the date buttons. Left at 0, they would show as 0000/00/00.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
    Private Sub prc_Get_MonitorResolution()
        '**********************************************************************
        '処理概要：画面サイズを取得する
        '引　数　：なし
        '戻り値　：なし
        '**********************************************************************
        '解像度・縦横比
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        ' Both operands are Integer, but VB's "/" divides as Double, so the ratio keeps its
        ' fraction before it is narrowed to Single.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    Private Sub prc_Get_AspectRatio()
        '**********************************************************************
        '処理概要：アスペクト比を取得する
        '引　数　：なし
        '戻り値　：なし
        '**********************************************************************
        Dim AspectChk As Single = monitorHeight / monitorWidth

        ' Exact equality matches only screens whose ratio is exactly one of these values. For
        ' example, 1920 x 1080 gives 0.5625 and so "16 : 9", while 1366 x 768 gives about 0.5623
        ' and is stored as that number in text.
        Select Case AspectChk
            ' 0.75, 0.5625 and 0.625 are exactly representable in binary, so these Double literals
            ' compare equal to the Single value.
            Case 0.75
                aspectRatio = "4 : 3"
            ' 0.8 is not exact in binary. The F suffix makes the literal the same Single that the
            ' division produced, so a 1280 x 1024 screen matches here.
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = AspectChk.ToString()
        End Select
    End Sub
    Private Sub HostessRewardEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The screen size must be read before the aspect ratio, because prc_Get_AspectRatio
        ' divides the fields set by the first call.
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' Captured as the baseline for the first SizeChanged scaling after the form is shown.
        originalSize = Me.ClientSize
        Try
            'アカウント環境設定取得
            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                Case 1

                Case 2

            End Select
            '期間の表示
            Me.ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            Me.ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            '開始日と終了日が同じだったら
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ' Assigning Nothing gives Color.Empty, which lets the button fall back to its
                ' default background. Only the one green button counts as selected.
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Color.Green
            Else
                ' Mid on the yyyymmdd string takes characters 7 and 8, the day. For a range from
                ' day 01 to day 15 this reads 15, so the first-half button is lit. The To check
                ' runs before the From check.
                If CInt(Mid(CStr(BUSINESS_DAY_TO), 7, 2)) = 15 Then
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
            End If

            HostessRewardMasterInit()
            ServerHostessRewardMasterInit(GlobalInformation.ds)

            ' Without activation, Panel2 and the update button are disabled, so an edited rate
            ' cannot be written back.
            If GlobalInformation.ActivateMode = False Then
                Panel2.Enabled = False
                Button202.Enabled = False
            End If
            ' Runs last so that the query uses the date texts set above.
            ListDisplay()
        Catch ex As Exception
            ' The dialog is modal, so execution resumes only after the user closes it, and then it
            ' is closed and disposed.
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' False until the first Paint. After the DPI is captured it becomes True, so later repaints
    ''' skip the lookup.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False
    Private Sub HostessRewardEntry_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If Not (isIgnoreEvent) Then
            ' DpiX is a Single, and it is converted to Integer so it can match the whole-number
            ' cases below.
            graphicsDpi = e.Graphics.DpiX
            ''DPI設定の倍率取得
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
    ''' Rescales every control on the form by the change in client size. For example, going from 800
    ''' x 600 to 1000 x 750 gives ratios of 1.25 and 1.25, so a 9-point font becomes 11.25 and each
    ''' control's position and size grow by a quarter.
    ''' </summary>
    Private Sub HostessRewardEntry_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Layout is suspended so that the controls are moved and resized in one pass instead of
        ' re-laying out after each change.
        Me.SuspendLayout()
        ' Minimizing shrinks the client area to nothing. Scaling then would collapse the controls
        ' and store a zero baseline that the next restore would divide by.
        If Me.WindowState <> FormWindowState.Minimized Then
            '現在のサイズと比べて何倍になったかを調べる
            Dim ratioX As Single = Me.ClientSize.Width / originalSize.Width
            Dim ratioY As Single = Me.ClientSize.Height / originalSize.Height

            Dim sizeF As New SizeF(ratioX, ratioY)
            'すべてのコントロールのサイズを変更する
            For Each ctrl As Control In Me.Controls
                ' Turning IntegralHeight off lets list and combo boxes take the exact scaled
                ' height instead of snapping to a whole number of items.
                If TypeOf (ctrl) Is ListBox Then
                    DirectCast(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf (ctrl) Is ComboBox Then
                    DirectCast(ctrl, ComboBox).IntegralHeight = False
                End If
                ' Fonts use only the vertical ratio, so widening the window alone leaves text size
                ' unchanged.
                Dim newFontSize As Single = ctrl.Font.Size * sizeF.Height

                ' New fonts are assigned only to direct children of the form. Controls inside
                ' containers are moved and resized by Scale, but their own explicitly set fonts
                ' are not replaced here.
                ctrl.Font = New System.Drawing.Font(ctrl.Font.FontFamily, newFontSize, ctrl.Font.Style, ctrl.Font.Unit)
                ctrl.Scale(sizeF)
            Next
            'フォームの現在のサイズを保存する
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub
    Private Sub HostessRewardEntry_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
    End Sub
    ''' <summary>
    ''' Builds a one-row copy of the selected DataHostessReward row with the hourly rate taken from
    ''' Label14 and the update day stamped from BUSINESS_TODAY. It passes the row to
    ''' Handle.DataBaseUpdate with a SELECT that locates it by six key columns. ServerUp runs with
    ''' the same arguments only when that call returns True.
    ''' </summary>
    Private Sub MasterDataUpdate()
        Dim Handle As New InterfaceMulti
        Try
            'UPDATE文の作成
            Dim dtHostessReward As DataTable = GlobalInformation.ds.Tables("DataHostessReward").Clone
            dtHostessReward.TableName = "DataHostessReward"
            Dim ds2 As New DataSet
            ds2.Tables.Add(dtHostessReward)
            Dim myDataRow As DataRow = ds2.Tables("DataHostessReward").NewRow
            ' The grid row index is used directly as the table row index. This holds only while
            ' the grid shows this table in its own order, which the unsortable column in
            ' subDataGridView keeps. If no cell is current, this throws and the Catch shows the
            ' message.
            myDataRow("CORP_CODE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("CORP_CODE")
            myDataRow("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("SECTYPE_CODE")
            myDataRow("SECTION_CODE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("SECTION_CODE")
            myDataRow("TARGET_MONTH") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("TARGET_MONTH")
            myDataRow("TARGET_PERIOD") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("TARGET_PERIOD")
            myDataRow("TARGET_START_DATE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("TARGET_START_DATE")
            myDataRow("TARGET_END_DATE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("TARGET_END_DATE")
            myDataRow("PAYMENT_DATE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("PAYMENT_DATE")
            myDataRow("STAFF_CODE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_CODE")
            myDataRow("STAFF_NAME") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_NAME")
            myDataRow("支給サイクル") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("支給サイクル")
            myDataRow("就業種別") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("就業種別")
            ' The label text is the formatted rate, so "1,500" is stored as 1500. An empty label
            ' makes CInt throw, and nothing is written.
            myDataRow("時給単価") = CInt(Replace(Label14.Text, ",", ""))
            myDataRow("HOSTESS_DEDUCTION") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("HOSTESS_DEDUCTION")
            myDataRow("HOSTESS_DEDUCTION_AMOUNT") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("HOSTESS_DEDUCTION_AMOUNT")
            myDataRow("HOSTESS_TAX_RATE") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("HOSTESS_TAX_RATE")
            myDataRow("同伴") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("同伴")
            myDataRow("本指名") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("本指名")
            myDataRow("場内指名") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("場内指名")
            myDataRow("売上高") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("売上高")
            myDataRow("ポイント") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("ポイント")
            myDataRow("ドリンクバック") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("ドリンクバック")
            myDataRow("ボトルバック") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("ボトルバック")
            myDataRow("指名バック") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("指名バック")
            myDataRow("その他バック") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("その他バック")
            myDataRow("基本給") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("基本給")
            myDataRow("皆勤手当") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("皆勤手当")
            myDataRow("大入手当") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("大入手当")
            myDataRow("通勤課税") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("通勤課税")
            myDataRow("通勤非課税") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("通勤非課税")
            myDataRow("その他増額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("その他増額")
            myDataRow("店舗使用料") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("店舗使用料")
            myDataRow("罰金") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("罰金")
            myDataRow("仮払金") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("仮払金")
            myDataRow("その他減額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("その他減額")
            myDataRow("所得税") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("所得税")
            myDataRow("実勤務日数") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実勤務日数")
            myDataRow("実勤務時間") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実勤務時間")
            myDataRow("実休憩時間") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実休憩時間")
            myDataRow("実欠勤日数") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実欠勤日数")
            myDataRow("実遅刻数") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実遅刻数")
            myDataRow("実早退数") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("実早退数")
            myDataRow("課税支給額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("課税支給額")
            myDataRow("非課税支給額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("非課税支給額")
            myDataRow("支給合計") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("支給合計")
            myDataRow("課税対象額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("課税対象額")
            myDataRow("ホステス控除") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("ホステス控除")
            myDataRow("控除合計") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("控除合計")
            myDataRow("増額合計") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("増額合計")
            myDataRow("減額合計") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("減額合計")
            myDataRow("差引支給額") = GlobalInformation.ds.Tables("DataHostessReward").Rows(DataGridViewList.CurrentCell.RowIndex).Item("差引支給額")

            myDataRow.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(GlobalInformation.ds)
            ' The filled row must be added to the table before the SQL below reads its key values
            ' from Rows(0).
            ds2.Tables("DataHostessReward").Rows.Add(myDataRow)
            Dim strSQL As String

            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataHostessReward"
            ' The key values are concatenated without quotes, so each one has to render as text
            ' the database accepts as a bare literal.
            strSQL = strSQL & " WHERE CORP_CODE = " & ds2.Tables("DataHostessReward").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds2.Tables("DataHostessReward").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds2.Tables("DataHostessReward").Rows(0).Item("SECTION_CODE")
            strSQL = strSQL & " AND TARGET_MONTH = " & ds2.Tables("DataHostessReward").Rows(0).Item("TARGET_MONTH")
            strSQL = strSQL & " AND TARGET_PERIOD = " & ds2.Tables("DataHostessReward").Rows(0).Item("TARGET_PERIOD")
            strSQL = strSQL & " AND STAFF_CODE = " & ds2.Tables("DataHostessReward").Rows(0).Item("STAFF_CODE")
            Dim intReturn As Boolean
            intReturn = Handle.DataBaseUpdate(strSQL, ds2, "DataHostessReward", 2, -1, False, 0)
            ' A False result returns before ServerUp, so the second update happens only after the
            ' first one reports success.
            If intReturn = False Then Exit Sub

            ServerUp(strSQL, ds2, "DataHostessReward", 2)

        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the grid. It queries the rows for the corporation, section type and section in the
    ''' first DataUser row, with start and end dates equal to the two button dates, ordered by staff
    ''' code. It then copies the result into a fresh DataHostessReward table, rebinds the grid and
    ''' clears the selected-row labels.
    ''' </summary>
    Private Sub ListDisplay()
        Dim Handle As New InterfaceMulti
        Try
            'データの読込
            Dim strSQL As String
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataHostessReward"
            strSQL = strSQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' CDate turns the button text into a Date, and ToString writes it in the current
            ' culture's default format, time part included. The stored dates are matched against
            ' that text.
            strSQL = strSQL & " AND TARGET_START_DATE = '" & CDate(ButtonFrom.Text).ToString & "'"
            strSQL = strSQL & " AND TARGET_END_DATE = '" & CDate(ButtonTo.Text).ToString & "'"
            strSQL = strSQL & " ORDER BY STAFF_CODE"
            ' The rows land in DataHostessRewardBase. That table keeps the full result, and
            ' ButtonSearch filters copies of it.
            Dim intReturn As Integer = Handle.DataBaseRead(strSQL, GlobalInformation.ds, "DataHostessRewardBase", -1, False, 0)
            ' Copy takes both schema and rows, so filtering or clearing the working table never
            ' changes the Base table.
            Dim dt As DataTable = GlobalInformation.ds.Tables("DataHostessRewardBase").Copy
            dt.TableName = "DataHostessReward"
            ' A data set cannot hold two tables with the same name, so any old working table is
            ' removed before the copy is added.
            If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "DataHostessReward") = True Then
                GlobalInformation.ds.Tables.Remove("DataHostessReward")
            End If
            GlobalInformation.ds.Tables.Add(dt)

            ' The grid must be rebound because its old data source is the table that was just
            ' removed.
            subDataGridView(DataGridViewList, GlobalInformation.ds.Tables("DataHostessReward"))
            ' The reload drops any selection, so the name and rate labels are emptied to match.
            SelectClearDisplay()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch for the given table, showing only the staff name column with
    ''' fixed colors and a 30-pixel header and row height.
    ''' </summary>
    Private Sub subDataGridView(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim MyTextBoxColumn As New DataGridViewTextBoxColumn
            Dim MyButtonColumn As New DataGridViewButtonColumn
            ' DataGridViewに各列のプロパティを設定
            With DGV
                ' データソースに DataTable をバインド
                .Columns.Clear()
                ' Turning automatic columns off before assigning DataSource keeps the grid from
                ' creating one column per table field. Only the STAFF_NAME column added below
                ' appears.
                .AutoGenerateColumns = False
                .DataSource = dt

                MyTextBoxColumn = New DataGridViewTextBoxColumn
                MyTextBoxColumn.DataPropertyName = "STAFF_NAME"
                MyTextBoxColumn.Name = "STAFF_NAME"
                MyTextBoxColumn.HeaderText = "名前"
                .Columns.Add(MyTextBoxColumn)


                ' 列ヘッダーの表示 
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                ' While visual styles are on, the header BackColor and ForeColor set below are
                ' ignored, so the header would not take the black and white look.
                .EnableHeadersVisualStyles = False '明示的に必要
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                ' This later setting overrides the EnableResizing above, so the header height
                ' stays at 30.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                '選択時の書式
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
                ' 各行を編集不可にする
                .ReadOnly = True
                ' 行ヘッダーの非表示
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                ' 水平スクロールバーと垂直スクロールバーを表示
                .ScrollBars = ScrollBars.Both
                ' 選択モードを行選択に設定
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' 複数行選択不可に設定
                .MultiSelect = False
                .Cursor = Cursors.Hand


                .Columns("STAFF_NAME").Width = 298
                .Columns("STAFF_NAME").Visible = True
                ' Keeping the column unsortable keeps grid row order equal to table row order,
                ' which SelectDataDisplay and MasterDataUpdate rely on when they index the table
                ' by grid row.
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                'Row Height
                If .Rows.Count <> 0 Then
                    ' Heights are set only on rows that exist now, so the table must already be
                    ' bound and filled when this runs.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                    Next
                End If
                ' With no selection and no current cell, SelectedRows is empty, so the update
                ' button does nothing until a row is clicked.
                .ClearSelection()
                .CurrentCell = Nothing
            End With
        Catch ex As Exception
            Dim MessageFormBox As New MessageFormBox
            MessageFormBox.MessageText = ex.Message
            MessageFormBox.MessageMode = 0
            MessageFormBox.ShowDialog()
            MessageFormBox.Close()
            MessageFormBox.Dispose()
        End Try
    End Sub
    Private Sub DataGridViewList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewList.CellClick
        Try
            ' A click on the column header reports row -1 and is ignored.
            If e.RowIndex = -1 Then Exit Sub
            SelectDataDisplay(e.RowIndex)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the staff name and the hourly rate of the given row of DataHostessReward. The rate is
    ''' formatted with a thousands separator, so 1500 becomes "1,500". A null rate makes CInt throw
    ''' after the name is already shown.
    ''' </summary>
    Private Sub SelectDataDisplay(ByVal Row As Integer)
        Try
            Label4.Text = GlobalInformation.ds.Tables("DataHostessReward").Rows(Row).Item("STAFF_NAME")
            Label14.Text = CInt(GlobalInformation.ds.Tables("DataHostessReward").Rows(Row).Item("時給単価")).ToString("#,0")

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' An empty Label14 is what makes Button10 refuse to open the rate editor, so clearing both
    ''' labels also blocks editing until a row is chosen again.
    ''' </summary>
    Private Sub SelectClearDisplay()
        Try
            Label4.Text = ""
            Label14.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        '**********************************************************************
        '処理概要：データの変更
        '**********************************************************************
        Try
            'グリッドが一つも選択されていない時
            If DataGridViewList.SelectedRows.Count() < 1 Then
                Exit Sub
            End If

            'マスター更新
            MasterDataUpdate()

            '再表示
            ListDisplay()

        Catch ex As Exception

        End Try

    End Sub
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        '**********************************************************************
        '処理概要：フォームを閉じる
        '**********************************************************************
        Try
            ' When the form is shown with ShowDialog, setting DialogResult ends the dialog and
            ' returns OK to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Filters the list by staff name. It first re-runs the same query as ListDisplay to refresh
    ''' DataHostessRewardBase, then replaces DataHostessReward with either the full copy or only the
    ''' rows whose name contains the search text. Later row clicks and updates index into the
    ''' filtered table.
    ''' </summary>
    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        '**********************************************************************
        '処理概要：検索ボタン
        '**********************************************************************
        Dim Handle As New InterfaceMulti
        Try

            'データの読込
            Dim strSQL As String
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataHostessReward"
            strSQL = strSQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            strSQL = strSQL & " AND TARGET_START_DATE = '" & CDate(ButtonFrom.Text).ToString & "'"
            strSQL = strSQL & " AND TARGET_END_DATE = '" & CDate(ButtonTo.Text).ToString & "'"
            strSQL = strSQL & " ORDER BY STAFF_CODE"
            Dim intReturn As Integer = Handle.DataBaseRead(strSQL, GlobalInformation.ds, "DataHostessRewardBase", -1, False, 0)

            ' With an empty search box, the result is the same full list that ListDisplay builds.
            If txtSearch.Text = "" Then
                Dim dt As DataTable = GlobalInformation.ds.Tables("DataHostessRewardBase").Copy
                dt.TableName = "DataHostessReward"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "DataHostessReward") = True Then
                    GlobalInformation.ds.Tables.Remove("DataHostessReward")
                End If
                GlobalInformation.ds.Tables.Add(dt)
            Else
                Dim dt As DataTable = GlobalInformation.ds.Tables("DataHostessRewardBase").Copy
                dt.TableName = "DataHostessReward"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "DataHostessReward") = True Then
                    GlobalInformation.ds.Tables.Remove("DataHostessReward")
                End If
                GlobalInformation.ds.Tables.Add(dt)
                ' The LIKE pattern has wildcards on both sides, so a name matches when it contains
                ' the text anywhere. The count check is needed because CopyToDataTable throws when
                ' no rows match.
                If GlobalInformation.ds.Tables("DataHostessRewardBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                    Dim dt_ As DataTable = GlobalInformation.ds.Tables("DataHostessRewardBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                    dt_.TableName = "DataHostessReward"
                    If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "DataHostessReward") = True Then
                        GlobalInformation.ds.Tables.Remove("DataHostessReward")
                    End If
                    GlobalInformation.ds.Tables.Add(dt_)
                Else
                    ' Clearing keeps the columns, so the grid still binds and shows an empty list
                    ' instead of failing.
                    GlobalInformation.ds.Tables("DataHostessReward").Clear()
                End If
            End If

            subDataGridView(DataGridViewList, GlobalInformation.ds.Tables("DataHostessReward"))
            SelectClearDisplay()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits the hourly rate shown in Label14 through a numeric entry dialog seeded with the
    ''' current value. Only OK writes the new value back, and it reaches the database only when
    ''' Button202 is pressed.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If Label14.Text = "" Then Exit Sub
            Dim EntryNum As New EntryNum
            EntryNum.ENTRY_LABEL = Button10.Text
            ' The label text has a separator, so "1,500" is passed to the dialog as 1500.
            EntryNum.ENTRY_NUM = CInt(Replace(Label14.Text, ",", ""))

            '入力値チェック
            Dim DialogResultChk As DialogResult = EntryNum.ShowDialog()
            Select Case DialogResultChk
                Case System.Windows.Forms.DialogResult.OK
                    ' The value is read from the dialog before Close and Dispose, then formatted
                    ' back with the separator.
                    Label14.Text = EntryNum.ENTRY_NUM.ToString("#,0")
                    EntryNum.Close()
                    EntryNum.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    EntryNum.Close()
                    EntryNum.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    EntryNum.Close()
                    EntryNum.Dispose()
                Case Else
                    EntryNum.Close()
                    EntryNum.Dispose()
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the reward calculation locally and then through ServerHostessRewardCalculation with the
    ''' same arguments. The period code is 1 for the whole month, 2 for the first half and 3 for the
    ''' second half, chosen by which button is green, and the dates come from the button texts as
    ''' yyyymmdd. When ButtonPeriod0 is the green one, no branch matches and only the reload
    ''' happens.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If ButtonPeriod1.BackColor = Color.Green Then
                '全期間の指定
                HostessRewardCalculation(True, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardCalculation(GlobalInformation.ds, True, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod2.BackColor = Color.Green Then
                '前期の指定
                HostessRewardCalculation(True, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardCalculation(GlobalInformation.ds, True, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod3.BackColor = Color.Green Then
                '後期の指定
                HostessRewardCalculation(True, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardCalculation(GlobalInformation.ds, True, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            End If

            '再表示
            ListDisplay()


        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same period selection and date conversion as Button1, but it runs the recalculation
    ''' routines, and errors go through ShowMessage instead of a MessageFormBox.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If ButtonPeriod1.BackColor = Color.Green Then
                '全期間の指定
                HostessRewardReCalculation(1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardReCalculation(GlobalInformation.ds, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod2.BackColor = Color.Green Then
                '前期の指定
                HostessRewardReCalculation(2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardReCalculation(GlobalInformation.ds, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod3.BackColor = Color.Green Then
                '後期の指定
                HostessRewardReCalculation(3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerHostessRewardReCalculation(GlobalInformation.ds, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            End If
            '再表示
            ListDisplay()

        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the start date. On OK the text is rewritten as yyyy/MM/dd and the list
    ''' reloads. The green period button is left unchanged, so the calculation buttons still use
    ''' that period code even if the dates no longer fit it.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click
        Try
            Dim efc As New EntryDate
            efc.ENTRY_LABEL = "開始日"
            ' The dialog is seeded with the current button text, which must parse as a date.
            efc.ENTRY_DATE = CDate(Me.ButtonFrom.Text)
            Dim dr As DialogResult = efc.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    Me.ButtonFrom.Text = efc.ENTRY_DATE.ToString("yyyy/MM/dd")
                    efc.Close()
                    efc.Dispose()
                    ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    efc.Close()
                    efc.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    efc.Close()
                    efc.Dispose()
                Case Else
                    efc.Close()
                    efc.Dispose()
            End Select

        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Same as ButtonFrom_Click, but for the end date.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click
        Try
            Dim efc As New EntryDate
            efc.ENTRY_LABEL = "終了日"
            efc.ENTRY_DATE = CDate(Me.ButtonTo.Text)
            Dim dr As DialogResult = efc.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    Me.ButtonTo.Text = efc.ENTRY_DATE.ToString("yyyy/MM/dd")
                    efc.Close()
                    efc.Dispose()
                    ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    efc.Close()
                    efc.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    efc.Close()
                    efc.Dispose()
                Case Else
                    efc.Close()
                    efc.Dispose()
            End Select
        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Selects the first half of the month shown in ButtonFrom. The start becomes day 01 and the
    ''' end day 15 of that month, whatever the previous end date was.
    ''' </summary>
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click
        Try
            ButtonPeriod2.BackColor = Color.Green               '前期
            ButtonPeriod3.BackColor = Nothing                   '後期
            ButtonPeriod1.BackColor = Nothing                   '全期
            ButtonPeriod0.BackColor = Nothing                   '今日

            'FromとTo
            Dim dayFrom As Integer = CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim dayTo As Integer = CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "15")

            Me.ButtonFrom.Text = dayFrom.ToString("0000/00/00")
            Me.ButtonTo.Text = dayTo.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Selects the second half of the start date's month, from day 16 through the month's last day.
    ''' </summary>
    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing  '前期
            ButtonPeriod3.BackColor = Color.Green '後期
            ButtonPeriod1.BackColor = Nothing  '全期
            ButtonPeriod0.BackColor = Nothing  '今日
            'FromとTo
            Dim dayFrom As Integer = CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "16")
            ' Builds the 16th of this month as a Date and moves it one month ahead. Only the year
            ' and month of the result are used next, and AddMonths also rolls December into the
            ' next year.
            Dim lastDay As Date = CDate(CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")).AddMonths(1)
            ' The first of the next month minus one day is this month's last day. A 30-day month
            ' ends on the 30th, and a non-leap February on the 28th.
            lastDay = DateSerial(lastDay.Year, lastDay.Month, 1).AddDays(-1)
            Dim dayTo As Integer = CInt(lastDay.ToString("yyyyMMdd"))
            '開始日
            Me.ButtonFrom.Text = dayFrom.ToString("0000/00/00")
            '最終日
            Me.ButtonTo.Text = dayTo.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Selects the whole month of the start date, from day 01 through the last day, found with the
    ''' same next-month step as ButtonPeriod3.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing '前期
            ButtonPeriod3.BackColor = Nothing '後期
            ButtonPeriod1.BackColor = Color.Green '全期
            ButtonPeriod0.BackColor = Nothing   '今日

            'FromとTo
            Dim dayFrom As Integer = CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim lastDay As Date = CDate(CInt(Mid(Replace(Me.ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")).AddMonths(1)
            lastDay = DateSerial(lastDay.Year, lastDay.Month, 1).AddDays(-1)
            Dim dayTo As Integer = CInt(lastDay.ToString("yyyyMMdd"))
            '開始日
            Me.ButtonFrom.Text = dayFrom.ToString("0000/00/00")
            '最終日
            Me.ButtonTo.Text = dayTo.ToString("0000/00/00")
            ListDisplay()

        Catch ex As Exception
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = ex.Message.ToString
            MsgFrm.MessageMode = 0
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'excel出力
        Try
            Dim ExcelOutput As New ExcelOutput
            ' The export covers the dates shown on the buttons. The message is reached only when
            ' the export wrote the workbook.
            If Not ExcelOutput.HostessRewardExcel(CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", ""))) Then Exit Sub

            ' This success dialog uses MessageMode 1, while the error dialogs in this form use 0.
            Dim MsgFrm As New MessageFormBox
            MsgFrm.MessageText = "ドキュメントに作成しました"
            MsgFrm.MessageMode = 1
            MsgFrm.ShowDialog()
            MsgFrm.Close()
            MsgFrm.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail list modally for the range on the date buttons, passing both dates as
    ''' yyyymmdd integers in the same public fields this form uses.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        '明細一覧画面を表示
        Try
            Dim HostessRewardList As New HostessRewardList
            HostessRewardList.BUSINESS_DAY_FROM = CInt(Replace(ButtonFrom.Text, "/", ""))
            HostessRewardList.BUSINESS_DAY_TO = CInt(Replace(ButtonTo.Text, "/", ""))
            HostessRewardList.ShowDialog()
            HostessRewardList.Close()
            HostessRewardList.Dispose()
        Catch ex As Exception

        End Try

    End Sub

End Class
