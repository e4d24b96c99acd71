' Shows a list of customers with their visit history and lets the caller read back the chosen
' customer. On load, the form queries each customer's last visit date and visit count, joins in
' subscription plan names, and binds the result to DataGridView2. The search button runs the same
' query again and narrows the list by customer name. Two tables live in dsCustomerHistory:
' MasterCustomerVisitBase holds the full query result, and MasterCustomerVisit is a rebuilt copy
' that the grid is bound to. Resizing scales every control and font relative to the last recorded
' client size.
Imports System.Runtime.InteropServices

Public Class CustomerHistoryList
    'DPI取得
    Private originalSize As Size   ' フォームの元のサイズを保持するためのフィールド
    Private graphicsDpi As Integer   'DPI
    ''' <summary>
    ''' Percentage that matches graphicsDpi, set once by the first Paint. A DPI value not listed
    ''' there leaves it at 0.
    ''' </summary>
    Private dpiPercent As Integer
    '解像度
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    '解像度の比率　
    Private aspectRatio As String
    ''' <summary>
    ''' Height divided by width, and the inverse below. A 1920 x 1080 screen gives 0.5625 here and
    ''' about 1.7778 for aspectHeightFirst.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' Turns True after the first Paint so the DPI values are recorded only once.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Chosen by the caller before the form loads. 2 limits the list to guest codes found in
    ''' DataDetails. 1 makes Button204 a pick button that returns GUEST_CODE and GUEST_NAME. 0 and
    ''' any other value just close with OK.
    ''' </summary>
    Public ListMode As Integer

    ''' <summary>
    ''' Filled by Button204 in ListMode 1 from the selected grid row, for the caller to read after
    ''' the form closes.
    ''' </summary>
    Public GUEST_CODE As Integer
    Public GUEST_NAME As String

    ''' <summary>
    ''' Holds MasterCustomerVisitBase, MasterSubscription and MasterCustomerVisit for as long as the
    ''' form exists. Search reuses the MasterSubscription table that was read at load.
    ''' </summary>
    Private dsCustomerHistory As New DataSet

    ''' <summary>
    ''' DPI取得解像度を取得するプロシージャ
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' 解像度の取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        ' 比率を計算
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub

    ''' <summary>
    ''' DPI取得比率を計算するプロシージャ
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        ' 解像度の比率を計算
        Dim setAspect As Single = CSng(monitorHeight / monitorWidth)
        ' The ratio is compared for an exact Single match. 1280 x 1024 gives 0.8 and becomes "5 :
        ' 4". 1366 x 768 gives about 0.5622, matches no case, and is stored as the number's own
        ' text.
        Select Case setAspect
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = setAspect.ToString()
        End Select
    End Sub

    Private Sub CustomerHistoryList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Resolution must be read before the ratio, because prc_Get_AspectRatio divides the fields
        ' that this call sets.
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' Baseline for the first SizeChanged. Each later resize scales by the new client size
        ' divided by this value.
        originalSize = Me.ClientSize

        Dim MyData As New InterfaceMulti
        Dim MyCommand As String
        Dim DataMode As Integer

        Try

            Dim str As String = ""
            ' In ListMode 2, builds an extra WHERE fragment from the distinct guest codes in
            ' DataDetails rows whose ACTIVATION_FLG is 0 or 1 and whose GUEST_CODE is between 1
            ' and 89999. Codes 5, 5 and 12 give " AND ( MasterCustomer.CUSTOMER_CODE = 5 OR
            ' MasterCustomer.CUSTOMER_CODE = 12 )".
            If ListMode = 2 Then
                str = " AND ("
                Dim dv As New DataView
                If GlobalInformation.ds.Tables("DataDetails").Select("(ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1) AND GUEST_CODE > 0 AND GUEST_CODE < 90000").Length > 0 Then
                    dv = New DataView(GlobalInformation.ds.Tables("DataDetails").Select("(ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1) AND GUEST_CODE > 0 AND GUEST_CODE < 90000").CopyToDataTable())
                Else
                    ' No qualifying guests means the form loads with no query run and no grid
                    ' columns set up.
                    Exit Sub
                End If
                ' ToTable with distinct set to True leaves one row per GUEST_CODE, so each code
                ' appears only once in the OR list.
                Dim dtGuest As DataTable = dv.ToTable(True, "GUEST_CODE")
                For Each row As Object In dtGuest.Rows
                    If str = " AND (" Then
                        str &= " MasterCustomer.CUSTOMER_CODE = " & row("GUEST_CODE")
                    Else
                        str &= " OR MasterCustomer.CUSTOMER_CODE = " & row("GUEST_CODE")
                    End If
                Next
                ' If no code was appended, the fragment is dropped entirely, so the query never
                ' ends with an unmatched " AND (".
                If str = " AND (" Then
                    str = ""
                Else
                    str &= " )"
                End If
            End If
            ' The LEFT JOIN keeps customers who have no sales rows. COUNT over
            ' DataSalesDetails.GUEST_CODE counts only matched sales, so such customers get 0
            ' visits and a null VISIT_DATE. Rows are limited to the company, section type and
            ' section in the first DataUser row.
            MyCommand = "SELECT MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE, MAX(DataSalesDetails.START_TIME) AS VISIT_DATE, COUNT(DataSalesDetails.GUEST_CODE) AS VISIT_COUNT"
            MyCommand &= " FROM MasterCustomer LEFT JOIN"
            MyCommand &= " DataSalesDetails ON MasterCustomer.CORP_CODE = DataSalesDetails.CORP_CODE"
            MyCommand &= " AND MasterCustomer.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            MyCommand &= " AND MasterCustomer.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            MyCommand &= " AND MasterCustomer.CUSTOMER_CODE = DataSalesDetails.GUEST_CODE"
            MyCommand &= " WHERE MasterCustomer.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            MyCommand &= " AND MasterCustomer.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            MyCommand &= " AND MasterCustomer.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            MyCommand &= " AND MasterCustomer.CUSTOMER_CODE > 0 AND MasterCustomer.CUSTOMER_CODE < 90000"
            MyCommand &= str
            MyCommand &= " GROUP BY MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE"
            MyCommand &= " ORDER BY VISIT_DATE DESC, VISIT_COUNT DESC, SUBSCRIPTION_CODE DESC"

            ' A result of -1 ends loading before the plan names are read or the grid is built.
            Select Case MyData.DataBaseRead(MyCommand, dsCustomerHistory, "MasterCustomerVisitBase", -1, False, 0)
                Case -1
                    Exit Sub
                Case Else
            End Select

            MyCommand = "SELECT SUBSCRIPTION_CODE, SUBSCRIPTION_NAME"
            MyCommand &= " FROM MasterSubscription"
            MyCommand &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            MyCommand &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            MyCommand &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            DataMode = MyData.DataBaseRead(MyCommand, dsCustomerHistory, "MasterSubscription", -1, False, 0)
            ' Names are merged only when this read returns something other than -1 or 0. Otherwise
            ' the base table gets no SUBSCRIPTION_NAME column from this method.
            If DataMode <> -1 AndAlso DataMode <> 0 Then
                Try
                    ' Columns.Add throws if the column already exists, so the failure is ignored
                    ' and the existing column is reused. New rows default the column to an empty
                    ' string.
                    dsCustomerHistory.Tables("MasterCustomerVisitBase").Columns.Add("SUBSCRIPTION_NAME", GetType(String)).DefaultValue = ""
                Catch ex As Exception

                End Try
                For Each dr As Object In dsCustomerHistory.Tables("MasterCustomerVisitBase").Rows
                    ' Only the first plan with a matching code is used. Customers with no plan code,
                    ' or one with no match, keep whatever SUBSCRIPTION_NAME already holds.
                    If Not IsDBNull(dr("SUBSCRIPTION_CODE")) AndAlso dsCustomerHistory.Tables("MasterSubscription").Select("SUBSCRIPTION_CODE = " & dr("SUBSCRIPTION_CODE")).Length > 0 Then
                        Dim dtDr As Data.DataRow() = dsCustomerHistory.Tables("MasterSubscription").Select("SUBSCRIPTION_CODE = " & dr("SUBSCRIPTION_CODE"))
                        dr("SUBSCRIPTION_NAME") = dtDr(0)("SUBSCRIPTION_NAME")
                    End If
                Next
            End If

            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1
                Case 2
                Case Else
            End Select

            ' The grid is bound to a copy, not to the base table itself. This lets search rebuild
            ' the displayed rows from the full base result each time.
            Dim dt As DataTable = dsCustomerHistory.Tables("MasterCustomerVisitBase").Copy()
            dt.TableName = "MasterCustomerVisit"
            ' A DataSet refuses a second table with the same name, so any earlier
            ' MasterCustomerVisit is removed before the copy is added.
            If GlobalInformation.fncDataSetCheck(dsCustomerHistory, "MasterCustomerVisit") Then
                dsCustomerHistory.Tables.Remove("MasterCustomerVisit")
            End If
            dsCustomerHistory.Tables.Add(dt)

            ' Only ListMode 1 relabels Button204. The button's handler then reads the selected
            ' customer back out.
            Select Case ListMode
                Case = 0
                Case = 1
                    Button204.Text = "選択"
            End Select
            subDataGridViewCustomerList(DataGridView2, dsCustomerHistory.Tables("MasterCustomerVisit"))

        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Records the DPI reported by the first Paint's Graphics and maps 96, 120, 144 and 192 to 100,
    ''' 125, 150 and 200 percent.
    ''' </summary>
    Private Sub TemplateForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' 一度だけ記録したい
        If Me.isIgnoreEvent = False Then
            ' DPI取得
            Me.graphicsDpi = CInt(e.Graphics.DpiX)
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
    ''' Scales every control by the ratio of the new client size to the previous one, then stores
    ''' the new size. Each call's factor is therefore relative to the last resize, not to the size
    ''' the form loaded with.
    ''' </summary>
    Private Sub TemplateForm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' レイアウトロジック一時停止中！
        Me.SuspendLayout()

        ' 画面最小化の場合は処理を行わない
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            ' A minimized form reports a zero client size. Scaling to it would shrink every
            ' control to nothing and leave originalSize at zero for the next division.
            Me.ResumeLayout()
            Exit Sub
        End If

        ' 拡大率を計算する
        Dim w As Single = CSng(Me.ClientSize.Width / Me.originalSize.Width)
        Dim h As Single = CSng(Me.ClientSize.Height / Me.originalSize.Height)
        Dim sizeF As New SizeF(w, h)

        ' 再帰的にコントロール内の全てコントロールの大きさ等を再設定する
        For Each objCtrl As System.Windows.Forms.Control In Me.Controls
            If TypeOf (objCtrl) Is ListBox Then
                ' Integral height would round list heights to whole items, so it is turned off to
                ' let the scaled height apply exactly.
                CType(objCtrl, ListBox).IntegralHeight = False
            End If
            If TypeOf (objCtrl) Is ComboBox Then
                CType(objCtrl, ComboBox).IntegralHeight = False
            End If

            'フォントの倍率はHeightだけを参照する
            Dim fontSizeF As Single = objCtrl.Font.Size * sizeF.Height
            objCtrl.Font = New System.Drawing.Font(objCtrl.Font.FontFamily, fontSizeF, objCtrl.Font.Style, objCtrl.Font.Unit)
            ' Control.Scale resizes and moves the control together with its children, so looping
            ' over the form's direct controls covers nested ones too.
            objCtrl.Scale(sizeF)
        Next

        ' 現在の画面サイズを保持する
        Me.originalSize = Me.ClientSize
        Me.ResumeLayout()

    End Sub

    Private Sub TemplateForm_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns and styling from scratch and binds it to dt. It is called after
    ''' every rebuild of MasterCustomerVisit, because each rebuild creates a new DataTable object.
    ''' </summary>
    Private Sub subDataGridViewCustomerList(ByVal DGV As DataGridView, ByVal dt As DataTable)

        Try

            Dim column As New DataGridViewTextBoxColumn

            With DGV

                ' Columns are cleared and auto-generation turned off before binding. Otherwise the
                ' grid would add a column for every table field, such as CUSTOMER_CODE, next to
                ' the four defined here.
                .Columns.Clear()
                .AutoGenerateColumns = False

                .DataSource = dt

                column = New DataGridViewTextBoxColumn
                ' DataPropertyName ties the column to the table field. Name is what the width and
                ' style settings below look the column up by.
                column.DataPropertyName = "CUSTOMER_NAME"
                column.Name = "CUSTOMER_NAME"
                column.HeaderText = "顧客"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "VISIT_DATE"
                column.Name = "VISIT_DATE"
                column.HeaderText = "来店日"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "VISIT_COUNT"
                column.Name = "VISIT_COUNT"
                column.HeaderText = "回数"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "SUBSCRIPTION_NAME"
                column.Name = "SUBSCRIPTION_NAME"
                column.HeaderText = "サブスク"
                .Columns.Add(column)

                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                ' The height of 30 is set while resizing is enabled, and the mode then ends as
                ' DisableResizing, so users cannot drag the header height.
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
                .AllowUserToAddRows = False 'ユーザーによる行の追加を許可するか
                .AllowUserToDeleteRows = False '//Trueにすると、選択した行を右クリックで削除可能になる
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Even with several rows selected, Button204 reads only the row holding the
                ' current cell.
                .MultiSelect = True
                .Cursor = Cursors.Hand

                .Columns("CUSTOMER_NAME").Width = 148
                .Columns("CUSTOMER_NAME").Visible = True
                ' Sorting is disabled on every column, so grid row order always matches row order
                ' in the bound table. Button204 depends on this when it uses the current row index
                ' to read MasterCustomerVisit.
                .Columns("CUSTOMER_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("CUSTOMER_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CUSTOMER_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CUSTOMER_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CUSTOMER_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("CUSTOMER_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("VISIT_DATE").Width = 80
                .Columns("VISIT_DATE").Visible = True
                .Columns("VISIT_DATE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("VISIT_DATE").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_DATE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_DATE").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_DATE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_DATE").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' Shows a two-digit year, month and day. Customers with no visits have a null date
                ' and show an empty cell.
                .Columns("VISIT_DATE").DefaultCellStyle.Format = "yy/MM/dd"

                .Columns("VISIT_COUNT").Width = 50
                .Columns("VISIT_COUNT").Visible = True
                .Columns("VISIT_COUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("VISIT_COUNT").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_COUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_COUNT").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_COUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_COUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("SUBSCRIPTION_NAME").Width = 100
                .Columns("SUBSCRIPTION_NAME").Visible = True
                .Columns("SUBSCRIPTION_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SUBSCRIPTION_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SUBSCRIPTION_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SUBSCRIPTION_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SUBSCRIPTION_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("SUBSCRIPTION_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' Row height is set per row after binding, so it applies only to rows present now.
                ' The same height is reapplied whenever the grid is rebuilt.
                If .Rows.Count <> 0 Then
                    For i As Integer = 0 To (.Rows.Count - 1)
                        .Rows(i).Height = 30
                    Next
                End If

                ' Leaves no row selected, so in ListMode 1 Button204 returns Abort until the user
                ' clicks a row.
                .ClearSelection()
                .CurrentCell = Nothing

            End With

        Catch ex As Exception
            ' Errors while building the grid are shown here. The search handler swallows its own
            ' errors.
            Dim MsgBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            ' The message box is shown modally, then closed and disposed once the user dismisses
            ' it.
            MsgBox.ShowDialog()
            MsgBox.Close()
            MsgBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sets DialogResult, which closes the form when it is shown modally. Only ListMode 1 also
    ''' returns a customer, and it gives Abort when nothing is selected.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            'ListMode
            Select Case ListMode
                Case 0
                    Me.DialogResult = DialogResult.OK
                Case 1
                    If Me.DataGridView2.SelectedRows.Count > 0 Then
                        ' The current cell's row index is used directly as a row index in
                        ' MasterCustomerVisit. This is valid because the grid is bound to that
                        ' table and cannot be sorted.
                        GUEST_CODE = dsCustomerHistory.Tables("MasterCustomerVisit").Rows(Me.DataGridView2.CurrentCell.RowIndex)("CUSTOMER_CODE")
                        GUEST_NAME = dsCustomerHistory.Tables("MasterCustomerVisit").Rows(Me.DataGridView2.CurrentCell.RowIndex)("CUSTOMER_NAME")
                        Me.DialogResult = DialogResult.OK
                    Else
                        Me.DialogResult = DialogResult.Abort
                    End If
                Case Else
                    Me.DialogResult = DialogResult.OK
            End Select

        Catch ex As Exception
            Dim MsgBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            MsgBox.ShowDialog()
            MsgBox.Close()
            MsgBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Queries the base table again, merges plan names, then builds MasterCustomerVisit from either
    ''' all rows or the rows whose CUSTOMER_NAME contains the search text, and rebinds the grid. The
    ''' query matches the load query without the ListMode 2 guest fragment.
    ''' </summary>
    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        Dim MyData As New InterfaceMulti
        Try
            Dim MyCommand As String = "SELECT MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE, MAX(DataSalesDetails.START_TIME) AS VISIT_DATE, COUNT(DataSalesDetails.GUEST_CODE) AS VISIT_COUNT"
            MyCommand &= " FROM MasterCustomer LEFT JOIN"
            MyCommand &= " DataSalesDetails ON MasterCustomer.CORP_CODE = DataSalesDetails.CORP_CODE"
            MyCommand &= " AND MasterCustomer.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            MyCommand &= " AND MasterCustomer.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            MyCommand &= " AND MasterCustomer.CUSTOMER_CODE = DataSalesDetails.GUEST_CODE"
            MyCommand &= " WHERE MasterCustomer.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            MyCommand &= " AND MasterCustomer.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            MyCommand &= " AND MasterCustomer.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            MyCommand &= " AND MasterCustomer.CUSTOMER_CODE > 0 AND MasterCustomer.CUSTOMER_CODE < 90000"
            MyCommand &= " GROUP BY MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE"
            MyCommand &= " ORDER BY VISIT_DATE DESC, VISIT_COUNT DESC, SUBSCRIPTION_CODE DESC"

            ' A result of -1 returns early and leaves the grid showing its previous rows.
            Select Case MyData.DataBaseRead(MyCommand, dsCustomerHistory, "MasterCustomerVisitBase", -1, False, 0)
                Case -1
                    Exit Sub
                Case Else
            End Select

            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1
                Case 2
                Case Else
            End Select

            ' Plan names are merged again from the plan table read at load.
            If GlobalInformation.fncDataSetCheck(dsCustomerHistory, "MasterSubscription") Then
                Try
                    ' The column may already exist from load or from an earlier search. Add then
                    ' throws, and the throw is ignored so the existing column is kept.
                    dsCustomerHistory.Tables("MasterCustomerVisitBase").Columns.Add("SUBSCRIPTION_NAME", GetType(String)).DefaultValue = ""
                Catch ex As Exception

                End Try
                For Each dr As Object In dsCustomerHistory.Tables("MasterCustomerVisitBase").Rows
                    If Not IsDBNull(dr("SUBSCRIPTION_CODE")) AndAlso dsCustomerHistory.Tables("MasterSubscription").Select("SUBSCRIPTION_CODE = " & dr("SUBSCRIPTION_CODE")).Length > 0 Then
                        Dim dtDr As Data.DataRow() = dsCustomerHistory.Tables("MasterSubscription").Select("SUBSCRIPTION_CODE = " & dr("SUBSCRIPTION_CODE"))
                        dr("SUBSCRIPTION_NAME") = dtDr(0)("SUBSCRIPTION_NAME")
                    End If
                Next
            End If

            ' An empty search box shows every row from the base table.
            If Me.txtSearch.Text = "" Then
                Dim dts As DataTable = dsCustomerHistory.Tables("MasterCustomerVisitBase").Copy()
                dts.TableName = "MasterCustomerVisit"
                If GlobalInformation.fncDataSetCheck(dsCustomerHistory, "MasterCustomerVisit") Then
                    dsCustomerHistory.Tables.Remove("MasterCustomerVisit")
                End If
                dsCustomerHistory.Tables.Add(dts)
            Else
                ' The text is passed through fncEscapeLikeText and then wrapped in * wildcards, so
                ' "an" matches any name containing "an".
                Dim searchText As String = fncEscapeLikeText(txtSearch.Text)
                Dim dts As DataTable = dsCustomerHistory.Tables("MasterCustomerVisitBase").Copy()
                dts.TableName = "MasterCustomerVisit"
                If GlobalInformation.fncDataSetCheck(dsCustomerHistory, "MasterCustomerVisit") Then
                    dsCustomerHistory.Tables.Remove("MasterCustomerVisit")
                End If
                ' A full copy is added first, so MasterCustomerVisit exists even when no name
                ' matches. The no-match branch clears that copy instead of replacing it.
                dsCustomerHistory.Tables.Add(dts)
                ' CopyToDataTable throws on an empty row array, so the match count is checked
                ' before copying.
                If dsCustomerHistory.Tables("MasterCustomerVisitBase").Select("CUSTOMER_NAME LIKE '*" & searchText & "*'").Count > 0 Then
                    dts = dsCustomerHistory.Tables("MasterCustomerVisitBase").Select("CUSTOMER_NAME LIKE '*" & searchText & "*'").CopyToDataTable()
                    dts.TableName = "MasterCustomerVisit"
                    If GlobalInformation.fncDataSetCheck(dsCustomerHistory, "MasterCustomerVisit") Then
                        dsCustomerHistory.Tables.Remove("MasterCustomerVisit")
                    End If
                    dsCustomerHistory.Tables.Add(dts)
                Else
                    ' Clearing keeps the table and its columns, so the grid rebinds to an empty
                    ' list with all four headers.
                    dsCustomerHistory.Tables("MasterCustomerVisit").Clear()
                End If
            End If
            ' The grid is rebound to the newly added table. The previously bound table has been
            ' removed from the DataSet.
            subDataGridViewCustomerList(DataGridView2, dsCustomerHistory.Tables("MasterCustomerVisit"))

        Catch ex As Exception

        End Try
    End Sub

End Class
