''' <summary>
''' Lists stored rows of DataHostessReward for one date range in a grid, adding a totals row when
''' any rows exist, and lets the user change the range or export to Excel. Load formats the integer
''' fields BUSINESS_DAY_FROM and BUSINESS_DAY_TO onto ButtonFrom and ButtonTo, highlights the
''' matching period button and calls ListDisplay. After that, the button texts alone carry the
''' range. Each period button, and each accepted date dialog, rewrites them and calls ListDisplay,
''' which parses them with CDate, queries, appends totals and passes the table to
''' subDataGridViewList. Resizing rescales the form's controls and fonts.
''' </summary>
Public Class HostessRewardList
    ''' <summary>
    ''' Client size that the next SizeChanged scales from. Load sets it first, and each
    ''' non-minimized resize replaces it, so every resize is measured against the size just before
    ''' it rather than against the designed size.
    ''' </summary>
    Dim originalSize As Size
    Dim graphicsDpi As Integer
    ''' <summary>
    ''' Percent value picked from graphicsDpi by the first Paint. It stays 0 unless the DPI is one
    ''' of the four values mapped there.
    ''' </summary>
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' Text set by prc_Get_AspectRatio: a label such as "16 : 9" for four known ratios, otherwise
    ''' the raw height-to-width quotient as text.
    ''' </summary>
    Dim aspectRatio As String
    ''' <summary>
    ''' Height divided by width and its inverse, filled by prc_Get_MonitorResolution. A 1920 × 1080
    ''' screen gives 0.5625 here and about 1.778 in aspectHeightFirst.
    ''' </summary>
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single

    ''' <summary>
    ''' Reads the primary screen's full bounds, not the working area and not the screen the form is
    ''' on. So on several monitors the values describe the primary one wherever the form sits.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()        '画面サイズ取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        ' The / operator on two Integers yields a Double, which is narrowed to Single on
        ' assignment. Both quotients are computed together so they always describe the same
        ' resolution.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ''' <summary>
    ''' Depends on monitorWidth and monitorHeight, so Load calls prc_Get_MonitorResolution just
    ''' before it. With both still 0, the quotient would be NaN and land in Case Else.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()        'アスペクト比
        Dim aspectHeight As Single

        aspectHeight = monitorHeight / monitorWidth

        ' Matching is exact equality on Single. The four listed quotients come out equal to their
        ' literals once narrowed to Single: 1080 / 1920 = 0.5625 picks "16 : 9", 768 / 1024 = 0.75
        ' picks "4 : 3", and 1024 / 1280 = 0.8 picks "5 : 4". A 1366 × 768 screen gives about
        ' 0.5622, matches none and falls to Case Else.
        Select Case aspectHeight
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                ' The quotient's text follows the current culture's decimal separator, so the same
                ' screen can yield different strings on differently configured machines.
                aspectRatio = aspectHeight.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Range the form opens with, as yyyyMMdd integers. It must be set before the form loads,
    ''' because Load formats it onto the date buttons. Later range changes go to the buttons only;
    ''' the click handlers declare locals with these names, so the fields never change after load.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer

    ''' <summary>
    ''' Becomes True at the end of the first Paint, so the DPI lookup in HostessRewardList_Paint
    ''' runs once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Order matters here. Monitor metrics come first. originalSize is captured before any later
    ''' resize scales from it. The date buttons are filled before ListDisplay, which parses their
    ''' text with CDate.
    ''' </summary>
    Private Sub HostessRewardList_Load(sender As Object, e As EventArgs) Handles Me.Load
        prc_Get_MonitorResolution()        '画面サイズ取得
        prc_Get_AspectRatio()        'アスペクト比

        ' Load runs after the designer code has sized the form, so the first user resize scales
        ' relative to the designed layout.
        originalSize = Me.ClientSize

        Dim CT As New InterfaceMulti

        Try
            Select Case ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                Case 1
                Case 2
            End Select

            ' "0000/00/00" is a custom numeric format. The digits of the yyyyMMdd integer fill the
            ' zeros and the slashes are copied literally, so an integer ending in 0115 becomes
            ' text ending in 01/15. A value with fewer than eight digits is padded with leading
            ' zeros.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Chooses the highlighted period button from the range alone. The one-day test comes
            ' first, so a range that starts and ends on the 15th lights ButtonPeriod0, not
            ' ButtonPeriod2.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ' Assigning Nothing gives Color.Empty, which returns a button to its inherited
                ' back colour; only the chosen button stays green.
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

            ' ListDisplay catches and reports its own errors, so a failed query does not stop the
            ' title update below.
            ListDisplay()

            ' The title is passed through BUSINESS_OPEN_CLOSE and replaced by its result, once per
            ' load.
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub HostessRewardList_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' After the first paint this returns at once, so moving the form to a monitor with another
        ' DPI does not update graphicsDpi or dpiPercent.
        If isIgnoreEvent = True Then Return

        ' DpiX is a Single, and assigning it to the Integer field rounds it. For example, 120 maps
        ' to 125 percent. A DPI outside the four listed values leaves dpiPercent at its previous
        ' value, which is 0 on the first paint.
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

        ' Set only after the lookup, so the lookup has completed once before later Paint events
        ' are skipped.
        isIgnoreEvent = True
    End Sub

    ''' <summary>
    ''' Scales each top-level control by the ratio of the new client size to originalSize, then
    ''' makes the new size the baseline. Scaling therefore builds step by step instead of being
    ''' recomputed from the designed size.
    ''' </summary>
    Private Sub HostessRewardList_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Holds layout until ResumeLayout, so the controls are not laid out again after each
        ' single Scale or font change in the loop.
        Me.SuspendLayout()
        ' Minimizing skips the whole pass and leaves originalSize alone. A minimized client area
        ' would give ratios near zero and shrink every control. Restoring then scales from the
        ' size before minimizing.
        If Me.WindowState = FormWindowState.Minimized Then
            ' 最小化時
        Else
            ' Width and height ratios are separate. For example, 800 × 600 grown to 1000 × 750
            ' gives 1.25 for both, while stretching only sideways gives rateH = 1. The Integer
            ' quotient is a Double, narrowed by CSng.
            Dim rateW As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim rateH As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim scale As New SizeF(rateW, rateH)

            ' フォーム上の各コントロールについて処理
            For Each c As Control In Me.Controls
                ' IntegralHeightを持つコントロールは特別に処理
                If TypeOf c Is ListBox Then
                    ' IntegralHeight makes list and combo boxes snap to whole items, which would
                    ' override the scaled height. Turning it off lets c.Scale set the exact
                    ' height.
                    DirectCast(c, ListBox).IntegralHeight = False
                End If
                If TypeOf c Is ComboBox Then
                    DirectCast(c, ComboBox).IntegralHeight = False
                End If
                ' フォントサイズを変更
                ' フォント名、スタイルは変更せず、サイズだけ変えます。
                Dim fs As Single = c.Font.Size * scale.Height
                c.Font = New Font(c.Font.FontFamily, fs, c.Font.Style, c.Font.Unit)
                ' コントロールに対して自動実行
                c.Scale(scale)
            Next
            ' Resetting the baseline makes the next ratio relative to this size. Growing a width
            ' from 800 to 1000 and then to 1200 gives ratios of 1.25 and then 1.2.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' ResizeEnd fires only after a drag-resize or move ends, not on maximize or restore. All
    ''' scaling therefore lives in SizeChanged, which covers every case.
    ''' </summary>
    Private Sub HostessRewardList_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    ''' <summary>
    ''' Loads the stored reward rows for the logged-in user's company, business type and section,
    ''' for the period shown on the date buttons. It rebuilds DataHostessReward with a totals row
    ''' and rebinds the grid. Errors here are shown in a message.
    ''' </summary>
    Protected Overridable Sub ListDisplay()

        Dim CT As New InterfaceMulti

        Try
            Dim CMD_TEXT As String

            CMD_TEXT = "SELECT *"

            CMD_TEXT = CMD_TEXT + " FROM DataHostessReward"
            ' The company, business-type and section codes come from the first row of DataUser. A
            ' missing row or table throws and is reported by the Catch below.
            CMD_TEXT = CMD_TEXT + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            CMD_TEXT = CMD_TEXT + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            CMD_TEXT = CMD_TEXT + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' CDate parses the yyyy/MM/dd button text, and ToString writes it back in the current
            ' culture's general date form, time included, inside quotes. Start and end must both
            ' equal the stored values, so a row saved for an overlapping but different range is
            ' not returned.
            CMD_TEXT = CMD_TEXT + " AND TARGET_START_DATE = " & "'" & CDate(ButtonFrom.Text).ToString & "'"
            CMD_TEXT = CMD_TEXT + " AND TARGET_END_DATE = " & "'" & CDate(ButtonTo.Text).ToString & "'"
            ' Sorting by STAFF_CODE fixes the order of the staff rows. The totals row is appended
            ' afterwards, so it always shows last.
            CMD_TEXT = CMD_TEXT + " ORDER BY STAFF_CODE"

            With CT
                ' The query result lands in the DataHostessRewardBase table, which everything
                ' below reads.
                .DataBaseRead(CMD_TEXT, ds, "DataHostessRewardBase", -1, False, 0)

                ' The grid is bound to a copy, not to the base table. This keeps the base table
                ' free of the totals row, so each Compute below sums staff rows only and never
                ' counts a total twice.
                Dim DBTable As DataTable = GlobalInformation.ds.Tables("DataHostessRewardBase").Copy
                Dim newRow As DataRow

                DBTable.TableName = "DataHostessReward"
                ' A DataSet rejects a second table with the same name, so the table left by the
                ' previous call is removed before the copy is added under that name.
                If fncDataSetCheck(ds, "DataHostessReward") Then ds.Tables.Remove("DataHostessReward")
                ds.Tables.Add(DBTable)

                ' Select(Nothing) returns every row, so the totals row is built only when the
                ' query found at least one. An empty period shows an empty grid with no 合計 line.
                If ds.Tables("DataHostessRewardBase").Select(Nothing).Length > 0 Then
                    ' Identifying columns get 0 or DBNull so the totals row names no staff or
                    ' period. STAFF_NAME "合計" is the marker that subDataGridViewList colours.
                    newRow = ds.Tables("DataHostessReward").NewRow
                    newRow("CORP_CODE") = 0
                    newRow("SECTYPE_CODE") = 0
                    newRow("SECTION_CODE") = 0
                    newRow("TARGET_MONTH") = 0
                    newRow("TARGET_PERIOD") = 0
                    newRow("TARGET_START_DATE") = DBNull.Value
                    newRow("TARGET_END_DATE") = DBNull.Value
                    newRow("PAYMENT_DATE") = DBNull.Value
                    newRow("STAFF_CODE") = 0
                    newRow("STAFF_NAME") = "合計"
                    newRow("支給サイクル") = 0
                    newRow("就業種別") = 0
                    ' 時給単価 is averaged rather than summed; two rows at 2000 and 3000 give 2500.
                    ' The remaining numeric columns are plain column totals over the base table.
                    newRow("時給単価") = ds.Tables("DataHostessRewardBase").Compute("AVG(時給単価)", Nothing)
                    newRow("HOSTESS_DEDUCTION") = 0
                    newRow("HOSTESS_DEDUCTION_AMOUNT") = 0
                    newRow("HOSTESS_TAX_RATE") = 0
                    newRow("同伴") = ds.Tables("DataHostessRewardBase").Compute("SUM(同伴)", Nothing)
                    newRow("本指名") = ds.Tables("DataHostessRewardBase").Compute("SUM(本指名)", Nothing)
                    newRow("場内指名") = ds.Tables("DataHostessRewardBase").Compute("SUM(場内指名)", Nothing)
                    newRow("売上高") = ds.Tables("DataHostessRewardBase").Compute("SUM(売上高)", Nothing)
                    newRow("ポイント") = ds.Tables("DataHostessRewardBase").Compute("SUM(ポイント)", Nothing)
                    newRow("ドリンクバック") = ds.Tables("DataHostessRewardBase").Compute("SUM(ドリンクバック)", Nothing)
                    newRow("ボトルバック") = ds.Tables("DataHostessRewardBase").Compute("SUM(ボトルバック)", Nothing)
                    newRow("指名バック") = ds.Tables("DataHostessRewardBase").Compute("SUM(指名バック)", Nothing)
                    newRow("その他バック") = ds.Tables("DataHostessRewardBase").Compute("SUM(その他バック)", Nothing)
                    newRow("基本給") = ds.Tables("DataHostessRewardBase").Compute("SUM(基本給)", Nothing)
                    newRow("皆勤手当") = ds.Tables("DataHostessRewardBase").Compute("SUM(皆勤手当)", Nothing)
                    newRow("大入手当") = ds.Tables("DataHostessRewardBase").Compute("SUM(大入手当)", Nothing)
                    newRow("通勤課税") = ds.Tables("DataHostessRewardBase").Compute("SUM(通勤課税)", Nothing)
                    newRow("通勤非課税") = ds.Tables("DataHostessRewardBase").Compute("SUM(通勤非課税)", Nothing)
                    newRow("その他増額") = ds.Tables("DataHostessRewardBase").Compute("SUM(その他増額)", Nothing)
                    newRow("店舗使用料") = ds.Tables("DataHostessRewardBase").Compute("SUM(店舗使用料)", Nothing)
                    newRow("罰金") = ds.Tables("DataHostessRewardBase").Compute("SUM(罰金)", Nothing)
                    newRow("仮払金") = ds.Tables("DataHostessRewardBase").Compute("SUM(仮払金)", Nothing)
                    newRow("その他減額") = ds.Tables("DataHostessRewardBase").Compute("SUM(その他減額)", Nothing)
                    newRow("所得税") = ds.Tables("DataHostessRewardBase").Compute("SUM(所得税)", Nothing)
                    newRow("実勤務日数") = ds.Tables("DataHostessRewardBase").Compute("SUM(実勤務日数)", Nothing)
                    newRow("実勤務時間") = ds.Tables("DataHostessRewardBase").Compute("SUM(実勤務時間)", Nothing)
                    newRow("実休憩時間") = ds.Tables("DataHostessRewardBase").Compute("SUM(実休憩時間)", Nothing)
                    newRow("実欠勤日数") = ds.Tables("DataHostessRewardBase").Compute("SUM(実欠勤日数)", Nothing)
                    newRow("実遅刻数") = ds.Tables("DataHostessRewardBase").Compute("SUM(実遅刻数)", Nothing)
                    newRow("実早退数") = ds.Tables("DataHostessRewardBase").Compute("SUM(実早退数)", Nothing)
                    newRow("課税支給額") = ds.Tables("DataHostessRewardBase").Compute("SUM(課税支給額)", Nothing)
                    newRow("非課税支給額") = ds.Tables("DataHostessRewardBase").Compute("SUM(非課税支給額)", Nothing)
                    newRow("支給合計") = ds.Tables("DataHostessRewardBase").Compute("SUM(支給合計)", Nothing)
                    newRow("課税対象額") = ds.Tables("DataHostessRewardBase").Compute("SUM(課税対象額)", Nothing)
                    newRow("ホステス控除") = ds.Tables("DataHostessRewardBase").Compute("SUM(ホステス控除)", Nothing)
                    newRow("控除合計") = ds.Tables("DataHostessRewardBase").Compute("SUM(控除合計)", Nothing)
                    newRow("増額合計") = ds.Tables("DataHostessRewardBase").Compute("SUM(増額合計)", Nothing)
                    newRow("減額合計") = ds.Tables("DataHostessRewardBase").Compute("SUM(減額合計)", Nothing)
                    newRow("差引支給額") = ds.Tables("DataHostessRewardBase").Compute("SUM(差引支給額)", Nothing)
                    newRow("LAST_UPDATE_DAY") = 0
                    ' データセットに追加
                    ds.Tables("DataHostessReward").Rows.Add(newRow)
                End If

                '①データグリッドビュー(DataGridViewList)を作成する
                Call subDataGridViewList(DataGridViewList, GlobalInformation.ds.Tables("DataHostessReward"))
            End With

        Catch ex As Exception
            ' Any failure in the query, the date parsing or the totals ends here. When it happens
            ' before subDataGridViewList runs, the grid keeps the table it was bound to before.
            ShowMessage(ex.Message, 0)
        End Try

    End Sub

    '----------------------------------------------
    'データグリッドビュー作成処理
    '----------------------------------------------
    '引数
    'DGV      : DataGridView
    'dt       : 作成元となるデータテーブル
    '
    '機能説明：渡された、データグリッドビューに対し、条件設定、色設定、列設定を行い
    '         データテーブルをバインドされた状態にする
    Private Sub subDataGridViewList(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try

            Dim Col As New DataGridViewTextBoxColumn
            Dim ButtonCol As New DataGridViewButtonColumn

            With DGV

                ' Columns are cleared and auto-generation is switched off before the DataSource is
                ' set. Only the columns built below then appear, instead of one per table column.
                .Columns.Clear()
                .AutoGenerateColumns = False

                ' Binding comes before the columns are added. Each column added afterwards takes
                ' its cell values from the table column named in DataPropertyName.
                .DataSource = dt

                'データテーブルの並び順
                '-------------------------------------------------------------------------------------------------------------
                '
                '会社コード, 業種コード, 営業所コード, 開始日, 終了日, スタッフコード, 該当期間中の処理月, 該当期間,
                '支給サイクル, 就業種別, 時給単価, 指名バック, 控除種別, 控除額, その他指示事項,
                '該当期間中の処理月
                '支給日, 該当期間, Ｎｏ, 氏名
                '勤務日数, 遅刻数, 早退数, 勤務時間, 同伴, 本指名, 場内指名, 売上高, ポイント, 基本給　皆勤手当, 大入手当,
                'ドリンクバック, ボトルバック, 指名バック, その他バック, 課税通勤費, 課税支給額, 通勤費, 非課税支給額, 支給合計
                '店舗使用料, 罰金, 日払い, その他減額, ホステス控除, 課税対象額, 所得税. 控除合計, 総支給額, 総控除額, 差引支給額
                '年末調整係数, 年末調整, 実額支給額, 所得控除額, ボーナス課税対象額, ボーナス所得税, 差引ボーナス支給額
                '（給与）小計, 労災保険, 雇用保険, 健康保険, 厚生年金, 税保険適用額, 控除小計, 差引支給額
                '（通勤費）新規支給月, 前月額, 今月額, 支給中止月, 停止中額
                '最終更新日
                '-------------------------------------------------------------------------------------------------------------

                Col = New DataGridViewTextBoxColumn
                ' Name is the key that the styling lines use with .Columns(name), and
                ' DataPropertyName is the table column shown. They differ for several columns: 仮払金
                ' appears under 日払い, and 通勤非課税 under 通勤費. Renaming a Name means changing its
                ' styling lines too.
                Col.DataPropertyName = "STAFF_NAME"
                Col.Name = "氏名"
                Col.HeaderText = "氏名"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "実勤務日数"
                Col.Name = "勤務日数"
                Col.HeaderText = "勤務日数"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "実遅刻数"
                Col.Name = "遅刻数"
                Col.HeaderText = "遅刻数"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "実早退数"
                Col.Name = "早退数"
                Col.HeaderText = "早退数"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                ' 勤務時間 has no DataPropertyName, so it is unbound. The row loop at the end writes
                ' its text from 実勤務時間.
                Col.Name = "勤務時間"
                Col.HeaderText = "勤務時間"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "同伴"
                Col.Name = "同伴"
                Col.HeaderText = "同伴"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "本指名"
                Col.Name = "本指名"
                Col.HeaderText = "本指名"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "場内指名"
                Col.Name = "場内指名"
                Col.HeaderText = "場内指名"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "売上高"
                Col.Name = "売上高"
                Col.HeaderText = "売上高"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "ポイント"
                Col.Name = "ポイント"
                Col.HeaderText = "ポイント"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "基本給"
                Col.Name = "基本給"
                Col.HeaderText = "基本給"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "皆勤手当"
                Col.Name = "皆勤手当"
                Col.HeaderText = "皆勤手当"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "大入手当"
                Col.Name = "大入手当"
                Col.HeaderText = "大入手当"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "ドリンクバック"
                Col.Name = "ドリンクバック"
                Col.HeaderText = "ドリンクバック"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "ボトルバック"
                Col.Name = "ボトルバック"
                Col.HeaderText = "ボトルバック"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "指名バック"
                Col.Name = "指名バック"
                Col.HeaderText = "指名バック"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "その他バック"
                Col.Name = "その他バック"
                Col.HeaderText = "その他バック"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "通勤課税"
                Col.Name = "課税通勤費"
                Col.HeaderText = "課税通勤費"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "課税支給額"
                Col.Name = "課税支給額"
                Col.HeaderText = "課税支給額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "通勤非課税"
                Col.Name = "通勤費"
                Col.HeaderText = "通勤費"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "非課税支給額"
                Col.Name = "非課税支給額"
                Col.HeaderText = "非課税支給額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "支給合計"
                Col.Name = "支給合計"
                Col.HeaderText = "支給合計"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "店舗使用料"
                Col.Name = "店舗使用料"
                Col.HeaderText = "店舗使用料"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "罰金"
                Col.Name = "罰金"
                Col.HeaderText = "罰金"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "仮払金"
                Col.Name = "日払い"
                Col.HeaderText = "日払い"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "その他減額"
                Col.Name = "その他減額"
                Col.HeaderText = "その他減額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "ホステス控除"
                Col.Name = "ホステス控除"
                Col.HeaderText = "ホステス控除"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "課税対象額"
                Col.Name = "課税対象額"
                Col.HeaderText = "課税対象額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "所得税"
                Col.Name = "所得税"
                Col.HeaderText = "所得税"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "控除合計"
                Col.Name = "控除合計"
                Col.HeaderText = "控除合計"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                ' 支給合計 is bound a second time here, under 総支給額. 控除合計 is bound twice in the same
                ' way, under 総控除額, so each pair always shows the same figure.
                Col.DataPropertyName = "支給合計"
                Col.Name = "総支給額"
                Col.HeaderText = "総支給額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "控除合計"
                Col.Name = "総控除額"
                Col.HeaderText = "総控除額"
                .Columns.Add(Col)

                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = "差引支給額"
                Col.Name = "差引支給額"
                Col.HeaderText = "差引支給額"
                .Columns.Add(Col)

                '一覧の色・見出し・選択の設定（StaffSalaryList と共通）
                GridStyle(DGV)

                ' GridStyle has already run at this point, so for any property it also sets, the
                ' per-column values below are the ones that stay.
                .Columns("氏名").Width = 100
                .Columns("氏名").Visible = True
                ' Every column is made NotSortable. The row loop at the end pairs grid rows with
                ' table rows by index, which holds only while the grid shows the table in its own
                ' order.
                .Columns("氏名").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("氏名").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("氏名").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("氏名").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                ' Names are left-aligned and wrap. Counts and ポイント are centred, and money columns
                ' are right-aligned so their digits line up.
                .Columns("氏名").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("氏名").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("勤務日数").Width = 80
                .Columns("勤務日数").Visible = True
                .Columns("勤務日数").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("勤務日数").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("勤務日数").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("勤務日数").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("勤務日数").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("勤務日数").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "#,0" prints whole numbers with group separators, so 12345 shows as "12,345".
                .Columns("勤務日数").DefaultCellStyle.Format = "#,0"

                .Columns("遅刻数").Width = 80
                .Columns("遅刻数").Visible = True
                .Columns("遅刻数").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("遅刻数").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("遅刻数").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("遅刻数").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("遅刻数").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("遅刻数").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("遅刻数").DefaultCellStyle.Format = "#,0"

                .Columns("早退数").Width = 80
                .Columns("早退数").Visible = True
                .Columns("早退数").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("早退数").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("早退数").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("早退数").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("早退数").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("早退数").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("早退数").DefaultCellStyle.Format = "#,0"

                ' No Format is set for 勤務時間, because its cells hold ready-made "hh:mm" text rather
                ' than numbers.
                .Columns("勤務時間").Width = 80
                .Columns("勤務時間").Visible = True
                .Columns("勤務時間").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("勤務時間").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("勤務時間").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("勤務時間").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("勤務時間").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("勤務時間").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("同伴").Width = 80
                .Columns("同伴").Visible = True
                .Columns("同伴").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("同伴").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("同伴").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("同伴").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("同伴").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("同伴").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("同伴").DefaultCellStyle.Format = "#,0"

                .Columns("本指名").Width = 80
                .Columns("本指名").Visible = True
                .Columns("本指名").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("本指名").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("本指名").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("本指名").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("本指名").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("本指名").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("本指名").DefaultCellStyle.Format = "#,0"

                .Columns("場内指名").Width = 80
                .Columns("場内指名").Visible = True
                .Columns("場内指名").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("場内指名").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("場内指名").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("場内指名").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("場内指名").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("場内指名").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("場内指名").DefaultCellStyle.Format = "#,0"

                .Columns("売上高").Width = 80
                .Columns("売上高").Visible = True
                .Columns("売上高").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("売上高").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("売上高").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("売上高").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("売上高").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("売上高").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "C" is the current culture's currency format, so the symbol and decimal places
                ' follow the machine's regional settings.
                .Columns("売上高").DefaultCellStyle.Format = "C"

                .Columns("ポイント").Width = 80
                .Columns("ポイント").Visible = True
                .Columns("ポイント").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ポイント").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ポイント").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ポイント").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ポイント").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ポイント").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' "#,0.0" keeps one decimal place for ポイント, so 1234.5 shows as "1,234.5".
                .Columns("ポイント").DefaultCellStyle.Format = "#,0.0"

                .Columns("基本給").Width = 100
                .Columns("基本給").Visible = True
                .Columns("基本給").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("基本給").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("基本給").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("基本給").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("基本給").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("基本給").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("基本給").DefaultCellStyle.Format = "C"

                .Columns("皆勤手当").Width = 100
                .Columns("皆勤手当").Visible = True
                .Columns("皆勤手当").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("皆勤手当").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("皆勤手当").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("皆勤手当").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("皆勤手当").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("皆勤手当").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("皆勤手当").DefaultCellStyle.Format = "C"

                .Columns("大入手当").Width = 100
                .Columns("大入手当").Visible = True
                .Columns("大入手当").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("大入手当").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("大入手当").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("大入手当").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("大入手当").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("大入手当").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("大入手当").DefaultCellStyle.Format = "C"

                .Columns("ドリンクバック").Width = 100
                .Columns("ドリンクバック").Visible = True
                .Columns("ドリンクバック").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ドリンクバック").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ドリンクバック").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ドリンクバック").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ドリンクバック").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("ドリンクバック").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("ドリンクバック").DefaultCellStyle.Format = "C"

                .Columns("ボトルバック").Width = 100
                .Columns("ボトルバック").Visible = True
                .Columns("ボトルバック").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ボトルバック").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ボトルバック").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ボトルバック").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ボトルバック").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("ボトルバック").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("ボトルバック").DefaultCellStyle.Format = "C"

                .Columns("指名バック").Width = 100
                .Columns("指名バック").Visible = True
                .Columns("指名バック").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("指名バック").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("指名バック").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("指名バック").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("指名バック").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("指名バック").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("指名バック").DefaultCellStyle.Format = "C"

                .Columns("その他バック").Width = 100
                .Columns("その他バック").Visible = True
                .Columns("その他バック").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("その他バック").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("その他バック").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("その他バック").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("その他バック").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("その他バック").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("その他バック").DefaultCellStyle.Format = "C"

                .Columns("課税通勤費").Width = 100
                .Columns("課税通勤費").Visible = True
                .Columns("課税通勤費").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("課税通勤費").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税通勤費").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("課税通勤費").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税通勤費").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("課税通勤費").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("課税通勤費").DefaultCellStyle.Format = "C"

                .Columns("課税支給額").Width = 100
                .Columns("課税支給額").Visible = True
                .Columns("課税支給額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("課税支給額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税支給額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("課税支給額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税支給額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("課税支給額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("課税支給額").DefaultCellStyle.Format = "C"

                .Columns("通勤費").Width = 100
                .Columns("通勤費").Visible = True
                .Columns("通勤費").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("通勤費").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("通勤費").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("通勤費").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("通勤費").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("通勤費").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("通勤費").DefaultCellStyle.Format = "C"

                .Columns("非課税支給額").Width = 100
                .Columns("非課税支給額").Visible = True
                .Columns("非課税支給額").SortMode = DataGridViewColumnSortMode.NotSortable
                ' This header uses a fixed size of 10 instead of
                ' GlobalInformation.GridDefaultFontSize, so it does not follow changes to the
                ' shared size.
                .Columns("非課税支給額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, 10)
                .Columns("非課税支給額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("非課税支給額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("非課税支給額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("非課税支給額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("非課税支給額").DefaultCellStyle.Format = "C"

                .Columns("支給合計").Width = 100
                .Columns("支給合計").Visible = True
                .Columns("支給合計").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("支給合計").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("支給合計").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("支給合計").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("支給合計").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("支給合計").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("支給合計").DefaultCellStyle.Format = "C"

                .Columns("店舗使用料").Width = 100
                .Columns("店舗使用料").Visible = True
                .Columns("店舗使用料").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("店舗使用料").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("店舗使用料").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("店舗使用料").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("店舗使用料").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("店舗使用料").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("店舗使用料").DefaultCellStyle.Format = "C"

                .Columns("罰金").Width = 100
                .Columns("罰金").Visible = True
                .Columns("罰金").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("罰金").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("罰金").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("罰金").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("罰金").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("罰金").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("罰金").DefaultCellStyle.Format = "C"

                .Columns("日払い").Width = 100
                .Columns("日払い").Visible = True
                .Columns("日払い").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("日払い").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("日払い").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("日払い").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("日払い").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("日払い").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("日払い").DefaultCellStyle.Format = "C"

                .Columns("その他減額").Width = 100
                .Columns("その他減額").Visible = True
                .Columns("その他減額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("その他減額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("その他減額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("その他減額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("その他減額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("その他減額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("その他減額").DefaultCellStyle.Format = "C"

                .Columns("ホステス控除").Width = 100
                .Columns("ホステス控除").Visible = True
                .Columns("ホステス控除").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ホステス控除").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ホステス控除").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ホステス控除").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ホステス控除").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("ホステス控除").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("ホステス控除").DefaultCellStyle.Format = "C"

                .Columns("課税対象額").Width = 100
                .Columns("課税対象額").Visible = True
                .Columns("課税対象額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("課税対象額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税対象額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("課税対象額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("課税対象額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("課税対象額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("課税対象額").DefaultCellStyle.Format = "C"

                .Columns("所得税").Width = 100
                .Columns("所得税").Visible = True
                .Columns("所得税").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("所得税").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("所得税").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("所得税").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("所得税").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("所得税").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("所得税").DefaultCellStyle.Format = "C"

                .Columns("控除合計").Width = 100
                .Columns("控除合計").Visible = True
                .Columns("控除合計").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("控除合計").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("控除合計").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("控除合計").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("控除合計").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("控除合計").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("控除合計").DefaultCellStyle.Format = "C"

                .Columns("総支給額").Width = 100
                .Columns("総支給額").Visible = True
                .Columns("総支給額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("総支給額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("総支給額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("総支給額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("総支給額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("総支給額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("総支給額").DefaultCellStyle.Format = "C"

                .Columns("総控除額").Width = 100
                .Columns("総控除額").Visible = True
                .Columns("総控除額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("総控除額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("総控除額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("総控除額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("総控除額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("総控除額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("総控除額").DefaultCellStyle.Format = "C"

                .Columns("差引支給額").Width = 100
                .Columns("差引支給額").Visible = True
                .Columns("差引支給額").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("差引支給額").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("差引支給額").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("差引支給額").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("差引支給額").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("差引支給額").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .Columns("差引支給額").DefaultCellStyle.Format = "C"

                ' Column 0 is 氏名, the first column added, so names stay in view while the money
                ' columns scroll sideways. Changing the add order changes which column stays
                ' frozen.
                .Columns(0).Frozen = True


                If .Rows.Count <> 0 Then

                    Dim cntRow As Integer

                    '各行の高さを1行で１４ポイント文字が途切れず表示されるまで設定
                    With DGV
                        ' Row cntRow of the grid is read together with dt.Rows(cntRow). This
                        ' relies on the freshly bound, unsorted grid listing the table rows in
                        ' table order.
                        For cntRow = 0 To .Rows.Count - 1 Step 1
                            ' The height is set row by row, so a row added to the grid later keeps
                            ' the grid's default height.
                            .Rows(cntRow).Height = 26
                            ' 実勤務時間 holds minutes. For 135, Int(135 / 60) = 2 and 135 Mod 60 = 15,
                            ' shown as "02:15". Format returns text, which the assignment converts
                            ' back to Integer. "00" only sets a minimum width, so 6000 minutes
                            ' shows as "100:00".
                            Dim WORK_HOUR As Integer = Format(Int(dt.Rows(cntRow).Item("実勤務時間") / 60))
                            Dim WORK_MINUTE As Integer = Format(Int(dt.Rows(cntRow).Item("実勤務時間") Mod 60))
                            .Rows(cntRow).Cells("勤務時間").Value = WORK_HOUR.ToString("00") + ":" + WORK_MINUTE.ToString("00")
                            ' Whole rows are coloured by STAFF_NAME. The 合計 row from ListDisplay
                            ' turns LightPink, rows named 月給, 日給 or 時給 turn RoyalBlue, and any
                            ' other name keeps the default colour.
                            Select Case dt.Rows(cntRow).Item("STAFF_NAME")
                                Case "合計"
                                    .Rows(cntRow).DefaultCellStyle.BackColor = Color.LightPink
                                Case "月給"
                                    .Rows(cntRow).DefaultCellStyle.BackColor = Color.RoyalBlue
                                Case "日給"
                                    .Rows(cntRow).DefaultCellStyle.BackColor = Color.RoyalBlue
                                Case "時給"
                                    .Rows(cntRow).DefaultCellStyle.BackColor = Color.RoyalBlue
                            End Select
                        Next
                    End With

                End If

                ' Clearing both the selection and the current cell leaves no highlighted cell
                ' after each rebuild, including on the totals row.
                .ClearSelection()
                .CurrentCell = Nothing

            End With

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            ' ErrorToString with no argument returns the message of the current Err object, which
            ' the Catch fills from the caught exception.
            MSG.MessageText = ErrorToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Shows the first half of the month that ButtonFrom shows, days 01 to 15. The To date is also
    ''' built from ButtonFrom, so a range spanning several months collapses to its start month.
    ''' </summary>
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click
        Try
            ' The highlight changes before the dates are parsed. If parsing fails, the new
            ' highlight stays while the dates keep their old values.
            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            ' The slashes are stripped and the first six characters kept as yyyyMM, then a day is
            ' appended. Text ending in 03/20 becomes integers ending in 0301 and 0315. These
            ' locals shadow the public fields with the same names.
            Dim BUSINESS_DAY_FROM As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim BUSINESS_DAY_TO As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "15")

            ' The button text is rewritten before ListDisplay, because ListDisplay takes the range
            ' from the buttons, not from these integers.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            ' From is the 16th of ButtonFrom's month, built the same way as in
            ' ButtonPeriod2_Click.
            Dim BUSINESS_DAY_FROM As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16")
            ' The yyyyMM16 integer is formatted as slashed text, and the assignment converts that
            ' text to a Date using the current culture's date parsing.
            Dim BUSINESS_DAY_TEMP As Date = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")
            ' Adding a month and then stepping back one day from the 1st of that month gives the
            ' last day of the start month. A 30-day month ends on the 30th, a leap-year February
            ' on the 29th, and a December start rolls into the next January and back to the 31st.
            BUSINESS_DAY_TEMP = BUSINESS_DAY_TEMP.AddMonths(1)
            BUSINESS_DAY_TEMP = DateSerial(BUSINESS_DAY_TEMP.Year, BUSINESS_DAY_TEMP.Month, 1).AddDays(-1)
            Dim BUSINESS_DAY_TO As Integer = CInt(BUSINESS_DAY_TEMP.ToString("yyyyMMdd"))

            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Covers the whole month shown in ButtonFrom, from the 1st to the last day. The end uses the
    ''' same month-end calculation as ButtonPeriod3_Click, starting from the 1st.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            Dim BUSINESS_DAY_FROM As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim BUSINESS_DAY_TEMP As Date = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")
            BUSINESS_DAY_TEMP = BUSINESS_DAY_TEMP.AddMonths(1)
            BUSINESS_DAY_TEMP = DateSerial(BUSINESS_DAY_TEMP.Year, BUSINESS_DAY_TEMP.Month, 1).AddDays(-1)
            Dim BUSINESS_DAY_TO As Integer = CInt(BUSINESS_DAY_TEMP.ToString("yyyyMMdd"))

            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ListDisplay()

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Single-day range. Both buttons get BUSINESS_DAY from the first row of DataControl, read as a
    ''' yyyyMMdd integer, and the dates already in the buttons are ignored.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            Dim BUSINESS_DAY As Integer = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")

            ButtonFrom.Text = BUSINESS_DAY.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY.ToString("0000/00/00")
            ListDisplay()

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the start date. The end date and the period highlight stay as they were, so the
    ''' highlight can stop matching the range. The list reloads only on OK.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click
        Try
            Dim ENTRY As New EntryDate
            ENTRY.ENTRY_LABEL = "開始日"
            ' The dialog starts from the current text. On OK, its ENTRY_DATE is written back as
            ' yyyy/MM/dd, the form that the period buttons and Button200_Click rely on when they
            ' strip the slashes.
            ENTRY.ENTRY_DATE = ButtonFrom.Text
            Select Case ENTRY.ShowDialog()
                Case Windows.Forms.DialogResult.OK
                    ButtonFrom.Text = ENTRY.ENTRY_DATE.ToString("yyyy/MM/dd")
                    ' Each branch closes and disposes the dialog itself. On OK the date is copied
                    ' out first, so ListDisplay runs after disposal.
                    ENTRY.Close()
                    ENTRY.Dispose()
                    ListDisplay()
                Case Windows.Forms.DialogResult.Cancel
                    ENTRY.Close()
                    ENTRY.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    ENTRY.Close()
                    ENTRY.Dispose()
                    ' ｷｬﾝｾﾙ時の処理
                Case Else
                    ENTRY.Close()
                    ENTRY.Dispose()
            End Select
        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ButtonFrom_Click, for the end date. The start date and the period highlight are
    ''' left untouched.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click
        Try
            Dim ENTRY As New EntryDate
            ENTRY.ENTRY_LABEL = "終了日"
            ENTRY.ENTRY_DATE = ButtonTo.Text
            Select Case ENTRY.ShowDialog()
                Case Windows.Forms.DialogResult.OK
                    ' Written in the same yyyy/MM/dd form as ButtonFrom, so ListDisplay's CDate
                    ' and the export's slash stripping read both buttons alike.
                    ButtonTo.Text = ENTRY.ENTRY_DATE.ToString("yyyy/MM/dd")
                    ENTRY.Close()
                    ENTRY.Dispose()
                    ListDisplay()
                Case Windows.Forms.DialogResult.Cancel
                    ENTRY.Close()
                    ENTRY.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    ENTRY.Close()
                    ENTRY.Dispose()
                    ' ｷｬﾝｾﾙ時の処理
                Case Else
                    ENTRY.Close()
                    ENTRY.Dispose()
            End Select
        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    Private Sub DataGridViewDaily_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewList.CellClick
        Dim RowIndex As Integer

        Try
            ' e.RowIndex is -1 when the header row is clicked. The index is only read here.
            RowIndex = e.RowIndex

        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            ' When the form is shown with ShowDialog, setting DialogResult closes it and returns
            ' OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Dim MSG As New MessageFormBox
            MSG.MessageText = ex.Message.ToString()
            MSG.MessageMode = 0
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        End Try
    End Sub

    Private Sub Button200_Click(sender As Object, e As EventArgs) Handles Button200.Click
        Try
            ' StatementExcel is Overridable, so a derived form can supply its own export while
            ' this handler keeps the date conversion and the message. Any exception here is caught
            ' with no message shown.
            Dim EXCEL As New ExcelOutput
            ' The button text is passed back as yyyyMMdd integers, so it must still be in the
            ' slashed eight-digit form. The success message appears only when the export wrote
            ' the workbook.
            If Not StatementExcel(EXCEL, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", ""))) Then Exit Sub
            Dim MSG As New MessageFormBox
            MSG.MessageText = "ドキュメントに作成しました"
            ' This message uses MessageMode 1, while every MessageFormBox error in this form uses
            ' 0.
            MSG.MessageMode = 1
            MSG.ShowDialog()
            MSG.Close()
            MSG.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    '　一覧（DataGridViewList）の色・見出し・選択の設定
    Protected Sub GridStyle(ByVal DGV As DataGridView)
        ' ColumnHeadersHeight is ignored while the mode is AutoSize, which the designer
        ' sets. The mode leaves AutoSize here so that the height of 30 takes effect. It is
        ' then locked with DisableResizing in GridLook.
        DGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        GridLookHand(DGV)
    End Sub

    '　明細書出力（StaffSalaryList は給与明細を出力する）
    Protected Overridable Function StatementExcel(ByVal EXCEL As ExcelOutput, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        ' The yyyyMMdd integers go straight to HostessRewardExcel, and its Boolean is returned
        ' unchanged to Button200_Click.
        Return EXCEL.HostessRewardExcel(FROM_DATE, TO_DATE)
    End Function

End Class
