' Lists staff salary records for the user's corporation, section-type and section codes in a
' one-column grid, shows the chosen record in labels and combo boxes, and writes the edited values
' back as a single row. Load builds four lookup tables for the combo boxes, runs two
' initialisation calls, then ListDisplay reads the rows into MasterStaffSalaryBase, copies them to
' MasterStaffSalary, binds the grid and clears the detail controls. Clicking a row fills the
' labels through SelectDataDisplay, and each edit button opens a modal entry dialog seeded from
' its label's text. Saving rebuilds the row from that label text and locates the record by the
' grid's current row index, so the grid order must match the MasterStaffSalary table order. The
' search button filters the displayed table by name, and the size handlers rescale every control
' against the previous client size.
Imports System.Data.SqlServerCe

''' <summary>
''' The label texts act as the editing buffer for the selected record. An empty label means no
''' record is shown, and every edit button checks for that before it opens a dialog.
''' </summary>
Public Class StaffSalaryMaster
    ' オリジナルウィンドウサイズ.
    Private originalSize As Size

    ''' <summary>
    ''' Read from the paint Graphics on the first Paint only, because isIgnoreEvent is set after
    ''' that.
    ''' </summary>
    Private graphicsDpi As Integer

    ''' <summary>
    ''' Set only for DPI values of 96, 120, 144 or 192. For any other DPI it keeps its previous
    ''' value, which is 0 if none of those values has ever been seen.
    ''' </summary>
    Private dpiPercent As Integer

    Private monitorWidth As Integer

    Private monitorHeight As Integer

    ''' <summary>
    ''' Holds one of four ratio names, or the raw height/width quotient as text when the screen
    ''' matches none of them.
    ''' </summary>
    Private aspectRatio As String

    ''' <summary>
    ''' Holds height divided by width, for example 1080 / 1920 = 0.5625.
    ''' </summary>
    Private aspectWidthFirst As Single

    ''' <summary>
    ''' Holds width divided by height, the inverse of aspectWidthFirst, for example 1920 / 1080 ≈
    ''' 1.778.
    ''' </summary>
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' モニター解像度を取得
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' Reads the full bounds of the primary screen only. The bounds include the taskbar area,
        ' so a window on a second monitor does not affect these values.
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' Dividing two Integers with / gives a Double, which is then narrowed to Single, so 1080 /
        ' 1920 is stored as 0.5625.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ''' <summary>
    ''' アスペクト比を取得
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim aspectWidth As Single

        ' Recomputes height divided by width instead of reusing aspectWidthFirst. The result is
        ' the same, because prc_Get_MonitorResolution must run first to fill the two fields.
        aspectWidth = monitorHeight / monitorWidth

        ' The match is an exact Single comparison. 0.75, 0.5625 and 0.625 are exact binary
        ' fractions, and 1024 / 1280 narrowed to Single equals 0.8F. For example, 1024x768 matches
        ' "4 : 3", while 1366x768 gives about 0.5622 and falls to Case Else.
        Select Case aspectWidth
            Case 0.75
                aspectRatio = "4 : 3"

            Case 0.8F
                aspectRatio = "5 : 4"

            Case 0.5625
                aspectRatio = "16 : 9"

            Case 0.625
                aspectRatio = "16 : 10"

            Case Else
                ' When no case matches, the quotient's default text form is stored, for example
                ' about "0.5622" for 1366x768.
                aspectRatio = aspectWidth.ToString()
        End Select
    End Sub
    ''' <summary>
    ''' The order matters. The screen size must be read before the aspect ratio is computed, and
    ''' originalSize must be captured before any later SizeChanged event uses it as the divisor.
    ''' </summary>
    Private Sub StaffSalaryMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'モニター解像度を取得
        prc_Get_MonitorResolution()

        'アスペクト比を取得
        prc_Get_AspectRatio()

        ' オリジナルの画面サイズを取得する.
        originalSize = ClientSize

        ' Any exception in the setup is caught and discarded. The combo boxes after the failing
        ' step stay unbound, and the list is not loaded.
        Try
            '****Frm_Load開始****

            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")

                Case 1, 2
            End Select
            ' All four lookup tables live in this one DataSet, and each combo box is bound to its
            ' own table by name.
            Dim dstmp As DataSet

            dstmp = New DataSet
            ' Every lookup table has an integer ID and a display NAME. ValueMember is set to ID,
            ' so SelectedValue reads and writes the integer that is stored in the matching salary
            ' column.
            dstmp.Tables.Add("TARGET_CYCLE")
            dstmp.Tables("TARGET_CYCLE").Columns.Add("ID", GetType(Integer))
            dstmp.Tables("TARGET_CYCLE").Columns.Add("NAME", GetType(String))
            Dim dr As DataRow = dstmp.Tables("TARGET_CYCLE").NewRow()
            dr("ID") = 1
            dr("NAME") = "月払い"
            dstmp.Tables("TARGET_CYCLE").Rows.Add(dr)
            dr = dstmp.Tables("TARGET_CYCLE").NewRow()
            dr("ID") = 2
            dr("NAME") = "半月払い"
            dstmp.Tables("TARGET_CYCLE").Rows.Add(dr)
            ' DropDownList stops free text, so the value can only be one of the table's IDs or no
            ' selection at all.
            ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox1.DataSource = dstmp.Tables("TARGET_CYCLE")
            ComboBox1.DisplayMember = "NAME"
            ComboBox1.ValueMember = "ID"
            ' This default is only momentary, because ListDisplay, called below, ends with
            ' SelectClearDisplay, which sets every combo box to -1.
            ComboBox1.SelectedValue = 1

            ' The table name is used only inside this form to bind ComboBox2. Its IDs 1, 2 and 3
            ' are saved to the 就業種別 column.
            dstmp.Tables.Add("PAYMENY_TYPE")
            dstmp.Tables("PAYMENY_TYPE").Columns.Add("ID", GetType(Integer))
            dstmp.Tables("PAYMENY_TYPE").Columns.Add("NAME", GetType(String))
            dr = dstmp.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 1
            dr("NAME") = "月給"
            dstmp.Tables("PAYMENY_TYPE").Rows.Add(dr)
            dr = dstmp.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 2
            dr("NAME") = "日給"
            dstmp.Tables("PAYMENY_TYPE").Rows.Add(dr)
            dr = dstmp.Tables("PAYMENY_TYPE").NewRow()
            dr("ID") = 3
            dr("NAME") = "時給"
            dstmp.Tables("PAYMENY_TYPE").Rows.Add(dr)
            ComboBox2.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox2.DataSource = dstmp.Tables("PAYMENY_TYPE")
            ComboBox2.DisplayMember = "NAME"
            ComboBox2.ValueMember = "ID"
            ComboBox2.SelectedValue = 1

            ' ID 1 is listed first although 0 is the other option. The saved value is the ID
            ' itself, not the list position.
            dstmp.Tables.Add("所得税徴収")
            dstmp.Tables("所得税徴収").Columns.Add("ID", GetType(Integer))
            dstmp.Tables("所得税徴収").Columns.Add("NAME", GetType(String))
            dr = dstmp.Tables("所得税徴収").NewRow()
            dr("ID") = 1
            dr("NAME") = "する"
            dstmp.Tables("所得税徴収").Rows.Add(dr)
            dr = dstmp.Tables("所得税徴収").NewRow()
            dr("ID") = 0
            dr("NAME") = "しない"
            dstmp.Tables("所得税徴収").Rows.Add(dr)
            ComboBox3.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox3.DataSource = dstmp.Tables("所得税徴収")
            ComboBox3.DisplayMember = "NAME"
            ComboBox3.ValueMember = "ID"
            ComboBox3.SelectedValue = 1

            ' The "none" option has ID 0 and is listed first, and 0 is chosen as the default for
            ' this combo box.
            dstmp.Tables.Add("配偶者控除")
            dstmp.Tables("配偶者控除").Columns.Add("ID", GetType(Integer))
            dstmp.Tables("配偶者控除").Columns.Add("NAME", GetType(String))
            dr = dstmp.Tables("配偶者控除").NewRow()
            dr("ID") = 0
            dr("NAME") = "なし"
            dstmp.Tables("配偶者控除").Rows.Add(dr)
            dr = dstmp.Tables("配偶者控除").NewRow()
            dr("ID") = 1
            dr("NAME") = "あり"
            dstmp.Tables("配偶者控除").Rows.Add(dr)
            ComboBox4.DropDownStyle = ComboBoxStyle.DropDownList
            ComboBox4.DataSource = dstmp.Tables("配偶者控除")
            ComboBox4.DisplayMember = "NAME"
            ComboBox4.ValueMember = "ID"
            ComboBox4.SelectedValue = 0

            ' ListDisplay runs after the two initialisation calls, and it resets the detail
            ' controls, overriding the combo defaults set above.
            Call StaffSalaryMasterInit()
            Call ServerStaffSalaryMasterInit(ds)
            Call ListDisplay()

            '****Frm_Load終了****

        Catch ex As Exception
            '****Frm_Load例外****

        End Try
    End Sub

    ''' <summary>
    ''' Guards the Paint handler so that the DPI is sampled once, not on every repaint.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' The DPI is taken from the paint Graphics, because the form has no Graphics object of its own
    ''' before it first paints.
    ''' </summary>
    Private Sub StaffSalaryMaster_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If Not isIgnoreEvent Then
            ' グラフィックスDPIの取得.
            graphicsDpi = CInt(e.Graphics.DpiX)

            ' Maps the standard Windows DPI steps to scale percentages. For example, 120 DPI
            ' becomes 125, while a value such as 168 matches no case and leaves dpiPercent
            ' unchanged.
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

            ' The flag is set whether or not the DPI matched a case, so an unmatched DPI is never
            ' sampled again.
            isIgnoreEvent = True
        End If
    End Sub

    ''' <summary>
    ''' サイズが変わったときの処理を定義する.
    ''' </summary>
    ''' <param name="sender">イベントの発生元.</param>
    ''' <param name="e">イベント データ.</param>
    Private Sub StaffSalaryMaster_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        ' ウィンドウに対するコントロールのサイズ変換を一時停止する.
        Me.SuspendLayout()

        ' Minimising skips scaling and leaves originalSize untouched, so a later restore is
        ' measured against the size from before the minimise.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' ウィンドウがリサイズされている場合、拡大比を求める.
            Dim sizeRateW As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim sizeRateH As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            ' Control.Scale moves and resizes each control by these two factors. A rate of 1 on an
            ' axis leaves that axis unchanged.
            Dim sizeRate As New SizeF(sizeRateW, sizeRateH)

            ' Only the form's direct child controls are visited here. Control.Scale also scales
            ' the children of any container it is called on.
            For Each c As Control In Me.Controls
                ' チラつきを軽減するため、ListBox と ComboBox の IntegralHeight プロパティーを FALSEにして置く.
                If TypeOf c Is ListBox Then
                    ' With IntegralHeight off, list boxes take the exact scaled height instead of
                    ' snapping to a whole number of items.
                    DirectCast(c, ListBox).IntegralHeight = False
                End If
                If TypeOf c Is ComboBox Then
                    DirectCast(c, ComboBox).IntegralHeight = False
                End If

                ' コントロールのフォントを変更する.
                Dim tmpRate As Single = c.Font.Size * sizeRate.Height
                ' A new Font is built because Font.Size is read-only. Family, style and unit are
                ' carried over unchanged.
                c.Font = New System.Drawing.Font(c.Font.FontFamily, tmpRate, c.Font.Style, c.Font.Unit)

                ' コントロールのサイズ、位置、フォントのサイズ変更.
                c.Scale(sizeRate)
            Next
            ' オリジナルのウィンドウサイズを変更する.
            originalSize = Me.ClientSize
        End If
        ' This call pairs with the SuspendLayout above and runs on the minimised path as well, so
        ' layout is always resumed.
        Me.ResumeLayout()
    End Sub

    Private Sub StaffSalaryMaster_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles MyBase.ResizeEnd

    End Sub
    ''' <summary>
    ''' マスタ更新
    ''' </summary>
    Private Sub MasterDataUpdate()

        ' Every database call in this method goes through this one instance.
        Dim pub As New InterfaceMulti

        '****MasterDataUpdate開始****

        Try

            ' Clone copies the schema without the rows, so ds1 ends up holding exactly the one row
            ' built below.
            Dim dstmp = ds.Tables("MasterStaffSalary").Clone
            ' The table name must match the name passed to DataBaseUpdate and ServerUp below.
            dstmp.TableName = "MasterStaffSalary"
            Dim ds1 As New DataSet
            ds1.Tables.Add(dstmp)
            Dim dr As DataRow

            dr = ds1.Tables("MasterStaffSalary").NewRow()
            ' The three organisation codes are taken from the first row of DataUser, the same
            ' source ListDisplay filters on, so the row is saved under the scope that was listed.
            dr("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            dr("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            dr("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' The grid's current row index is used directly as the table row index. This holds
            ' because the grid is bound to MasterStaffSalary with sorting disabled. If no cell is
            ' current, the call throws, and the Catch below shows the message.
            dr("STAFF_CODE") = ds.Tables("MasterStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_CODE")

            dr("STAFF_NAME") = ds.Tables("MasterStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex).Item("STAFF_NAME")
            ' A combo box cleared to -1 and never chosen again is saved with whatever
            ' SelectedValue returns for no selection.
            dr("支給サイクル") = ComboBox1.SelectedValue
            dr("就業種別") = ComboBox2.SelectedValue
            ' The text "設定なし" (not set) is stored as the sentinel -1, which SelectDataDisplay
            ' turns back into the same text.
            If Label2.Text = "設定なし" Then
                dr("始業時刻") = -1
            Else
                ' Removing the colon turns clock text into an hhmm integer. For example, "8:30"
                ' becomes 830, and SelectDataDisplay later shows it as "08:30".
                dr("始業時刻") = CInt(Replace(Label2.Text, ":", ""))
            End If

            If Label5.Text = "設定なし" Then
                dr("終業時刻") = -1
            Else
                dr("終業時刻") = CInt(Replace(Label5.Text, ":", ""))
            End If
            ' Thousands separators are removed before conversion, so "1,500" becomes 1500. A blank
            ' label throws here, so a save needs a record to have been displayed first.
            dr("就業時間") = CInt(Replace(Label7.Text, ",", ""))
            dr("休憩時間") = CInt(Replace(Label8.Text, ",", ""))
            If Label9.Text = "設定なし" Then
                dr("深夜残業開始時間") = -1
            Else
                dr("深夜残業開始時間") = CInt(Replace(Label9.Text, ":", ""))
            End If
            ' The currency fields go through CInt, so any fractional part is rounded away. The
            ' four rate fields below use CDbl and keep their decimals.
            dr("時給単価") = CInt(Replace(Label15.Text, ",", ""))
            dr("日給単価") = CInt(Replace(Label16.Text, ",", ""))
            dr("基本給") = CInt(Replace(Label17.Text, ",", ""))
            ' CDbl keeps the decimals that the "#,0.00" display format shows. For example, "1.25"
            ' is stored as 1.25.
            dr("時間外") = CDbl(Replace(Label10.Text, ",", ""))
            dr("深夜残業") = CDbl(Replace(Label11.Text, ",", ""))
            dr("休日出勤") = CDbl(Replace(Label12.Text, ",", ""))
            dr("休日深夜") = CDbl(Replace(Label13.Text, ",", ""))
            dr("役職手当") = CInt(Replace(Label19.Text, ",", ""))
            dr("皆勤手当") = CInt(Replace(Label20.Text, ",", ""))
            dr("住宅手当") = CInt(Replace(Label21.Text, ",", ""))
            dr("家族手当") = CInt(Replace(Label22.Text, ",", ""))
            dr("特別手当") = CInt(Replace(Label23.Text, ",", ""))
            dr("その他手当") = CInt(Replace(Label24.Text, ",", ""))
            dr("通勤非課税") = CInt(Replace(Label14.Text, ",", ""))
            dr("通勤課税") = CInt(Replace(Label18.Text, ",", ""))
            dr("健康保険") = CInt(Replace(Label27.Text, ",", ""))
            dr("厚生年金") = CInt(Replace(Label28.Text, ",", ""))
            dr("雇用保険") = CInt(Replace(Label29.Text, ",", ""))
            dr("介護保険") = CInt(Replace(Label30.Text, ",", ""))
            dr("住民税") = CInt(Replace(Label31.Text, ",", ""))
            dr("その他控除") = CInt(Replace(Label34.Text, ",", ""))
            ' The two deduction combo boxes store their lookup ID: 0 or 1 for spousal deduction
            ' and 1 or 0 for income-tax withholding.
            dr("配偶者控除") = ComboBox4.SelectedValue
            dr("扶養控除人数") = CInt(Replace(Label32.Text, ",", ""))
            dr("所得税徴収") = ComboBox3.SelectedValue
            ' The row is stamped with the value BUSINESS_TODAY returns, not with the clock time.
            dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ' Rows.Add must come before the query text is built, because the WHERE values below
            ' are read back from row 0.
            ds1.Tables("MasterStaffSalary").Rows.Add(dr)

            Dim sqltxt As String

            ' The query picks out the existing record by its four key columns. Each key value is
            ' joined into the text as it converts to a string, and no quotes are added around it.
            sqltxt = "SELECT *"
            sqltxt = sqltxt & " FROM MasterStaffSalary"
            sqltxt = sqltxt & " WHERE CORP_CODE = " & ds1.Tables("MasterStaffSalary").Rows(0).Item("CORP_CODE")
            sqltxt = sqltxt & " AND SECTYPE_CODE = " & ds1.Tables("MasterStaffSalary").Rows(0).Item("SECTYPE_CODE")
            sqltxt = sqltxt & " AND SECTION_CODE = " & ds1.Tables("MasterStaffSalary").Rows(0).Item("SECTION_CODE")
            sqltxt = sqltxt & " AND STAFF_CODE = " & ds1.Tables("MasterStaffSalary").Rows(0).Item("STAFF_CODE")
            Dim ret As Boolean
            ' A False result ends the method, so ServerUp is reached only after the local update
            ' reports success.
            ret = pub.DataBaseUpdate(sqltxt, ds1, "MasterStaffSalary", 2, -1, False, 0)
            If ret = False Then
                Exit Sub
            End If

            '----------------------------------------------------------------------
            '通信処理
            '----------------------------------------------------------------------
            Call ServerUp(sqltxt, ds1, "MasterStaffSalary", 2)

            '****MasterDataUpdate終了****
        Catch ex As Exception
            '****MasterDataUpdate例外****
            Dim msg As New MessageFormBox
            ' Any exception from building or saving the row is shown in a modal message box, which
            ' is then closed and disposed. No exception is passed on to the caller.
            msg.MessageText = ex.Message
            msg.MessageMode = 0
            msg.ShowDialog()
            msg.Close()
            msg.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' リスト表示
    ''' </summary>
    Private Sub ListDisplay()

        ' ListDisplay is called from Load and after every save, so this instance is created on
        ' each reload.
        Dim pub As New InterfaceMulti

        '****ListDisplay開始****

        Try
            '****スタッフD/B読込****
            Dim sqltxt As String

            ' Reads every salary row for the user's three organisation codes, ordered by
            ' STAFF_CODE. That order is the row order the grid shows and the order the row index
            ' relies on.
            sqltxt = "SELECT *"
            sqltxt = sqltxt & " FROM MasterStaffSalary"
            sqltxt = sqltxt & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sqltxt = sqltxt & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sqltxt = sqltxt & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sqltxt = sqltxt & " ORDER BY STAFF_CODE"

            Dim ret As Integer
            ' The rows go into MasterStaffSalaryBase, which serves as the unfiltered source that
            ' the search handler filters.
            ret = pub.DataBaseRead(sqltxt, ds, "MasterStaffSalaryBase", -1, False, 0)
            ' Copy takes both schema and rows, so filtering the display table later never changes
            ' the base table.
            Dim dstmp = ds.Tables("MasterStaffSalaryBase").Copy
            dstmp.TableName = "MasterStaffSalary"
            ' Tables.Add throws if the name already exists, so any old MasterStaffSalary table is
            ' removed first.
            If fncDataSetCheck(ds, "MasterStaffSalary") Then
                ds.Tables.Remove("MasterStaffSalary")
            End If
            ds.Tables.Add(dstmp)

            ' After rebinding, the detail controls are cleared, so every edit button stays
            ' inactive until a row is clicked again.
            Call subDataGridView(DataGridViewList, ds.Tables("MasterStaffSalary"))
            Call SelectClearDisplay()

            '****ListDisplay終了****
        Catch ex As Exception
            '****ListDisplay例外****

        End Try
    End Sub
    ''' <summary>
    ''' グリッドビュー制御
    ''' </summary>
    ''' <param name="DGV"></param>
    ''' <param name="dt"></param>
    Private Sub subDataGridView(ByVal DGV As DataGridView,
                            ByVal dt As DataTable)
        ' Declared outside the Try so the Catch can create and show the message box.
        Dim msg As MessageFormBox

        '****subDataGridView開始****
        Try
            Dim MBColum As New DataGridViewTextBoxColumn
            Dim AddbtnColum As New DataGridViewButtonColumn
            '****DataGridViewの設定****
            With DGV
                ' The columns are cleared on every call, because this method runs on each reload
                ' and each search and the columns would otherwise pile up.
                .Columns.Clear()
                '**DataGridViewをリセット**
                .AutoGenerateColumns = False
                '**列を自動生成しない**
                .DataSource = dt
                '**行を追加する**
                MBColum = New DataGridViewTextBoxColumn
                '列テキストボックスを追加
                MBColum.DataPropertyName = "STAFF_NAME"
                '列に対するテーブルのカラムを指定
                MBColum.Name = "STAFF_NAME"
                '列の隠しIDを設定
                MBColum.HeaderText = "名前"
                '列見出しを設定
                .Columns.Add(MBColum)
                '列に追加
                '**DataGridViewの設定**
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                ' Header colours set in the header style take effect only when visual styles are
                ' turned off for the headers.
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                ' This is overridden a few lines below by DisableResizing, so the header stays at
                ' the height of 30 set in between.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                ' Uses the shared grid font settings, so the headers match the cell font set on
                ' the name column below.
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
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
                ' The grid is for choosing a row only. Values are edited through the labels and
                ' entry dialogs, never in the cells.
                .ReadOnly = True
                '読み取り専用にする
                .RowHeadersVisible = False
                '行ヘッダーを表示しない
                .AllowUserToAddRows = False
                ' With both the add and delete options off, the grid's rows always match the bound
                ' table row for row.
                .AllowUserToDeleteRows = False
                '行の削除を禁止する
                .AllowUserToResizeColumns = True
                '列の幅の変更をすことが可能である
                .AllowUserToResizeRows = False
                '行の高さの変更をすることを禁止する
                .ScrollBars = ScrollBars.Both
                '自動的にスクロールバーを表示する
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                '行全体を選択する
                .MultiSelect = False
                '複数選択を禁止する
                .Cursor = Cursors.Hand
                '**カラムの位置と幅**
                .Columns("STAFF_NAME").Width = 298
                ' STAFF_NAME is the only column added. The other table columns stay in the data
                ' but are not shown, because AutoGenerateColumns is off.
                .Columns("STAFF_NAME").Visible = True
                ' NotSortable keeps the grid in table order, which MasterDataUpdate and the cell
                ' click rely on when they use the row index as the table index.
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' The row height is set row by row after binding. An empty table skips the loop.
                If .Rows.Count <> 0 Then
                    For intRow = 0 To (.Rows.Count - 1)
                        .Rows(intRow).Height = 30
                    Next
                End If

                ' Clearing the selection and the current cell means SelectedRows is 0 after each
                ' rebind, so the save button does nothing until a row is clicked.
                Call .ClearSelection()
                .CurrentCell = Nothing
            End With

        Catch ex As Exception
            '****subDataGridView例外****
            msg = New MessageFormBox
            ' A failure while building the grid is reported to the user in a modal message box,
            ' not re-thrown.
            msg.MessageText = ex.Message
            msg.MessageMode = 0
            msg.ShowDialog()
            msg.Close()
            msg.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' グリッドクリック処理
    ''' </summary>
    Private Sub DataGridViewList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewList.CellClick

        Try
            ' A row index of -1 means the header was clicked, so there is no record to show.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            ' The grid row index is passed on as the MasterStaffSalary row index, which relies on
            ' the grid being unsorted.
            Call SelectDataDisplay(e.RowIndex)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' データ表示
    ''' </summary>
    Private Sub SelectDataDisplay(ByVal Row As Integer)

        ' Any conversion failure, such as CInt on a null column, ends the fill without a message.
        ' The labels after that point keep their earlier text.
        Try

            Label4.Text = ds.Tables("MasterStaffSalary").Rows(Row).Item("STAFF_NAME")
            ComboBox1.SelectedValue = ds.Tables("MasterStaffSalary").Rows(Row).Item("支給サイクル")
            ComboBox2.SelectedValue = ds.Tables("MasterStaffSalary").Rows(Row).Item("就業種別")
            ' The Object value is compared with -1 through late binding. -1 is the sentinel that
            ' MasterDataUpdate writes for "not set".
            If ds.Tables("MasterStaffSalary").Rows(Row).Item("始業時刻") = -1 Then
                Label2.Text = "設定なし"
            Else
                ' The "00:00" format puts a literal colon between the digit pairs. For example,
                ' 830 becomes "08:30" and 1730 becomes "17:30".
                Label2.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("始業時刻")).ToString("00:00")
            End If

            If ds.Tables("MasterStaffSalary").Rows(Row).Item("終業時刻") = -1 Then
                Label5.Text = "設定なし"
            Else
                Label5.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("終業時刻")).ToString("00:00")
            End If
            ' Working and break times are shown as raw values without the "#,0" format, so 1500
            ' shows as "1500". The save step removes commas either way.
            Label7.Text = ds.Tables("MasterStaffSalary").Rows(Row).Item("就業時間")
            Label8.Text = ds.Tables("MasterStaffSalary").Rows(Row).Item("休憩時間")
            If ds.Tables("MasterStaffSalary").Rows(Row).Item("深夜残業開始時間") = -1 Then
                Label9.Text = "設定なし"
            Else
                Label9.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("深夜残業開始時間")).ToString("00:00")
            End If
            ' "#,0" adds thousands separators. For example, 250000 is shown as "250,000", and the
            ' save step strips the commas again.
            Label15.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("時給単価")).ToString("#,0")
            Label16.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("日給単価")).ToString("#,0")
            Label17.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("基本給")).ToString("#,0")
            ' The rate fields use two decimals. For example, 1.25 is shown as "1.25", and 1250 as
            ' "1,250.00".
            Label10.Text = CDbl(ds.Tables("MasterStaffSalary").Rows(Row).Item("時間外")).ToString("#,0.00")
            Label11.Text = CDbl(ds.Tables("MasterStaffSalary").Rows(Row).Item("深夜残業")).ToString("#,0.00")
            Label12.Text = CDbl(ds.Tables("MasterStaffSalary").Rows(Row).Item("休日出勤")).ToString("#,0.00")
            Label13.Text = CDbl(ds.Tables("MasterStaffSalary").Rows(Row).Item("休日深夜")).ToString("#,0.00")
            Label19.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("役職手当")).ToString("#,0")
            Label20.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("皆勤手当")).ToString("#,0")
            Label21.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("住宅手当")).ToString("#,0")
            Label22.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("家族手当")).ToString("#,0")
            Label23.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("特別手当")).ToString("#,0")
            Label24.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("その他手当")).ToString("#,0")
            Label14.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("通勤非課税")).ToString("#,0")
            Label18.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("通勤課税")).ToString("#,0")
            Label27.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("健康保険")).ToString("#,0")
            Label28.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("厚生年金")).ToString("#,0")
            Label29.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("雇用保険")).ToString("#,0")
            Label30.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("介護保険")).ToString("#,0")
            Label31.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("住民税")).ToString("#,0")
            Label34.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("その他控除")).ToString("#,0")
            ' Setting SelectedValue to the stored ID selects the matching lookup row.
            ComboBox4.SelectedValue = ds.Tables("MasterStaffSalary").Rows(Row).Item("配偶者控除")
            Label32.Text = CInt(ds.Tables("MasterStaffSalary").Rows(Row).Item("扶養控除人数")).ToString("#,0")
            ComboBox3.SelectedValue = ds.Tables("MasterStaffSalary").Rows(Row).Item("所得税徴収")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' データクリア
    ''' </summary>
    Private Sub SelectClearDisplay()

        Try

            ' Emptying the labels is what turns off the edit buttons, because each button handler
            ' exits when its label is blank.
            Label4.Text = ""
            ' -1 is not an ID in any of the lookup tables, so none of the combo boxes keeps a
            ' valid choice after this.
            ComboBox1.SelectedValue = -1
            ComboBox2.SelectedValue = -1
            Label2.Text = ""
            Label5.Text = ""
            Label7.Text = ""
            Label8.Text = ""
            Label9.Text = ""
            Label15.Text = ""
            Label16.Text = ""
            Label17.Text = ""
            Label10.Text = ""
            Label11.Text = ""
            Label12.Text = ""
            Label13.Text = ""
            Label19.Text = ""
            Label20.Text = ""
            Label21.Text = ""
            Label22.Text = ""
            Label23.Text = ""
            Label24.Text = ""
            Label14.Text = ""
            Label18.Text = ""
            Label27.Text = ""
            Label28.Text = ""
            Label29.Text = ""
            Label30.Text = ""
            Label31.Text = ""
            Label34.Text = ""
            ComboBox4.SelectedValue = -1
            Label32.Text = ""
            ComboBox3.SelectedValue = -1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles the save button: it saves the current fields and then reloads the list.
    ''' </summary>
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click

        Try
            ' A row must be selected. After every rebind the selection is cleared, so a row has to
            ' be clicked first.
            If DataGridViewList.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            '----------------------------------------------------------------------
            '■マスタ更新
            '----------------------------------------------------------------------
            Call MasterDataUpdate()
            '----------------------------------------------------------------------
            '■リスト再表示
            '----------------------------------------------------------------------
            Call ListDisplay()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it was opened with ShowDialog, and the caller
    ''' receives OK.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click

        Try
            '----------------------------------------------------------------------
            '■終了画面を閉じる
            '----------------------------------------------------------------------
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the base rows on each search, so the filter always runs over current data.
    ''' </summary>
    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        Dim pub As New InterfaceMulti
        Try
            '****スタッフD/B読込****
            Dim sqltxt As String

            sqltxt = "SELECT *"
            sqltxt = sqltxt & " FROM MasterStaffSalary"
            sqltxt = sqltxt & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sqltxt = sqltxt & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sqltxt = sqltxt & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sqltxt = sqltxt & " ORDER BY STAFF_CODE"

            Dim ret As Integer
            ' Refreshes MasterStaffSalaryBase with the same query ListDisplay uses.
            ret = pub.DataBaseRead(sqltxt, ds, "MasterStaffSalaryBase", -1, False, 0)
            ' With an empty search box, the display table becomes a full copy, the same as a plain
            ' reload.
            If txtSearch.Text = "" Then
                Dim dstmp = ds.Tables("MasterStaffSalaryBase").Copy
                dstmp.TableName = "MasterStaffSalary"
                If fncDataSetCheck(ds, "MasterStaffSalary") Then
                    ds.Tables.Remove("MasterStaffSalary")
                End If
                ds.Tables.Add(dstmp)

            Else
                ' The full copy is put in place first, so the match test below has a
                ' MasterStaffSalary table to clear or replace.
                Dim dstmp11 = ds.Tables("MasterStaffSalaryBase").Copy
                dstmp11.TableName = "MasterStaffSalary"
                If fncDataSetCheck(ds, "MasterStaffSalary") Then
                    ds.Tables.Remove("MasterStaffSalary")
                End If
                ds.Tables.Add(dstmp11)

                ' A DataTable expression LIKE with * at both ends matches the text anywhere in the
                ' name. The search text is escaped by fncEscapeLikeText before it goes into the
                ' filter. The filter is run twice, once to count the matches and once to copy
                ' them.
                If ds.Tables("MasterStaffSalaryBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                    Dim dstmp = ds.Tables("MasterStaffSalaryBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'")
                    ' CopyToDataTable throws when there are no rows, which is why the count check
                    ' above guards this branch.
                    Dim dstmp1 = dstmp.CopyToDataTable
                    dstmp1.TableName = "MasterStaffSalary"
                    If fncDataSetCheck(ds, "MasterStaffSalary") Then
                        ds.Tables.Remove("MasterStaffSalary")
                    End If
                    ' The filtered table replaces the full copy. The grid row index now points
                    ' into this filtered table, and MasterDataUpdate uses that index.
                    ds.Tables.Add(dstmp1)
                Else

                    ' When nothing matches, the full copy is emptied but keeps its schema, so the
                    ' grid shows no rows.
                    ds.Tables("MasterStaffSalary").Clear()
                End If

            End If

            ' The grid is rebound and the detail controls are cleared after every search, matching
            ' what ListDisplay does.
            Call subDataGridView(DataGridViewList, ds.Tables("MasterStaffSalary"))
            Call SelectClearDisplay()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the start-time button. The other two time buttons follow the same steps for their
    ''' own labels.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        '****始業時刻****
        Try
            Dim h1 As Integer = 0
            Dim n1 As Integer = 0
            ' A blank label means no record is displayed, so there is nothing to edit.
            If Label2.Text = "" Then
                Exit Sub
            ElseIf Label2.Text <> "設定なし" Then
                ' The label text is turned into a four-digit hhmm string and split. For example,
                ' "8:30" becomes 830, then "0830", giving h1 = 8 and n1 = 30. For "設定なし" both stay
                ' 0, so the dialog opens at 0:00.
                h1 = Mid(CInt(Replace(Label2.Text, ":", "")).ToString("0000"), 1, 2)
                n1 = Mid(CInt(Replace(Label2.Text, ":", "")).ToString("0000"), 3, 2)
            End If
            Dim entryfrm As New EntryTimeOnly
            entryfrm.ENTRY_LABEL = Button2.Text
            ' Builds today's date at h1:n1 by joining the DateSerial and TimeSerial text and
            ' parsing it back with CDate. Only the time part is used afterwards.
            entryfrm.ENTRY_DATE = CDate(DateSerial(Now().Year, Now().Month, Now().Day) & " " & TimeSerial(h1, n1, 0))
            ' The dialog result decides what happens to the label. OK writes the new time, Abort
            ' resets the label to "設定なし", and Cancel or any other result leaves it unchanged. The
            ' dialog is closed and disposed on every path.
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    ' "H:mm" has no leading zero for the hour. For example, 8:05 shows as "8:05",
                    ' which the save step turns into 805.
                    Label2.Text = entryfrm.ENTRY_DATE.ToString("H:mm")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    Label2.Text = "設定なし"
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Handles the working-time button. Unlike the time buttons, Abort here leaves the label
    ''' unchanged.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        '****就業時間****
        Try

            If Label7.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button4.Text
            ' The label text loses its commas before conversion, so a value of 1,500 opens the
            ' dialog at 1500.
            entryfrm.ENTRY_NUM = CInt(Replace(Label7.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    ' The value written back is formatted with "#,0", so the save step has to
                    ' strip the commas again.
                    Label7.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Handles the overtime-rate button. This field and the three other rate fields below are
    ''' converted with CDbl and shown with "#,0.00", so their decimals are kept.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        '****時間外****
        Try

            If Label10.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button6.Text
            ' CDbl keeps the decimals. For example, "1.25" opens the dialog at 1.25.
            entryfrm.ENTRY_NUM = CDbl(Replace(Label10.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label10.Text = entryfrm.ENTRY_NUM.ToString("#,0.00")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the end-time button with the same steps as the start time, but for Label5, which is
    ''' saved to 終業時刻.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        '****終業時刻****
        Try
            Dim h1 As Integer = 0
            Dim n1 As Integer = 0
            If Label5.Text = "" Then
                Exit Sub
            ElseIf Label5.Text <> "設定なし" Then
                h1 = Mid(CInt(Replace(Label5.Text, ":", "")).ToString("0000"), 1, 2)
                n1 = Mid(CInt(Replace(Label5.Text, ":", "")).ToString("0000"), 3, 2)
            End If
            Dim entryfrm As New EntryTimeOnly
            entryfrm.ENTRY_LABEL = Button3.Text
            ' The time is anchored to today's date only to build a DateTime for the dialog. The
            ' date part is never stored.
            entryfrm.ENTRY_DATE = CDate(DateSerial(Now().Year, Now().Month, Now().Day) & " " & TimeSerial(h1, n1, 0))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label5.Text = entryfrm.ENTRY_DATE.ToString("H:mm")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    ' Abort marks the end time as "not set", which MasterDataUpdate stores as -1.
                    Label5.Text = "設定なし"
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button for the late-night overtime start time, Label9. The steps are the same as
    ''' for the other two time buttons, and the value is saved to 深夜残業開始時間.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        '****深夜残業開始****
        Try
            Dim h1 As Integer = 0
            Dim n1 As Integer = 0
            If Label9.Text = "" Then
                Exit Sub
            ElseIf Label9.Text <> "設定なし" Then
                h1 = Mid(CInt(Replace(Label9.Text, ":", "")).ToString("0000"), 1, 2)
                n1 = Mid(CInt(Replace(Label9.Text, ":", "")).ToString("0000"), 3, 2)
            End If
            Dim entryfrm As New EntryTimeOnly
            entryfrm.ENTRY_LABEL = Button1.Text
            entryfrm.ENTRY_DATE = CDate(DateSerial(Now().Year, Now().Month, Now().Day) & " " & TimeSerial(h1, n1, 0))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label9.Text = entryfrm.ENTRY_DATE.ToString("H:mm")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    Label9.Text = "設定なし"
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the break-time button for Label8. It uses integer conversion like working time, so
    ''' any decimals from the dialog are rounded by the format.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        '****休憩時間****
        Try
            If Label8.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button5.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label8.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label8.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the late-night rate button for Label11. It uses the same two-decimal handling as the
    ''' overtime rate.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        '****深夜率****
        Try

            If Label11.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button7.Text
            entryfrm.ENTRY_NUM = CDbl(Replace(Label11.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label11.Text = entryfrm.ENTRY_NUM.ToString("#,0.00")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Handles the holiday-work rate button for Label12, using the same two-decimal handling.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        '****休日出勤****
        Try

            If Label12.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button8.Text
            entryfrm.ENTRY_NUM = CDbl(Replace(Label12.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label12.Text = entryfrm.ENTRY_NUM.ToString("#,0.00")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the holiday late-night rate button for Label13. It is the last of the four CDbl rate
    ''' fields.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        '****休深夜****
        Try

            If Label13.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button9.Text
            entryfrm.ENTRY_NUM = CDbl(Replace(Label13.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label13.Text = entryfrm.ENTRY_NUM.ToString("#,0.00")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the hourly-rate button for Label15. This and the remaining buttons hold whole
    ''' amounts, converted with CInt and shown with "#,0".
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

        '****時給単価****
        Try

            If Label15.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button12.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label15.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label15.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the daily-rate button for Label16, saved to 日給単価.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click

        '****日給単価****
        Try

            If Label16.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button13.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label16.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label16.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the base-salary button for Label17, saved to 基本給. For example, 250000 is written
    ''' back as "250,000".
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        '****基本給****
        Try

            If Label17.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button14.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label17.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label17.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the position-allowance button for Label19. This is the first of six allowance
    ''' buttons that share the same integer steps.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        '****役職手当****
        Try

            If Label19.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button16.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label19.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label19.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the attendance-allowance button for Label20.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        '****皆勤手当****
        Try

            If Label20.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button17.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label20.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label20.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the housing-allowance button for Label21.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        '****住宅手当****
        Try

            If Label21.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button18.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label21.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label21.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the family-allowance button for Label22.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        '****家族手当****
        Try

            If Label22.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button19.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label22.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label22.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the special-allowance button for Label23.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        '****特別手当****
        Try

            If Label23.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button20.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label23.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label23.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button for other allowances, Label24.
    ''' </summary>
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        '****その他手当****
        Try

            If Label24.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button21.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label24.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label24.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button for the non-taxable commuting amount, Label14, which is saved to 通勤非課税.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        '****通勤非課****
        Try

            If Label14.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button10.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label14.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label14.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button for the taxable commuting amount, Label18, which is saved to 通勤課税.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        '****通勤課****
        Try

            If Label18.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button15.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label18.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label18.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the health-insurance button for Label27. This is the first of the deduction amounts,
    ''' saved with the same comma stripping.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        '****健康保険****
        Try

            If Label27.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button23.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label27.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label27.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the pension button for Label28.
    ''' </summary>
    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        '****厚生年金****
        Try

            If Label28.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button24.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label28.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label28.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the employment-insurance button for Label29.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        '****雇用保険****
        Try

            If Label29.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button25.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label29.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label29.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the long-term care insurance button for Label30.
    ''' </summary>
    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        '****介護保険****
        Try

            If Label30.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button26.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label30.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label30.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the resident-tax button for Label31.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        '****住民税****
        Try

            If Label31.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button27.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label31.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label31.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button for other deductions, Label34, saved to その他控除.
    ''' </summary>
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        '****その他控除****
        Try

            If Label34.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button29.Text
            entryfrm.ENTRY_NUM = CInt(Replace(Label34.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label34.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the dependents-count button for Label32. The count uses the same "#,0" format as the
    ''' amounts, so a value of 2 shows as "2", and the save step converts it back with CInt.
    ''' </summary>
    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        '****扶養人数****
        Try

            If Label32.Text = "" Then
                Exit Sub
            End If
            Dim entryfrm As New EntryNum
            entryfrm.ENTRY_LABEL = Button28.Text
            ' The current count seeds the dialog. Only an OK result replaces it, and Abort leaves
            ' it unchanged like the other number fields.
            entryfrm.ENTRY_NUM = CInt(Replace(Label32.Text, ",", ""))
            Select Case entryfrm.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label32.Text = entryfrm.ENTRY_NUM.ToString("#,0")
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    entryfrm.Close()
                    entryfrm.Dispose()
                Case Else
                    entryfrm.Close()
                    entryfrm.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub
End Class
