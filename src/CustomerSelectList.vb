' Lets the user choose customers, at most one set item and a count of extra guests, and passes
' each choice to ModuleGlobalAccount.CustomerAdd. On load it reads three lists: set items ranked
' by how often they appear in sales details, customers ranked by latest visit, and an initial
' bottle list. Each list is stored as a named table in GlobalInformation.ds and bound to its own
' grid. Clicking a customer row toggles a green mark, and each toggle re-queries
' DataCustomerBottle for all marked rows and rebinds the third grid. The two search buttons re-run
' their ranking query into a Base table and copy either all rows or only name-matching rows into
' the table the grid shows. Separately, every client-size change rescales all controls and their
' fonts against the last recorded size.
Option Explicit On

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class CustomerSelectList
    ''' <summary>
    ''' Client size the next SizeChanged scales from. It is set in Load and replaced after every
    ''' rescale, so each resize is measured against the previous size, not the designed one.
    ''' </summary>
    Private originalSize As Size
    ''' <summary>
    ''' Assigned only from the first Paint event that reaches TemplateForm_Paint.
    ''' </summary>
    Private graphicsDpi As Integer      'MODULE    display of "_DPI_SETTING"
    ''' <summary>
    ''' Stays 0 unless the first painted DPI is one of the four values mapped in TemplateForm_Paint.
    ''' </summary>
    Private dpiPercent As Integer      'MODULE    display of "_DPI_SETTING"
    ''' <summary>
    ''' Primary-screen pixel size read in Load. prc_Get_AspectRatio needs these set first, because
    ''' while both are 0 the division yields NaN and no named ratio can match.
    ''' </summary>
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Holds either one of the four named ratios such as "16 : 9" or the raw height/width quotient
    ''' as text.
    ''' </summary>
    Private aspectRatio As String
    ''' <summary>
    ''' Height divided by width, for example 0.5625 on a 1920x1080 screen.
    ''' </summary>
    Private aspectWidthFirst As Single
    ''' <summary>
    ''' Width divided by height, about 1.7778 on the same 1920x1080 screen.
    ''' </summary>
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Becomes True after the first Paint so later repaints skip the DPI lookup; nothing in this
    ''' class sets it back to False.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False
    ''' <summary>
    ''' Not assigned anywhere in this class. Button1_Click passes TABLE_NO and ENTRY_TIME unchanged
    ''' to every CustomerAdd call, so they must be set from outside before OK is pressed, or 0 and
    ''' the default Date are passed.
    ''' </summary>
    Public TABLE_NO As Integer
    Public ENTRY_TIME As Date

    ''' <summary>
    ''' Reads only the primary screen, so with several monitors the values describe that screen even
    ''' if the form opens on another. Both operands are Integers, but VB's / operator divides them
    ''' as Double before narrowing to Single, so the ratios are not truncated to whole numbers.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        '*******************************************************************************
        '    処?　ス?ー?の解像度を取得し、アスペクト比を計算
        '*******************************************************************************
        '---< プロシージャ開? >----------------------------------------------------------

        ' ⇒シングル ディスプレイのモニタの寸法を取得します.
        monitorWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        monitorHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        '⇒高さを幅で割って画面のアスペクト比を出す
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight

    End Sub

    ''' <summary>
    ''' Compares the height/width quotient with four Single constants by equality. 1024x768 gives
    ''' 0.75, which is "4 : 3". 1920x1080 gives 0.5625, which is "16 : 9". 1366x768 gives about
    ''' 0.5622, which matches no case.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        '*******************************************************************************
        '    処?　アスペクト比を計?
        '*******************************************************************************
        '---< ?数宣言 >------------------------------------------------------------------
        Dim ratioTemp As Single
        '---< プロシージャ開? >----------------------------------------------------------
        ratioTemp = monitorHeight / monitorWidth
        Select Case ratioTemp
            Case 0.75F : aspectRatio = "4 : 3"
            Case 0.8F : aspectRatio = "5 : 4"
            Case 0.5625F : aspectRatio = "16 : 9"
            Case 0.625F : aspectRatio = "16 : 10"
            ' The unmatched quotient keeps its default ToString form, so its decimal separator
            ' follows the current culture.
            Case Else : aspectRatio = ratioTemp.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Order matters. The resolution must be read before the aspect ratio is computed from it, and
    ''' originalSize must be captured before any rescale uses it. Every query filters on CORP_CODE,
    ''' SECTYPE_CODE and SECTION_CODE taken from the first DataUser row, so that table must hold a
    ''' row when the form loads.
    ''' </summary>
    Private Sub CustomerSelectList_Load(sender As Object, e As EventArgs) Handles Me.Load
        '*******************************************************************************
        '    処理　: フォームがロードされたとき
        '    引数　: ByVal sender As System.Object
        '            ByVal e As System.EventArgs
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------

        ' ⇒スクリーンの解像度を取得します
        Call prc_Get_MonitorResolution()

        ' ⇒スクリーンのアスペクト比を計算
        Call prc_Get_AspectRatio()

        ' ⇒リサイズイベントのためのフォームの元のサイズの取得
        originalSize = Me.ClientSize

        ' This one InterfaceMulti instance serves all five reads below.
        Dim ip As New InterfaceMulti

        ' Any exception in the reads or the grid binding is reported through MessageFormBox, and
        ' the rest of Load is skipped, leaving later grids unbound.
        Try

            ' Lists set items (SET_FLG = 1, ITEM_CODE above 0) with NUMBER_COUNT, the number of
            ' DataSalesDetails rows whose MULTI_CODE equals the item code in the same corporation,
            ' sectype and section. The LEFT JOIN keeps items that were never sold. COUNT of a
            ' column skips the NULLs those rows produce, so such items get 0 rather than 1.
            Dim sql_text As String = "SELECT MasterItem.CORP_CODE"
            sql_text += " ,MasterItem.SECTYPE_CODE"
            sql_text += " ,MasterItem.SECTION_CODE"
            sql_text += " ,MasterItem.ITEM_CODE"
            sql_text += " ,MasterItem.ITEM_NAME"
            sql_text += " ,MasterItem.RETRIEVAL_KEY"
            sql_text += " ,MasterItem.ITEM_FLG"
            sql_text += " ,MasterItem.PRICE"
            sql_text += " ,MasterItem.TIME_UNIT"
            sql_text += " ,MasterItem.EXTENSION_PRICE"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT"
            sql_text += " ,MasterItem.KITCHEN_PRINTER"
            sql_text += " ,MasterItem.KITCHEN_PRINT_SHEET"
            sql_text += " ,MasterItem.BACK_PRICE"
            sql_text += " ,MasterItem.POINT_RATE"
            sql_text += " ,MasterItem.DISPLAY_KBN"
            sql_text += " ,MasterItem.SET_FLG"
            sql_text += " ,MasterItem.EXTENSION_PRICE_HALF"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT_HALF"
            sql_text += " ,MasterItem.NEXT_CODE"
            sql_text += " ,MasterItem.CATEGORY_CODE"
            sql_text += " ,MasterItem.CATEGORY_NAME"
            sql_text += " ,MasterItem.SERVICE_TARGET"
            sql_text += " ,MasterItem.CTAX_TARGET"
            sql_text += " ,MasterItem.RTAX_TARGET"
            sql_text += " ,MasterItem.DISCOUNT_TARGET"
            sql_text += " ,MasterItem.TO_TARGET"
            sql_text += " ,COUNT(DataSalesDetails.MULTI_CODE) AS NUMBER_COUNT"
            sql_text += " FROM MasterItem LEFT JOIN"
            sql_text += " DataSalesDetails ON MasterItem.CORP_CODE = DataSalesDetails.CORP_CODE"
            sql_text += " AND MasterItem.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            sql_text += " AND MasterItem.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            sql_text += " AND MasterItem.ITEM_CODE = DataSalesDetails.MULTI_CODE"
            ' These three key values are appended directly into the SQL text, which scopes every
            ' row of the result to the logged-in user's corporation, sectype and section.
            sql_text &= " WHERE MasterItem.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND MasterItem.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND MasterItem.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND MasterItem.SET_FLG = 1"
            sql_text += " AND MasterItem.ITEM_CODE > 0"
            ' Every non-aggregated column in the SELECT list must also appear in GROUP BY, so this
            ' list mirrors it. A column added to one list must be added to the other.
            sql_text += " GROUP BY MasterItem.CORP_CODE"
            sql_text += " ,MasterItem.SECTYPE_CODE"
            sql_text += " ,MasterItem.SECTION_CODE"
            sql_text += " ,MasterItem.ITEM_CODE"
            sql_text += " ,MasterItem.ITEM_NAME"
            sql_text += " ,MasterItem.RETRIEVAL_KEY"
            sql_text += " ,MasterItem.ITEM_FLG"
            sql_text += " ,MasterItem.PRICE"
            sql_text += " ,MasterItem.TIME_UNIT"
            sql_text += " ,MasterItem.EXTENSION_PRICE"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT"
            sql_text += " ,MasterItem.KITCHEN_PRINTER"
            sql_text += " ,MasterItem.KITCHEN_PRINT_SHEET"
            sql_text += " ,MasterItem.BACK_PRICE"
            sql_text += " ,MasterItem.POINT_RATE"
            sql_text += " ,MasterItem.DISPLAY_KBN"
            sql_text += " ,MasterItem.SET_FLG"
            sql_text += " ,MasterItem.EXTENSION_PRICE_HALF"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT_HALF"
            sql_text += " ,MasterItem.NEXT_CODE"
            sql_text += " ,MasterItem.CATEGORY_CODE"
            sql_text += " ,MasterItem.CATEGORY_NAME"
            sql_text += " ,MasterItem.SERVICE_TARGET"
            sql_text += " ,MasterItem.CTAX_TARGET"
            sql_text += " ,MasterItem.RTAX_TARGET"
            sql_text += " ,MasterItem.DISCOUNT_TARGET"
            sql_text += " ,MasterItem.TO_TARGET"
            ' Most-counted items come first, with ties broken alphabetically by name. The grid
            ' keeps this order because its column is not sortable.
            sql_text += " ORDER BY NUMBER_COUNT DESC, ITEM_NAME ASC"

            ' A return of -1 ends Load at once, before any grid is bound.
            Dim rtn As Integer = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterItemNumberBase", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If
            Dim dt As DataTable
            ' The result is copied, not bound directly. MasterItemNumberBase stays the full list
            ' that ButtonSearch_Click filters from, while MasterItemNumber holds what
            ' DataGridView1 shows.
            dt = GlobalInformation.ds.Tables("MasterItemNumberBase").Copy
            dt.TableName = "MasterItemNumber"
            ' DataSet.Tables.Add rejects a second table with an existing name, so any
            ' MasterItemNumber left from an earlier load is removed first.
            If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterItemNumber") = True Then GlobalInformation.ds.Tables.Remove("MasterItemNumber")
            GlobalInformation.ds.Tables.Add(dt)

            ' Lists customers with codes 1 through 89999. VISIT_DATE is the latest START_TIME and
            ' VISIT_COUNT is the number of DataSalesDetails rows whose GUEST_CODE matches.
            ' Customers with no such rows get a NULL date and a count of 0. Rows are sorted by
            ' latest visit, then visit count, then SUBSCRIPTION_CODE, all descending.
            sql_text = "SELECT MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE, MAX(DataSalesDetails.START_TIME) AS VISIT_DATE, COUNT(DataSalesDetails.GUEST_CODE) AS VISIT_COUNT"
            sql_text += " FROM MasterCustomer LEFT JOIN"
            sql_text += " DataSalesDetails ON MasterCustomer.CORP_CODE = DataSalesDetails.CORP_CODE"
            sql_text += " AND MasterCustomer.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            sql_text += " AND MasterCustomer.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            sql_text += " AND MasterCustomer.CUSTOMER_CODE = DataSalesDetails.GUEST_CODE"
            sql_text &= " WHERE MasterCustomer.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND MasterCustomer.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND MasterCustomer.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND MasterCustomer.CUSTOMER_CODE > 0 AND MasterCustomer.CUSTOMER_CODE < 90000"
            sql_text += " GROUP BY MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE"
            sql_text += " ORDER BY VISIT_DATE DESC, VISIT_COUNT DESC, SUBSCRIPTION_CODE DESC"

            rtn = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterCustomerVisitBase", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If
            ' Uses the same copy step as for items. MasterCustomerVisitBase is kept whole for
            ' ButtonSearch2_Click, and rows of MasterCustomerVisit are later read back by index in
            ' DataGridView2_CellClick.
            dt = GlobalInformation.ds.Tables("MasterCustomerVisitBase").Copy
            dt.TableName = "MasterCustomerVisit"
            If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterCustomerVisit") = True Then GlobalInformation.ds.Tables.Remove("MasterCustomerVisit")
            GlobalInformation.ds.Tables.Add(dt)

            '---------------------------------------
            sql_text = "SELECT * FROM DataCustomerBottle"
            sql_text &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Only CUSTOMER_CODE 0 rows are loaded here. DataGridView2_CellClick uses the same
            ' filter when no customer is marked, so the bottle grid opens in the state of an empty
            ' selection.
            sql_text += " AND CUSTOMER_CODE = 0"
            sql_text += " ORDER BY CUSTOMER_CODE"

            rtn = ip.DataBaseRead(sql_text, GlobalInformation.ds, "DataCustomerBottle", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If

            ' MasterCustomer and MasterItem are loaded with code 0 only. Button1_Click tests
            ' whether each has rows: with none in MasterItem nothing is added when no item is
            ' selected, and with none in MasterCustomer the guest-count additions are skipped.
            sql_text = "SELECT * FROM MasterCustomer"
            sql_text &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND CUSTOMER_CODE = 0"

            rtn = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterCustomer", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If

            ' Same scoping as the other reads, restricted to ITEM_CODE 0; the item grid uses
            ' MasterItemNumber, not this table.
            sql_text = "SELECT * FROM MasterItem"
            sql_text &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND ITEM_CODE = 0"

            rtn = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterItem", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If

            ' ACCOUNT_MODE from the first MasterPreset row decides whether set items can be
            ' chosen. Mode 1 keeps the item search and grid visible; mode 2 and every other value
            ' hide them. With the grid hidden the user cannot pick an item, so clicks on Button1
            ' reach its branch that passes -1 for the item.
            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1 'Ｂルーム対応型

                Case 2 'フリー会計対応型
                    Me.txtSearch.Visible = False
                    Me.ButtonSearch.Visible = False
                    Me.DataGridView1.Visible = False

                Case Else 'キーボード対応型

                    Me.txtSearch.Visible = False
                    Me.ButtonSearch.Visible = False
                    Me.DataGridView1.Visible = False

            End Select


            ' Binding comes last so each grid sees the final tables. DataGridView1 is bound even
            ' when the mode above has hidden it.
            subDataGridViewItemList(Me.DataGridView1, GlobalInformation.ds.Tables("MasterItemNumber"))
            subDataGridViewCustomerList(Me.DataGridView2, GlobalInformation.ds.Tables("MasterCustomerVisit"))
            subDataGridViewCustomerBottleList(Me.DataGridView3, GlobalInformation.ds.Tables("DataCustomerBottle"))

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Reads the horizontal DPI from the first Paint's Graphics and maps 96, 120, 144 and 192 to
    ''' 100, 125, 150 and 200 percent. Any other DPI leaves dpiPercent at its previous value, 0 on
    ''' the first run. The flag set at the end makes every later Paint return at once, so a DPI
    ''' change after the first paint is not picked up.
    ''' </summary>
    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        '*******************************************************************************
        '    処?　TemplateFormオブジェクトでPaintイベントが発生したとき
        '    引数　: ByVal sender As System.Object
        '            ByVal e As System.Windows.Forms.PaintEventArgs
        '*******************************************************************************
        '---< プロシージャ開? >----------------------------------------------------------

        If isIgnoreEvent = True Then Exit Sub

        ' ⇒使用する一ラフィックのdpiの設定を行う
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
    End Sub
    ''' <summary>
    ''' Scales every control by the ratio of the new client size to originalSize, then records the
    ''' new size. Example: going from 800x600 to 1200x900 gives both ratios 1.5, so a 9-point font
    ''' becomes 13.5 points and each control's bounds grow by 1.5. Returning to 800x600 gives about
    ''' 0.667 and undoes it. Fonts follow only the height ratio, so a width-only change stretches
    ''' controls but keeps text size.
    ''' </summary>
    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        '*******************************************************************************
        '    処?　TemplateFormのサイズが変更されたとき
        '    引数　: ByVal sender As System.Object
        '            ByVal e As System.EventArgs
        '    備考　: フォームのリサイズ
        '*******************************************************************************
        '---< プロシージャ開? >----------------------------------------------------------

        '⇒サイズ変更スクリプトが実行されることを防ぐ
        Me.SuspendLayout()

        '⇒フォームが最小化されている状態
        If Me.WindowState = FormWindowState.Minimized Then
            ' A minimized form reports a zero client size. Scaling by it would shrink controls to
            ' nothing and ask for a 0-point font, which the Font constructor rejects. Layout is
            ' resumed before leaving to balance the SuspendLayout above. originalSize is left
            ' untouched, so restoring compares against the pre-minimize size and gives a ratio of
            ' 1.
            Me.ResumeLayout()
            Exit Sub
        End If

        '⇒幅の倍率 currentSize / originalSize
        Dim widthRatio As Single = CSng(Me.ClientSize.Width / originalSize.Width)

        '⇒高さの倍率
        Dim heightRatio As Single = CSng(Me.ClientSize.Height / originalSize.Height)

        '⇒その寸法を格納します
        Dim newSize As New SizeF(widthRatio, heightRatio)

        '⇒新しいサイズに従うフォームの各コントロールの再サイズ
        'リサイズされたフォームの各コントロール
        For Each myControl As Control In Me.Controls

            ' IntegralHeight is turned off so list and combo boxes can take the exact scaled
            ' height instead of snapping to a whole number of items.
            If TypeOf myControl Is ListBox Then
                CType(myControl, ListBox).IntegralHeight = False
            End If
            If TypeOf myControl Is ComboBox Then
                CType(myControl, ComboBox).IntegralHeight = False
            End If

            ' 新しい寸法に基づいて、フォントサイズを更新する
            Dim ctlNewFontSize As Single = myControl.Font.Size * newSize.Height
            ' The new font keeps family, style and unit and multiplies the current size by the
            ' height ratio. Control.Scale below also resizes each control's children, so walking
            ' only Me.Controls reaches nested bounds; nested controls without their own font
            ' inherit the new one.
            myControl.Font = New Font(myControl.Font.FontFamily, ctlNewFontSize,
                 myControl.Font.Style,
                                        myControl.Font.Unit)

            ' コントロールをスケーリング
            myControl.Scale(newSize)

        Next

        ' ⇒最新のフォームのサイズを取得します
        originalSize = Me.ClientSize

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Handles ResizeEnd but does nothing; all rescaling happens in SizeChanged on every size step.
    ''' </summary>
    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        '*******************************************************************************
        '    処?　TemplateFormオブジェクトでResizeEndイベントが発生したとき
        '    引数　: ByVal sender As System.Object
        '            ByVal e As System.EventArgs
        '*******************************************************************************

    End Sub

    ''' <summary>
    ''' Rebuilds DataGridView2's columns from scratch and binds them to dt. AutoGenerateColumns is
    ''' turned off before DataSource is set, so only the four named columns appear, each reading the
    ''' dt column named in DataPropertyName. Columns are NotSortable, which keeps grid row i equal
    ''' to dt row i; DataGridView2_CellClick relies on that. Rebinding creates fresh rows, so green
    ''' marks from earlier clicks do not carry over.
    ''' </summary>
    Private Sub subDataGridViewCustomerList(ByVal DGV As System.Windows.Forms.DataGridView, ByVal dt As DataTable)
        '*******************************************************************************
        '    返値　: なし
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------
        Try
            Dim TextColumn As New DataGridViewTextBoxColumn

            With DGV

                .Columns.Clear()
                .AutoGenerateColumns = False

                .DataSource = dt

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "CUSTOMER_NAME"
                TextColumn.Name = "CUSTOMER_NAME"
                TextColumn.HeaderText = "顧客"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "VISIT_DATE"
                TextColumn.Name = "VISIT_DATE"
                TextColumn.HeaderText = "来店日"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "VISIT_COUNT"
                TextColumn.Name = "VISIT_COUNT"
                TextColumn.HeaderText = "回数"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "SUBSCRIPTION_CODE"
                TextColumn.Name = "SUBSCRIPTION_CODE"
                TextColumn.HeaderText = "レベル"
                .Columns.Add(TextColumn)

                '全体
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                ' The header height is set while resizing is enabled and then locked with
                ' DisableResizing further down, so headers stay 30 pixels high.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                ' Header and column fonts come from GlobalInformation.GridDefaultFont and
                ' GridDefaultFontSize as explicit style fonts. The form's SizeChanged rescale
                ' replaces only the grid's own Font, so these style fonts keep their size after a
                ' resize.
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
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
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' MultiSelect affects only the grid's own highlight. Which customers are chosen is
                ' tracked by the green row colour set in DataGridView2_CellClick.
                .MultiSelect = True
                .Cursor = Cursors.Hand

                'CUSTOMER_NAME
                .Columns("CUSTOMER_NAME").Width = 148
                .Columns("CUSTOMER_NAME").Visible = True
                .Columns("CUSTOMER_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("CUSTOMER_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CUSTOMER_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("CUSTOMER_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("CUSTOMER_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("CUSTOMER_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True


                'VISIT_DATE
                .Columns("VISIT_DATE").Width = 80
                .Columns("VISIT_DATE").Visible = True
                .Columns("VISIT_DATE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("VISIT_DATE").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_DATE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_DATE").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_DATE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_DATE").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' DateTime values show as two-digit year, month and day. The NULL dates of
                ' never-visited customers display as blank.
                .Columns("VISIT_DATE").DefaultCellStyle.Format = "yy/MM/dd"

                'VISIT_COUNT
                .Columns("VISIT_COUNT").Width = 50
                .Columns("VISIT_COUNT").Visible = True
                .Columns("VISIT_COUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("VISIT_COUNT").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_COUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_COUNT").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("VISIT_COUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("VISIT_COUNT").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                'SUBSCRIPTION_CODE
                .Columns("SUBSCRIPTION_CODE").Width = 60
                .Columns("SUBSCRIPTION_CODE").Visible = True
                .Columns("SUBSCRIPTION_CODE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SUBSCRIPTION_CODE").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SUBSCRIPTION_CODE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SUBSCRIPTION_CODE").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("SUBSCRIPTION_CODE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SUBSCRIPTION_CODE").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' Every row is given a fixed height of 30 after binding; with zero rows the loop
                ' is skipped.
                If .Rows.Count <> 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                    Next
                End If

                ' Clears the row the grid highlights on binding, so the list opens with nothing
                ' selected.
                .ClearSelection()
            End With

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same scheme as the customer grid, except that ACQUISITION_DATE has no
    ''' DataPropertyName. It is an unbound column filled row by row at the end, while the other
    ''' three columns read NECK_NAME, ITEM_NAME and RESIDUAL_QTY from dt. Load calls this, and so
    ''' does every customer toggle in DataGridView2_CellClick.
    ''' </summary>
    Private Sub subDataGridViewCustomerBottleList(ByVal DGV As System.Windows.Forms.DataGridView, ByVal dt As DataTable)
        '*******************************************************************************
        '    返値　: なし
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------
        Try
            Dim TextColumn As New DataGridViewTextBoxColumn

            With DGV

                .Columns.Clear()
                .AutoGenerateColumns = False

                .DataSource = dt

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "NECK_NAME"
                TextColumn.Name = "NECK_NAME"
                TextColumn.HeaderText = "ネック名"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "ITEM_NAME"
                TextColumn.Name = "ITEM_NAME"
                TextColumn.HeaderText = "ボトル名"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "RESIDUAL_QTY"
                TextColumn.Name = "RESIDUAL_QTY"
                TextColumn.HeaderText = "残量"
                .Columns.Add(TextColumn)

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.Name = "ACQUISITION_DATE"
                TextColumn.HeaderText = "登録日"
                .Columns.Add(TextColumn)

                '全体
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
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
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                'NECK_NAME
                .Columns("NECK_NAME").Width = 148
                .Columns("NECK_NAME").Visible = True
                .Columns("NECK_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("NECK_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("NECK_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("NECK_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("NECK_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("NECK_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                'ITEM_NAME
                .Columns("ITEM_NAME").Width = 110
                .Columns("ITEM_NAME").Visible = True
                .Columns("ITEM_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ITEM_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ITEM_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("ITEM_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                'RESIDUAL_QTY
                .Columns("RESIDUAL_QTY").Width = 70
                .Columns("RESIDUAL_QTY").Visible = True
                .Columns("RESIDUAL_QTY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("RESIDUAL_QTY").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("RESIDUAL_QTY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("RESIDUAL_QTY").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("RESIDUAL_QTY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("RESIDUAL_QTY").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' The % specifier multiplies by 100, so a stored 0.25 shows as 25.0% and 1.5 shows
                ' as 150.0%.
                .Columns("RESIDUAL_QTY").DefaultCellStyle.Format = "#,0.0%"

                'ACQUISITION_DATE
                .Columns("ACQUISITION_DATE").Width = 80
                .Columns("ACQUISITION_DATE").Visible = True
                .Columns("ACQUISITION_DATE").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ACQUISITION_DATE").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ACQUISITION_DATE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ACQUISITION_DATE").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ACQUISITION_DATE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ACQUISITION_DATE").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count <> 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                        ' Characters 3 to 8 of the stored ACQUISITION_DATE are parsed as an
                        ' integer and reformatted with slashes. Example: "12045678" gives
                        ' "045678", then 45678, then "04/56/78", where the zero placeholders
                        ' restore the leading zero. Grid row i is matched to dt row i because
                        ' columns are not sortable. If that slice is empty or not numeric, CInt
                        ' throws and the catch shows the message.
                        .Rows(i).Cells("ACQUISITION_DATE").Value = CInt(Mid(dt.Rows(i)("ACQUISITION_DATE"), 3, 6)).ToString("00/00/00")

                    Next
                End If

                .ClearSelection()
            End With

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Binds the single ITEM_NAME column of dt to DataGridView1. With MultiSelect False and
    ''' full-row selection at most one item row can be selected, so Button1_Click's loop over
    ''' SelectedRows runs at most once. ClearSelection at the end means a rebind from
    ''' ButtonSearch_Click also drops the previously chosen item.
    ''' </summary>
    Private Sub subDataGridViewItemList(ByVal DGV As System.Windows.Forms.DataGridView, ByVal dt As DataTable)
        '*******************************************************************************
        '    返値　: なし
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------
        Try
            Dim TextColumn As New DataGridViewTextBoxColumn

            With DGV

                .Columns.Clear()
                .AutoGenerateColumns = False

                .DataSource = dt

                TextColumn = New DataGridViewTextBoxColumn
                TextColumn.DataPropertyName = "ITEM_NAME"
                TextColumn.Name = "ITEM_NAME"
                TextColumn.HeaderText = "セット"
                .Columns.Add(TextColumn)

                '全体
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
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
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                'ITEM_NAME
                .Columns("ITEM_NAME").Width = 148
                .Columns("ITEM_NAME").Visible = True
                .Columns("ITEM_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ITEM_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ITEM_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("ITEM_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count <> 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                    Next
                End If

                .ClearSelection()
            End With

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Guests are chosen by the green rows of DataGridView2, not by its selection. Without a
    ''' selected item, CustomerAdd gets -1 for the item and the customer grid row for each green
    ''' row, then -1 for both once per guest counted in txtGuestNum. With an item selected, the same
    ''' calls carry that item's grid row index instead of -1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        Try

            Dim dtNow As DateTime = Now

            ' No selected item means the mode hid the grid or the user picked none. This branch
            ' proceeds only when MasterItem, loaded in Load with ITEM_CODE = 0, has rows.
            If DataGridView1.SelectedRows.Count = 0 Then

                If GlobalInformation.ds.Tables("MasterItem").Rows.Count > 0 Then
                    For i As Integer = 0 To DataGridView2.Rows.Count - 1
                        If DataGridView2.Rows(i).DefaultCellStyle.BackColor = Color.Green Then

                            Call ModuleGlobalAccount.CustomerAdd(TABLE_NO, ENTRY_TIME, -1, i, 1)

                        End If
                    Next
                    ' Val reads the leading number of the text. "3" adds three anonymous guests.
                    ' "2.5" adds two, because the Double loop runs for 1 and 2. Text with no
                    ' leading number gives 0 and adds none. A negative count passes this test, but
                    ' the loop from 1 then runs zero times.
                    If Val(txtGuestNum.Text) <> 0 Then
                        If GlobalInformation.ds.Tables("MasterCustomer").Rows.Count > 0 Then
                            For i As Double = 1 To Val(txtGuestNum.Text)
                                Call ModuleGlobalAccount.CustomerAdd(TABLE_NO, ENTRY_TIME, -1, -1, 1)
                            Next
                        End If
                    End If
                End If

            Else

                ' GridRow.Index is the item grid row, which equals the MasterItemNumber row index
                ' because that grid is not sortable. Unlike the branch above, the MasterItem row
                ' count is not checked here.
                For Each GridRow As DataGridViewRow In DataGridView1.SelectedRows
                    For i As Integer = 0 To DataGridView2.Rows.Count - 1
                        If DataGridView2.Rows(i).DefaultCellStyle.BackColor = Color.Green Then
                            Call ModuleGlobalAccount.CustomerAdd(TABLE_NO, ENTRY_TIME, GridRow.Index, i, 1)
                        End If
                    Next
                    If Val(txtGuestNum.Text) <> 0 Then
                        If GlobalInformation.ds.Tables("MasterCustomer").Rows.Count > 0 Then
                            For i As Double = 1 To Val(txtGuestNum.Text)
                                Call ModuleGlobalAccount.CustomerAdd(TABLE_NO, ENTRY_TIME, GridRow.Index, -1, 1)
                            Next
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            ' The error is shown through ShowMessage rather than MessageFormBox. CustomerAdd calls
            ' made before the failure are not undone in this method.
            ShowMessage(ex.Message, 0)
        End Try

        ' OK is returned whatever happened above, including when nothing was registered or an
        ' exception was shown, so the slip is redrawn with the guests that were added.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Only reads the row index. The item choice that Button1_Click uses is the grid's own row
    ''' selection, which this handler leaves as it is.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try

            Dim RowIndex As Integer = e.RowIndex


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Toggles a green mark on the clicked customer row, then reloads DataCustomerBottle for every
    ''' marked row and rebinds DataGridView3. After each successful reload the bottle list matches
    ''' the current set of marks.
    ''' </summary>
    Private Sub DataGridView2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellClick
        '*******************************************************************************
        '    処理　: セルがクリックされた時
        '*******************************************************************************
        '---< 変数宣言 >------------------------------------------------------------------
        Dim ip As New InterfaceMulti

        '---< プロシージャ開始 >----------------------------------------------------------
        Try

            ' A click on the header row gives index -1 and is ignored.
            If e.RowIndex = -1 Then Exit Sub

            With CType(sender, DataGridView)

                With .Rows(e.RowIndex)

                    If .DefaultCellStyle.BackColor = Color.Green Then

                        ' Setting Nothing clears the row's own colour so the grid's default back
                        ' colour shows again. The green colour, not Selected, is what the loop
                        ' below and Button1_Click test.
                        .DefaultCellStyle.BackColor = Nothing
                        .Selected = False

                    Else

                        .DefaultCellStyle.BackColor = Color.Green
                        .Selected = True

                    End If

                End With

                Dim WhereCause As String = ""

                Dim sql_text As String

                ' Grid row i is mapped to MasterCustomerVisit row i, which holds because the grid
                ' is bound to that table and its columns are not sortable. Example: rows 0 and 2
                ' marked with codes 15 and 40 build " CUSTOMER_CODE = 15 OR CUSTOMER_CODE = 40".
                For i As Integer = 0 To CType(sender, DataGridView).Rows.Count - 1

                    If DataGridView2.Rows(i).DefaultCellStyle.BackColor = Color.Green Then

                        If WhereCause = "" Then
                            WhereCause &= " CUSTOMER_CODE = " & GlobalInformation.ds.Tables("MasterCustomerVisit").Rows(i)("CUSTOMER_CODE")
                        Else
                            WhereCause &= " OR CUSTOMER_CODE = " & GlobalInformation.ds.Tables("MasterCustomerVisit").Rows(i)("CUSTOMER_CODE")
                        End If

                    End If

                Next

                ' With no marks the filter falls back to CUSTOMER_CODE = 0, the same filter Load
                ' uses. Otherwise the OR list is wrapped as " AND ( CUSTOMER_CODE = 15 OR
                ' CUSTOMER_CODE = 40)", so it stays inside the preceding AND conditions instead of
                ' splitting them.
                If WhereCause = "" Then
                    WhereCause = " AND CUSTOMER_CODE = 0"
                Else
                    WhereCause = " AND (" & WhereCause & ")"
                End If

                '---------------------------------------
                sql_text = "SELECT * FROM DataCustomerBottle"
                sql_text &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                sql_text &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                sql_text &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                sql_text += WhereCause


                sql_text += " ORDER BY CUSTOMER_CODE"

                ' On a -1 return the bottle grid keeps its previous list even though the marks
                ' have already changed.
                Dim rtn As Integer = ip.DataBaseRead(sql_text, GlobalInformation.ds, "DataCustomerBottle", -1, False, 0)
                If rtn = -1 Then
                    Exit Sub
                End If


                subDataGridViewCustomerBottleList(Me.DataGridView3, GlobalInformation.ds.Tables("DataCustomerBottle"))

            End With

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row index only; clicking a bottle row changes nothing else.
    ''' </summary>
    Private Sub DataGridView3_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellClick
        Try

            Dim RowIndex As Integer = e.RowIndex

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Re-runs Load's customer query, so counts and latest visits reflect the sales data at the
    ''' moment of the search. It then rebuilds MasterCustomerVisit from MasterCustomerVisitBase: the
    ''' whole table when txtSearch2 is empty, otherwise only rows whose CUSTOMER_NAME contains the
    ''' escaped text. Rebinding DataGridView2 drops every green mark, but DataGridView3 keeps the
    ''' earlier marks' bottles until the next customer click.
    ''' </summary>
    Private Sub ButtonSearch2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSearch2.Click
        '*******************************************************************************
        '    返値　: なし
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------
        Dim ip As New InterfaceMulti

        Try

            Dim sql_text = "SELECT MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE, MAX(DataSalesDetails.START_TIME) AS VISIT_DATE, COUNT(DataSalesDetails.GUEST_CODE) AS VISIT_COUNT"
            sql_text += " FROM MasterCustomer LEFT JOIN"
            sql_text += " DataSalesDetails ON MasterCustomer.CORP_CODE = DataSalesDetails.CORP_CODE"
            sql_text += " AND MasterCustomer.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            sql_text += " AND MasterCustomer.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            sql_text += " AND MasterCustomer.CUSTOMER_CODE = DataSalesDetails.GUEST_CODE"
            sql_text &= " WHERE MasterCustomer.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND MasterCustomer.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND MasterCustomer.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND MasterCustomer.CUSTOMER_CODE > 0 AND MasterCustomer.CUSTOMER_CODE < 90000"
            sql_text += " GROUP BY MasterCustomer.CUSTOMER_CODE, MasterCustomer.CUSTOMER_NAME, MasterCustomer.SUBSCRIPTION_CODE"
            sql_text += " ORDER BY VISIT_DATE DESC, VISIT_COUNT DESC, SUBSCRIPTION_CODE DESC"

            Dim rtn As Integer = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterCustomerVisitBase", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If

            If txtSearch2.Text = "" Then

                Dim dt As DataTable
                dt = GlobalInformation.ds.Tables("MasterCustomerVisitBase").Copy
                dt.TableName = "MasterCustomerVisit"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterCustomerVisit") = True Then GlobalInformation.ds.Tables.Remove("MasterCustomerVisit")
                GlobalInformation.ds.Tables.Add(dt)

            Else

                ' The full copy is added first so that a MasterCustomerVisit table exists for the
                ' Clear call below when nothing matches.
                Dim dt As DataTable
                dt = GlobalInformation.ds.Tables("MasterCustomerVisitBase").Copy
                dt.TableName = "MasterCustomerVisit"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterCustomerVisit") = True Then GlobalInformation.ds.Tables.Remove("MasterCustomerVisit")
                GlobalInformation.ds.Tables.Add(dt)

                ' In a DataTable filter, * at both ends makes LIKE match the text anywhere, so
                ' "ab" keeps every name containing ab. The match count is checked first because
                ' CopyToDataTable throws on an empty sequence.
                If GlobalInformation.ds.Tables("MasterCustomerVisitBase").Select("CUSTOMER_NAME LIKE '*" & fncEscapeLikeText(txtSearch2.Text) & "*'").Count > 0 Then
                    dt = GlobalInformation.ds.Tables("MasterCustomerVisitBase").Select("CUSTOMER_NAME LIKE '*" & fncEscapeLikeText(txtSearch2.Text) & "*'").CopyToDataTable
                    dt.TableName = "MasterCustomerVisit"
                    If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterCustomerVisit") = True Then GlobalInformation.ds.Tables.Remove("MasterCustomerVisit")
                    GlobalInformation.ds.Tables.Add(dt)
                Else
                    ' Clearing keeps the columns, so the grid still binds and shows its headers
                    ' with no rows.
                    GlobalInformation.ds.Tables("MasterCustomerVisit").Clear()
                End If
            End If

            subDataGridViewCustomerList(Me.DataGridView2, GlobalInformation.ds.Tables("MasterCustomerVisit"))

        Catch ex As Exception
            Dim frm As New MessageFormBox With {.MessageText = ex.Message,
            .MessageMode = 0}
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Follows the same steps as ButtonSearch2_Click for the set-item list. It re-runs the ranking
    ''' query into MasterItemNumberBase, filters ITEM_NAME by txtSearch into MasterItemNumber, and
    ''' rebinds DataGridView1.
    ''' </summary>
    Private Sub ButtonSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSearch.Click
        '*******************************************************************************
        '    返値　: なし
        '*******************************************************************************
        '---< プロシージャ開始 >----------------------------------------------------------
        Dim ip As New InterfaceMulti

        Try

            Dim sql_text As String = "SELECT MasterItem.CORP_CODE"
            sql_text += " ,MasterItem.SECTYPE_CODE"
            sql_text += " ,MasterItem.SECTION_CODE"
            sql_text += " ,MasterItem.ITEM_CODE"
            sql_text += " ,MasterItem.ITEM_NAME"
            sql_text += " ,MasterItem.RETRIEVAL_KEY"
            sql_text += " ,MasterItem.ITEM_FLG"
            sql_text += " ,MasterItem.PRICE"
            sql_text += " ,MasterItem.TIME_UNIT"
            sql_text += " ,MasterItem.EXTENSION_PRICE"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT"
            sql_text += " ,MasterItem.KITCHEN_PRINTER"
            sql_text += " ,MasterItem.KITCHEN_PRINT_SHEET"
            sql_text += " ,MasterItem.BACK_PRICE"
            sql_text += " ,MasterItem.POINT_RATE"
            sql_text += " ,MasterItem.DISPLAY_KBN"
            sql_text += " ,MasterItem.SET_FLG"
            sql_text += " ,MasterItem.EXTENSION_PRICE_HALF"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT_HALF"
            sql_text += " ,MasterItem.NEXT_CODE"
            sql_text += " ,MasterItem.CATEGORY_CODE"
            sql_text += " ,MasterItem.CATEGORY_NAME"
            sql_text += " ,MasterItem.SERVICE_TARGET"
            sql_text += " ,MasterItem.CTAX_TARGET"
            sql_text += " ,MasterItem.RTAX_TARGET"
            sql_text += " ,MasterItem.DISCOUNT_TARGET"
            sql_text += " ,MasterItem.TO_TARGET"
            sql_text += " ,COUNT(DataSalesDetails.MULTI_CODE) AS NUMBER_COUNT"
            sql_text += " FROM MasterItem LEFT JOIN"
            sql_text += " DataSalesDetails ON MasterItem.CORP_CODE = DataSalesDetails.CORP_CODE"
            sql_text += " AND MasterItem.SECTYPE_CODE = DataSalesDetails.SECTYPE_CODE"
            sql_text += " AND MasterItem.SECTION_CODE = DataSalesDetails.SECTION_CODE"
            sql_text += " AND MasterItem.ITEM_CODE = DataSalesDetails.MULTI_CODE"
            sql_text &= " WHERE MasterItem.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sql_text &= " AND MasterItem.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sql_text &= " AND MasterItem.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sql_text += " AND MasterItem.SET_FLG = 1"
            sql_text += " AND MasterItem.ITEM_CODE > 0"
            sql_text += " GROUP BY MasterItem.CORP_CODE"
            sql_text += " ,MasterItem.SECTYPE_CODE"
            sql_text += " ,MasterItem.SECTION_CODE"
            sql_text += " ,MasterItem.ITEM_CODE"
            sql_text += " ,MasterItem.ITEM_NAME"
            sql_text += " ,MasterItem.RETRIEVAL_KEY"
            sql_text += " ,MasterItem.ITEM_FLG"
            sql_text += " ,MasterItem.PRICE"
            sql_text += " ,MasterItem.TIME_UNIT"
            sql_text += " ,MasterItem.EXTENSION_PRICE"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT"
            sql_text += " ,MasterItem.KITCHEN_PRINTER"
            sql_text += " ,MasterItem.KITCHEN_PRINT_SHEET"
            sql_text += " ,MasterItem.BACK_PRICE"
            sql_text += " ,MasterItem.POINT_RATE"
            sql_text += " ,MasterItem.DISPLAY_KBN"
            sql_text += " ,MasterItem.SET_FLG"
            sql_text += " ,MasterItem.EXTENSION_PRICE_HALF"
            sql_text += " ,MasterItem.EXTENSION_TIME_UNIT_HALF"
            sql_text += " ,MasterItem.NEXT_CODE"
            sql_text += " ,MasterItem.CATEGORY_CODE"
            sql_text += " ,MasterItem.CATEGORY_NAME"
            sql_text += " ,MasterItem.SERVICE_TARGET"
            sql_text += " ,MasterItem.CTAX_TARGET"
            sql_text += " ,MasterItem.RTAX_TARGET"
            sql_text += " ,MasterItem.DISCOUNT_TARGET"
            sql_text += " ,MasterItem.TO_TARGET"
            sql_text += " ORDER BY NUMBER_COUNT DESC, ITEM_NAME ASC"

            Dim rtn As Integer = ip.DataBaseRead(sql_text, GlobalInformation.ds, "MasterItemNumberBase", -1, False, 0)
            If rtn = -1 Then
                Exit Sub
            End If

            If txtSearch.Text = "" Then

                Dim dt As DataTable
                dt = GlobalInformation.ds.Tables("MasterItemNumberBase").Copy
                dt.TableName = "MasterItemNumber"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterItemNumber") = True Then GlobalInformation.ds.Tables.Remove("MasterItemNumber")
                GlobalInformation.ds.Tables.Add(dt)

            Else

                Dim dt As DataTable
                dt = GlobalInformation.ds.Tables("MasterItemNumberBase").Copy
                dt.TableName = "MasterItemNumber"
                If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterItemNumber") = True Then GlobalInformation.ds.Tables.Remove("MasterItemNumber")
                GlobalInformation.ds.Tables.Add(dt)

                If GlobalInformation.ds.Tables("MasterItemNumberBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                    dt = GlobalInformation.ds.Tables("MasterItemNumberBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                    dt.TableName = "MasterItemNumber"
                    If GlobalInformation.fncDataSetCheck(GlobalInformation.ds, "MasterItemNumber") = True Then GlobalInformation.ds.Tables.Remove("MasterItemNumber")
                    GlobalInformation.ds.Tables.Add(dt)
                Else
                    GlobalInformation.ds.Tables("MasterItemNumber").Clear()
                End If
            End If

            ' Unlike the other handlers, an exception here is caught without any message being
            ' shown.
            subDataGridViewItemList(Me.DataGridView1, GlobalInformation.ds.Tables("MasterItemNumber"))

        Catch ex As Exception

        End Try


    End Sub

End Class
