' Shows the sales checks recorded between two business days in a grid, filtered by the user's
' corp, section type and section codes from the shared dataset ds. The caller sets
' BUSINESS_DAY_FROM and BUSINESS_DAY_TO as yyyyMMdd integers before Load. After Load, the range
' lives only in the texts of ButtonFrom and ButtonTo. The period buttons and the date-entry
' buttons rewrite those texts and then call ListDisplay, which parses them back into the query and
' hands the result to subDataGridViewDaily to rebuild the grid. Clicking a row opens the Account
' dialog for that check and reloads the list when it closes, while SizeChanged rescales every
' control relative to the previous client size.
Imports Insiders.Windows.Forms
Imports ClosedXML.Excel
Imports Microsoft.Win32
Public Class DailyCheckReportList

#Region "ローカル変数"

#Region "画面"
        ''' <summary>
        ''' Baseline for SizeChanged. It is reset after every non-minimized resize, so each scale
        ''' factor is relative to the previous size, not the first one. For example, a width of 800
        ''' changed to 1000 gives 1.25, and going back to 800 gives 0.8.
        ''' </summary>
        Private originalSize As Size
#End Region

#Region "表示解像度"
        'モニタの表示解像度
        Dim graphicsDpi As Integer
        Dim dpiPercent As Integer

        ''' <summary>
        ''' Filled by prc_Get_MonitorResolution, which must run before prc_Get_AspectRatio reads
        ''' these values.
        ''' </summary>
        Dim monitorWidth As Integer
        Dim monitorHeight As Integer
        Dim aspectRatio As String
        Dim aspectWidthFirst As Single
        Dim aspectHeightFirst As Single

#End Region

#Region "価格初期時設定"
        ''' <summary>
        ''' False until the first Paint has read the DPI. After that it stays True, so later paints
        ''' skip the DPI lookup.
        ''' </summary>
        Private isIgnoreEvent As Boolean = False
#End Region

#End Region

        ''' <summary>
        ''' Business-day range as yyyyMMdd integers, read once in Load. The format 0000/00/00
        ''' inserts a slash after the 4th and 6th digits, so 8 digits become yyyy/MM/dd.
        ''' </summary>
        Public BUSINESS_DAY_FROM As Integer
        Public BUSINESS_DAY_TO As Integer

    ''' <summary>
    ''' Uses the primary screen's bounds, not the screen the form is on. Integer / Integer yields a
    ''' Double, which is narrowed to Single. For 1920x1080, aspectWidthFirst is 0.5625 and
    ''' aspectHeightFirst is about 1.778.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()

        '画面サイズの幅を取得します。
        monitorWidth = Screen.PrimaryScreen.Bounds.Width

        '画面サイズの高さを取得します。
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        'アスペクト比（幅：高さ）を取得します。
        ' （幅と高さを入れ替えた値も保持しておきます。）
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight

    End Sub

    ''' <summary>
    ''' Compares height/width for exact equality with Single constants, so only resolutions whose
    ''' ratio is exactly representable get a named label. 1080/1920 = 0.5625 matches 9/16 and gives
    ''' "16 : 9". 768/1366 gives about 0.5622, which matches nothing, so the raw number is stored as
    ''' text.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()

        Dim ratio As Single

        ratio = monitorHeight / monitorWidth

        '取得したアスペクト比が無段階で無数に返ってくるため、
        '丸め込みを行った経緯から、固定値（美的感覚で言われている比率の値）のみ設定します。
        '比率（高さ、幅）を設定します。
        Select Case ratio
            Case CSng(3 / 4)
                aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                aspectRatio = "5 : 4"
            Case CSng(9 / 16)
                aspectRatio = "16 : 9"
            Case CSng(10 / 16)
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString
        End Select

    End Sub

    ''' <summary>
    ''' Order matters here: screen metrics first, then the baseline size for later resizes, then
    ''' button texts, highlight, list and title. Any exception is shown in a message box and the
    ''' form stays open.
    ''' </summary>
    Private Sub DailyCheckReportList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '解像度とアスペクト比を取得する
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        '初期状態のサイズを記録しておく
        originalSize = Me.ClientSize

        Dim IM As New InterfaceMulti

        Try

            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")

                Case 1, 2
                    '会計指定モード（1:会計、2:オーダー伝票、他は保留）

            End Select

            ' From here on, the button texts are the only copy of the range. ListDisplay and the
            ' period handlers parse them back by stripping the slashes.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Picks the highlighted period button from the range. Mid(...,7,2) takes the day
            ' digits of yyyyMMdd. A single-day range is tested first, so a range from day 15 to
            ' day 15 lights ButtonPeriod0, not ButtonPeriod2. A range ending on day 15 lights
            ' ButtonPeriod2, one starting on day 16 lights ButtonPeriod3, and anything else lights
            ' ButtonPeriod1.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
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

            ' Must follow the button-text assignments above, because ListDisplay reads its range
            ' from those texts.
            ListDisplay()

            ' The window title is passed through BUSINESS_OPEN_CLOSE and replaced by its result.
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Reads DpiX from the first paint's Graphics and maps the four common values to a percentage,
    ''' for example 120 to 125. isIgnoreEvent is set whether or not the value matched, so an
    ''' unlisted DPI is never retried.
    ''' </summary>
    Private Sub DailyCheckReportList_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        '初回のみ実行
        If isIgnoreEvent = False Then

            'DPI値の取得
            graphicsDpi = CInt(e.Graphics.DpiX)

            'DPI値を変換（表示倍率）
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

            '再実行はしない
            isIgnoreEvent = True

        End If

    End Sub

    ''' <summary>
    ''' Scales fonts and control bounds by the ratio of the new client size to the previous one. The
    ''' font uses only the height factor: a height going from 600 to 750 gives 1.25, so a 9pt font
    ''' becomes 11.25pt. While minimized nothing changes and originalSize is kept, so restoring
    ''' compares against the last normal size and gives a factor of 1.
    ''' </summary>
    Private Sub DailyCheckReportList_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        Me.SuspendLayout()

        Dim formScaleWidth As Single = 0
        Dim formScaleHeight As Single = 0
        Dim resScale As SizeF

        ' 最小化したとき、処理を行わない。  
        If Me.WindowState <> FormWindowState.Minimized Then

            'サイズ変更前と変更後の比率を求める
            formScaleWidth = CSng(ClientSize.Width / originalSize.Width)
            formScaleHeight = CSng(ClientSize.Height / originalSize.Height)

            resScale = New SizeF(formScaleWidth, formScaleHeight)

            '各コントロールのサイズ、位置調整
            For Each ctrl As Control In Me.Controls
                'ListBoxに表示される項目の高さを正確にする
                If TypeOf ctrl Is ListBox Then
                    ' With IntegralHeight off, a scaled list or combo keeps the exact height it is
                    ' given instead of snapping to whole item rows.
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                'コントロールのフォントの大きさを変える
                Dim new_font_size As Single = ctrl.Font.Size * resScale.Height

                ' Font.Size is read-only, so a new Font is built with the same family, style and
                ' unit.
                ctrl.Font = New Font(ctrl.Font.FontFamily, new_font_size, ctrl.Font.Style, ctrl.Font.Unit)

                'コントロールのサイズ、位置を変える
                ctrl.Scale(resScale)
            Next ctrl

            '比率を更新しておく
            originalSize = Me.ClientSize
        End If

        ' Pairs with SuspendLayout at the top and runs on every path, so layout happens once after
        ' all controls have changed.
        Me.ResumeLayout()

    End Sub

    Private Sub DailyCheckReportList_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Builds the query from DataUser row 0 and the two button texts, then loads the result into
    ''' ds.Tables("DataSalesHeader"). That same table backs the grid and is indexed by CellClick. If
    ''' DataBaseRead returns -1, the grid keeps its previous contents.
    ''' </summary>
    Private Sub ListDisplay()

        Dim IM As New InterfaceMulti

        Try

            Dim sqlstr As String

            sqlstr = "SELECT *"
            sqlstr += " FROM DataSalesHeader"
            ' The codes are appended without quotes, so the SQL compares them as numeric literals.
            sqlstr &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlstr &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlstr &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            ' Replace with start 1 and count -1 removes every slash, so "yyyy/MM/dd" becomes the
            ' integer yyyyMMdd that BUSINESS_DAY is compared with. NOT < from AND NOT > to makes
            ' both ends inclusive. If the stripped text is not numeric, CInt throws and the Catch
            ' reports it.
            sqlstr += " AND (NOT BUSINESS_DAY < " & CInt(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary))
            sqlstr += " AND NOT BUSINESS_DAY > " & CInt(Replace(ButtonTo.Text, "/", "", 1, -1, CompareMethod.Binary)) & ")"
            ' Rows come back ordered by day, then check number. The grid shows them in this order
            ' because column sorting is disabled later.
            sqlstr += " ORDER BY BUSINESS_DAY ASC, CHECK_NO ASC"

            Dim readResult As Integer = IM.DataBaseRead(sqlstr, ds, "DataSalesHeader", -1, False, 0)

            If readResult = -1 Then
                Exit Sub
            End If

            '時間毎の設定
            subDataGridViewDaily(DataGridViewDaily, ds.Tables("DataSalesHeader"))

        Catch ex As Exception

            ' Inside a Catch, ErrorToString returns the message of the Err object, which holds
            ' this exception.
            Dim ErrMsg As String = ErrorToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid on each call: it clears the columns, binds dt with auto-generation off and
    ''' defines eight columns. Five are bound through DataPropertyName. BUSINESS_DAY, SALES_AMOUNT
    ''' and CHECK_PAYMENT have none, so the row loop below fills them from dt. Their values live
    ''' only in the grid and are rewritten on every refresh.
    ''' </summary>
    Private Sub subDataGridViewDaily(ByVal DGV As DataGridView, ByVal dt As DataTable)

        Try

            '列を作成
            Dim col As New DataGridViewTextBoxColumn
            Dim btn As New DataGridViewButtonColumn

            '会計を取得するDGV
            With DGV

                ' Without this Clear, each refresh would add another set of eight columns.
                .Columns.Clear()

                '自分で列を定義するために指定
                .AutoGenerateColumns = False

                '表示するテーブルを指定
                .DataSource = dt

                '列の作成
                col = New DataGridViewTextBoxColumn
                col.Name = "BUSINESS_DAY"
                col.HeaderText = "営業日"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = "CHECK_NO"
                col.Name = "CHECK_NO"
                col.HeaderText = "伝票番号"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = "TABLE_NAME"
                col.Name = "TABLE_NAME"
                col.HeaderText = "テーブル名"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = "GUEST_NUMBER"
                col.Name = "GUEST_NUMBER"
                col.HeaderText = "人数"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = "START_TIME"
                col.Name = "START_TIME"
                col.HeaderText = "入店時間"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = "ACCOUNTS_DATE"
                col.Name = "ACCOUNTS_DATE"
                col.HeaderText = "会計時間"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.Name = "SALES_AMOUNT"
                col.HeaderText = "会計金額"
                .Columns.Add(col)

                col = New DataGridViewTextBoxColumn
                col.Name = "CHECK_PAYMENT"
                col.HeaderText = "支払方法"
                .Columns.Add(col)

                'スタイルを設定
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing

                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                ' This later setting overrides the EnableResizing above, so the header height
                ' stays at 30.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                .Columns("BUSINESS_DAY").Width = 65
                .Columns("BUSINESS_DAY").Visible = True
                .Columns("BUSINESS_DAY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("BUSINESS_DAY").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUSINESS_DAY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUSINESS_DAY").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUSINESS_DAY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUSINESS_DAY").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("CHECK_NO").Width = 75
                .Columns("CHECK_NO").Visible = True
                .Columns("CHECK_NO").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("CHECK_NO").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CHECK_NO").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CHECK_NO").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CHECK_NO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CHECK_NO").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("TABLE_NAME").Width = 180
                .Columns("TABLE_NAME").Visible = True
                .Columns("TABLE_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("TABLE_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("TABLE_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TABLE_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("TABLE_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("TABLE_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("GUEST_NUMBER").Width = 65
                .Columns("GUEST_NUMBER").Visible = True
                .Columns("GUEST_NUMBER").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("GUEST_NUMBER").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("GUEST_NUMBER").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_NUMBER").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("GUEST_NUMBER").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_NUMBER").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "#,0" adds group separators and drops decimals. For example, 1200 shows as
                ' 1,200.
                .Columns("GUEST_NUMBER").DefaultCellStyle.Format = "#,0"

                .Columns("START_TIME").Width = 85
                .Columns("START_TIME").Visible = True
                .Columns("START_TIME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("START_TIME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("START_TIME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns("START_TIME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("START_TIME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("START_TIME").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "HH:mm" applies only when the bound value is a date/time; a 2:05 pm entry shows
                ' as 14:05.
                .Columns("START_TIME").DefaultCellStyle.Format = "HH:mm"

                .Columns("ACCOUNTS_DATE").Width = 85
                .Columns("ACCOUNTS_DATE").Visible = True
                .Columns("ACCOUNTS_DATE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ACCOUNTS_DATE").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ACCOUNTS_DATE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ACCOUNTS_DATE").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ACCOUNTS_DATE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ACCOUNTS_DATE").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("ACCOUNTS_DATE").DefaultCellStyle.Format = "HH:mm"

                .Columns("SALES_AMOUNT").Width = 100
                .Columns("SALES_AMOUNT").Visible = True
                .Columns("SALES_AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SALES_AMOUNT").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SALES_AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SALES_AMOUNT").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SALES_AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("SALES_AMOUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "C" formats the integer total as currency in the current culture.
                .Columns("SALES_AMOUNT").DefaultCellStyle.Format = "C"

                .Columns("CHECK_PAYMENT").Width = 150
                .Columns("CHECK_PAYMENT").Visible = True
                .Columns("CHECK_PAYMENT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("CHECK_PAYMENT").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CHECK_PAYMENT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CHECK_PAYMENT").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CHECK_PAYMENT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CHECK_PAYMENT").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' The same index addresses the grid row and the dt row. This holds because the
                ' grid is bound to dt in table order, sorting is off and AllowUserToAddRows is
                ' False, so there is no extra new row.
                If .Rows.Count <> 0 Then

                    For intCnt As Integer = 0 To .Rows.Count - 1

                        .Rows(intCnt).Height = 26

                        ' Shows the day as MM/dd, taking characters 5-6 and 7-8 of the yyyyMMdd
                        ' string.
                        .Rows(intCnt).Cells("BUSINESS_DAY").Value = Mid(CStr(dt.Rows(intCnt)("BUSINESS_DAY")), 5, 2) & "/" & Mid(CStr(dt.Rows(intCnt)("BUSINESS_DAY")), 7, 2)

                        ' The integer day is formatted as yyyy/MM/dd and parsed to a Date for
                        ' OfficeClosed. A result of 2 colours the day cell blue, 3 colours it red,
                        ' and any other value keeps the default white.
                        Select Case ModuleDateFunctions.OfficeClosed(CDate(CInt(dt.Rows(intCnt)("BUSINESS_DAY")).ToString("0000/00/00")), 0)
                            Case 2
                                .Rows(intCnt).Cells("BUSINESS_DAY").Style.ForeColor = Color.Blue
                            Case 3
                                .Rows(intCnt).Cells("BUSINESS_DAY").Style.ForeColor = Color.Red
                        End Select

                        ' The shown amount is the sum of three stored amounts. For example, 5000 +
                        ' (-300) + 0 gives 4700. CInt rounds any fraction to the nearest integer,
                        ' with halves going to the even neighbour.
                        .Rows(intCnt).Cells("SALES_AMOUNT").Value = CInt(dt.Rows(intCnt)("TOTAL_AMOUNT") + dt.Rows(intCnt)("ADJUST_AMOUNT") + dt.Rows(intCnt)("AUTO_ADJUST_AMOUNT"))

                        ' PAYMENT3_FLG is checked first: when it is non-zero, all three names are
                        ' joined whatever PAYMENT2_FLG holds. With only PAYMENT2_FLG set, two
                        ' names are shown. With both zero, only the first name is shown.
                        If dt.Rows(intCnt)("PAYMENT3_FLG") = 0 Then
                            If dt.Rows(intCnt)("PAYMENT2_FLG") = 0 Then
                                .Rows(intCnt).Cells("CHECK_PAYMENT").Value = dt.Rows(intCnt)("PAYMENT1_NAME")
                            Else
                                .Rows(intCnt).Cells("CHECK_PAYMENT").Value = dt.Rows(intCnt)("PAYMENT1_NAME") & "," & dt.Rows(intCnt)("PAYMENT2_NAME")
                            End If
                        Else
                            .Rows(intCnt).Cells("CHECK_PAYMENT").Value = dt.Rows(intCnt)("PAYMENT1_NAME") & "," & dt.Rows(intCnt)("PAYMENT2_NAME") & "," & dt.Rows(intCnt)("PAYMENT3_NAME")
                        End If

                        ' A void check turns the whole row red. A blue or red day cell set above
                        ' keeps its own colour, because a cell's Style overrides the row default.
                        If dt.Rows(intCnt)("VOID_FLG") = 1 Then
                            .Rows(intCnt).DefaultCellStyle.ForeColor = Color.Red
                        End If

                    Next

                End If

                ' Leaves no row highlighted after a refresh, so nothing looks pre-selected to the
                ' user.
                .ClearSelection()
                .CurrentCell = Nothing

            End With

        Catch ex As Exception

            Dim ErrMsg As String = ErrorToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Sets the range to days 1-15 of the month shown in ButtonFrom. ButtonTo's month is ignored.
    ''' </summary>
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click

        Try

            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            ' Both operands are Strings, so + concatenates the first six digits (yyyyMM) with the
            ' day before CInt converts the result.
            Dim dtfrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("01"))
            Dim dtto As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("15"))

            ButtonFrom.Text = dtfrom.ToString("0000/00/00")
            ButtonTo.Text = dtto.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Sets the range from day 16 to the last day of ButtonFrom's month. The 16th is moved forward
    ''' one month, then the day before the 1st of that month is taken. For a 30-day month this gives
    ''' the 30th. For December it rolls into January and back to the 31st, so the year changes
    ''' correctly.
    ''' </summary>
    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click

        Try

            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim dtfrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("16"))

            Dim dtcalc As Date
            dtcalc = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("16")).ToString("0000/00/00")).AddMonths(1)

            dtcalc = DateSerial(dtcalc.Year, dtcalc.Month, 1).AddDays(-1)

            Dim dtto As Integer = CInt(dtcalc.ToString("yyyyMMdd"))

            ButtonFrom.Text = dtfrom.ToString("0000/00/00")
            ButtonTo.Text = dtto.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Sets the whole month of ButtonFrom: day 01 through the last day, worked out the same way as
    ''' in ButtonPeriod3_Click but starting from the 1st.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click

        Try

            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            Dim dtfrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("01"))

            Dim dtcalc As Date
            dtcalc = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", "", 1, -1, CompareMethod.Binary), 1, 6) + CStr("01")).ToString("0000/00/00")).AddMonths(1)

            dtcalc = DateSerial(dtcalc.Year, dtcalc.Month, 1).AddDays(-1)

            Dim dtto As Integer = CInt(dtcalc.ToString("yyyyMMdd"))

            ButtonFrom.Text = dtfrom.ToString("0000/00/00")
            ButtonTo.Text = dtto.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Sets a one-day range on the BUSINESS_DAY in DataControl's first row, whatever the buttons
    ''' showed before.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click

        Try

            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            Dim dt As Integer = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"))

            ButtonFrom.Text = dt.ToString("0000/00/00")
            ButtonTo.Text = dt.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Opens EntryDate preset with the current start date. Only OK writes the chosen date back as
    ''' yyyy/MM/dd and reloads the list; every other result just disposes the dialog. Nothing checks
    ''' that the start is not after the end, and such a range simply returns no rows. ENTRY_DATE is
    ''' read before Close and Dispose.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click

        Try

            '日付入力
            Dim frm As New EntryDate
            Dim results As DialogResult

            'ボタンに表示日付を取得して設定
            frm.ENTRY_LABEL = "開始日"
            ' The text is always written by this form as yyyy/MM/dd, which CDate parses back into
            ' the dialog's date.
            frm.ENTRY_DATE = CDate(ButtonFrom.Text)
            results = frm.ShowDialog()

            'OKをクリックした場合
            Select Case results

                Case System.Windows.Forms.DialogResult.OK
                    'ボタンに表示する
                    ButtonFrom.Text = frm.ENTRY_DATE.ToString("yyyy/MM/dd")
                    frm.Close()
                    frm.Dispose()
                    ListDisplay()

                Case System.Windows.Forms.DialogResult.Cancel
                    frm.Close()
                    frm.Dispose()

                Case System.Windows.Forms.DialogResult.Abort
                    frm.Close()
                    frm.Dispose()

                Case Else
                    frm.Close()
                    frm.Dispose()

            End Select

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ButtonFrom_Click, applied to the end date.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click

        Try

            '日付入力
            Dim frm As New EntryDate
            Dim results As DialogResult

            'ボタンに表示日付を取得して設定
            frm.ENTRY_LABEL = "終了日"
            frm.ENTRY_DATE = CDate(ButtonTo.Text)
            results = frm.ShowDialog()

            'OKをクリックした場合
            Select Case results

                Case System.Windows.Forms.DialogResult.OK
                    'ボタンに表示する
                    ButtonTo.Text = frm.ENTRY_DATE.ToString("yyyy/MM/dd")
                    frm.Close()
                    frm.Dispose()
                    ListDisplay()

                Case System.Windows.Forms.DialogResult.Cancel
                    frm.Close()
                    frm.Dispose()

                Case System.Windows.Forms.DialogResult.Abort
                    frm.Close()
                    frm.Dispose()

                Case Else
                    frm.Close()
                    frm.Dispose()

            End Select

        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' A click on the header has RowIndex -1 and is ignored. The grid row index selects the same
    ''' row of ds.Tables("DataSalesHeader"), because the grid is bound to that table unsorted. The
    ''' panels and grid are re-enabled on both the normal path and the error path, so they are never
    ''' left disabled. The list is reloaded afterwards so changes made in Account appear.
    ''' </summary>
    Private Sub DataGridViewDaily_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewDaily.CellClick

        Try

            If e.RowIndex = -1 Then
                Exit Sub
            End If

            Panel1.Enabled = False
            DataGridViewDaily.Enabled = False
            Panel5.Enabled = False

            Using frmAccount As New Account With {
                    .RESERVATION_NO = 0,
                    .ACT_MODE = 0,
                    .BUSINESS_DAY = CInt(ds.Tables("DataSalesHeader").Rows(e.RowIndex)("BUSINESS_DAY")),
                    .CHECK_NO = CInt(ds.Tables("DataSalesHeader").Rows(e.RowIndex)("CHECK_NO")),
                    .TABLE_NO = 0,
                    .TABLE_NAME = "",
                    .SERVICE_RATE = 0
                    }
                Dim result As System.Windows.Forms.DialogResult = frmAccount.ShowDialog()
            End Using

            Panel1.Enabled = True
            DataGridViewDaily.Enabled = True
            Panel5.Enabled = True

            ListDisplay()

        Catch ex As Exception

            Panel1.Enabled = True
            DataGridViewDaily.Enabled = True
            Panel5.Enabled = True

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes this form when it was opened with ShowDialog and returns OK to
    ''' the caller.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click

        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception

            Dim ErrMsg As String = ex.Message.ToString()

            ' エラーメッセージ表示
            Dim frm As New MessageFormBox
            frm.MessageText = ErrMsg
            frm.MessageMode = MessageFormBox.ModeType.Err
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()

        End Try

    End Sub

End Class
