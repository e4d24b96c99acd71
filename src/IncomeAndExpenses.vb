''' <summary>
''' Shows one month's income and spending for the current user's CORP_CODE, SECTYPE_CODE and
''' SECTION_CODE, using the shared dataset ds. Load copies BUSINESS_YM into ButtonYM and calls
''' ListDisplay. ListDisplay reads the month back from that button text, loads sales summaries,
''' deposit and withdrawal records and expenses into ds, and totals them into small DataTables. It
''' binds those tables to nine grids through subDataGridViewData and subDataGridViewBalance. Button1
''' and Button2 switch between a per-description view and a line-by-line view by changing Button1's
''' BackColor, which ListDisplay reads; ButtonYM opens a month picker that runs the same refresh,
''' and resizing rescales every control against the last recorded client size.
''' </summary>
Public Class IncomeAndExpenses

#Region "定数"

    ''' <summary>
    ''' Client size that the next SizeChanged compares against. Load sets it, and each non-minimized
    ''' rescale replaces it, so each scale factor is relative to the previous size and not to the
    ''' designer size.
    ''' </summary>
    Private originalSize As Size        'フォームのもともとの大きさ
    ''' <summary>
    ''' Filled once, on the first Paint, from the horizontal DPI of the paint Graphics.
    ''' </summary>
    Private graphicsDpi As Integer      '使用中のDPI設定値
    ''' <summary>
    ''' Stays 0 unless the first Paint sees 96, 120, 144 or 192 DPI.
    ''' </summary>
    Private dpiPercent As Integer       '使用中のDPI%

    Private monitorWidth As Integer     'モニター解像度（幅）
    Private monitorHeight As Integer    'モニター解像度（高さ）
    ''' <summary>
    ''' A label such as "16 : 9" for the four recognised height/width ratios; otherwise the ratio's
    ''' own text.
    ''' </summary>
    Private aspectRatio As String '縦横比
    ''' <summary>
    ''' Holds height divided by width, while aspectHeightFirst holds width divided by height; a 1920
    ''' by 1080 screen gives 0.5625 and about 1.778.
    ''' </summary>
    Private aspectWidthFirst As Single  '初期縦横比（幅）
    Private aspectHeightFirst As Single '初期縦横比（高さ）

    ''' <summary>
    ''' False until the first Paint has read the DPI, then True, so later Paint events do nothing.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False    '初回のPaintイベントを飛ばすためのフラグ

#End Region

#Region "宣言"

    ''' <summary>
    ''' Business month as a yyyyMM integer. Load formats it into ButtonYM, and ButtonYM is the only
    ''' place ListDisplay reads the month from, so the caller sets this before the form loads.
    ''' </summary>
    Public BUSINESS_YM As Integer

#End Region

#Region "内部処理"

    ''' <summary>
    ''' Reads the pixel size of the primary screen only; other monitors are not considered.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' モニターの解像度を取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' 初期アスペクト比を計算
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub

    ''' <summary>
    ''' Needs prc_Get_MonitorResolution to run first, because it divides the stored height by the
    ''' stored width.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()

        ' アスペクト比を計算
        Dim ratio As Single = monitorHeight / monitorWidth

        ' Matching uses exact Single equality, so only ratios that equal one of these values get a
        ' label. For example, 1080 over 1920 is exactly 0.5625 and gives "16 : 9", while 768 over
        ' 1366 falls through to Case Else.
        Select Case ratio
            Case 0.75F : aspectRatio = "4 : 3"
            Case 0.8F : aspectRatio = "5 : 4"
            Case 0.5625F : aspectRatio = "16 : 9"
            Case 0.625F : aspectRatio = "16 : 10"
            Case Else
                ' カスタムアスペクト比
                aspectRatio = ratio.ToString()
        End Select

    End Sub

    ''' <summary>
    ''' The order matters here. originalSize must be recorded before any rescale. ButtonYM and
    ''' Button1's colour must be set before ListDisplay, because ListDisplay parses the month from
    ''' ButtonYM and picks the view from Button1's BackColor.
    ''' </summary>
    Private Sub IncomeAndExpenses_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' モニター解像度の取得
        prc_Get_MonitorResolution()

        ' アスペクト比の取得
        prc_Get_AspectRatio()

        'フォームのもともとの大きさを記録
        originalSize = Me.ClientSize

        '画面初期表示
        Dim instanceInterfaceMulti As New InterfaceMulti

        Try
            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1    '現金主義決算
                Case 2    '発生主義取引
            End Select

            ' The custom format "0000/00" pads to four digits and inserts a slash before the last
            ' two, so 123456 shows as "1234/56".
            Me.ButtonYM.Text = BUSINESS_YM.ToString("0000/00")
            ' Green on Button1 selects the grouped view in ListDisplay; setting Button2's colour
            ' to Nothing returns it to the default.
            Me.Button1.BackColor = Color.Green
            Me.Button2.BackColor = Nothing
            Call ListDisplay()

            '画面タイトル設定
            Me.Text = GlobalInformation.BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception
            ' Any exception from the steps above is shown in a modal MessageFormBox, which is then
            ' closed and disposed; the form itself stays open.
            Dim ConfirmForm As New MessageFormBox With {
                .MessageText = ex.Message.ToString,
                .MessageMode = 0
                }
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Only the first Paint does any work: it maps the DPI to a scaling percent (96 to 100, 120 to
    ''' 125, 144 to 150, 192 to 200). Any other DPI leaves dpiPercent as it was.
    ''' </summary>
    Private Sub IncomeAndExpenses_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        'グラフィックスオブジェクトからDPIの設定値を取得
        If Me.isIgnoreEvent = False Then
            ' DpiX is the horizontal resolution of the surface being painted; it is 96 at 100
            ' percent scaling.
            Me.graphicsDpi = CInt(e.Graphics.DpiX())
            Select Case Me.graphicsDpi
                Case 96 : Me.dpiPercent = 100
                Case 120 : Me.dpiPercent = 125
                Case 144 : Me.dpiPercent = 150
                Case 192 : Me.dpiPercent = 200
            End Select
            Me.isIgnoreEvent = True
        End If

    End Sub

    ''' <summary>
    ''' Scales every direct child of the form by how much the client area changed since the last
    ''' recorded size. For example, height going from 600 to 900 and width from 800 to 1000 gives
    ''' mag_y 1.5 and mag_x 1.25. A 10-point font then becomes 15 points, and each control's bounds
    ''' scale by 1.25 across and 1.5 down.
    ''' </summary>
    Private Sub IncomeAndExpenses_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Suspend and Resume batch the layout work, so controls are not laid out again after each
        ' individual change.
        Me.SuspendLayout()

        'フォームの新しいサイズを元に拡大率を計算
        Dim mag_x As Single
        Dim mag_y As Single

        ' The rescale is skipped while minimized, and originalSize is left unchanged then.
        ' Restoring to the same size therefore compares against the size before minimizing and
        ' gives factors of 1.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Divides by the previous client size, which is stored at the end of the last pass.
            mag_x = CSng(Me.ClientSize.Width / Me.originalSize.Width)
            mag_y = CSng(Me.ClientSize.Height / Me.originalSize.Height)

            '拡大率を元にコントロールのサイズを変更
            Dim magSize As New SizeF(mag_x, mag_y)

            For Each ctl As Control In Me.Controls
                ' Turning IntegralHeight off lets list boxes and combo boxes take the exact scaled
                ' height instead of snapping to whole item rows.
                If TypeOf ctl Is ListBox Then
                    CType(ctl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctl Is ComboBox Then
                    CType(ctl, ComboBox).IntegralHeight = False
                End If

                '現在のフォントサイズを取得し、
                '拡大率を掛けたサイズにする
                Dim fontSize As Single = ctl.Font.Size * magSize.Height

                ' The font grows by the vertical factor only and keeps its family, style and unit.
                ' A new Font is assigned because a Font's size cannot be changed in place.
                ctl.Font = New Font(ctl.Font.FontFamily, fontSize, ctl.Font.Style, ctl.Font.Unit)

                'コントロールのサイズを拡大率に応じて変更
                ctl.Scale(magSize)
            Next

            'サイズを記録する
            Me.originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub IncomeAndExpenses_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Rebuilds all nine grids for the month shown in ButtonYM. Three reads fill the ds tables
    ''' DataSalesSummaryBase, DataDandWBase and DataExpensesBase; a -1 return from any of them ends
    ''' the method silently and leaves the grids unchanged. Everything after the reads works on
    ''' in-memory DataTables: sales by payment type; expenses, deposits and withdrawals, either
    ''' grouped by DESCRIPTION_CODE or listed row by row; their totals; and one
    ''' income/spending/balance row.
    ''' </summary>
    Private Sub ListDisplay()

        Dim instanceInterfaceMulti As New InterfaceMulti

        Dim DateFrom As Date
        Dim DateEnd As Date
        Dim SQLtext As String = ""

        Dim DateNowYM As Integer

        Dim RetCodeSales As Integer
        Dim RetCodeDandW As Integer
        Dim RetCodeExpenses As Integer

        Dim dtSalesTotal As DataTable           '合計金額データテーブル
        Dim drSalesTotal As DataRow             '合計金額データロウ

        Dim dtExpensesTotal As DataTable        '経費金額データテーブル
        Dim drExpensesTotal As DataRow          '経費金額データロウ

        Dim dtDandWTotal As DataTable           '収支金額データテーブル
        Dim drDandWTotal As DataRow             '収支金額データロウ

        Dim dtView As DataView
        Dim dtTable As DataTable                '売上データテーブル
        Dim drTable As DataRow                  '売上データロウ
        Dim dtGroup As DataTable                'グループ化データテーブル
        Dim drGroup As DataRow                  'グループ化データロウ
        Dim drCols As String

        Dim dtDandWInGroup As DataTable

        Dim dtViewBase As DataTable
        Dim dtExpensesBase As DataTable
        Dim drExpensesBase As DataRow

        Dim dtDandWBase As DataTable

        Dim dtDandWInTotal As DataTable
        Dim drDandWInTotal As DataRow
        Dim dtDandWViewBase As DataTable
        Dim dtDandWInBase As DataTable
        Dim drDandWInBase As DataRow

        Dim dtDandWOutTotal As DataTable
        Dim drDandWOutTotal As DataRow
        Dim dtDandWOutViewBase As DataTable
        Dim dtDandWOutBase As DataTable
        Dim drDandWOutBase As DataRow

        Dim dtTotal As DataTable              '集計データテーブル
        Dim drTotal As DataRow                '集計データロウ

        Try


            ' The "yyyy/MM" text loses its slash and gains "01", giving a yyyyMMdd integer for the
            ' first day. The format "0000/00/00" puts the slashes back for CDate. DateEnd is one
            ' month later minus one day, which is the month's last day, so a 30-day month runs
            ' from day 1 to day 30.
            DateNowYM = CInt(Replace(ButtonYM.Text, "/", "") & "01")
            DateFrom = CDate(DateNowYM.ToString("0000/00/00"))
            DateEnd = DateFrom.AddMonths(1)
            DateEnd = DateEnd.AddDays(-1)

            ' For each business day in the month, keeps only the DataSalesSummary row with the
            ' highest SUMMARY_NO for this user's three codes. The inner query finds that maximum
            ' per day, and the join matches it back to the full row. Days are compared as yyyyMMdd
            ' integers, inclusive at both ends, and results come back in day order.
            sqltext = "SELECT DataSalesSummaryA.*"
            sqltext = sqltext & " FROM DataSalesSummary"
            sqltext = sqltext & " AS DataSalesSummaryA"
            sqltext = sqltext & " INNER JOIN"
            sqltext = sqltext & " (SELECT CORP_CODE, SECTYPE_CODE,BUSINESS_DAY, SECTION_CODE, MAX(SUMMARY_NO) AS SUMMARY_NO_MAX"
            sqltext = sqltext & " FROM DataSalesSummary"
            sqltext = sqltext & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqltext = sqltext & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqltext = sqltext & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqltext = sqltext & " AND (NOT BUSINESS_DAY < " & CInt(DateFrom.ToString("yyyyMMdd"))
            sqltext = sqltext & " AND NOT BUSINESS_DAY > " & CInt(DateEnd.ToString("yyyyMMdd")) & ")"
            sqltext = sqltext & " GROUP BY CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY)"
            sqltext = sqltext & " AS DataSalesSummaryB"
            sqltext = sqltext & " ON"
            sqltext = sqltext & " DataSalesSummaryA.CORP_CODE = DataSalesSummaryB.CORP_CODE"
            sqltext = sqltext & " AND DataSalesSummaryA.SECTYPE_CODE = DataSalesSummaryB.SECTYPE_CODE"
            sqltext = sqltext & " AND DataSalesSummaryA.SECTION_CODE = DataSalesSummaryB.SECTION_CODE"
            sqltext = sqltext & " AND DataSalesSummaryA.BUSINESS_DAY = DataSalesSummaryB.BUSINESS_DAY"
            sqltext = sqltext & " AND DataSalesSummaryA.SUMMARY_NO = DataSalesSummaryB.SUMMARY_NO_MAX"
            sqltext = sqltext & " ORDER BY BUSINESS_DAY ASC"

            ' The result goes into ds as DataSalesSummaryBase. Only -1 stops the method; 0 and
            ' every other value continue the same way.
            RetCodeSales = instanceInterfaceMulti.DataBaseRead(sqltext, ds, "DataSalesSummaryBase", -1, False, 0)

            Select Case RetCodeSales
                Case -1     'Error
                    Exit Sub
                Case 0
                Case Else
            End Select

            ' Reads deposit and withdrawal rows for the same codes and the same inclusive day
            ' range. DW_FLG 1 and 2 later split them into deposits and withdrawals.
            sqltext = "SELECT *"
            sqltext = sqltext & " FROM DataDandW"
            sqltext = sqltext & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqltext = sqltext & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqltext = sqltext & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqltext = sqltext & " AND (NOT BUSINESS_DAY < " & CInt(DateFrom.ToString("yyyyMMdd"))
            sqltext = sqltext & " AND NOT BUSINESS_DAY > " & CInt(DateEnd.ToString("yyyyMMdd")) & ")"
            sqltext = sqltext & " ORDER BY DESCRIPTION_CODE ASC"

            RetCodeDandW = instanceInterfaceMulti.DataBaseRead(sqltext, ds, "DataDandWBase", -1, False, 0)

            Select Case RetCodeDandW
                Case -1     'Error
                    Exit Sub
                Case 0
                Case Else
            End Select
            '　取り消した入出金（VOID_FLG = 1）は点検・閉店と同じく集計しない
            For Each drVoid As DataRow In ds.Tables("DataDandWBase").Select("VOID_FLG = 1")
                ds.Tables("DataDandWBase").Rows.Remove(drVoid)
            Next

            ' Expenses are stored by month, so this matches BUSINESS_MONTH to the yyyyMM of
            ' DateFrom rather than using a day range.
            sqltext = "SELECT *"
            sqltext = sqltext & " FROM DataExpenses"
            sqltext = sqltext & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqltext = sqltext & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqltext = sqltext & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqltext = sqltext & " AND BUSINESS_MONTH = " & CInt(DateFrom.ToString("yyyyMM"))
            sqltext = sqltext & " ORDER BY DESCRIPTION_CODE ASC"

            RetCodeExpenses = instanceInterfaceMulti.DataBaseRead(sqltext, ds, "DataExpensesBase", -1, False, 0)

            Select Case RetCodeExpenses
                Case -1     'Error
                    Exit Sub
                Case 0
                Case Else
            End Select

            '売上合計テーブルの作成
            dtSalesTotal = ds.Tables("DataSalesSummaryBase").Clone
            drSalesTotal = dtSalesTotal.NewRow
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_1)", ""))) Then
                drSalesTotal("PAY_1") = 0
            Else
                drSalesTotal("PAY_1") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_1)", "")
            End If
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_2)", ""))) Then
                drSalesTotal("PAY_2") = 0
            Else
                drSalesTotal("PAY_2") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_2)", "")
            End If
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_3)", ""))) Then
                drSalesTotal("PAY_3") = 0
            Else
                drSalesTotal("PAY_3") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_3)", "")
            End If
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_4)", ""))) Then
                drSalesTotal("PAY_4") = 0
            Else
                drSalesTotal("PAY_4") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_4)", "")
            End If
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_5)", ""))) Then
                drSalesTotal("PAY_5") = 0
            Else
                drSalesTotal("PAY_5") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_5)", "")
            End If
            If (IsDBNull(ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_6)", ""))) Then
                drSalesTotal("PAY_6") = 0
            Else
                drSalesTotal("PAY_6") = ds.Tables("DataSalesSummaryBase").Compute("SUM(PAY_6)", "")
            End If
            dtSalesTotal.Rows.Add(drSalesTotal)

            ' dtTable holds one row per payment type, and dtTotal holds the single sales-total
            ' row. Both use the DESCRIPTION_NAME and DESCRIPTION_AMOUNT pair that
            ' subDataGridViewData binds to.
            dtTable = New DataTable
            dtTotal = New DataTable

            dtTable.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtTable.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            dtTotal.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtTotal.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0
            drTotal = dtTotal.NewRow
            drTotal("DESCRIPTION_NAME") = "　　売上合計"
            ' Sum of the six payment totals; for example, PAY_1 1000, PAY_2 500 and the rest 0
            ' give 1500.
            drTotal("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_1") _
                + dtSalesTotal.Rows(0).Item("PAY_2") _
                + dtSalesTotal.Rows(0).Item("PAY_3") _
                + dtSalesTotal.Rows(0).Item("PAY_4") _
                + dtSalesTotal.Rows(0).Item("PAY_5") _
                + dtSalesTotal.Rows(0).Item("PAY_6")
            dtTotal.Rows.Add(drTotal)

            drTable = dtTable.NewRow
            ' Row labels are the ToString text of the GlobalInformation.PAYMENT members, in the
            ' fixed order PAY_1 to PAY_6.
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.現金.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_1")
            dtTable.Rows.Add(drTable)

            drTable = dtTable.NewRow
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.カード.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_2")
            dtTable.Rows.Add(drTable)

            drTable = dtTable.NewRow
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.売掛.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_3")
            dtTable.Rows.Add(drTable)

            drTable = dtTable.NewRow
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.ポイント.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_4")
            dtTable.Rows.Add(drTable)

            drTable = dtTable.NewRow
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.未収.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_5")
            dtTable.Rows.Add(drTable)

            drTable = dtTable.NewRow
            drTable("DESCRIPTION_NAME") = GlobalInformation.PAYMENT.その他.ToString
            drTable("DESCRIPTION_AMOUNT") = dtSalesTotal.Rows(0).Item("PAY_6")
            dtTable.Rows.Add(drTable)

            '経費グループ化
            dtView = New DataView(ds.Tables("DataExpensesBase"))
            ' ToTable(True, ...) yields one row per distinct DESCRIPTION_CODE among the month's
            ' expenses; name and amount columns are then added to it.
            dtGroup = dtView.ToTable(True, "DESCRIPTION_CODE")
            dtGroup.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtGroup.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            dtExpensesTotal = New DataTable
            dtExpensesTotal.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtExpensesTotal.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0
            ' NewRow applies the column defaults, so the running total starts at 0 and the +=
            ' below adds to it.
            drExpensesTotal = dtExpensesTotal.NewRow
            drExpensesTotal("DESCRIPTION_NAME") = "　　経費合計"

            ' For each code, GetDescriptionName queries MasterDescription for the name. The amount
            ' is the EXPENSES_VALUE sum over the table that DataSearchFirst returns for that
            ' code's filter. A code whose sum is DBNull shows 0 and adds nothing to the total;
            ' rows of 100 and 200 under one code give 300.
            For Each drGroup In dtGroup.Rows
                drCols = String.Format("DESCRIPTION_CODE = {0}", drGroup("DESCRIPTION_CODE"))

                dtDandWInGroup = GlobalInformation.DataSearchFirst(ds.Tables("DataExpensesBase"), drCols, Nothing)

                drGroup("DESCRIPTION_NAME") = GetDescriptionName(drGroup("DESCRIPTION_CODE"))

                If (IsDBNull(dtDandWInGroup.Compute("SUM(EXPENSES_VALUE)", ""))) Then
                    drGroup("DESCRIPTION_AMOUNT") = 0
                Else
                    drGroup("DESCRIPTION_AMOUNT") = dtDandWInGroup.Compute("SUM(EXPENSES_VALUE)", "")
                    drExpensesTotal("DESCRIPTION_AMOUNT") += drGroup("DESCRIPTION_AMOUNT")
                End If
            Next drGroup
            dtExpensesTotal.Rows.Add(drExpensesTotal)

            '経費編集
            dtViewBase = dtGroup.Copy

            ' dtViewBase, copied from the grouped table above, serves the grouped view; the
            ' line-by-line view is built here. CopyToDataTable throws when it is given no rows, so
            ' an empty month uses Clone instead to get an empty table with the same columns.
            If ds.Tables("DataExpensesBase").Select("").Length = 0 Then
                dtExpensesBase = ds.Tables("DataExpensesBase").Clone
            Else
                dtExpensesBase = ds.Tables("DataExpensesBase").Select("").CopyToDataTable
            End If
            dtExpensesBase.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtExpensesBase.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            ' Detail rows show MEMO as the name and EXPENSES_VALUE as the amount, so the grid
            ' binds the same two column names in either view.
            For Each drExpensesBase In dtExpensesBase.Rows
                drExpensesBase("DESCRIPTION_NAME") = drExpensesBase("MEMO")
                drExpensesBase("DESCRIPTION_AMOUNT") = drExpensesBase("EXPENSES_VALUE")
            Next drExpensesBase

            '入金グループ化
            If ds.Tables("DataDandWBase").Select("DW_FLG = 1").Length = 0 Then
                dtDandWBase = ds.Tables("DataDandWBase").Clone
            Else
                dtDandWBase = ds.Tables("DataDandWBase").Select("DW_FLG = 1").CopyToDataTable
            End If
            dtView = New DataView(dtDandWBase)
            dtGroup = dtView.ToTable(True, "DESCRIPTION_CODE")
            dtGroup.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtGroup.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            dtDandWInTotal = New DataTable
            dtDandWInTotal.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtDandWInTotal.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0
            drDandWInTotal = dtDandWInTotal.NewRow
            drDandWInTotal("DESCRIPTION_NAME") = "　　入金合計"

            For Each drGroup In dtGroup.Rows
                drCols = String.Format("DESCRIPTION_CODE = {0}", drGroup("DESCRIPTION_CODE"))

                ' The search runs over the whole DataDandWBase, which holds deposits and
                ' withdrawals together, so the Compute filter DW_FLG = 1 limits the sum to this
                ' code's deposits.
                dtDandWInGroup = GlobalInformation.DataSearchFirst(ds.Tables("DataDandWBase"), drCols, Nothing)

                drGroup("DESCRIPTION_NAME") = GetDescriptionName(drGroup("DESCRIPTION_CODE"))

                If (IsDBNull(dtDandWInGroup.Compute("SUM(DW_VALUE)", "DW_FLG = 1"))) Then
                    drGroup("DESCRIPTION_AMOUNT") = 0
                Else
                    drGroup("DESCRIPTION_AMOUNT") = dtDandWInGroup.Compute("SUM(DW_VALUE)", "DW_FLG = 1")
                    drDandWInTotal("DESCRIPTION_AMOUNT") += drGroup("DESCRIPTION_AMOUNT")
                End If
            Next drGroup
            dtDandWInTotal.Rows.Add(drDandWInTotal)

            '入金編集
            dtDandWViewBase = dtGroup.Copy


            ' Builds the line-by-line deposit table the same way as the expense detail;
            ' dtDandWViewBase keeps the grouped copy.
            If ds.Tables("DataDandWBase").Select("DW_FLG = 1").Length = 0 Then
                dtDandWInBase = ds.Tables("DataDandWBase").Clone
            Else
                dtDandWInBase = ds.Tables("DataDandWBase").Select("DW_FLG = 1").CopyToDataTable
            End If
            dtDandWInBase.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtDandWInBase.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            For Each drDandWInBase In dtDandWInBase.Rows
                drDandWInBase("DESCRIPTION_NAME") = drDandWInBase("MEMO")
                drDandWInBase("DESCRIPTION_AMOUNT") = drDandWInBase("DW_VALUE")
            Next drDandWInBase

            '出金グループ化

            If ds.Tables("DataDandWBase").Select("DW_FLG = 2").Length = 0 Then
                dtDandWBase = ds.Tables("DataDandWBase").Clone
            Else
                dtDandWBase = ds.Tables("DataDandWBase").Select("DW_FLG = 2").CopyToDataTable
            End If
            ' Withdrawals repeat the deposit steps with DW_FLG = 2 and reuse dtDandWBase, dtView
            ' and dtGroup. The deposit grouping therefore survives only in its copy,
            ' dtDandWViewBase.
            dtView = New DataView(dtDandWBase)
            dtGroup = dtView.ToTable(True, "DESCRIPTION_CODE")
            dtGroup.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtGroup.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            dtDandWOutTotal = New DataTable
            dtDandWOutTotal.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtDandWOutTotal.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0
            drDandWOutTotal = dtDandWOutTotal.NewRow
            drDandWOutTotal("DESCRIPTION_NAME") = "　　出金合計"

            For Each drGroup In dtGroup.Rows
                drCols = String.Format("DESCRIPTION_CODE = {0}", drGroup("DESCRIPTION_CODE"))

                ' As with deposits, the filter DW_FLG = 2 limits the sum to this code's
                ' withdrawals.
                dtDandWInGroup = GlobalInformation.DataSearchFirst(ds.Tables("DataDandWBase"), drCols, Nothing)

                drGroup("DESCRIPTION_NAME") = GetDescriptionName(drGroup("DESCRIPTION_CODE"))

                If (IsDBNull(dtDandWInGroup.Compute("SUM(DW_VALUE)", "DW_FLG = 2"))) Then
                    drGroup("DESCRIPTION_AMOUNT") = 0
                Else
                    drGroup("DESCRIPTION_AMOUNT") = dtDandWInGroup.Compute("SUM(DW_VALUE)", "DW_FLG = 2")
                    drDandWOutTotal("DESCRIPTION_AMOUNT") += drGroup("DESCRIPTION_AMOUNT")
                End If
            Next drGroup
            dtDandWOutTotal.Rows.Add(drDandWOutTotal)

            '出金編集
            dtDandWOutViewBase = dtGroup.Copy

            ' Builds the line-by-line withdrawal table, again guarding against CopyToDataTable
            ' being called with no rows.
            If ds.Tables("DataDandWBase").Select("DW_FLG = 2").Length = 0 Then
                dtDandWOutBase = ds.Tables("DataDandWBase").Clone
            Else
                dtDandWOutBase = ds.Tables("DataDandWBase").Select("DW_FLG = 2").CopyToDataTable
            End If
            dtDandWOutBase.Columns.Add("DESCRIPTION_NAME", GetType(String)).DefaultValue = ""
            dtDandWOutBase.Columns.Add("DESCRIPTION_AMOUNT", GetType(Long)).DefaultValue = 0

            For Each drDandWOutBase In dtDandWOutBase.Rows
                drDandWOutBase("DESCRIPTION_NAME") = drDandWOutBase("MEMO")
                drDandWOutBase("DESCRIPTION_AMOUNT") = drDandWOutBase("DW_VALUE")
            Next drDandWOutBase

            '合計金額データテーブルの作成
            dtDandWTotal = New DataTable
            ' One-row summary for DataGridView5: income is sales plus deposits, and spending is
            ' expenses plus withdrawals. For example, sales 1500, deposits 200, expenses 300 and
            ' withdrawals 100 give 1700, 400 and a balance of 1300. The balance goes negative when
            ' spending is larger.
            dtDandWTotal.Columns.Add("INCOME_AMOUNT", GetType(Long)).DefaultValue = 0
            dtDandWTotal.Columns.Add("EXPENSES_AMOUNT", GetType(Long)).DefaultValue = 0
            dtDandWTotal.Columns.Add("BALANCE_AMOUNT", GetType(Long)).DefaultValue = 0

            drDandWTotal = dtDandWTotal.NewRow
            drDandWTotal("INCOME_AMOUNT") = dtTotal.Rows(0).Item("DESCRIPTION_AMOUNT") + dtDandWInTotal.Rows(0).Item("DESCRIPTION_AMOUNT")
            drDandWTotal("EXPENSES_AMOUNT") = dtExpensesTotal.Rows(0).Item("DESCRIPTION_AMOUNT") + dtDandWOutTotal.Rows(0).Item("DESCRIPTION_AMOUNT")
            drDandWTotal("BALANCE_AMOUNT") = drDandWTotal("INCOME_AMOUNT") - drDandWTotal("EXPENSES_AMOUNT")
            dtDandWTotal.Rows.Add(drDandWTotal)

            ' The sales grids are the same in both views. The detail grid shows its header and its
            ' total grid hides it.
            subDataGridViewData(Me.DataGridView1, dtTable, "売上", True)
            subDataGridViewData(Me.DataGridView1Total, dtTotal, "売上", False)
            '入出金明細表示
            If Me.Button1.BackColor = Color.Green Then
                ' A green Button1 means one total row per description code; otherwise each record
                ' is listed with its MEMO.
                subDataGridViewData(Me.DataGridView2, dtDandWViewBase, "入金", True)
                subDataGridViewData(Me.DataGridView3, dtViewBase, "経費", True)
                subDataGridViewData(Me.DataGridView4, dtDandWOutViewBase, "出金", True)
            Else
                subDataGridViewData(Me.DataGridView2, dtDandWInBase, "入金", True)
                subDataGridViewData(Me.DataGridView3, dtExpensesBase, "経費", True)
                subDataGridViewData(Me.DataGridView4, dtDandWOutBase, "出金", True)
            End If

            ' The total grids and the balance grid do not depend on which view is selected.
            subDataGridViewData(Me.DataGridView2Total, dtDandWInTotal, "入金", False)
            subDataGridViewData(Me.DataGridView3Total, dtExpensesTotal, "経費", False)
            subDataGridViewData(Me.DataGridView4Total, dtDandWOutTotal, "出金", False)
            subDataGridViewBalance(Me.DataGridView5, dtDandWTotal, True)

        Catch ex As Exception
            ' Any exception, such as ButtonYM text that CDate cannot parse, is shown in a modal
            ' message. Grids that were already bound keep their previous data.
            Dim ConfirmForm As New MessageFormBox With {
                .MessageText = ex.Message.ToString,
                .MessageMode = 0
                }
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds DGV to dt with exactly two text columns, bound by name to DESCRIPTION_NAME and
    ''' DESCRIPTION_AMOUNT, so dt should supply both. HeaderName titles the first column, and
    ''' HeaderVisible shows or hides the header row. The grid ends up read-only, single-row select,
    ''' and with nothing selected.
    ''' </summary>
    Private Sub subDataGridViewData(
        ByVal DGV As DataGridView,
        ByVal dt As DataTable,
        ByVal HeaderName As String,
        Optional ByVal HeaderVisible As Boolean = True)
        Try
            'データグリッドビューのプロパティを設定

            Dim column As New DataGridViewTextBoxColumn
            Dim columnButton As New DataGridViewButtonColumn
            ' Columns.Clear removes the previous call's columns. AutoGenerateColumns is turned off
            ' before DataSource is set, so dt's other columns, such as MEMO in the detail tables,
            ' are not added automatically.
            With DGV

                '列・行の要素を完全にクリアする

                .Columns.Clear()

                ' データグリッドビューからの自動生成を無効にする

                .AutoGenerateColumns = False


                ' データグリッドビューのデータソースの設定

                .DataSource = dt
                ' 表示用の列を作成し、列名を設定

                ' データを連結する列を設定
                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "DESCRIPTION_NAME"
                column.Name = "DESCRIPTION_NAME"
                column.HeaderText = HeaderName
                .Columns.Add(column)

                ' データを連結する列を設定
                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "DESCRIPTION_AMOUNT"
                column.Name = "DESCRIPTION_AMOUNT"
                column.HeaderText = "金額"
                .Columns.Add(column)

                ' The grid background and the cell background share the same dark blue. Header
                ' visual styles are disabled so that the black header colours set below take
                ' effect.
                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False

                ' 列ヘッダーの表示

                .ColumnHeadersVisible = HeaderVisible

                ' 列ヘッダー設定

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing

                ' 列ヘッダーの高さ

                .ColumnHeadersHeight = 30

                ' 列ヘッダーフォント指定

                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの境界線設定
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

                ' 列ヘッダーの水平方向の配置
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' 列ヘッダーの折り返し
                .ColumnHeadersDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False

                '列ヘッダーの背景色
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black

                ' 列ヘッダーの文字色
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke

                ' 列ヘッダーの選択時背景色
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black

                ' 列ヘッダー常に表示列サイズ変更不可
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing


                ' 列全般設定
                ' セルの選択時背景色
                .DefaultCellStyle.SelectionBackColor = Color.Green

                ' セルの選択時文字色
                .DefaultCellStyle.ForeColor = Color.White

                ' 列背景色
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' 全体設定
                ' 編集不可
                .ReadOnly = True

                ' 先頭の列ヘッダを表示しない
                .RowHeadersVisible = False

                ' ユーザーによる行追加を許可しない
                .AllowUserToAddRows = False

                ' ユーザーによる行削除を許可しない
                .AllowUserToDeleteRows = False

                ' 列幅の変更を許可
                .AllowUserToResizeColumns = True

                ' 行の高さ変更を許可しない
                .AllowUserToResizeRows = False

                ' スクロールバーの表示
                .ScrollBars = ScrollBars.Both

                '行選択
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                '複数行選択不可（一行選択）
                .MultiSelect = False

                'カーソルの形状を「手」にする
                .Cursor = Cursors.Hand

                'データグリッドビューのカラム設定プロパティを設定

            End With

            ' Name column: fixed width of 180, left-aligned, wrapping, not sortable.
            With DGV.Columns("DESCRIPTION_NAME")
                ' 列幅
                .Width = 180

                ' 列を表示
                .Visible = True

                ' ソート機能を無効
                .SortMode = DataGridViewColumnSortMode.NotSortable

                ' 列ヘッダーフォント指定
                .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの文字位置
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' セルフォント指定
                .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' セル文字位置
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                ' セル折り返し
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            End With

            ' Amount column: format "C" shows the Long as currency in the current culture,
            ' right-aligned.
            With DGV.Columns("DESCRIPTION_AMOUNT")

                ' 列幅
                .Width = 120

                ' 列を表示
                .Visible = True

                ' ソート機能を無効
                .SortMode = DataGridViewColumnSortMode.NotSortable

                ' 列ヘッダーフォント指定
                .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの文字位置
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' セルフォント指定
                .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' セル文字位置
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' セル折り返し
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' 書式設定
                .DefaultCellStyle.Format = "C"

            End With
            ' Row height is set to 30 after binding, because the rows only exist once DataSource
            ' is set.
            If DGV.Rows.Count = 0 Then
            Else
                'データグリッドビュー行高さ調整
                For R As Integer = 0 To DGV.Rows.Count - 1
                    DGV.Rows(R).Height = 30
                Next
            End If
            ' 選択の解除
            DGV.ClearSelection()

            ' Clearing CurrentCell as well as the selection leaves no highlighted row, and the
            ' SelectionChanged handlers keep it that way.
            DGV.CurrentCell = Nothing

        Catch ex As Exception
            ' ErrorToString() supplies the text of the error being handled, which is shown in a
            ' modal MessageFormBox in mode 0.
            Dim Message As String = ErrorToString()
            Dim ConfirmForm As New MessageFormBox
            ConfirmForm.MessageText = Message
            ConfirmForm.MessageMode = 0
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Same grid setup as subDataGridViewData, but bound to the three balance columns
    ''' INCOME_AMOUNT, EXPENSES_AMOUNT and BALANCE_AMOUNT, all shown as currency. There is no
    ''' header-text parameter because the three titles are fixed.
    ''' </summary>
    Private Sub subDataGridViewBalance(
        ByVal DGV As DataGridView,
        ByVal dt As DataTable,
        Optional ByVal HeaderVisible As Boolean = True)
        Try
            'データグリッドビューのプロパティを設定

            Dim column As New DataGridViewTextBoxColumn
            Dim columnButton As New DataGridViewButtonColumn
            With DGV

                '列・行の要素を完全にクリアする

                .Columns.Clear()

                ' データグリッドビューからの自動生成を無効にする

                .AutoGenerateColumns = False


                ' データグリッドビューのデータソースの設定

                .DataSource = dt
                ' 表示用の列を作成し、列名を設定

                ' データを連結する列を設定
                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "INCOME_AMOUNT"
                column.Name = "INCOME_AMOUNT"
                column.HeaderText = "収入合計"
                .Columns.Add(column)

                ' データを連結する列を設定
                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "EXPENSES_AMOUNT"
                column.Name = "EXPENSES_AMOUNT"
                column.HeaderText = "支出合計"
                .Columns.Add(column)

                ' データを連結する列を設定
                column = New DataGridViewTextBoxColumn()
                column.DataPropertyName = "BALANCE_AMOUNT"
                column.Name = "BALANCE_AMOUNT"
                column.HeaderText = "収支金額"
                .Columns.Add(column)

                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False

                ' 列ヘッダーの表示

                .ColumnHeadersVisible = HeaderVisible

                ' 列ヘッダー設定

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing

                ' 列ヘッダーの高さ

                .ColumnHeadersHeight = 30

                ' 列ヘッダーフォント指定

                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの境界線設定
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

                ' 列ヘッダーの水平方向の配置
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' 列ヘッダーの折り返し
                .ColumnHeadersDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False

                '列ヘッダーの背景色
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black

                ' 列ヘッダーの文字色
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke

                ' 列ヘッダーの選択時背景色
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black

                ' 列ヘッダー常に表示列サイズ変更不可
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing


                ' 列全般設定
                ' セルの選択時背景色
                .DefaultCellStyle.SelectionBackColor = Color.Green

                ' セルの選択時文字色
                .DefaultCellStyle.ForeColor = Color.White

                ' 列背景色
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' 全体設定
                ' 編集不可
                .ReadOnly = True

                ' 先頭の列ヘッダを表示しない
                .RowHeadersVisible = False

                ' ユーザーによる行追加を許可しない
                .AllowUserToAddRows = False

                ' ユーザーによる行削除を許可しない
                .AllowUserToDeleteRows = False

                ' 列幅の変更を許可
                .AllowUserToResizeColumns = True

                ' 行の高さ変更を許可しない
                .AllowUserToResizeRows = False

                ' スクロールバーの表示
                .ScrollBars = ScrollBars.Both

                '行選択
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                '複数行選択不可（一行選択）
                .MultiSelect = False

                'カーソルの形状を「手」にする
                .Cursor = Cursors.Hand

                'データグリッドビューのカラム設定プロパティを設定

            End With

            ' The three columns are 200, 200 and 245 wide and share the same right-aligned
            ' currency style.
            With DGV.Columns("INCOME_AMOUNT")
                ' 列幅
                .Width = 200

                ' 列を表示
                .Visible = True

                ' ソート機能を無効
                .SortMode = DataGridViewColumnSortMode.NotSortable

                ' 列ヘッダーフォント指定
                .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの文字位置
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' セルフォント指定
                .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' セル文字位置
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' セル折り返し
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' 書式設定
                .DefaultCellStyle.Format = "C"

            End With

            With DGV.Columns("EXPENSES_AMOUNT")

                ' 列幅
                .Width = 200

                ' 列を表示
                .Visible = True

                ' ソート機能を無効
                .SortMode = DataGridViewColumnSortMode.NotSortable

                ' 列ヘッダーフォント指定
                .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの文字位置
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' セルフォント指定
                .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' セル文字位置
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' セル折り返し
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' 書式設定
                .DefaultCellStyle.Format = "C"

            End With
            With DGV.Columns("BALANCE_AMOUNT")

                ' 列幅
                .Width = 245

                ' 列を表示
                .Visible = True

                ' ソート機能を無効
                .SortMode = DataGridViewColumnSortMode.NotSortable

                ' 列ヘッダーフォント指定
                .HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' 列ヘッダーの文字位置
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' セルフォント指定
                .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)

                ' セル文字位置
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' セル折り返し
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' 書式設定
                .DefaultCellStyle.Format = "C"

            End With

            If DGV.Rows.Count = 0 Then
            Else
                'データグリッドビュー行高さ調整
                For R As Integer = 0 To DGV.Rows.Count - 1
                    DGV.Rows(R).Height = 30
                Next
            End If
            ' 選択の解除
            DGV.ClearSelection()

            DGV.CurrentCell = Nothing

        Catch ex As Exception
            Dim Message As String = ErrorToString()
            Dim ConfirmForm As New MessageFormBox
            ConfirmForm.MessageText = Message
            ConfirmForm.MessageMode = 0
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try

    End Sub
#End Region

#Region "Formイベント"

    ''' <summary>
    ''' Opens EntryDateYM seeded with the month parsed from ButtonYM. Only OK writes the picked
    ''' month back as yyyy/MM and refreshes the grids; every result closes and disposes the dialog.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonYM.Click
        Try
            Dim EntryDate As New EntryDateYM
            EntryDate.ENTRY_LABEL = "開始日"
            ' CDate parses the "yyyy/MM" text; if parsing fails, the Catch below handles it.
            EntryDate.ENTRY_DATE = CDate(ButtonYM.Text)
            Select Case EntryDate.ShowDialog
                Case System.Windows.Forms.DialogResult.OK
                    ButtonYM.Text = EntryDate.ENTRY_DATE.ToString("yyyy/MM")
                    EntryDate.Close()
                    EntryDate.Dispose()
                    ' ENTRY_DATE is read before the dialog is disposed, and ListDisplay picks up
                    ' the new month from ButtonYM's text.
                    ListDisplay()
                Case System.Windows.Forms.DialogResult.Cancel
                    EntryDate.Close()
                    EntryDate.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    EntryDate.Close()
                    EntryDate.Dispose()
                Case Else
                    EntryDate.Close()
                    EntryDate.Dispose()
            End Select

        Catch ex As Exception
            Dim ConfirmForm As New MessageFormBox With {
                .MessageText = ex.Message.ToString,
                .MessageMode = 0
                }
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it was opened with ShowDialog and returns OK to
    ''' the caller.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Dim ConfirmForm As New MessageFormBox With {
                .MessageText = ex.Message.ToString,
                .MessageMode = 0
                }
            ConfirmForm.ShowDialog()
            ConfirmForm.Close()
            ConfirmForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Grouped view: Button1's green BackColor is the flag ListDisplay reads, so it is set before
    ''' the refresh.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '　適用集計
        Me.Button1.BackColor = Color.Green
        Me.Button2.BackColor = Nothing
        Call ListDisplay()

    End Sub

    ''' <summary>
    ''' Detail view: clearing Button1's colour makes ListDisplay bind the line-by-line tables.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '　明細表示
        Me.Button2.BackColor = Color.Green
        Me.Button1.BackColor = Nothing
        Call ListDisplay()

    End Sub

    ''' <summary>
    ''' Looks up DESCRIPTION_NAME in MasterDescription for the user's three codes and the given
    ''' code, using a separate DataSet so that ds is left untouched. Returns "" on -1, on 0 and on
    ''' any exception; any other return code takes the first row's name. It runs once per distinct
    ''' code in each grouping, so each refresh issues one query per code.
    ''' </summary>
    Private Function GetDescriptionName(ByVal DescriptionCode As Integer) As String
        Dim instanceInterfaceMulti As New InterfaceMulti
        Dim sqlText As String = ""
        Dim RetCodeDescription As Integer
        Dim dsDescription As DataSet
        Try
            dsDescription = New DataSet
            sqltext = "SELECT DESCRIPTION_NAME"
            sqltext = sqltext & " FROM MasterDescription"
            sqltext = sqltext & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqltext = sqltext & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqltext = sqltext & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqltext = sqltext & " AND DESCRIPTION_CODE = " & DescriptionCode

            RetCodeDescription = instanceInterfaceMulti.DataBaseRead(sqltext, dsDescription, "MasterDescription", -1, False, 0)

            Select Case RetCodeDescription
                Case -1     'Error
                    Return ""
                Case 0
                    Return ""
                Case Else
                    Return dsDescription.Tables("MasterDescription").Rows(0)("DESCRIPTION_NAME")
            End Select

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Each grid clears its selection as soon as it changes, so clicks never leave a row
    ''' highlighted; the eight handlers below do the same for the other grids.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Me.DataGridView1.ClearSelection()

    End Sub

    Private Sub DataGridView1Total_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1Total.SelectionChanged
        Me.DataGridView1Total.ClearSelection()

    End Sub

    Private Sub DataGridView2_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView2.SelectionChanged
        Me.DataGridView2.ClearSelection()

    End Sub

    Private Sub DataGridView2Total_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView2Total.SelectionChanged
        Me.DataGridView2Total.ClearSelection()

    End Sub

    Private Sub DataGridView3_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView3.SelectionChanged
        Me.DataGridView3.ClearSelection()

    End Sub

    Private Sub DataGridView3Total_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView3Total.SelectionChanged
        Me.DataGridView3Total.ClearSelection()

    End Sub

    Private Sub DataGridView4_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView4.SelectionChanged
        Me.DataGridView4.ClearSelection()

    End Sub

    Private Sub DataGridView4Total_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView4Total.SelectionChanged
        Me.DataGridView4Total.ClearSelection()

    End Sub

    Private Sub DataGridView5_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView5.SelectionChanged
        Me.DataGridView5.ClearSelection()

    End Sub
#End Region

End Class
