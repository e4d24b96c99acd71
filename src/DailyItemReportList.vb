' Shows per-item sales totals for a business-day range in two grids, one ranked by quantity and
' one by amount, each with a one-row total grid under it. Load measures the screen, fills the
' From/To buttons from BUSINESS_DAY_FROM and BUSINESS_DAY_TO, highlights the period button that
' fits that range, and calls ListDisplay. ListDisplay takes its range from the two button captions
' and its item filter from which of Button1 to Button4 are green. It then queries, merges,
' aggregates and rebinds the grids. Every period button, date dialog and filter toggle first
' changes that button state and then calls ListDisplay again. Resizing scales every control and
' its font by the ratio of the new client size to the previous one.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class DailyItemReportList
    ''' <summary>
    ''' Client size at the last scaling pass. SizeChanged divides the new size by it and then
    ''' overwrites it, so each resize scales relative to the previous size, not to the designed
    ''' size.
    ''' </summary>
    Private originalSize As System.Drawing.Size
    ''' <summary>
    ''' Reads the primary screen bounds into the monitor fields. Integer "/" here is floating
    ''' division, so 1920x1080 gives aspectWidthFirst = 0.5625 and aspectHeightFirst = 1.777…; the
    ''' two values are reciprocals.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' モニター解像度を取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        'モニターサイズの最適化
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub
    ''' <summary>
    ''' Needs monitorWidth and monitorHeight filled by prc_Get_MonitorResolution first, which is why
    ''' Load calls the two in that order.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim vData As Single
        ' アスペクト比を取得(e.g. 4:3 / 1.33)
        vData = CSng(monitorHeight / monitorWidth)
        ' Exact equality works because CSng rounds the Double quotient to the same Single as the
        ' literal. For example, 1280x1024 gives 0.8F ("5 : 4") and 1920x1200 gives 0.625F ("16 :
        ' 10"). A screen such as 1366x768 matches no case, so its ratio is stored as decimal text.
        Select Case vData
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = vData.ToString()
        End Select
    End Sub
    ''' <summary>
    ''' originalSize is taken here, before any SizeChanged scaling has used it, so the first resize
    ''' measures against the designed client size.
    ''' </summary>
    Private Sub DailyItemReportList_Load(sender As Object, e As EventArgs) Handles Me.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        originalSize = Me.ClientSize

        Dim CommonFunctions As New InterfaceMulti

        Try
            ' モードの判定
            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1
                Case 2
            End Select

            ' 日付期間の初期値
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Picks the highlighted period from the range. A range that starts and ends on the
            ' same day selects the single-day button. A range ending on day 15 selects the
            ' first-half button, and one starting on day 16 selects the second-half button.
            ' Anything else counts as the whole month. Mid works on the integer's text, so
            ' characters 7 and 8 are the day part. A range from day 16 to day 15 of the next month
            ' hits the day-15 test first.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ' 開始日と終了日が同じ場合
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Color.Green

            ElseIf CInt(Mid(BUSINESS_DAY_TO, 7, 2)) = 15 Then
                ' 終了日が15日の場合
                ButtonPeriod2.BackColor = Color.Green
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Nothing

            ElseIf CInt(Mid(BUSINESS_DAY_FROM, 7, 2)) = 16 Then
                ' 開始日が16日の場合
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

            ' 一覧表示
            ListDisplay()

            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception
            ' Any failure during loading is shown in a modal MessageFormBox in mode 0, which is
            ' then closed and disposed. The other handlers repeat this pattern.
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Turns true after the first Paint, so the DPI lookup below runs once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Maps the device DPI to a scaling percentage, for example 144 to 150. A DPI outside the four
    ''' listed values leaves dpiPercent unchanged, which is 0 if no earlier paint set it.
    ''' </summary>
    Private Sub DailyItemReportList_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
            'DPI設定によるコントロールの調整(初回のみ)
            graphicsDpi = CInt(e.Graphics.DpiX)
            Select Case graphicsDpi
                Case 96 : dpiPercent = 100 '通常(100%)
                Case 120 : dpiPercent = 125
                Case 144 : dpiPercent = 150
                Case 192 : dpiPercent = 200
            End Select
            isIgnoreEvent = True
        End If
    End Sub
    ''' <summary>
    ''' Scales the layout by how much the client area changed. For example, going from 800x600 to
    ''' 1000x600 gives a ratio of (1.25, 1.0): positions and widths grow by 25% while fonts keep
    ''' their size, because font size follows only the height ratio. The step is skipped while
    ''' minimized, because a zero client size would give a ratio of 0 and shrink every control
    ''' beyond recovery.
    ''' </summary>
    Private Sub DailyItemReportList_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()
        If Me.WindowState <> FormWindowState.Minimized Then
            '基準となる比率を計算
            Dim aspectWidth = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim aspectHeight = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim ratio As New SizeF(aspectWidth, aspectHeight)

            'すべてのコントロールを処理する
            For Each ctrl As Control In Me.Controls
                'ListBoxとComboBoxは高さの自動調整を無効にする
                If TypeOf ctrl Is System.Windows.Forms.ListBox Then
                    ' Without this, a ListBox or ComboBox snaps its height to whole items, so
                    ' Scale could not give it the exact proportional height.
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is System.Windows.Forms.ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                ' The new size is in the control's own Font.Unit, so the replacement font keeps
                ' the same family, style and unit and changes only its size.
                Dim newFontSize = ctrl.Font.Size * ratio.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, newFontSize, ctrl.Font.Style, ctrl.Font.Unit)
                ctrl.Scale(ratio)
            Next ctrl
            ' Saving the current size makes the next resize incremental. Dragging the form from
            ' 800 to 900 and then to 1000 wide scales by 1.125 and then by 1.111.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub
    Private Sub DailyItemReportList_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub
    ''' <summary>
    ''' Rebuilds all four grids for the current captions and filter buttons. It reads aggregated
    ''' rows from DataSalesDetails, and from DataDetails as well when the range is exactly the
    ''' control business day. It then merges them into dtMulti, sums per item code, sorts two
    ''' copies, and writes a total row into ds. If DataBaseRead returns -1, the method exits early
    ''' and leaves the grids as they were.
    ''' </summary>
    Private Sub ListDisplay()

        Dim CommonFunctions As New InterfaceMulti

        Try
            Dim dtMulti As New DataTable
            Dim dt = New DataTable

            Dim strSQL As String

            ' The join to MasterItem on corp, sectype, section and MULTI_CODE = ITEM_CODE supplies
            ' FB_FLG for the filter. Rows are summed per code and name.
            strSQL = "SELECT MULTI_CODE, MULTI_NAME, SUM(QUANTITY) AS QUANTITY, SUM(AMOUNT) AS AMOUNT"
            strSQL = strSQL & " FROM DataSalesDetails"
            strSQL = strSQL & " INNER JOIN MasterItem ON"
            strSQL = strSQL & " DataSalesDetails.CORP_CODE = MasterItem.CORP_CODE"
            strSQL = strSQL & " AND DataSalesDetails.SECTYPE_CODE = MasterItem.SECTYPE_CODE"
            strSQL = strSQL & " AND DataSalesDetails.SECTION_CODE = MasterItem.SECTION_CODE"
            strSQL = strSQL & " AND DataSalesDetails.MULTI_CODE = MasterItem.ITEM_CODE"

            ' The codes from DataUser row 0 are concatenated without quotes, so the SQL only works
            ' when these columns hold numbers.
            strSQL = strSQL & " WHERE DataSalesDetails.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND DataSalesDetails.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND DataSalesDetails.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' "NOT < From AND NOT > To" is an inclusive range. Each caption has its slashes
            ' removed and is converted to an integer yyyyMMdd, which is compared with BUSINESS_DAY
            ' as a number.
            strSQL = strSQL & " AND (NOT DataSalesDetails.BUSINESS_DAY < " & CType(Replace(ButtonFrom.Text, "/", ""), Integer)
            strSQL = strSQL & " AND NOT DataSalesDetails.BUSINESS_DAY > " & CType(Replace(ButtonTo.Text, "/", ""), Integer) & ")"
            ' Only rows with ACTIVATION_FLG 0 or 1 and with VOID_FLG and SET_FLG both 0 are
            ' counted.
            strSQL = strSQL & " AND (DataSalesDetails.ACTIVATION_FLG = 0"
            strSQL = strSQL & " OR DataSalesDetails.ACTIVATION_FLG = 1)"
            strSQL = strSQL & " AND DataSalesDetails.VOID_FLG = 0"
            strSQL = strSQL & " AND DataSalesDetails.SET_FLG = 0"
            ' Builds an OR list from the green filter buttons: Button1 is FB_FLG 10, Button2 is
            ' 20, Button3 is 30 and Button4 is 100. For example, with Button1 and Button3 green
            ' the list is "MasterItem.FB_FLG = 10 OR MasterItem.FB_FLG = 30". When no button is
            ' green, no FB_FLG condition is added and every item is included.
            Dim strFB_FLG As String = ""
            If Button1.BackColor = Color.Green Then strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 10"
            If Button2.BackColor = Color.Green Then
                If strFB_FLG = "" Then
                    strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 20"
                Else
                    strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 20"
                End If
            End If
            If Button3.BackColor = Color.Green Then
                If strFB_FLG = "" Then
                    strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 30"
                Else
                    strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 30"
                End If
            End If
            If Button4.BackColor = Color.Green Then
                If strFB_FLG = "" Then
                    strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 100"
                Else
                    strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 100"
                End If
            End If
            If Not strFB_FLG = "" Then
                strSQL = strSQL & " AND (" & strFB_FLG & ")"
            End If

            strSQL = strSQL & " GROUP BY MULTI_CODE, MULTI_NAME"

            ' A result of -1 stops the whole refresh. A result of 0 copies only the column
            ' structure, so the later steps still have the expected columns. Any other result
            ' merges the fetched rows into dtMulti.
            Select Case CommonFunctions.DataBaseRead(strSQL, ds, "DataSalesDetailsQA", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                    dtMulti = ds.Tables("DataSalesDetailsQA").Clone
                Case Else
                    dtMulti.Merge(ds.Tables("DataSalesDetailsQA"))
            End Select

            ' Empties any DataDetailsQA left from an earlier call, so its old rows cannot be
            ' merged when this call skips the second query.
            If fncDataSetCheck(ds, "DataDetailsQA") Then ds.Tables("DataDetailsQA").Clear()
            ' The second source is added only when both From and To equal the control business
            ' day, which is the single-day view of that day.
            If (ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") = CType(Replace(ButtonFrom.Text, "/", ""), Integer) And ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") = CType(Replace(ButtonTo.Text, "/", ""), Integer)) Then

                strSQL = "SELECT MULTI_CODE, MULTI_NAME, SUM(QUANTITY) AS QUANTITY, SUM(AMOUNT) AS AMOUNT"
                strSQL = strSQL & " FROM DataDetails"
                strSQL = strSQL & " INNER JOIN MasterItem ON"
                strSQL = strSQL & " DataDetails.CORP_CODE = MasterItem.CORP_CODE"
                strSQL = strSQL & " AND DataDetails.SECTYPE_CODE = MasterItem.SECTYPE_CODE"
                strSQL = strSQL & " AND DataDetails.SECTION_CODE = MasterItem.SECTION_CODE"
                strSQL = strSQL & " AND DataDetails.MULTI_CODE = MasterItem.ITEM_CODE"

                strSQL = strSQL & " WHERE DataDetails.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                strSQL = strSQL & " AND DataDetails.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                strSQL = strSQL & " AND DataDetails.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                strSQL = strSQL & " AND DataDetails.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                strSQL = strSQL & " AND (DataDetails.ACTIVATION_FLG = 0"
                strSQL = strSQL & " OR DataDetails.ACTIVATION_FLG = 1)"
                strSQL = strSQL & " AND DataDetails.VOID_FLG = 0"
                strSQL = strSQL & " AND DataDetails.SET_FLG = 0"
                ' This rebuilds the same FB_FLG list as the first query. Any change to the filter
                ' must be made in both places, or the two sources will disagree.
                strFB_FLG = ""
                If Button1.BackColor = Color.Green Then strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 10"
                If Button2.BackColor = Color.Green Then
                    If strFB_FLG = "" Then
                        strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 20"
                    Else
                        strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 20"
                    End If
                End If
                If Button3.BackColor = Color.Green Then
                    If strFB_FLG = "" Then
                        strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 30"
                    Else
                        strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 30"
                    End If
                End If
                If Button4.BackColor = Color.Green Then
                    If strFB_FLG = "" Then
                        strFB_FLG = strFB_FLG & " MasterItem.FB_FLG = 100"
                    Else
                        strFB_FLG = strFB_FLG & " OR MasterItem.FB_FLG = 100"
                    End If
                End If
                If Not strFB_FLG = "" Then
                    strSQL = strSQL & " AND (" & strFB_FLG & ")"
                End If

                strSQL = strSQL & " GROUP BY MULTI_CODE, MULTI_NAME"

                ' Here a result of 0 adds nothing, so the first source's rows stand alone.
                Select Case CommonFunctions.DataBaseRead(strSQL, ds, "DataDetailsQA", -1, False, 0)
                    Case -1
                        Exit Sub
                    Case 0
                    Case Else
                        dtMulti.Merge(ds.Tables("DataDetailsQA"))
                End Select
            End If
            dt = dtMulti.Clone

            Dim dView As DataView
            dView = New DataView(dtMulti)
            ' Takes the distinct code/name pairs. Because both sources were merged, one code can
            ' appear in two dtMulti rows; for example, quantity 3 from DataSalesDetails and 2 from
            ' DataDetails become a single row showing 5. Compute filters on "MULTI_CODE = " plus
            ' the code without quotes, so codes are compared as numbers.
            Dim view2 As DataTable = dView.ToTable(True, "MULTI_CODE", "MULTI_NAME")

            ' Adding the typed columns after ToTable gives QUANTITY as Double and AMOUNT as Long.
            ' Compute's sums are converted to these types when assigned.
            view2.Columns.Add("QUANTITY", GetType(Double)).DefaultValue = 0
            view2.Columns.Add("AMOUNT", GetType(Long)).DefaultValue = 0
            For Each row In view2.Rows
                ' Compute returns DBNull when the sum has nothing to add, so that case is stored
                ' as 0 rather than left null.
                If IsDBNull(dtMulti.Compute("SUM(QUANTITY)", "MULTI_CODE = " & row("MULTI_CODE"))) Then
                    row("QUANTITY") = 0
                Else
                    row("QUANTITY") = dtMulti.Compute("SUM(QUANTITY)", "MULTI_CODE = " & row("MULTI_CODE"))
                End If
                If IsDBNull(dtMulti.Compute("SUM(AMOUNT)", "MULTI_CODE = " & row("MULTI_CODE"))) Then
                    row("AMOUNT") = 0
                Else
                    row("AMOUNT") = dtMulti.Compute("SUM(AMOUNT)", "MULTI_CODE = " & row("MULTI_CODE"))
                End If
            Next

            Dim dt2 As DataTable
            Dim dt3 As DataTable
            Dim dt4 As DataTable
            ' CopyToDataTable throws when the selection has no rows, so an empty result is
            ' replaced by empty clones that keep the column layout for binding. Ties in the sort
            ' are broken by name in ascending order.
            If view2.Rows.Count = 0 Then
                dt2 = view2.Clone
                dt3 = view2.Clone
            Else
                dt2 = view2.Select(Nothing, "QUANTITY DESC, MULTI_NAME ASC").CopyToDataTable
                dt3 = view2.Select(Nothing, "AMOUNT DESC, MULTI_NAME ASC").CopyToDataTable
            End If

            '-- Total
            dt4 = view2.Clone
            ' DataTableCollection.Add rejects a name that already exists, so the previous total
            ' table is removed before this run's table is added under the same name.
            If fncDataSetCheck(ds, "DataSalesSummaryTotalQA") Then ds.Tables.Remove("DataSalesSummaryTotalQA")
            dt4.TableName = "DataSalesSummaryTotalQA"
            ds.Tables.Add(dt4)

            Dim row4 As DataRow
            ' The total row uses MULTI_CODE 0 and a fixed label. Its sums run over every row of
            ' dtMulti, and an empty result gives 0.
            row4 = ds.Tables("DataSalesSummaryTotalQA").NewRow
            row4("MULTI_CODE") = 0
            row4("MULTI_NAME") = "合　計"
            If IsDBNull(dtMulti.Compute("SUM(QUANTITY)", Nothing)) Then
                row4("QUANTITY") = 0
            Else
                row4("QUANTITY") = dtMulti.Compute("SUM(QUANTITY)", Nothing)
            End If
            If IsDBNull(dtMulti.Compute("SUM(AMOUNT)", Nothing)) Then
                row4("AMOUNT") = 0
            Else
                row4("AMOUNT") = dtMulti.Compute("SUM(AMOUNT)", Nothing)
            End If

            ds.Tables("DataSalesSummaryTotalQA").Rows.Add(row4)

            ' The ranked grids show their headers. The total grids hide theirs so they read as a
            ' footer row under the matching list, and both total grids bind the same DataTable.
            subDataGridViewQty(DataGridViewQty, dt2, True)
            subDataGridViewQty(DataGridViewQtyTotal, ds.Tables("DataSalesSummaryTotalQA"), False)


            subDataGridViewAmt(DataGridViewAmt, dt3, True)
            subDataGridViewAmt(DataGridViewAmtTotal, ds.Tables("DataSalesSummaryTotalQA"), False)

        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from nothing on each call: it clears the columns, turns off
    ''' auto-generation, binds dt, and adds name, quantity and amount columns in that order by
    ''' DataPropertyName. Then it applies the dark theme. The grid is read-only, selects whole rows
    ''' one at a time, has no sorting and has rows 30 pixels high.
    ''' </summary>
    Private Sub subDataGridViewQty(ByVal DGV As DataGridView, ByVal dt As DataTable, Optional ByVal HeaderVisible As Boolean = True)

        Try
            Dim columnData As New DataGridViewTextBoxColumn()
            Dim columnButton As New DataGridViewButtonColumn()

            With DGV
                .Columns.Clear()
                .AutoGenerateColumns = False       ' AutoGenerateColumnsをTrueにするとデフォルトの列がある場合追加される
                .DataSource = dt                   ' データソースをDataTableにする

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "MULTI_NAME"      ' 連動名
                columnData.Name = "MULTI_NAME"
                columnData.HeaderText = "商品名"
                .Columns.Add(columnData)

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "QUANTITY"      ' 数量
                columnData.Name = "QUANTITY"
                columnData.HeaderText = "数量"
                .Columns.Add(columnData)

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "AMOUNT"      ' 売上金額
                columnData.Name = "AMOUNT"
                columnData.HeaderText = "売上金額"
                .Columns.Add(columnData)

                .BackgroundColor = System.Drawing.Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = HeaderVisible
                '列の高さを３０にする。デフォルトは２２
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                ' セルのフォントと文字の配置を設定する
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
                'ヘッダー文字色、背景色
                .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = System.Drawing.Color.Black
                'ヘッダーの高さを変更できないようにする
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                '行の選択時の背景色や文字色などの指定
                .DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Green
                .DefaultCellStyle.ForeColor = System.Drawing.Color.White
                'セルの背景色を設定
                .DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(13, 23, 74)


                .ReadOnly = True                    '編集不可
                .RowHeadersVisible = False          ' 左端の列ヘッダーは非表示
                .AllowUserToAddRows = False         ' 行の追加不可

                .AllowUserToDeleteRows = False      ' 行の削除不可
                .AllowUserToResizeColumns = True    ' 列のサイズ変更可
                .AllowUserToResizeRows = False      ' 行のサイズは変更不可
                .ScrollBars = ScrollBars.Both       ' スクロールバーの表示

                .SelectionMode = DataGridViewSelectionMode.FullRowSelect      ' カーソル移動時に行全体(FullRowSelect)、または１マス(CellSelect)のみを選択状態にする
                .MultiSelect = False                ' 複数行選択の無効
                .Cursor = Cursors.Hand              ' マウスカーソルを指マークに

                .Columns("MULTI_NAME").Width = 200        ' 列幅
                .Columns("MULTI_NAME").Visible = True
                .Columns("MULTI_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("MULTI_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MULTI_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MULTI_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MULTI_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("MULTI_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("QUANTITY").Width = 80        ' 列幅
                .Columns("QUANTITY").Visible = True
                .Columns("QUANTITY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("QUANTITY").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("QUANTITY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("QUANTITY").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("QUANTITY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("QUANTITY").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "#,0" adds group separators and drops decimals, so 1234.0 is shown as "1,234".
                .Columns("QUANTITY").DefaultCellStyle.Format = "#,0"

                .Columns("AMOUNT").Width = 120        ' 列幅
                .Columns("AMOUNT").Visible = True
                .Columns("AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("AMOUNT").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("AMOUNT").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("AMOUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "C" formats the amount as currency in the current culture.
                .Columns("AMOUNT").DefaultCellStyle.Format = "C"
                ' Row heights must be set after the DataSource assignment, because only then does
                ' the grid hold the bound rows.
                If .Rows.Count <> 0 Then
                    For idx As Integer = 0 To .Rows.Count - 1
                        .Rows(idx).Height = 30
                    Next
                End If
                ' Clearing the selection and the current cell keeps the first row from opening
                ' highlighted in the green selection colour.
                .ClearSelection()
                .CurrentCell = Nothing
            End With

        Catch ex As Exception
            ' ErrorToString with no argument returns the message held by Err, not the text of ex
            ' itself.
            Dim wstr As String = ErrorToString()
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = wstr
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Same setup as subDataGridViewQty, except the amount column comes before the quantity column.
    ''' Any styling change has to be copied between the two methods.
    ''' </summary>
    Private Sub subDataGridViewAmt(ByVal DGV As DataGridView, ByVal dt As DataTable, Optional ByVal HeaderVisible As Boolean = True)

        Try
            Dim columnData As New DataGridViewTextBoxColumn()
            Dim columnButton As New DataGridViewButtonColumn()

            With DGV
                .Columns.Clear()
                .AutoGenerateColumns = False       ' AutoGenerateColumnsをTrueにするとデフォルトの列がある場合追加される
                .DataSource = dt                   ' データソースをDataTableにする

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "MULTI_NAME"      ' 連動名
                columnData.Name = "MULTI_NAME"
                columnData.HeaderText = "商品名"
                .Columns.Add(columnData)

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "AMOUNT"      ' 売上金額
                columnData.Name = "AMOUNT"
                columnData.HeaderText = "売上金額"
                .Columns.Add(columnData)

                columnData = New DataGridViewTextBoxColumn()
                columnData.DataPropertyName = "QUANTITY"      ' 数量
                columnData.Name = "QUANTITY"
                columnData.HeaderText = "数量"
                .Columns.Add(columnData)

                .BackgroundColor = System.Drawing.Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = HeaderVisible
                '列の高さを３０にする。デフォルトは２２
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                ' セルのフォントと文字の配置を設定する
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
                'ヘッダー文字色、背景色
                .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = System.Drawing.Color.Black
                'ヘッダーの高さを変更できないようにする
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                '行の選択時の背景色や文字色などの指定
                .DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Green
                .DefaultCellStyle.ForeColor = System.Drawing.Color.White
                'セルの背景色を設定
                .DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(13, 23, 74)


                .ReadOnly = True                    '編集不可
                .RowHeadersVisible = False          ' 左端の列ヘッダーは非表示
                .AllowUserToAddRows = False         ' 行の追加不可

                .AllowUserToDeleteRows = False      ' 行の削除不可
                .AllowUserToResizeColumns = True    ' 列のサイズ変更可
                .AllowUserToResizeRows = False      ' 行のサイズは変更不可
                .ScrollBars = ScrollBars.Both       ' スクロールバーの表示

                .SelectionMode = DataGridViewSelectionMode.FullRowSelect      ' カーソル移動時に行全体(FullRowSelect)、または１マス(CellSelect)のみを選択状態にする
                .MultiSelect = False                ' 複数行選択の無効
                .Cursor = Cursors.Hand              ' マウスカーソルを指マークに

                .Columns("MULTI_NAME").Width = 200        ' 列幅
                .Columns("MULTI_NAME").Visible = True
                .Columns("MULTI_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("MULTI_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MULTI_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MULTI_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MULTI_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("MULTI_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("AMOUNT").Width = 120        ' 列幅
                .Columns("AMOUNT").Visible = True
                .Columns("AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("AMOUNT").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("AMOUNT").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("AMOUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("AMOUNT").DefaultCellStyle.Format = "C"

                .Columns("QUANTITY").Width = 80        ' 列幅
                .Columns("QUANTITY").Visible = True
                .Columns("QUANTITY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("QUANTITY").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("QUANTITY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("QUANTITY").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("QUANTITY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("QUANTITY").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("QUANTITY").DefaultCellStyle.Format = "#,0"

                If .Rows.Count <> 0 Then
                    For idx As Integer = 0 To .Rows.Count - 1
                        .Rows(idx).Height = 30
                    Next
                End If
                .ClearSelection()
                .CurrentCell = Nothing
            End With

        Catch ex As Exception
            Dim wstr As String = ErrorToString()
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = wstr
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Initial range as yyyyMMdd integers. They are read only in Load, so they must be set before
    ''' the form loads, and later range changes do not write back to them.
    ''' </summary>
    Public BUSINESS_DAY_FROM, BUSINESS_DAY_TO As Integer
    ''' <summary>
    ''' First half of the month shown in From. The first six digits yyyyMM are taken from the From
    ''' caption and "01" and "15" are appended; the string converts implicitly to Integer. For
    ''' example, a From on day 20 becomes days 01 to 15 of that month. The To caption is not
    ''' consulted.
    ''' </summary>
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click
        Try
            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim dtFrom, dtTo As Integer

            dtFrom = Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01"
            dtTo = Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "15"
            ButtonFrom.Text = dtFrom.ToString("0000/00/00")
            ButtonTo.Text = dtTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Second half of the From month, from day 16 to the month's last day.
    ''' </summary>
    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            Dim dtFrom, dtTo As Integer
            Dim DT As DateTime

            dtFrom = Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16"
            ' To find the month end, this parses yyyyMM16 as a date and adds one month. The next
            ' line takes day 1 of that month and subtracts a day. For February in a non-leap year,
            ' 16 February becomes 16 March, then 1 March, then 28 February.
            DT = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")).AddMonths(1)
            DT = DateSerial(DT.Year, DT.Month, 1).AddDays(-1)
            dtTo = CInt(DT.ToString("yyyyMMdd"))

            ButtonFrom.Text = dtFrom.ToString("0000/00/00")
            ButtonTo.Text = dtTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Whole month of From: day 01 to the last day, found with the same add-a-month trick.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            Dim dtFrom, dtTo As Integer
            Dim DT As DateTime

            dtFrom = Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01"
            DT = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")).AddMonths(1)
            DT = DateSerial(DT.Year, DT.Month, 1).AddDays(-1)
            dtTo = CInt(DT.ToString("yyyyMMdd"))

            ButtonFrom.Text = dtFrom.ToString("0000/00/00")
            ButtonTo.Text = dtTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Single-day view of the control business day from DataControl row 0. It sets From and To to
    ''' the same value, which is also the case where ListDisplay adds DataDetails.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            Dim dtFrom As Integer

            dtFrom = CType(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), Integer)


            ButtonFrom.Text = dtFrom.ToString("0000/00/00")
            ButtonTo.Text = dtFrom.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Opens the EntryDate dialog seeded with the current From caption. Only OK writes the chosen
    ''' date back as "yyyy/MM/dd" and refreshes the list; every other result only disposes the
    ''' dialog. A From later than To makes the inclusive range empty, so the grids show no rows and
    ''' zero totals.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click

        Try
            Dim EntryDateAdd As New EntryDate

            Dim dialogRes As DialogResult
            EntryDateAdd.ENTRY_LABEL = "開始日"
            EntryDateAdd.ENTRY_DATE = ButtonFrom.Text
            ' 日付入力フォームモード
            dialogRes = EntryDateAdd.ShowDialog()
            Select Case dialogRes
                Case System.Windows.Forms.DialogResult.OK
                    ButtonFrom.Text = EntryDateAdd.ENTRY_DATE.ToString("yyyy/MM/dd")
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                    ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                Case System.Windows.Forms.DialogResult.Abort
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                Case Else
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
            End Select

        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as ButtonFrom_Click, but for the end date.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click

        Try
            Dim EntryDateAdd As New EntryDate

            Dim dialogRes As DialogResult
            EntryDateAdd.ENTRY_LABEL = "終了日"
            EntryDateAdd.ENTRY_DATE = ButtonTo.Text
            ' 日付入力フォームモード
            dialogRes = EntryDateAdd.ShowDialog()
            Select Case dialogRes
                Case System.Windows.Forms.DialogResult.OK
                    ButtonTo.Text = EntryDateAdd.ENTRY_DATE.ToString("yyyy/MM/dd")
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                    ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                Case System.Windows.Forms.DialogResult.Abort
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
                Case Else
                    EntryDateAdd.Close()
                    EntryDateAdd.Dispose()
                    EntryDateAdd = Nothing
            End Select

        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the caller.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = ex.Message.ToString
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
            MessageForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Toggles whether FB_FLG 10 is in the filter. The green colour is the only record of this
    ''' state, and ListDisplay reads it on the refresh.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Button1.BackColor = Color.Green Then
            Button1.BackColor = Nothing
        Else
            Button1.BackColor = Color.Green
        End If
        ListDisplay()

    End Sub

    ''' <summary>
    ''' Toggles FB_FLG 100 in the filter, in the same way.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Button4.BackColor = Color.Green Then
            Button4.BackColor = Nothing
        Else
            Button4.BackColor = Color.Green
        End If
        ListDisplay()
    End Sub

    ''' <summary>
    ''' Toggles FB_FLG 20 in the filter.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Button2.BackColor = Color.Green Then
            Button2.BackColor = Nothing
        Else
            Button2.BackColor = Color.Green
        End If
        ListDisplay()
    End Sub

    ''' <summary>
    ''' Toggles FB_FLG 30 in the filter.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Button3.BackColor = Color.Green Then
            Button3.BackColor = Nothing
        Else
            Button3.BackColor = Color.Green
        End If
        ListDisplay()
    End Sub
End Class
