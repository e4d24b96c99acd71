''' <summary>
''' Opens a business day for the current section. On load it shows today's date and fills the sales
''' budget and change fund labels, either from a DataSalesSummary row or from the shared DataControl
''' row, and the three numbered buttons let the user replace those values through entry dialogs.
''' Saving runs OpenUpdate, which refuses a day that already has an opened summary row, writes the
''' new state into row 0 of GlobalInformation.ds's DataControl table, saves it, inserts a zeroed
''' DataSalesSummary row and then mails an opening report. The labels are the only carrier of the
''' chosen values between the buttons and OpenUpdate, so their text formats must stay parseable.
''' Resizing rescales every child control and font relative to the last stored client size.
''' </summary>
Public Class SectionOpen
    ''' <summary>
    ''' Holds the client size at the last layout pass, not just at load: SizeChanged divides by it
    ''' and then overwrites it, so each resize scales relative to the previous one.
    ''' </summary>
    Dim originalSize As Size    '初期サイズ
    Dim graphicsDpi As Integer  'DPI　96=100% 120=125% 144=150% 192=200%
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' Holds either one of the named ratio strings or, for unlisted resolutions, the raw
    ''' height-to-width quotient as text.
    ''' </summary>
    Dim aspectRatio As String
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single
    ''' <summary>
    ''' Set after the first Paint, so the DPI lookup runs once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
    '---------------------------------------------------
    'モニター解像度(最初)取得処理
    '---------------------------------------------------
    Private Sub prc_Get_MonitorResolution()
        ' Reads the primary screen only, so a form shown on a secondary monitor still gets the
        ' primary monitor's values.
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        '* 縦 / 横　の比率を保持
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    '---------------------------------------------------
    'モニター解像度のアスペクト比取得処理
    '---------------------------------------------------
    Private Sub prc_Get_AspectRatio()
        ' Uses the fields set by prc_Get_MonitorResolution, so that method has to run first, as
        ' Open_Load does.
        Dim intR As Single = monitorHeight / monitorWidth
        ' The cases match only exact quotients: 1920 x 1080 gives 0.5625 and "16 : 9", and 1280 x
        ' 1024 gives 0.8 and "5 : 4", while 1366 x 768 gives about 0.5622 and falls to Case Else.
        Select Case intR
            Case 0.75  'フルスクリーンVGA. 800 x 600.
                aspectRatio = "4 : 3"
            Case 0.8F  '画面解像度SXGA 	1280 x 1024
                aspectRatio = "5 : 4"
            Case 0.5625  '（フルハイビジョン）1920 x 1080
                aspectRatio = "16 : 9"
            Case 0.625  '液晶モニタ 	1920 x 1200 ,1280 x 800
                aspectRatio = "16 : 10"
            ' The fallback text depends on the current culture's decimal separator.
            Case Else
                aspectRatio = intR.ToString
        End Select
    End Sub
    '----------------------------------------------------
    'ロード時にテキストボックスに現在の日付を表示する
    '----------------------------------------------------
    Private Sub Open_Load(sender As Object, e As EventArgs) Handles Me.Load
        '* モニター解像度取得
        prc_Get_MonitorResolution()
        '* アスペクト比取得
        prc_Get_AspectRatio()

        'フォーム初期サイズを保存
        originalSize = Me.ClientSize

        ' originalSize is captured before this block, so resizing still works even when a step
        ' below throws and the exception is swallowed.
        Try
            Dim dtToday As Date = Now
            ' Label1 carries the business day as yyyy/MM/dd; removing the slashes turns it into
            ' the eight-digit yyyyMMdd integer used for BUSINESS_DAY here and in OpenUpdate.
            Label1.Text = dtToday.ToString("yyyy/MM/dd")

            ' A local DataSet is used, so this lookup leaves the shared DataSalesSummary table in
            ' GlobalInformation.ds as it was.
            Dim db As New InterfaceMulti
            Dim ds As New DataSet
            Dim Sql As String

            Sql = "SELECT *"
            Sql &= " FROM DataSalesSummary"
            ' Section keys come from row 0 of the shared DataControl table, so that table must
            ' hold at least one row before this form loads.
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            Sql &= " AND BUSINESS_DAY = " & CInt(Replace(Label1.Text, "/", ""))
            ' SUMMARY_NO = 0 and SUMMARY_FLG = 0 select a different row from the SUMMARY_NO = 1,
            ' SUMMARY_FLG = 1 row that OpenUpdate creates; only its budget is used.
            Sql &= " AND SUMMARY_NO = 0"
            Sql &= " AND SUMMARY_FLG = 0"
            ' A result of -1 ends the load with the amount labels empty and the title unchanged; 0
            ' falls back to the DataControl values; any other result takes the budget from the
            ' first fetched row.
            Select Case db.DataBaseRead(Sql, ds, "DataSalesSummary", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                    Label2.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0")
                    Label3.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT")).ToString("#,0")
                Case Else
                    Label2.Text = CInt(ds.Tables("DataSalesSummary").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0")
                    ' The change fund comes from DataControl in both branches; only the budget
                    ' depends on whether a summary row was found.
                    Label3.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT")).ToString("#,0")
            End Select

            ' Reached only when the read did not return -1.
            Me.Text = GlobalInformation.BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Records the screen DPI from the first paint's Graphics object as a percentage; DPI values
    ''' other than 96, 120, 144 and 192 leave dpiPercent at its previous value, which is 0 before
    ''' any match.
    ''' </summary>
    Private Sub SectionOpen_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
            graphicsDpi = CInt(e.Graphics.DpiX)
            Select Case graphicsDpi
                Case 96 : dpiPercent = 100
                Case 120 : dpiPercent = 125
                Case 144 : dpiPercent = 150
                Case 192 : dpiPercent = 200
            End Select
            isIgnoreEvent = True
        End If
    End Sub

    ''' <summary>
    ''' Scales the form's contents by the ratio of the new client size to the previous one. For
    ''' example, growing from 800 x 600 to 1000 x 750 gives factors of 1.25 and 1.25, so a 12-point
    ''' font becomes 15 points and every control grows by 1.25 in each direction.
    ''' </summary>
    Private Sub SectionOpen_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()

        ' A minimized form reports a zero client size; leaving here avoids zero factors and keeps
        ' originalSize usable for the next restore. ResumeLayout is still called to balance
        ' SuspendLayout.
        If Me.WindowState = FormWindowState.Minimized Then Me.ResumeLayout() : Exit Sub

        ' Width and height factors are separate, so a non-proportional drag stretches controls
        ' unevenly, while fonts follow the height factor alone.
        Dim i As Single = Me.ClientSize.Width / originalSize.Width
        Dim k As Single = Me.ClientSize.Height / originalSize.Height
        Dim s As New SizeF(i, k)

        For Each obj As Control In Me.Controls
            ' With IntegralHeight off, list and combo boxes take the exact scaled height instead
            ' of snapping to a whole number of item rows.
            If TypeOf obj Is ListBox Then CType(obj, ListBox).IntegralHeight = False
            If TypeOf obj Is ComboBox Then CType(obj, ComboBox).IntegralHeight = False

            Dim diFontSizeTemp As Single
            ' Only the direct children of the form get a new font here, while Scale below still
            ' resizes nested controls along with their parent.
            diFontSizeTemp = obj.Font.Size * s.Height
            obj.Font = New Font(obj.Font.FontFamily, diFontSizeTemp, obj.Font.Style, obj.Font.Unit)

            obj.Scale(s)
        Next

        ' Storing the new size makes the next event's factors relative to this one, so factors
        ' compound: widths of 800 to 1000 to 1200 apply 1.25 and then 1.2.
        originalSize = Me.ClientSize
        Me.ResumeLayout()

    End Sub

    Private Sub SectionOpen_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    '----------------------------------------------------
    '途中で止める
    '----------------------------------------------------
    Private Sub Button99_Click(sender As Object, e As EventArgs) Handles Button99.Click

        ' On a form shown with ShowDialog, setting DialogResult closes it and returns Cancel to
        ' the caller without saving anything.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    '----------------------------------------------------
    '保存処理
    '----------------------------------------------------
    Private Sub Button90_Click(sender As Object, e As EventArgs) Handles Button90.Click
        '店舗情報更新
        If Not OpenUpdate() Then Exit Sub
        '終了
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    '---------------------------------------------------------
    '開店処理
    '---------------------------------------------------------
    Private Function OpenUpdate() As Boolean

        ' Returns True only after DataControl and the new DataSalesSummary row are both saved. Any
        ' False return or exception leaves the dialog open without a message, because
        ' Button90_Click then just exits.
        Try
            ' Values are read back from the label texts, so the formats written by Open_Load and
            ' the buttons (slashes in the date, commas in amounts) must match what is stripped
            ' here; any other text makes CInt throw, and the function returns False.
            Dim BUSINESS_DAY As Integer = CInt(Replace(Label1.Text, "/", ""))
            Dim BUDGET_AMOUNT As Integer = CInt(Replace(Label2.Text, ",", ""))
            Dim CHANGE_AMOUNT As Integer = CInt(Replace(Label3.Text, ",", ""))

            Dim db As New InterfaceMulti
            ' A day that already has an opened summary row is not opened again.
            Dim dsOpened As New DataSet
            Dim SqlOpened As String = "SELECT *"
            SqlOpened &= " FROM DataSalesSummary"
            SqlOpened &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            SqlOpened &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            SqlOpened &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            SqlOpened &= " AND BUSINESS_DAY = " & BUSINESS_DAY
            SqlOpened &= " AND SUMMARY_NO = 1"
            SqlOpened &= " AND SUMMARY_FLG = 1"
            ' Any non-zero result blocks the open: a found row means the day was already opened,
            ' and -1 also returns False.
            If db.DataBaseRead(SqlOpened, dsOpened, "DataSalesSummary", -1, False, 0) <> 0 Then Return False

            Dim dtToday As Date = Now
            ' These edits go into the in-memory DataControl row first and are saved by the update
            ' call below. PROCMODE, SUMMARY_FLG and SUMMARY_NO become 1, matching what the
            ' duplicate check above looks for; CHECK_NO restarts at 0 and CLOSE_TIME is cleared.
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("PROCMODE") = 1
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_FLG") = 1
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY") = BUSINESS_DAY
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT") = BUDGET_AMOUNT
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHECK_NO") = 0
            '----------------------------------------------------
            '開店時刻をセット
            '----------------------------------------------------
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("OPEN_TIME") = dtToday
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CLOSE_TIME") = DBNull.Value
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO") = 1
            '----------------------------------------------------
            '集計時刻をセット
            '----------------------------------------------------
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_TIME") = dtToday
            GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT") = CHANGE_AMOUNT

            '----------------------------------------------------
            'データコントロール更新
            '----------------------------------------------------
            Dim Sql As String
            ' The SELECT defines the row set for DataBaseUpdate; its keys come from the same row
            ' being saved, including DATA_MODE.
            Sql = "SELECT *"
            Sql &= " FROM DataControl"
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            Sql &= " AND DATA_MODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("DATA_MODE")
            ' DataControl is saved before the summary row is built, so a False return from a later
            ' step leaves the new DataControl state already stored. ServerUp runs only after the
            ' local update succeeds.
            If db.DataBaseUpdate(Sql, GlobalInformation.ds, "DataControl", 2, -1, False, 0) = False Then Return False
            GlobalInformation.ServerUp(Sql, GlobalInformation.ds, "DataControl", 2)

            '----------------------------------------------------
            'データコントロールから営業日集計対象データをDataSalesSummaryから検索
            '----------------------------------------------------
            Sql = "SELECT *"
            Sql &= " FROM DataSalesSummary"
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            Sql &= " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            Sql &= " AND SUMMARY_NO = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO")
            Sql &= " AND SUMMARY_FLG = 1"
            ' Fills the shared DataSalesSummary table for the day and SUMMARY_NO 1; only -1 stops
            ' the process, and both other results go on to add the row.
            Select Case db.DataBaseRead(Sql, GlobalInformation.ds, "DataSalesSummary", -1, False, 0)
                Case -1
                    Return False
                Case 0
                Case Else
            End Select

            'デフォルトレコード追加
            Dim dr As DataRow
            ' The new row takes its section keys from DataUser, while the SELECT used for saving
            ' filters on DataControl's keys, so both row 0 entries need to name the same section
            ' for the inserted row to fall within that query.
            dr = GlobalInformation.ds.Tables("DataSalesSummary").NewRow
            dr("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            dr("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            dr("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            dr("BUSINESS_DAY") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            dr("SUMMARY_NO") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO")
            dr("SUMMARY_FLG") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_FLG")
            dr("PROCMODE") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("PROCMODE")
            dr("CHECK_NO") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHECK_NO")
            dr("BUDGET_AMOUNT") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT")
            dr("OPEN_TIME") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("OPEN_TIME")
            dr("CLOSE_TIME") = DBNull.Value

            ' Every counter, amount and payment column starts at zero for the new day; only keys,
            ' budget, change fund, times and flags carry values.
            dr("DISCOUNT_PERCENT_AMOUNT") = 0
            dr("DISCOUNT_PERCENT_AMOUNT_CNT") = 0
            dr("DISCOUNT_AMOUNT") = 0
            dr("DISCOUNT_AMOUNT_CNT") = 0
            dr("ACCOUNT_REC") = 0
            dr("ACCOUNT_REC_CNT") = 0
            dr("ACCOUNT_REC_NUM") = 0
            dr("GUEST_NUM") = 0
            dr("GUEST_PRICE") = 0
            dr("SETS_NUM") = 0
            dr("SETS_PRICE") = 0
            dr("SALES_AMOUNT") = 0

            dr("PAY_1") = 0
            dr("PAY_1_CNT") = 0
            dr("PAY_2") = 0
            dr("PAY_2_CNT") = 0
            dr("PAY_3") = 0
            dr("PAY_3_CNT") = 0
            dr("PAY_4") = 0
            dr("PAY_4_CNT") = 0
            dr("PAY_5") = 0
            dr("PAY_5_CNT") = 0
            dr("PAY_6") = 0
            dr("PAY_6_CNT") = 0
            dr("PAY_7") = 0
            dr("PAY_7_CNT") = 0
            dr("PAY_8") = 0
            dr("PAY_8_CNT") = 0
            dr("PAY_9") = 0
            dr("PAY_9_CNT") = 0

            dr("SERVICE_TARGET_AMOUNT") = 0
            dr("SERVICE_AMOUNT") = 0
            dr("CTAX_TARGET_AMOUNT") = 0
            dr("CTAX_AMOUNT") = 0
            dr("RTAX_TARGET_AMOUNT") = 0
            dr("RTAX_AMOUNT") = 0
            dr("PERCENT_COMPLETE") = 0

            dr("SUMMARY_TIME") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_TIME")
            dr("CHANGE_AMOUNT") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT")

            dr("CASH_AMOUNT") = 0
            dr("CASH_10000") = 0
            dr("CASH_5000") = 0
            dr("CASH_2000") = 0
            dr("CASH_1000") = 0
            dr("CASH_500_ROLL") = 0
            dr("CASH_500") = 0
            dr("CASH_100_ROLL") = 0
            dr("CASH_100") = 0
            dr("CASH_50_ROLL") = 0
            dr("CASH_50") = 0
            dr("CASH_10_ROLL") = 0
            dr("CASH_10") = 0
            dr("CASH_5_ROLL") = 0
            dr("CASH_5") = 0
            dr("CASH_1_ROLL") = 0
            dr("CASH_1") = 0
            ' BUSINESS_FLG 1 and SEND_FLG 0 are fixed for a newly opened day, whatever DataControl
            ' holds.
            dr("BUSINESS_FLG") = 1
            dr("SEND_FLG") = 0

            dr("DEPOSIT_AMOUNT") = 0
            dr("WITHDRAWAL_AMOUNT") = 0
            dr("DAILY_PAYMENT_FULL") = 0
            dr("DAILY_PAYMENT") = 0
            dr("PERSONNEL_EXPENSE_RATIO") = 0
            dr("GOWORK_CNT") = 0
            dr("GOWORK_CNT_OTHER") = 0

            ' LAST_UPDATE_DAY comes from GlobalInformation.BUSINESS_TODAY, not from the
            ' BUSINESS_DAY chosen on this form.
            dr("LAST_UPDATE_DAY") = GlobalInformation.BUSINESS_TODAY(GlobalInformation.ds)

            GlobalInformation.ds.Tables("DataSalesSummary").Rows.Add(dr)

            '----------------------------------------------------
            'データセールスサマリーをアップデート
            '----------------------------------------------------
            Sql = "SELECT *"
            Sql &= " FROM DataSalesSummary"
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            Sql &= " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            Sql &= " AND SUMMARY_NO = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO")
            ' The flag is read from row 0 of DataSalesSummary; when the table holds only the row
            ' just added, that flag was copied from DataControl and is 1.
            Sql &= " AND SUMMARY_FLG = " & GlobalInformation.ds.Tables("DataSalesSummary").Rows(0).Item("SUMMARY_FLG")
            ' Same order as for DataControl: save locally, then ServerUp only on success.
            If db.DataBaseUpdate(Sql, GlobalInformation.ds, "DataSalesSummary", 1, -1, False, 0) = False Then Return False
            GlobalInformation.ServerUp(Sql, GlobalInformation.ds, "DataSalesSummary", 1)

            ' subStaffMail catches its own exceptions, so a failed report leaves the True result
            ' unchanged.
            Call subStaffMail()

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends the opening report. It counts planned attendance from DataStaffGrade and builds a text
    ''' body from the current DataControl and DataSalesSummary rows. It then mails that body to each
    ''' MasterStaff row with flag 3 or 9 and a non-empty E_MAIL, or to one fixed system recipient
    ''' when no such row exists. Exceptions are ignored.
    ''' </summary>
    Private Sub subStaffMail()
        Dim db As New InterfaceMulti
        Try
            Dim NumStaff As Integer = 0
            Dim NumSubStaff As Integer = 0
            Dim NumAssistant As Integer = 0
            '-------------------------------------------------------------------------
            '今日の業務（タイムテーブル　全員）
            '-------------------------------------------------------------------------
            Dim Sql As String
            Sql = "SELECT *"
            Sql &= " FROM DataStaffGrade"
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Sql &= " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ' -1 skips the whole report; 0 leaves all counts at zero, which also omits the three
            ' attendance lines below.
            Select Case db.DataBaseRead(Sql, GlobalInformation.ds, "DataStaffGrade", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                    '該当データなし
                Case Else
                    '-----------------------------------------------------
                    'のべ人数　DataStaffGradeから検索
                    '-----------------------------------------------------
                    NumStaff = GlobalInformation.ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME_PLAN IS NULL").Count
                    NumSubStaff = GlobalInformation.ds.Tables("DataStaffGrade").Select("STAFF_FLG = 2 AND NOT START_TIME_PLAN IS NULL").Count
                    NumAssistant = GlobalInformation.ds.Tables("DataStaffGrade").Select("STAFF_FLG = 3 AND NOT START_TIME_PLAN IS NULL").Count
            End Select

            Dim sBody As String
            sBody = "　　　　　店舗名：" & GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME") & vbCrLf
            sBody &= "　　　　現在時刻：" & Format(Now, "yyyy年MM月dd日 HH時mm分") & vbCrLf & vbCrLf
            ' Format fills the custom pattern digit by digit, so an eight-digit yyyyMMdd value
            ' such as 12345678 becomes 1234年56月78日.
            sBody &= "　　　　　営業日：" & Format(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"), "0000年00月00日") & vbCrLf
            ' Budget and change fund are read from row 0 of DataSalesSummary, as in OpenUpdate's
            ' save query.
            sBody &= "　　　　売上予算：" & CLng(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0円") & vbCrLf
            sBody &= "　　　釣銭準備金：" & CLng(GlobalInformation.ds.Tables("DataSalesSummary").Rows(0).Item("CHANGE_AMOUNT")).ToString("#,0円") & vbCrLf
            ' Each attendance line appears only when its count is above zero.
            If NumStaff > 0 Then
                sBody &= "キャスト出勤予定：" & NumStaff.ToString("#,0名") & vbCrLf
            End If
            If NumSubStaff > 0 Then
                sBody &= "スタッフ出勤予定：" & NumSubStaff.ToString("#,0名") & vbCrLf
            End If
            If NumAssistant > 0 Then
                sBody &= "　管理者出勤予定：" & NumAssistant.ToString("#,0名") & vbCrLf
            End If
            Dim cMail As ClassMail = New ClassMail
            Sql = "SELECT *"
            Sql &= " FROM MasterStaff"
            Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Sql &= " AND (STAFF_FLG = 3 OR STAFF_FLG = 9)"
            Sql &= " AND NOT E_MAIL = ''"
            Sql &= " ORDER BY STAFF_CODE"
            ' -1 sends nothing; 0 sends one report to the fixed system recipient; otherwise a
            ' separate mail with the same subject and body goes to each fetched staff row, in
            ' STAFF_CODE order.
            Select Case db.DataBaseRead(Sql, GlobalInformation.ds, "MasterStaff", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                    ' The subject joins the section name and the business day in the same
                    ' 0000年00月00日 pattern; if BUSINESS_DAY is not numeric, CInt throws and the
                    ' outer Catch absorbs it.
                    cMail.fncSendMail(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME") & " " & CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")).ToString("0000年00月00日") & " 開店報告", sBody, "report@pos-mail.example", "system@pos-mail.example", False)
                Case Else
                    For Each dr In GlobalInformation.ds.Tables("MasterStaff").Rows
                        cMail.fncSendMail(GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SECTION_NAME") & " " & CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")).ToString("0000年00月00日") & " 開店報告", sBody, "report@pos-mail.example", dr("E_MAIL"), False)
                    Next
            End Select
        Catch ex As Exception

        End Try
    End Sub
    '----------------------------------------------------
    '営業日ボタン
    '----------------------------------------------------
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The saved texts are restored if any step throws, including a date text that CDate cannot
        ' parse or a failing query; the change fund label is not saved and so is not restored.
        Dim prevDay As String = Label1.Text
        Dim prevBudget As String = Label2.Text
        Try
            '入力画面オープン
            Dim f As New EntryDate
            '初期値セット
            f.ENTRY_LABEL = "営業日"
            f.ENTRY_DATE = CDate(Label1.Text)
            '入力画面表示
            Select Case f.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    ' The new date is written before the query, so the label keeps the chosen day
                    ' even when the read returns -1 and the amounts stay as they were.
                    Label1.Text = f.ENTRY_DATE.ToString("yyyy/MM/dd")
                    '後始末
                    f.Close()
                    f.Dispose()

                    Dim db As New InterfaceMulti
                    Dim ds As New DataSet
                    Dim Sql As String

                    Sql = "SELECT *"
                    Sql &= " FROM DataSalesSummary"
                    Sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
                    Sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
                    Sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
                    Sql &= " AND BUSINESS_DAY = " & CInt(Replace(Label1.Text, "/", ""))
                    Sql &= " AND SUMMARY_NO = 0"
                    Sql &= " AND SUMMARY_FLG = 0"
                    ' Same lookup and fallback as Open_Load, repeated so the budget follows the
                    ' chosen business day.
                    Select Case db.DataBaseRead(Sql, ds, "DataSalesSummary", -1, False, 0)
                        Case -1
                            Exit Sub
                        Case 0
                            Label2.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0")
                            Label3.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT")).ToString("#,0")
                        Case Else
                            Label2.Text = CInt(ds.Tables("DataSalesSummary").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0")
                            Label3.Text = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHANGE_AMOUNT")).ToString("#,0")
                    End Select

                ' Every non-OK result only disposes the dialog and leaves the labels unchanged.
                Case System.Windows.Forms.DialogResult.Cancel
                    '後始末
                    f.Close()
                    f.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後始末
                    f.Close()
                    f.Dispose()
                Case Else
                    '後始末
                    f.Close()
                    f.Dispose()
            End Select
        Catch ex As Exception
            Label1.Text = prevDay
            Label2.Text = prevBudget
        End Try
    End Sub
    '----------------------------------------------------
    '売上目標額
    '----------------------------------------------------
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Edits the sales target through an EntryNum dialog. The commas added by "#,0" are
        ' stripped before the value is handed over and put back on OK: "150,000" goes in as
        ' 150000, and a returned 200000 shows as "200,000".
        Try
            '入力画面オープン
            Dim f As New EntryNum
            '初期値セット
            f.ENTRY_LABEL = "売上目標額"
            ' A label text that is not a valid integer after removing commas throws here; the
            ' exception is swallowed and no dialog opens.
            f.ENTRY_NUM = CInt(Replace(Label2.Text, ",", ""))
            '入力画面表示
            Select Case f.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label2.Text = f.ENTRY_NUM.ToString("#,0")
                    '後始末
                    f.Close()
                    f.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    '後始末
                    f.Close()
                    f.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後始末
                    f.Close()
                    f.Dispose()
                Case Else
                    '後始末
                    f.Close()
                    f.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub
    '----------------------------------------------------
    '釣銭準備金
    '----------------------------------------------------
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Same pattern as Button2_Click, for the change fund in Label3, which OpenUpdate reads as
        ' CHANGE_AMOUNT.
        Try
            '入力画面オープン
            Dim f As New EntryNum
            '初期値セット
            f.ENTRY_LABEL = "釣銭準備金"
            f.ENTRY_NUM = CInt(Replace(Label3.Text, ",", ""))
            '入力画面表示
            Select Case f.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK
                    Label3.Text = f.ENTRY_NUM.ToString("#,0")
                    '後始末
                    f.Close()
                    f.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    '後始末
                    f.Close()
                    f.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後始末
                    f.Close()
                    f.Dispose()
                Case Else
                    '後始末
                    f.Close()
                    f.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
