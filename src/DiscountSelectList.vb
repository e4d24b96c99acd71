''' <summary>
''' Lists the discount master rows for the current user's CORP_CODE, SECTYPE_CODE and SECTION_CODE
''' in a one-column grid and returns the chosen discount to the caller through the public DISCOUNT_*
''' fields. Load reads the screen metrics, records the client size and binds the grid. A cell click
''' selects one row and shows its rate or amount in Label14, with the unit in Label2. Button12 lets
''' that value be edited through EntryNum, Button1 copies the row and Label14 into the fields with
''' DialogResult OK, and Button2 clears them with Cancel. Grid row indexes are used directly as row
''' indexes of ds.Tables("MasterDiscount"), so grid order must match table order.
''' </summary>
Public Class DiscountSelectList
    ''' <summary>
    ''' Baseline for SizeChanged's scale factors, replaced after every non-minimized resize so each
    ''' factor is relative to the previous size, not the design size.
    ''' </summary>
    Private originalSize As Size '変更前のフォームのサイズ
    Private graphicsDpi As Integer          'フォームのGraphicsオブジェクトのDPI
    Private dpiPercent As Integer           'DPIのパーセンテージ
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Either a label such as "16 : 9" or, when no known ratio matches, the raw height/width ratio
    ''' as text.
    ''' </summary>
    Private aspectRatio As String           '画面の縦横比を計算する
    ''' <summary>
    ''' aspectWidthFirst holds height/width and aspectHeightFirst holds width/height, e.g. 1920x1080
    ''' gives 0.5625 and about 1.778.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Becomes True after the first Paint so the DPI is read only once.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Outputs read by the caller after the dialog closes: either the PERCENT group or the AMOUNT
    ''' group is filled, never both, and all are zero or empty after Cancel or an unknown
    ''' DISCOUNT_FLG.
    ''' </summary>
    Public DISCOUNT_PERCENT_CODE As Integer
    Public DISCOUNT_PERCENT As Integer
    Public DISCOUNT_PERCENT_AMOUNT As Integer
    Public DISCOUNT_PERCENT_MEMO As String
    Public DISCOUNT_AMOUNT_CODE As Integer
    Public DISCOUNT_AMOUNT As Integer
    Public DISCOUNT_AMOUNT_MEMO As String

    '***********************************************
    '機能：ディスプレイの解像度と縦横比を求める 
    '入力：ARG1 - なし 
    '***********************************************
    Private Sub prc_Get_MonitorResolution()
        ' Uses the primary screen's bounds, whichever monitor the form is on.
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    '***********************************************
    '機能：ディスプレイサイズによる縦横比を求める 
    '入力：ARG1 - なし 
    '結果：画面の縦横比 "4 : 3" 
    '　　　(見つけられない場合は元の値 "0.75" など)
    '***********************************************
    Private Sub prc_Get_AspectRatio()
        ' Compares Single values exactly, so only exact ratios match: 1920x1080 gives 0.5625,
        ' equal to CSng(9 / 16), so "16 : 9"; 1366x768 gives about 0.5622, which falls to Case
        ' Else.
        Dim aspect As Single = monitorHeight / monitorWidth

        Select Case aspect
            Case CSng(3 / 4)
                aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                aspectRatio = "5 : 4"
            Case CSng(9 / 16)
                aspectRatio = "16 : 9"
            Case CSng(10 / 16)
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = aspect.ToString
        End Select
    End Sub
    ''' <summary>
    ''' prc_Get_MonitorResolution must run before prc_Get_AspectRatio, which divides the monitor
    ''' fields it fills.
    ''' </summary>
    Private Sub DiscountSelectList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        'フォームサイズおよび表示位置の変更前の状態を記憶します
        originalSize = Me.ClientSize

        Dim InterfaceMultiObj As New InterfaceMulti

        Try
            Dim SQL As String

            ' The user's codes are concatenated unquoted, so they must be numeric, and DataUser
            ' must already contain at least one row.
            SQL = "SELECT MasterDiscount.*"
            SQL = SQL & " FROM MasterDiscount"
            SQL = SQL & " WHERE MasterDiscount.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL = SQL & " AND MasterDiscount.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL = SQL & " AND MasterDiscount.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Sorting by name fixes the table order that the grid shows and that row indexes later
            ' rely on.
            SQL = SQL & " ORDER BY DISCOUNT_NAME ASC"

            ' A -1 result leaves the grid unbound; every other result binds whatever
            ' MasterDiscount now holds.
            Select Case InterfaceMultiObj.DataBaseRead(SQL, ds, "MasterDiscount", -1, False, 0)
                Case -1
                    'トランザクション エラー 
                    Exit Sub
                Case 0
                    '処理なし
                Case Else
            End Select
            ' Any exception in loading or binding is ignored, so the dialog still opens, possibly
            ' with an empty grid.
            Call subDataGridViewStaffList(DataGridView1, ds.Tables("MasterDiscount"))

        Catch oExcept As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Maps the horizontal DPI to a scaling percentage, e.g. 120 becomes 125; other DPI values
    ''' leave dpiPercent unchanged.
    ''' </summary>
    Private Sub TemplateForm_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        'イベントを無視する（無くても処理が行われなければ意味が無い）
        If Me.isIgnoreEvent = False Then
            'フォームのGraphicsオブジェクトのDPIを取得
            Me.graphicsDpi = e.Graphics.DpiX

            'DpiXの値をパーセンテージへ変換
            Select Case Me.graphicsDpi
                Case 96
                    Me.dpiPercent = 100
                Case 120
                    Me.dpiPercent = 125
                Case 144
                    Me.dpiPercent = 150
                Case 192
                    Me.dpiPercent = 200
            End Select
            Me.isIgnoreEvent = True
        End If
    End Sub
    ''' <summary>
    ''' Scales every control by the change since the last size, e.g. a client area going from
    ''' 400x300 to 600x450 gives fx = 1.5 and fy = 1.5, then stores the new size as the next
    ''' baseline.
    ''' </summary>
    Private Sub TemplateForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'フォームの描画を中断します
        Me.SuspendLayout()

        'フォームが最小化されているかどうか調べます
        '最小化されている場合は何もしません。
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            '幅と高さそれぞれの変更した割合を計算します
            Dim fx As Single = Me.ClientSize.Width / Me.originalSize.Width
            Dim fy As Single = Me.ClientSize.Height / Me.originalSize.Height

            '新しいサイズをSizeFオブジェクトに格納します
            Dim size As New SizeF(fx, fy)

            'フォームに配置されたコントロールをリサイズします
            For Each ctl As Control In Me.Controls
                ' Turning IntegralHeight off lets lists and combos take the exact scaled height
                ' instead of snapping to whole items.
                If TypeOf ctl Is ListBox Then
                    DirectCast(ctl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctl Is ComboBox Then
                    DirectCast(ctl, ComboBox).IntegralHeight = False
                End If
                ' Fonts follow only the vertical factor, e.g. 9 pt with fy = 1.5 becomes 13.5 pt,
                ' so a purely horizontal stretch leaves text size alone.
                Dim fontSize As Single = ctl.Font.Size * size.Height
                ctl.Font = New Font(ctl.Font.FontFamily, fontSize, ctl.Font.Style, ctl.Font.Unit)
                ctl.Scale(size)

            Next

            '新しいサイズとして保存します
            Me.originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub
    Private Sub TemplateForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

    End Sub
    ''' <summary>
    ''' Binds dt through a single defined column, so other table columns stay hidden; clearing
    ''' Columns first keeps repeated calls from stacking columns.
    ''' </summary>
    Private Sub subDataGridViewStaffList(ByVal DGV As DataGridView, ByVal dt As DataTable)

        Try
            Dim COL As New DataGridViewTextBoxColumn

            With DGV
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                COL = New DataGridViewTextBoxColumn
                COL.DataPropertyName = "DISCOUNT_NAME"
                COL.Name = "DISCOUNT_NAME"
                COL.HeaderText = "DISCOUNT_NAME"
                .Columns.Add(COL)

                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = False          '列ヘッダーの視覚スタイルを使用しない
                .ColumnHeadersVisible = False               '縦(列ヘッダー）の表示、非表示を設定する
                ' Resizing mode is enabled only long enough to set a 30-pixel header height, then
                ' disabled below.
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
                .ReadOnly = True                            'データグリッドビューを読み取り専用にする
                .RowHeadersVisible = False                  '横（行ヘッダー）の表示、非表示を設定する
                .AllowUserToAddRows = False                 '手動による行の追加を禁止する
                .AllowUserToDeleteRows = False              '手動による行の削除を禁止する
                .AllowUserToResizeColumns = False           '手動による列幅の変更を禁止する
                .AllowUserToResizeRows = False              '手動による行の高さの変更を禁止する
                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Multiple selection is allowed here, but CellClick keeps at most one row selected
                ' and Button1 uses only the first selected row.
                .MultiSelect = True
                .Cursor = Cursors.Hand
                .Columns("DISCOUNT_NAME").Width = 278
                .Columns("DISCOUNT_NAME").Visible = True
                .Columns("DISCOUNT_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("DISCOUNT_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("DISCOUNT_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("DISCOUNT_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("DISCOUNT_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("DISCOUNT_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' Starts with no row selected, so Button1 reports "選択されていません" until a row is
                ' clicked.
                .ClearSelection()                       'データグリッドビューの現在選択されているセルをクリアします
            End With

        Catch oExcept As Exception
            ' Binding or styling errors are shown in a modal MessageFormBox, which is then closed
            ' and disposed.
            Dim MessageFormBoxWin As New MessageFormBox With {
                .MessageText = oExcept.Message,
                .MessageMode = MessageFormBox.MessageBoxMode.OK
            }
            MessageFormBoxWin.ShowDialog()
            MessageFormBoxWin.Close()
            MessageFormBoxWin.Dispose()
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' With no selected row, the message is shown and the method exits before DialogResult
            ' is set, so the dialog stays open.
            If DataGridView1.Rows.GetRowCount(DataGridViewElementStates.Selected) = 0 Then
                Dim MessageFormBoxWin As New MessageFormBox With {
                   .MessageText = "選択されていません",
                   .MessageMode = MessageFormBox.MessageBoxMode.OKCaption
                }
                MessageFormBoxWin.ShowDialog()
                MessageFormBoxWin.Close()
                MessageFormBoxWin.Dispose()
                Exit Sub
            End If

            ' Every branch ends with Exit For, so only the first selected row is read.
            For Each dgrow As DataGridViewRow In DataGridView1.SelectedRows
                ' Reads the table by grid index; this matches because the column is not sortable
                ' and the grid shows the table's rows in order.
                Select Case ds.Tables("MasterDiscount").Rows(dgrow.Index).Item("DISCOUNT_FLG")
                    Case 1 '割引率
                        DISCOUNT_PERCENT_CODE = ds.Tables("MasterDiscount").Rows(dgrow.Index).Item("DISCOUNT_CODE")
                        ' Converts the text of Label14, which CellClick or Button12 filled, to
                        ' Integer; a failed conversion skips the remaining assignments.
                        DISCOUNT_PERCENT = Label14.Text
                        DISCOUNT_PERCENT_AMOUNT = 0
                        DISCOUNT_PERCENT_MEMO = ds.Tables("MasterDiscount").Rows(dgrow.Index).Item("DISCOUNT_NAME")
                        DISCOUNT_AMOUNT_CODE = 0
                        DISCOUNT_AMOUNT = 0
                        DISCOUNT_AMOUNT_MEMO = ""
                        Exit For
                    Case 2 '値引額
                        DISCOUNT_AMOUNT_CODE = ds.Tables("MasterDiscount").Rows(dgrow.Index).Item("DISCOUNT_CODE")
                        DISCOUNT_AMOUNT = Label14.Text
                        DISCOUNT_AMOUNT_MEMO = ds.Tables("MasterDiscount").Rows(dgrow.Index).Item("DISCOUNT_NAME")
                        DISCOUNT_PERCENT_CODE = 0
                        DISCOUNT_PERCENT = 0
                        DISCOUNT_PERCENT_AMOUNT = 0
                        DISCOUNT_PERCENT_MEMO = ""
                        Exit For
                    ' An unknown flag clears both groups, so the caller sees no discount.
                    Case Else
                        DISCOUNT_PERCENT_CODE = 0
                        DISCOUNT_PERCENT = 0
                        DISCOUNT_PERCENT_AMOUNT = 0
                        DISCOUNT_PERCENT_MEMO = ""
                        DISCOUNT_AMOUNT_CODE = 0
                        DISCOUNT_AMOUNT = 0
                        DISCOUNT_AMOUNT_MEMO = ""
                        Exit For
                End Select
            Next

        Catch ex As Exception
        End Try

        ' Also reached after any exception, so Select closes the dialog with OK. After the "not
        ' selected" message the dialog stays open.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            ' A click on the header row gives -1 and is ignored.
            If e.RowIndex = -1 Then Exit Sub

            Dim ClickRowDataGridView As DataGridView
            ClickRowDataGridView = DirectCast(sender, DataGridView)
            ' Clears every row's highlight and selection so only the clicked row stays selected;
            ' Nothing as BackColor returns rows to the default cell style.
            For iRowCount As Integer = 0 To DataGridView1.Rows.Count - 1
                ClickRowDataGridView.Rows(iRowCount).DefaultCellStyle.BackColor = Nothing
                ClickRowDataGridView.Rows(iRowCount).Selected = False
            Next
            ClickRowDataGridView.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Green
            ClickRowDataGridView.Rows(e.RowIndex).Selected = True

            ' Flag 1 shows DISCOUNT_RATE with "％", flag 2 shows DISCOUNT_AMOUNT with "円", and any
            ' other flag disables Panel2 and blanks the labels.
            Select Case ds.Tables("MasterDiscount").Rows(e.RowIndex).Item("DISCOUNT_FLG")
                Case 1 '割引率
                    Panel2.Enabled = True
                    Button12.Text = "割引率"
                    Label14.Text = ds.Tables("MasterDiscount").Rows(e.RowIndex).Item("DISCOUNT_RATE")
                    Label2.Text = "％"
                Case 2 '値引額
                    Panel2.Enabled = True
                    Button12.Text = "値引額"
                    Label14.Text = ds.Tables("MasterDiscount").Rows(e.RowIndex).Item("DISCOUNT_AMOUNT")
                    Label2.Text = "円"
                Case Else
                    Panel2.Enabled = False
                    Button12.Text = ""
                    Label14.Text = ""
                    Label2.Text = ""
            End Select
            ClickRowDataGridView = Nothing

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes every output so the caller sees no discount after Cancel.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            DISCOUNT_PERCENT_CODE = 0
            DISCOUNT_PERCENT = 0
            DISCOUNT_PERCENT_AMOUNT = 0
            DISCOUNT_PERCENT_MEMO = ""
            DISCOUNT_AMOUNT_CODE = 0
            DISCOUNT_AMOUNT = 0
            DISCOUNT_AMOUNT_MEMO = ""

        Catch ex As Exception
        End Try
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Try
            ' With no selected row there is no value to edit.
            If DataGridView1.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim entry_x As New EntryNum
            entry_x.ENTRY_LABEL = Button12.Text
            ' Commas are stripped because an earlier edit may have formatted the value, e.g.
            ' "1,500" becomes 1500; an empty Label14 makes CInt throw, which is ignored.
            entry_x.ENTRY_NUM = CInt(Replace(Label14.Text, ",", ""))
            Select Case entry_x.ShowDialog()
                Case DialogResult.OK
                    ' Only OK writes the new value back, with group separators, e.g. 12000 becomes
                    ' "12,000"; every other result just closes and disposes EntryNum.
                    Label14.Text = entry_x.ENTRY_NUM.ToString("#,0")
                    entry_x.Close()
                    entry_x.Dispose()
                Case DialogResult.Cancel
                    entry_x.Close()
                    entry_x.Dispose()
                Case DialogResult.Abort
                    entry_x.Close()
                    entry_x.Dispose()
                Case Else
                    entry_x.Close()
                    entry_x.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub
End Class
