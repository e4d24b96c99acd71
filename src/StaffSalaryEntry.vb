''' <summary>
''' Shows the staff salary records for one date range as a single-column grid of names. The user can
''' change two commute amounts on the selected record and save that record, and can start
''' calculation, recalculation, an Excel export and a list form for the same range. The range is
''' held as yyyy/MM/dd text on ButtonFrom and ButtonTo. The caller seeds it through
''' BUSINESS_DAY_FROM and BUSINESS_DAY_TO before Load, the period buttons and date dialogs rewrite
''' it, and every reload parses it back. ListDisplay and ButtonSearch read rows into
''' DataStaffSalaryBase and publish a copy named DataStaffSalary, which the grid binds to and whose
''' row order MasterDataUpdate relies on. Whichever ButtonPeriod button has a green back colour
''' decides the period number that calculation and recalculation receive.
''' </summary>
Public Class StaffSalaryEntry
    ''' <summary>
    ''' Client size that the next resize is measured against. It is set in Load and replaced after
    ''' each non-minimized resize, so each scale factor is relative to the last size, not the first.
    ''' </summary>
    Dim originalSize As Size
    ''' <summary>
    ''' Horizontal DPI taken from the Graphics of the first Paint, cast to Integer.
    ''' </summary>
    Dim graphicsDpi As Integer
    ''' <summary>
    ''' Set only for the four DPI values 96, 120, 144 and 192; any other DPI leaves it at its
    ''' previous value, which is zero until one matches.
    ''' </summary>
    Dim dpiPercent As Integer
    ''' <summary>
    ''' Pixel width and height of the primary screen, read once during Load.
    ''' </summary>
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    Dim aspectRatio As String
    ''' <summary>
    ''' Height over width and width over height of the primary screen at load; for 1920 by 1080
    ''' these are 0.5625 and about 1.778.
    ''' </summary>
    Dim aspectWidthFirst, aspectHeightFirst As Single
    ''' <summary>
    ''' Turns True after the first Paint so the DPI is read only once for the life of the form.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Start of the range as a yyyyMMdd integer; it must be assigned before the form loads, because
    ''' Load formats it into ButtonFrom.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    ''' <summary>
    ''' End of the range in the same form; when it equals the start, Load highlights the single-day
    ''' button.
    ''' </summary>
    Public BUSINESS_DAY_TO As Integer

    '-----------------------
    '解像度の取得
    '-----------------------
    Private Sub prc_Get_MonitorResolution()
        '解像度の取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        ' Bounds covers the whole primary screen including the taskbar; other monitors play no
        ' part.
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        '最初の画面サイズの幅・高さの比を保存
        'これを基準にする（初期の画面の縦横比）
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        ' In VB "/" on two Integers yields a Double, so the fraction survives until CSng narrows
        ' it to Single.
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub
    '-----------------------
    '解像度からアスペクト比の取得
    '-----------------------
    Private Sub prc_Get_AspectRatio()
        ' Holds height divided by width, the same quotient as aspectWidthFirst, for use in the
        ' Select Case below.
        Dim widthRatio As Single
        'アスペクト比の幅の取得
        widthRatio = CSng(monitorHeight / monitorWidth)

        ' The cases are exact Single equality tests: 1024 by 768 gives 0.75 and "4 : 3", 1280 by
        ' 1024 gives 0.8 and "5 : 4", but 1366 by 768 gives about 0.5622, misses 0.5625 and falls
        ' to Case Else.
        Select Case widthRatio
            Case 0.75!
                aspectRatio = "4 : 3"
            Case 0.8!
                aspectRatio = "5 : 4"
            Case 0.5625!
                aspectRatio = "16 : 9"
            Case 0.625!
                aspectRatio = "16 : 10"

                '上記の条件に当てはらない場合、widthRatioの数値をそのまま適用する
            Case Else
                ' Stores the raw quotient as text in the current culture's number format instead
                ' of a named ratio.
                aspectRatio = widthRatio.ToString
        End Select
    End Sub
    '-----------------------------
    'フォームロード処理
    '-----------------------------
    Private Sub StaffSalaryEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '-----------------------
        'アスペクト比の取得
        '-----------------------
        prc_Get_MonitorResolution()
        ' Must follow the resolution read, because the aspect ratio divides the stored monitor
        ' height by width.
        prc_Get_AspectRatio()

        ' Captures the designer client size as the baseline before any SizeChanged rescaling runs.
        originalSize = Me.ClientSize

        Try
            ' Reads the first row of MasterPreset; if that table has no rows, Rows(0) throws and
            ' the Catch skips everything after it, including ListDisplay.
            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1  '日別
                Case 2  '月別
            End Select

            ' The "0000/00/00" custom format puts slashes between digit groups, so an eight-digit
            ' yyyyMMdd integer becomes yyyy/MM/dd text. Both texts must be set before ListDisplay
            ' runs, because it parses them with CDate.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")

            ' Picks the highlighted period. Equal ends give the single day on ButtonPeriod0;
            ' otherwise the day digits decide between the first half, the second half and the
            ' whole month.
            If BUSINESS_DAY_FROM = BUSINESS_DAY_TO Then
                ButtonPeriod2.BackColor = Nothing
                ButtonPeriod3.BackColor = Nothing
                ButtonPeriod1.BackColor = Nothing
                ButtonPeriod0.BackColor = Color.Green

            Else
                ' Mid converts the integer to its eight-character string and takes characters 7
                ' and 8, the day. A To value ending in 15 therefore selects the first-half button
                ' ButtonPeriod2.
                If CInt(Mid(BUSINESS_DAY_TO, 7, 2)) = 15 Then
                    ButtonPeriod2.BackColor = Color.Green
                    ButtonPeriod3.BackColor = Nothing
                    ButtonPeriod1.BackColor = Nothing
                    ButtonPeriod0.BackColor = Nothing
                Else
                    ' A From value ending in 16 selects the second-half button ButtonPeriod3; any
                    ' other non-equal range falls to the whole-month ButtonPeriod1.
                    If CInt(Mid(BUSINESS_DAY_FROM, 7, 2)) = 16 Then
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
            End If

            '------------------
            'マスター整備
            '------------------
            StaffSalaryMasterInit()
            ' Both master set-up calls run before the list is read, so ListDisplay sees whatever
            ' they prepared.
            ServerStaffSalaryMasterInit(ds)


            ' When ActivateMode is False, Panel2 and the save button are disabled, so records can
            ' be browsed but Button202 cannot reach MasterDataUpdate.
            If ActivateMode = False Then
                Panel2.Enabled = False
                Button202.Enabled = False
            End If
            ' Fills the grid for the range just written into ButtonFrom and ButtonTo.
            ListDisplay()

        Catch ex As Exception
            ' Any failure in the steps above is shown in a message, and the form still opens in
            ' whatever state it had reached.
            ShowErrorMessage(ex.Message)
        End Try


    End Sub
    '--------------------------------------
    '画面の描画時にDPIを取得する
    '--------------------------------------
    Private Sub StaffSalaryEntry_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'sizechangedイベントでもグラフィックオブジェクトの生成は可能であるが、
        '最小化後に最大化すると正常な値が取れないため、このタイミングで行う
        If isIgnoreEvent = False Then
            ' DpiX is read from the paint Graphics here rather than in SizeChanged, for the reason
            ' given in the comment above.
            graphicsDpi = CInt(e.Graphics.DpiX)
            ' Maps the usual Windows scaling steps to percentages, for example 144 DPI to 150.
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
            ' Set even when the DPI matched no case, so later paints never read it again.
            isIgnoreEvent = True
        End If
    End Sub
    '----------------------------------------------------
    '画面のサイズ変更コントロールのフォントサイズを自動調整する
    '----------------------------------------------------
    Private Sub StaffSalaryEntry_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Suspending layout batches the many Scale calls below into one layout pass at
        ' ResumeLayout.
        Me.SuspendLayout()

        Dim scaleWidth, scaleHeight As Single
        '倍率を計算する
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Minimized windows are skipped because their client area is zero. A zero factor would
            ' shrink every control and font, and a stored zero size would make the next division
            ' give infinity or NaN. For example, growing the width from 800 to 1200 gives a factor
            ' of 1.5.
            scaleWidth = CSng(Me.ClientSize.Width / originalSize.Width)
            scaleHeight = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim scale As New SizeF(scaleWidth, scaleHeight)
            ' Only direct children of the form are visited. Control.Scale also resizes and moves
            ' each child's own child controls, but their fonts are not set here.
            For Each ctrl As Control In Me.Controls
                'ListBoxとComboBoxはスケーリングを有効にしておく（無効だと文字が欠ける）
                'これを行わないと、拡大時にCreateLinkAreaの拡大率が100%に戻ってしまう。
                'なお、Imageを張っている場合、SizeModeをzoomに設定しておく
                '他のコントロールがLinkAreaを持っていた場合、同様の処理を追加する
                If TypeOf ctrl Is ListBox Then
                    ' With IntegralHeight off, list and combo heights follow the scale exactly
                    ' instead of snapping to whole item rows.
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If

                ' Font size follows the height factor only. A 9 pt font with the height going from
                ' 600 to 900 becomes 13.5 pt, while a change in width alone leaves fonts
                ' unchanged.
                Dim zzz As Single = ctrl.Font.Size * scale.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, zzz, ctrl.Font.Style, ctrl.Font.Unit)
                ctrl.Scale(scale)

            Next
            ' Moving the baseline makes factors chain. Going 800 to 1200 and back to 800 applies
            ' 1.5 and then about 0.667, which returns to the original sizes apart from rounding.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub
    Private Sub StaffSalaryEntry_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub
    ''' <summary>
    ''' Writes the grid's current record back as a one-row data set. The row is copied field by
    ''' field from DataStaffSalary, except that the two commute amounts come from the labels and the
    ''' update day is stamped fresh.
    ''' </summary>
    Private Sub MasterDataUpdate()
        Dim intRowAffected As Integer
        Dim blnExist As Boolean
        Dim strSQL As String
        Dim objInterface As New InterfaceMulti
        Dim drwork As DataRow

        Try
            ' Clone copies only the schema, so the data set sent to the update holds exactly the
            ' one row built below. The table name is set to the name that DataBaseUpdate and
            ' ServerUp are given.
            Dim workTable = ds.Tables("DataStaffSalary").Clone
            workTable.TableName = "DataStaffSalary"
            Dim udt_DataSet As New DataSet
            udt_DataSet.Tables.Add(workTable)

            drwork = udt_DataSet.Tables("DataStaffSalary").NewRow
            ' CurrentCell.RowIndex is used as an index into the DataStaffSalary table. This
            ' matches because the grid is bound straight to that table and its only column is not
            ' sortable. If CurrentCell is Nothing, this throws and the Catch shows the message.
            drwork("CORP_CODE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("CORP_CODE")
            drwork("SECTYPE_CODE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("SECTYPE_CODE")
            drwork("SECTION_CODE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("SECTION_CODE")
            drwork("TARGET_MONTH") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("TARGET_MONTH")
            drwork("TARGET_PERIOD") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("TARGET_PERIOD")
            drwork("TARGET_START_DATE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("TARGET_START_DATE")
            drwork("TARGET_END_DATE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("TARGET_END_DATE")
            drwork("PAYMENT_DATE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("PAYMENT_DATE")
            drwork("STAFF_CODE") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("STAFF_CODE")
            drwork("STAFF_NAME") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("STAFF_NAME")
            drwork("支給サイクル") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("支給サイクル")

            drwork("就業種別") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("就業種別")
            drwork("始業時刻") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("始業時刻")
            drwork("終業時刻") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("終業時刻")
            drwork("就業時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("就業時間")
            drwork("休憩時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("休憩時間")
            drwork("深夜残業開始時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("深夜残業開始時間")
            drwork("時給単価") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("時給単価")
            drwork("所得税徴収") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("所得税徴収")
            drwork("日給単価") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("日給単価")
            drwork("時間外") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("時間外")
            drwork("休日出勤") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("休日出勤")
            drwork("深夜残業") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("深夜残業")
            drwork("休日深夜") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("休日深夜")

            drwork("基本給") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("基本給")
            drwork("役職手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("役職手当")
            drwork("皆勤手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("皆勤手当")
            drwork("住宅手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("住宅手当")
            drwork("家族手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("家族手当")
            drwork("特別手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("特別手当")
            drwork("その他手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("その他手当")

            ' The commute amounts are read from Label14 and Label18, which is how edits made
            ' through Button10 and Button15 reach the save. The "#,0" commas are stripped first,
            ' so "12,345" becomes 12345; an empty label makes CInt throw.
            drwork("通勤非課税") = CInt(Replace(Label14.Text, ",", ""))
            drwork("通勤課税") = CInt(Replace(Label18.Text, ",", ""))
            drwork("健康保険") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("健康保険")
            drwork("厚生年金") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("厚生年金")
            drwork("雇用保険") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("雇用保険")
            drwork("介護保険") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("介護保険")
            drwork("住民税") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("住民税")
            drwork("その他控除") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("その他控除")

            drwork("配偶者控除") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("配偶者控除")
            drwork("扶養控除人数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("扶養控除人数")
            drwork("大入手当") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("大入手当")
            drwork("その他増額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("その他増額")
            drwork("店舗使用料") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("店舗使用料")
            drwork("罰金") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("罰金")
            drwork("仮払金") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("仮払金")
            drwork("その他減額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("その他減額")
            drwork("所得税") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("所得税")

            drwork("実勤務日数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実勤務日数")
            drwork("実勤務時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実勤務時間")
            drwork("実休憩時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休憩時間")
            drwork("実残業時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実残業時間")
            drwork("実深夜残業時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実深夜残業時間")
            drwork("実休日出勤日数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休日出勤日数")
            drwork("実休日出勤時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休日出勤時間")
            drwork("実休日出勤休憩時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休日出勤休憩時間")
            drwork("実休日深夜残業時間") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休日深夜残業時間")
            drwork("実欠勤日数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実欠勤日数")
            drwork("実遅刻数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実遅刻数")
            drwork("実早退数") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実早退数")
            drwork("実有給休暇") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実有給休暇")

            drwork("実時間外金額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実時間外金額")
            drwork("実休日出勤金額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("実休日出勤金額")
            drwork("課税支給額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("課税支給額")
            drwork("非課税支給額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("非課税支給額")
            drwork("支給合計") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("支給合計")
            drwork("課税対象額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("課税対象額")
            drwork("控除合計") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("控除合計")
            drwork("増額合計") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("増額合計")
            drwork("減額合計") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("減額合計")
            drwork("差引支給額") = ds.Tables("DataStaffSalary").Rows(DataGridViewList.CurrentCell.RowIndex)("差引支給額")


            ' The update day is stamped from BUSINESS_TODAY rather than copied from the grid row.
            drwork("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            udt_DataSet.Tables("DataStaffSalary").Rows.Add(drwork)

            ' The six key values are taken from the new row and appended in their default string
            ' form without quotes, so these columns must render as bare numeric literals for the
            ' statement to parse.
            strSQL = "SELECT *"
            strSQL += " FROM DataStaffSalary"
            strSQL += " WHERE CORP_CODE = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("SECTION_CODE")
            strSQL += " AND TARGET_MONTH = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("TARGET_MONTH")
            strSQL += " AND TARGET_PERIOD = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("TARGET_PERIOD")
            strSQL += " AND STAFF_CODE = " & udt_DataSet.Tables("DataStaffSalary").Rows(0)("STAFF_CODE")

            ' A True return is the only success signal checked. The same statement and one-row
            ' data set then go to ServerUp.
            blnExist = objInterface.DataBaseUpdate(strSQL, udt_DataSet, "DataStaffSalary", 2, -1, False, intRowAffected)

            ' The server copy is sent only after the local update returns True. A failure ends the
            ' save with a message.
            If blnExist = False Then
                ShowErrorMessage("更新に失敗しました")
                Exit Sub
            End If
            ServerUp(strSQL, udt_DataSet, "DataStaffSalary", 2)

        Catch ex As Exception
            ' Errors are reported here and the method returns normally, so Button202 still reloads
            ' the list afterwards.
            ShowErrorMessage(ex.Message)
            Exit Sub
        End Try
    End Sub
    '------------------------------
    'スタッフ給与リスト
    '------------------------------
    Private Sub ListDisplay()
        Dim intRowAffected As Integer
        Dim intResult As Integer
        Dim strSQL As String
        Dim objInterface As New InterfaceMulti
        Try
            '------------------
            'スタッフ給与設定
            '------------------
            strSQL = "SELECT *"
            strSQL += " FROM DataStaffSalary"
            ' The filter uses the codes from the first DataUser row plus the range text.
            ' CDate(...).ToString produces the current culture's general date-time form, including
            ' a time part, and that exact text is what is compared with the start and end columns.
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL += " AND TARGET_START_DATE = '" & CDate(ButtonFrom.Text).ToString & "'"
            strSQL += " AND TARGET_END_DATE = '" & CDate(ButtonTo.Text).ToString & "'"
            strSQL += " ORDER BY STAFF_CODE"

            ' Rows land in DataStaffSalaryBase, which stays unfiltered so ButtonSearch can narrow
            ' it without reading again.
            intResult = objInterface.DataBaseRead(strSQL, ds, "DataStaffSalaryBase", -1, False, intRowAffected)
            ' Copy takes schema and rows, so later filtering or clearing of DataStaffSalary never
            ' touches the base table.
            Dim workTable As DataTable = ds.Tables("DataStaffSalaryBase").Copy
            workTable.TableName = "DataStaffSalary"
            ' The old DataStaffSalary is removed first because a DataSet rejects a second table
            ' with the same name.
            If fncDataSetCheck(ds, "DataStaffSalary") Then
                ds.Tables.Remove("DataStaffSalary")
            End If
            ds.Tables.Add(workTable)

            ' Rebinding and clearing the labels also drop any search filter and any pending label
            ' edits.
            subDataGridView(DataGridViewList, ds.Tables("DataStaffSalary"))
            SelectClearDisplay()


        Catch ex As Exception
            ShowErrorMessage(ex.Message)
        End Try

    End Sub
    '--------------------------------------------
    '  DataGridViewにHaederCellを設定する
    '--------------------------------------------
    Private Sub subDataGridView(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim ColumnHdr As Integer
            Dim LabelText As String
            Const BorderWidth As Integer = 3
            Dim ColumnCount As System.Int32
            Dim DefaultFontSize As System.Int32
            Dim TextBoxColumn As New DataGridViewTextBoxColumn()
            Dim ButtonColumn As New DataGridViewButtonColumn()
            Dim TotalWidth As Integer
            With DGV

                ' Columns are cleared and auto-generation is turned off before DataSource is set,
                ' so only the STAFF_NAME column added below is shown. Every other field stays in
                ' the table for SelectDataDisplay and MasterDataUpdate.
                .Columns.Clear() 'DataGridViewヘッダークリア
                .AutoGenerateColumns = False 'DataGridViewヘッダー項目自動生成をしない
                .DataSource = dt

                TextBoxColumn = New DataGridViewTextBoxColumn
                TextBoxColumn.DataPropertyName = "STAFF_NAME"
                TextBoxColumn.Name = "STAFF_NAME"
                TextBoxColumn.HeaderText = "名前"
                .Columns.Add(TextBoxColumn)


                '------------------------------
                'DataGridView単独設定
                '------------------------------
                .BackgroundColor = Color.FromArgb(13, 23, 74)

                '------------------------------------------------
                '■ColumnHeader
                '------------------------------------------------
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                ' This later assignment replaces the EnableResizing mode set above, so header
                ' height stays fixed at 30.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                '-------------------------------------------------
                '■DataGridViewCell
                '-------------------------------------------------
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                '------------------------------
                'DataGridView共通設定
                '------------------------------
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
                .Columns("STAFF_NAME").Width = 298

                .Columns("STAFF_NAME").Visible = True

                ' NotSortable keeps the grid order identical to the table order that
                ' SelectDataDisplay and MasterDataUpdate index by.
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                Dim i As Integer
                '----------------------------
                'デフォルト行高さ設定処理
                '----------------------------
                If .Rows.Count <> 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Height = 30
                    Next
                End If


                ' No row is selected after a rebind, so Button202 does nothing until the user
                ' clicks a row.
                .ClearSelection()
                .CurrentCell = Nothing
            End With

        Catch ex As Exception
            ' Errors are shown in the same kind of modal message box that ShowErrorMessage uses.
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try
    End Sub
    Private Sub DataGridViewList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewList.CellClick
        Try
            ' Clicks on the column header report row index -1 and are ignored.
            If e.RowIndex = -1 Then
                Exit Sub
            End If
            ' The clicked grid row doubles as the table row index; any error while filling the
            ' labels is silently dropped.
            SelectDataDisplay(e.RowIndex)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SelectDataDisplay(ByVal Row As Integer)
        Try
            ' Row indexes the DataStaffSalary table directly, relying on the grid and table
            ' sharing one order.
            Label4.Text = ds.Tables("DataStaffSalary").Rows(Row)("STAFF_NAME")

            ' The "#,0" format adds thousands separators, so 12345 shows as "12,345" and 0 as "0".
            ' A DBNull value makes CInt throw, and the empty Catch leaves the name set but the
            ' amounts unchanged.
            Label14.Text = CInt(ds.Tables("DataStaffSalary").Rows(Row)("通勤非課税")).ToString("#,0")
            Label18.Text = CInt(ds.Tables("DataStaffSalary").Rows(Row)("通勤課税")).ToString("#,0")

        Catch ex As Exception

        End Try

    End Sub
    Private Sub SelectClearDisplay()
        Try
            ' Empty label text marks "no record shown", which Button10 and Button15 check before
            ' opening their entry dialogs.
            Label4.Text = ""
            Label14.Text = ""
            Label18.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Displays text in a modal MessageFormBox with MessageMode 0, the mode used for errors;
    ''' Button3 uses 1 for its completion notice.
    ''' </summary>
    Private Sub ShowErrorMessage(ByVal text As String)
        Dim frmMessage As New MessageFormBox
        frmMessage.MessageText = text
        frmMessage.MessageMode = 0
        ' ShowDialog blocks until the box closes. A form shown modally is not disposed on close,
        ' so Dispose is called explicitly.
        frmMessage.ShowDialog()
        frmMessage.Close()
        frmMessage.Dispose()
    End Sub

    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        Try
            ' Without a selected row there is nothing to save, so the click is ignored.
            If DataGridViewList.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            ' MasterDataUpdate handles its own errors and returns normally, so the reload always
            ' runs. It clears the labels and selection and drops any search filter.
            MasterDataUpdate()

            ListDisplay()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            ' On a form opened with ShowDialog, setting DialogResult closes it and hands OK back
            ' to the caller.
            DialogResult = DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        Dim intRowAffected As Integer
        Dim intResult As Integer
        Dim strSQL As String
        Dim objInterface As New InterfaceMulti

        Try

            strSQL = "SELECT *"
            strSQL += " FROM DataStaffSalary"
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL += " AND TARGET_START_DATE = '" & CDate(ButtonFrom.Text).ToString & "'"
            strSQL += " AND TARGET_END_DATE = '" & CDate(ButtonTo.Text).ToString & "'"
            strSQL += " ORDER BY STAFF_CODE"

            ' Each search re-reads the range from the database before filtering, so the base table
            ' is always fresh.
            intResult = objInterface.DataBaseRead(strSQL, ds, "DataStaffSalaryBase", -1, False, intRowAffected)

            ' Empty search text publishes an unfiltered copy, the same result as ListDisplay.
            If txtSearch.Text = "" Then
                Dim workTable As DataTable = ds.Tables("DataStaffSalaryBase").Copy
                workTable.TableName = "DataStaffSalary"
                If fncDataSetCheck(ds, "DataStaffSalary") Then
                    ds.Tables.Remove("DataStaffSalary")
                End If
                ds.Tables.Add(workTable)
            Else
                ' The full copy is published first, so DataStaffSalary exists with its schema even
                ' when nothing matches.
                Dim workTable As DataTable = ds.Tables("DataStaffSalaryBase").Copy
                workTable.TableName = "DataStaffSalary"
                If fncDataSetCheck(ds, "DataStaffSalary") Then
                    ds.Tables.Remove("DataStaffSalary")
                End If
                ds.Tables.Add(workTable)
                ' The pattern surrounds the escaped text with "*" wildcards, so any name
                ' containing the text matches. The Count check is needed because CopyToDataTable
                ' throws on an empty result.
                If ds.Tables("DataStaffSalaryBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                    workTable = ds.Tables("DataStaffSalaryBase").Select("STAFF_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                    workTable.TableName = "DataStaffSalary"
                    If fncDataSetCheck(ds, "DataStaffSalary") Then
                        ds.Tables.Remove("DataStaffSalary")
                    End If
                    ds.Tables.Add(workTable)
                Else
                    ' No match leaves an empty table with its columns intact, so the grid binds
                    ' and shows no rows.
                    ds.Tables("DataStaffSalary").Clear()
                End If

            End If
            ' Rebinding clears the selection and the labels; errors anywhere in the search are
            ' swallowed silently.
            subDataGridView(DataGridViewList, ds.Tables("DataStaffSalary"))
            SelectClearDisplay()


        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            ' An empty label means no record is displayed, so there is no value to edit.
            If Label14.Text = "" Then
                Exit Sub
            End If


            Dim frmNum As New EntryNum

            ' The dialog gets the button caption as its label and the current amount with its
            ' commas removed.
            frmNum.ENTRY_LABEL = Button10.Text
            frmNum.ENTRY_NUM = CInt(Replace(Label14.Text, ",", ""))

            Select Case frmNum.ShowDialog()
                Case DialogResult.OK
                    ' Only OK writes the value back, reformatted with separators. The change lives
                    ' on the label until Button202 saves it through MasterDataUpdate.
                    Label14.Text = frmNum.ENTRY_NUM.ToString("#,0")
                    ' Every outcome closes and disposes the dialog; only the OK branch also
                    ' changes the label.
                    frmNum.Close()
                    frmNum.Dispose()
                Case DialogResult.Cancel
                    frmNum.Close()
                    frmNum.Dispose()
                Case DialogResult.Abort
                    frmNum.Close()
                    frmNum.Dispose()
                Case Else
                    frmNum.Close()
                    frmNum.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            ' Same flow as Button10, but for the taxable commute amount shown in Label18.
            If Label18.Text = "" Then
                Exit Sub
            End If


            Dim frmNum As New EntryNum

            frmNum.ENTRY_LABEL = Button15.Text
            frmNum.ENTRY_NUM = CInt(Replace(Label18.Text, ",", ""))

            Select Case frmNum.ShowDialog()
                Case DialogResult.OK
                    ' The new amount stays on Label18 until the record is saved with Button202.
                    Label18.Text = frmNum.ENTRY_NUM.ToString("#,0")
                    frmNum.Close()
                    frmNum.Dispose()
                Case DialogResult.Cancel
                    frmNum.Close()
                    frmNum.Dispose()
                Case DialogResult.Abort
                    frmNum.Close()
                    frmNum.Dispose()
                Case Else
                    frmNum.Close()
                    frmNum.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The green period button picks the period number: 1 for the whole month, 2 for days 1
            ' to 15, 3 for day 16 to month end. With the single-day ButtonPeriod0 highlighted, no
            ' branch runs and only the reload happens.
            If ButtonPeriod1.BackColor = Color.Green Then
                ' The local calculation runs before the server one, both with the range texts
                ' stripped of "/" and turned into yyyyMMdd integers.
                StaffSalaryCalculation(True, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryCalculation(ds, True, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod2.BackColor = Color.Green Then
                StaffSalaryCalculation(True, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryCalculation(ds, True, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod3.BackColor = Color.Green Then
                StaffSalaryCalculation(True, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryCalculation(ds, True, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            End If
            ' The reload shows the calculated rows and clears the selection.
            ListDisplay()
        Catch ex As Exception
            ShowErrorMessage(ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Uses the same period mapping as Button1, but calls the recalculation pair, which
            ' takes no leading flag.
            If ButtonPeriod1.BackColor = Color.Green Then
                StaffSalaryReCalculation(1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryReCalculation(ds, 1, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod2.BackColor = Color.Green Then
                StaffSalaryReCalculation(2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryReCalculation(ds, 2, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            ElseIf ButtonPeriod3.BackColor = Color.Green Then
                StaffSalaryReCalculation(3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
                ServerStaffSalaryReCalculation(ds, 3, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")))
            End If
            ' The reload picks up whatever the recalculation wrote.
            ListDisplay()

        Catch ex As Exception
            ShowErrorMessage(ex.Message)
        End Try
    End Sub

    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click
        Try
            Dim DateNum As New EntryDate
            DateNum.ENTRY_LABEL = "開始日"
            ' The dialog starts from the current start date. CDate throws if the button text is
            ' not a date, and the Catch below reports it.
            DateNum.ENTRY_DATE = CDate(ButtonFrom.Text)
            Select Case DateNum.ShowDialog()
                Case DialogResult.OK
                    ' Only OK rewrites the start and reloads. The period highlight is left as it
                    ' was, so it can disagree with a range picked by hand.
                    ButtonFrom.Text = DateNum.ENTRY_DATE.ToString("yyyy/MM/dd")
                    DateNum.Close()
                    DateNum.Dispose()
                    ListDisplay()
                Case DialogResult.Cancel
                    DateNum.Close()
                    DateNum.Dispose()
                Case DialogResult.Abort
                    DateNum.Close()
                    DateNum.Dispose()
                Case Else
                    DateNum.Close()
                    DateNum.Dispose()
            End Select
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message.ToString
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try

    End Sub

    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click
        Try
            Dim DateNum As New EntryDate
            DateNum.ENTRY_LABEL = "終了日"
            ' Mirrors ButtonFrom_Click for the end date; only OK changes ButtonTo and reloads the
            ' list.
            DateNum.ENTRY_DATE = CDate(ButtonTo.Text)
            Select Case DateNum.ShowDialog()
                Case DialogResult.OK
                    ' The new end is written as yyyy/MM/dd, the form that ListDisplay parses and
                    ' the other handlers strip back to an integer.
                    ButtonTo.Text = DateNum.ENTRY_DATE.ToString("yyyy/MM/dd")
                    DateNum.Close()
                    DateNum.Dispose()
                    ListDisplay()
                Case DialogResult.Cancel
                    DateNum.Close()
                    DateNum.Dispose()
                Case DialogResult.Abort
                    DateNum.Close()
                    DateNum.Dispose()
                Case Else
                    DateNum.Close()
                    DateNum.Dispose()
            End Select
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message.ToString
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try
    End Sub

    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click
        Try
            ' Exactly one period button is left green, because the calculation handlers test them
            ' in turn.
            ButtonPeriod2.BackColor = Color.Green
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            ' Only the month of the current start is used: its first six digits (yyyyMM) get "01"
            ' and "15" appended, and the old end is ignored.
            Dim DayFrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim DayTo As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "15")


            ButtonFrom.Text = DayFrom.ToString("0000/00/00")
            ButtonTo.Text = DayTo.ToString("0000/00/00")

            ' The list reloads for the new half-month range.
            ListDisplay()

        Catch ex As Exception
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message.ToString
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try

    End Sub

    Private Sub ButtonPeriod3_Click(sender As Object, e As EventArgs) Handles ButtonPeriod3.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Color.Green
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Nothing

            ' The new start keeps the current start's yyyyMM digits with day 16.
            Dim DayFrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16")
            ' Adding one month to day 16 and then stepping back from day 1 of that month lands on
            ' the last day of the starting month. February of a leap year gives 29 and April gives
            ' 30; the twelfth month rolls into the next year and back to day 31.
            Dim lastDay As DateTime = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "16").ToString("0000/00/00")).AddMonths(1)
            lastDay = DateSerial(lastDay.Year, lastDay.Month, 1).AddDays(-1)
            Dim DayTo As Integer = CInt(lastDay.ToString("yyyyMMdd"))

            ' Both ends are rewritten as yyyy/MM/dd before the reload reads them.
            ButtonFrom.Text = DayFrom.ToString("0000/00/00")
            ButtonTo.Text = DayTo.ToString("0000/00/00")

            ListDisplay()
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message.ToString
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try

    End Sub

    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing

            ' Same month-end technique as ButtonPeriod3, but starting from day 01, so the range
            ' covers the whole month of the current start.
            Dim DayFrom As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            Dim lastDay As DateTime = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")).AddMonths(1)
            lastDay = DateSerial(lastDay.Year, lastDay.Month, 1).AddDays(-1)
            Dim DayTo As Integer = CInt(lastDay.ToString("yyyyMMdd"))

            ButtonFrom.Text = DayFrom.ToString("0000/00/00")
            ButtonTo.Text = DayTo.ToString("0000/00/00")

            ' The list reloads for the whole-month range.
            ListDisplay()
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = ex.Message.ToString
            frmMessage.MessageMode = 0
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' The export gets the range as yyyyMMdd integers. A False return ends the click
            ' without a message.
            Dim clsExcel As New ExcelOutput
            If Not clsExcel.StaffSalaryExcel(CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", ""))) Then Exit Sub


            ' The completion message is shown only when the export wrote the workbook.
            Dim frmMessage As New MessageFormBox
            frmMessage.MessageText = "ドキュメントに作成しました"
            ' MessageMode 1 is used for this completion notice, while errors use 0.
            frmMessage.MessageMode = 1
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        Catch ex As Exception
            ShowErrorMessage(ex.Message)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            ' The list form receives the same range as yyyyMMdd integers through its own
            ' BUSINESS_DAY fields before it is shown.
            Dim frmStaffSalaryList As New StaffSalaryList
            frmStaffSalaryList.BUSINESS_DAY_FROM = CInt(Replace(ButtonFrom.Text, "/", ""))
            frmStaffSalaryList.BUSINESS_DAY_TO = CInt(Replace(ButtonTo.Text, "/", ""))

            ' The list form is modal, so this form waits until it closes and then disposes it; any
            ' error here is swallowed.
            frmStaffSalaryList.ShowDialog()
            frmStaffSalaryList.Close()
            frmStaffSalaryList.Dispose()


        Catch ex As Exception

        End Try
    End Sub

End Class
