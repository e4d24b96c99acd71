' Runs the store-closing dialog. On load it refreshes attendance, reloads the day's sales headers,
' staff grade rows and deposit/withdrawal rows, and rolls them into totals held in form fields and
' shown in the labels. Clicking Button90 refuses to close while DataHeader still has rows for the
' day; otherwise it runs CloseUpdate on a worker task and waits for it. CloseUpdate writes back
' the staff rows and the control record, then appends a summary row built from the totals
' InitDisplay left in the fields. After that it prints and sends the report mails through
' subStaffMail and subCastMail, so InitDisplay must run before CloseUpdate. The remaining handlers
' record the screen DPI and rescale the controls when the form is resized.
Imports System.Drawing.Drawing2D
Imports System.IO

Public Class SectionClose
#Region " MonitorResolution & AspectRatio "
    ''' <summary>
    ''' Client size at the previous resize. SectionClose_SizeChanged divides the new size by it and
    ''' then replaces it, so each resize scales relative to the last one, not to the design size.
    ''' </summary>
    Dim originalSize As Size
    ''' <summary>
    ''' Horizontal DPI taken from the Graphics of the first Paint event.
    ''' </summary>
    Dim graphicsDpi As Integer
#Disable Warning IDE0044 ' 読み取り専用フィールドを追加します
    ''' <summary>
    ''' Display scale in percent derived from graphicsDpi. It keeps its previous value, 0 at start,
    ''' when the DPI is none of the four values handled in SectionClose_Paint.
    ''' </summary>
    Dim dpiPercent As Integer
#Enable Warning IDE0044 ' 読み取り専用フィールドを追加します
    ''' <summary>
    ''' Primary screen size in pixels, filled by prc_Get_MonitorResolution during Load and read by
    ''' prc_Get_AspectRatio, which therefore has to run after it.
    ''' </summary>
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' Ratio label produced by prc_Get_AspectRatio: one of four fixed texts, or the raw ratio as
    ''' text.
    ''' </summary>
    Dim aspectRatio As String
    ''' <summary>
    ''' Height/width and width/height ratios of the primary screen. Going by the code,
    ''' aspectWidthFirst holds height over width and aspectHeightFirst holds width over height.
    ''' </summary>
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single
    ''' <summary>
    ''' Both divisions are floating point, because / on two Integers yields a Double in VB. For
    ''' example, 1920 by 1080 gives 0.5625 and about 1.7778, not 0 and 1.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        '高さ÷幅
        aspectWidthFirst = monitorHeight / monitorWidth
        '幅÷高さ
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    ''' <summary>
    ''' Maps the height/width ratio to a label by exact comparison against four values. For example,
    ''' 1080/1920 = 0.5625 selects "16 : 9" and 1200/1920 = 0.625 selects "16 : 10"; any other ratio
    ''' falls to Case Else.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim aspectHeight As Single = monitorHeight / monitorWidth

        Select Case aspectHeight
            Case 0.75
                aspectRatio = "4 : 3"
            ' 0.8 cannot be held exactly in binary, so the Single aspectHeight only equals it when
            ' the literal is also a Single. The other three values are exact binary fractions and
            ' compare equal without a suffix; 1024/1280 matches this case.
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                ' Unrecognised ratios are kept as number text; for example, 768/1366 stores about
                ' 0.5622.
                aspectRatio = aspectHeight.ToString
        End Select

    End Sub
#End Region


#Disable Warning IDE0044 ' 読み取り専用フィールドを追加します
    ''' <summary>
    ''' Set after the first Paint so the DPI lookup runs only once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
#Enable Warning IDE0044 ' 読み取り専用フィールドを追加します
    ''' <summary>
    ''' The screen is measured and the design ClientSize captured as the resize baseline before
    ''' anything else. Then the two notice boxes are cut to text shapes, the totals are computed and
    ''' the title is rewritten. An exception inside the Try block skips the later steps and is
    ''' discarded, so the form still opens with whatever had been set.
    ''' </summary>
    Private Sub SectionClose_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call prc_Get_MonitorResolution()
        Call prc_Get_AspectRatio()
        originalSize = ClientSize
        Try
            ' The region is replaced by the outline of the text. The path holds the glyph shapes
            ' of the string at 48 units in style 1, which is Bold, so only the letter shapes of
            ' TextBoxRun remain visible.
            TextBoxRun.Region = New Region
            Dim path As New GraphicsPath
            path.AddString("処理中です", New FontFamily("Meiryo UI"), 1, 48, New Point(0, 0), StringFormat.GenericDefault)
            TextBoxRun.Region = New Region(path)

            ' Same shaping for the second notice at 24 units. The path is recreated rather than
            ' reused because AddString appends to an existing path, which would merge the first
            ' string's outline into this region.
            TextBoxRun2.Region = New Region
            path = New GraphicsPath
            path.AddString("しばらくお待ちください", New FontFamily("Meiryo UI"), 1, 24, New Point(0, 0), StringFormat.GenericDefault)
            TextBoxRun2.Region = New Region(path)

            ' Computes all totals and fills the labels. CloseUpdate later reads the fields set
            ' here, so this call must come first.
            InitDisplay()

            ' The current title is passed to BUSINESS_OPEN_CLOSE and replaced by its return value.
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' End time given to shifts that are still open. InitDisplay replaces the construction-time Now
    ''' with a quarter-hour value.
    ''' </summary>
    Dim dWORKING_TIME As Date = Now                                 'タイムカード用時刻
    ''' <summary>
    ''' Accumulators for the day's non-void and void sales headers. They start at 0 and InitDisplay
    ''' only adds to or overwrites them, so the figures hold for one InitDisplay call per form
    ''' instance. CloseUpdate copies them into the summary row.
    ''' </summary>
    Dim SalesHeaderTOTAL_AMOUNT As Integer = 0                      '総売上
    Dim SalesHeaderADJUST_AMOUNT As Integer = 0                     '調整額
    Dim SalesHeaderAUTO_ADJUST_AMOUNT As Integer = 0                '自動調整額
    Dim SalesHeaderTOTAL_COUNT As Integer = 0                       '総取引数（TOTALAMOUNT）
    Dim SalesHeaderSERVICE_TARGET_AMOUNT As Integer = 0             'サービス料対象額
    Dim SalesHeaderSERVICE_AMOUNT As Integer = 0                    'サービス料
    Dim SalesHeaderCTAX_TARGET_AMOUNT As Integer = 0                '内消費税等対象額（サービス料抜き）
    Dim SalesHeaderCTAX_AMOUNT As Integer = 0                       '内消費税等（サービス料抜き）
    Dim SalesHeaderRTAX_TARGET_AMOUNT As Integer = 0                '外消費税等対象額（サービス料込み）
    Dim SalesHeaderRTAX_AMOUNT As Integer = 0                       '外消費税等（サービス料込み）
    Dim SalesHeaderGUEST_NUMBER As Integer = 0                      '組数
    Dim SalesHeaderGUEST_PER_AMOUNT As Integer = 0                  '組数単価
    Dim SalesHeaderCOUNT As Integer = 0                             '人数
    Dim SalesHeaderCOUNT_PER_AMOUNT As Integer = 0                  '人数単価
    Dim SalesHeaderVOID_TOTAL_AMOUNT As Integer = 0                 '総取消額 
    Dim SalesHeaderVOID_ADJUST_AMOUNT As Integer = 0                '取消調整額
    Dim SalesHeaderVOID_AUTO_ADJUST_AMOUNT As Integer = 0           '取消自動調整額
    Dim SalesHeaderVOID_TOTAL_COUNT As Integer = 0                  '取消数量
    Dim SalesHeaderDEPOSIT_AMOUNT As Integer = 0                    '入金額
    ''' <summary>
    ''' Per-payment-type totals summed across the three payment slots of each non-void header. A
    ''' count grows by one per slot, so a header split between cash and card adds one to each count.
    ''' </summary>
    Dim SalesHeaderPAYMENT_CASH_AMOUNT As Integer = 0               ' 1)現金売上額
    Dim SalesHeaderPAYMENT_CASH_CHANGE As Integer = 0               ' 1)現金過剰額
    Dim SalesHeaderPAYMENT_CASH_COUNT As Integer = 0                ' 1)現金件数
    Dim SalesHeaderPAYMENT_CARD_AMOUNT As Integer = 0               ' 2)カード売上額
    Dim SalesHeaderPAYMENT_CARD_COUNT As Integer = 0                ' 2)カード件数
    Dim SalesHeaderPAYMENT_KAKE_AMOUNT As Integer = 0               ' 3)売掛売上額
    Dim SalesHeaderPAYMENT_KAKE_COUNT As Integer = 0                ' 3)売掛件数
    Dim SalesHeaderPAYMENT_POINT_AMOUNT As Integer = 0              ' 4)ポイント売上額
    Dim SalesHeaderPAYMENT_POINT_COUNT As Integer = 0               ' 4)ポイント件数
    Dim SalesHeaderPAYMENT_SKIP_AMOUNT As Integer = 0               ' 5)未収売上額
    Dim SalesHeaderPAYMENT_SKIP_COUNT As Integer = 0                ' 5)未収件数
    Dim SalesHeaderPAYMENT_OTHER_AMOUNT As Integer = 0              ' 6)その他売上額
    Dim SalesHeaderPAYMENT_OTHER_COUNT As Integer = 0               ' 6)その他件数
    Dim SalesHeaderPAYMENT_VOID_AMOUNT As Integer = 0               ' 7)その他売上額
    Dim SalesHeaderPAYMENT_VOID_COUNT As Integer = 0                ' 7)その他件数
    ''' <summary>
    ''' Net cash: cash slot amounts minus cash change plus the summed header deposits. It is shown
    ''' in Label2 and stored as PAY_1.
    ''' </summary>
    Dim SalesHeaderPAYMENT_CASH As Integer = 0
    ''' <summary>
    ''' Staff grade sums. After InitDisplay, DataStaffGradeWORKING_TIME holds hours, converted from
    ''' the summed minutes.
    ''' </summary>
    Dim DataStaffGradeDAILY_PAYMENT_FULL As Integer = 0                           'キャストグレードテーブル/全額日払額
    Dim DataStaffGradeDAILY_PAYMENT As Integer = 0                                'キャストグレードテーブル/日払額
    ''' <summary>
    ''' Sums of non-void DataDandW rows with DW_FLG 1 and DW_FLG 2 respectively.
    ''' </summary>
    Dim DataDandWDEPOSIT_AMOUNT As Integer = 0
    Dim DataDandWWITHDRAWAL_AMOUNT As Integer = 0
    Dim DataStaffGradeWORKING_TIME As Integer = 0
    Dim DataStaffGradeALLOWANCE As Integer = 0
    Dim DataStaffGradeCOMPANION_BACK_AMOUNT As Integer = 0
    Dim DataStaffGradeNOMINATION_BACK_AMOUNT As Integer = 0
    Dim DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT As Integer = 0
    Dim DataStaffGradeBOTTLE_BACK_AMOUNT As Integer = 0
    Dim DataStaffGradeDRINK_BACK_AMOUNT As Integer = 0
    Dim DataStaffGradeORDER_BACK_AMOUNT As Integer = 0
    ''' <summary>
    ''' Holds the day's total labour cost, not a rate: hours worked times ASSUMED_HOURLY_WAGE, plus
    ''' allowances and back amounts. It is divided by total sales to give the personnel expense
    ''' ratio.
    ''' </summary>
    Dim HOURLY_WAGE As Integer = 0
    ''' <summary>
    ''' Order matters here. Attendance is refreshed first, then the three tables for the current
    ''' BUSINESS_DAY are reloaded and open shifts are closed in memory. Only then are the sums
    ''' taken, because the staff sums include the WORKING_TIME values written in the loop. A read
    ''' returning -1 stops the method with the labels at their designer values, and any exception is
    ''' discarded with the fields holding whatever was summed so far.
    ''' </summary>
    Private Sub InitDisplay()
        'ユーザー情報の読込
        Dim sqlCmd As String = ""

        Dim Il As New InterfaceMulti
        Dim ResultCount As Integer

        Try
            ' AttendanceUpdate runs on a thread-pool thread and the call blocks until it returns,
            ' so ServerAttendanceUpdate starts only after it has finished.
            Task.Run(Function() AttendanceUpdate()).Wait()
            Call ServerAttendanceUpdate(ds)

            '検索データ条件
            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataSalesHeader"
            ' Every query in this form filters on the corporation, section type and section of the
            ' first DataUser row and on the BUSINESS_DAY of the first DataControl row. The values
            ' are concatenated without quotes, so they are expected to be numeric.
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ' Reads the day's sales headers into DataSalesHeader. Zero rows is allowed and leaves
            ' every sales total at 0, because the sums below are guarded by row counts.
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataSalesHeader", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then

            Else

            End If

            '一旦15分間隔で対応
            Dim dNow As Date = Now
            ' Rounds the current time down to the quarter hour; for example, 21:37 gives 21:30 and
            ' 21:14 gives 21:00. Minutes 0, 15, 30 and 45 fall to Case Else and keep Now
            ' unchanged, seconds included. The date and time parts are joined as text and
            ' converted back to a Date by the assignment.
            With dNow
                Select Case .Minute
                    Case 1 To 14
                        dWORKING_TIME = DateSerial(.Year, .Month, .Day) & " " & TimeSerial(.Hour, 0, 0)
                    Case 16 To 29
                        dWORKING_TIME = DateSerial(.Year, .Month, .Day) & " " & TimeSerial(.Hour, 15, 0)
                    Case 31 To 44
                        dWORKING_TIME = DateSerial(.Year, .Month, .Day) & " " & TimeSerial(.Hour, 30, 0)
                    Case 46 To 59
                        dWORKING_TIME = DateSerial(.Year, .Month, .Day) & " " & TimeSerial(.Hour, 45, 0)
                    Case Else
                        dWORKING_TIME = dNow
                End Select
            End With

            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataStaffGrade"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataStaffGrade", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then

            Else
                ' Closes open shifts in memory only. A STAFF_FLG 1 row with START_TIME but no
                ' END_TIME gets the rounded time as END_TIME and its minutes rounded down to a
                ' multiple of 15. Example: 19:07 to 23:45 is 278 minutes, 278/15 = 18.53, Fix
                ' gives 18, so WORKING_TIME is 270. Rows with other flags stay open, and
                ' CloseUpdate writes these rows back later.
                For Each oDataRow As Object In ds.Tables("DataStaffGrade").Rows
                    If oDataRow("STAFF_FLG") = 1 Then
                        If Not IsDBNull(oDataRow("START_TIME")) Then
                            If IsDBNull(oDataRow("END_TIME")) Then
                                ' END_TIME is written only when empty, so a shift that already has
                                ' an end time keeps it and its WORKING_TIME.
                                oDataRow("END_TIME") = dWORKING_TIME
                                Dim WORKINGSTART_TIME As Date = oDataRow("END_TIME")
                                Dim WORKINGSPAN_TIME As TimeSpan = WORKINGSTART_TIME.Subtract(oDataRow("START_TIME"))
                                oDataRow("WORKING_TIME") = Fix(WORKINGSPAN_TIME.TotalMinutes / 15) * 15
                                oDataRow("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                            End If
                        End If
                    End If
                Next
            End If

            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataDandW"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ' Loads the day's deposit and withdrawal rows into DataDandW; they are split by DW_FLG
            ' further down.
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataDandW", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then

            Else

            End If

            ' Compute with SUM over no matching rows returns DBNull, which cannot be assigned to
            ' an Integer, so each group of sums is guarded by a Select count first. TOTAL_AMOUNT,
            ' ADJUST_AMOUNT and AUTO_ADJUST_AMOUNT are summed separately and then added; for
            ' example, 500,000 + (-3,000) + (-120) gives 496,880.
            If ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count > 0 Then
                SalesHeaderTOTAL_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(TOTAL_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderADJUST_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(ADJUST_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderAUTO_ADJUST_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderTOTAL_AMOUNT += SalesHeaderADJUST_AMOUNT + SalesHeaderAUTO_ADJUST_AMOUNT
                ' SalesHeaderTOTAL_COUNT and SalesHeaderCOUNT both receive the number of non-void
                ' header rows, not the sum of a column.
                SalesHeaderTOTAL_COUNT = ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count
                SalesHeaderSERVICE_TARGET_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_SERVICE_TARGET_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderSERVICE_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_SERVICE_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderCTAX_TARGET_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_CTAX_TARGET_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderCTAX_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_CTAX_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderRTAX_TARGET_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_RTAX_TARGET_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderRTAX_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_RTAX_AMOUNT)", "VOID_FLG = 0")
                SalesHeaderGUEST_NUMBER = ds.Tables("DataSalesHeader").Compute("SUM(GUEST_NUMBER)", "VOID_FLG = 0")
                If SalesHeaderGUEST_NUMBER = 0 Then
                    SalesHeaderGUEST_PER_AMOUNT = 0
                Else
                    ' Fix truncates toward zero; for example, 150,000 over 7 guests gives 21,428
                    ' from 21,428.57. A guest total of 0 stores 0 instead of dividing.
                    SalesHeaderGUEST_PER_AMOUNT = Fix(SalesHeaderTOTAL_AMOUNT / SalesHeaderGUEST_NUMBER)
                End If
                SalesHeaderCOUNT = ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count
                If SalesHeaderCOUNT = 0 Then
                    SalesHeaderCOUNT_PER_AMOUNT = 0
                Else
                    ' Inside this block at least one non-void row exists, so SalesHeaderCOUNT is
                    ' at least 1 and the division branch is the one taken.
                    SalesHeaderCOUNT_PER_AMOUNT = Fix(SalesHeaderTOTAL_AMOUNT / SalesHeaderCOUNT)
                End If
            End If

            ' Void headers are totalled the same way, adjustments included. They feed only Label8
            ' and the PAY_9 columns of the summary.
            If ds.Tables("DataSalesHeader").Select("VOID_FLG = 1").Count > 0 Then
                SalesHeaderVOID_TOTAL_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(TOTAL_AMOUNT)", "VOID_FLG = 1")
                SalesHeaderVOID_ADJUST_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(ADJUST_AMOUNT)", "VOID_FLG = 1")
                SalesHeaderVOID_AUTO_ADJUST_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", "VOID_FLG = 1")
                SalesHeaderVOID_TOTAL_AMOUNT += SalesHeaderVOID_ADJUST_AMOUNT + SalesHeaderVOID_AUTO_ADJUST_AMOUNT
                SalesHeaderVOID_TOTAL_COUNT = ds.Tables("DataSalesHeader").Select("VOID_FLG = 1").Count
            End If

            If ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count > 0 Then
                ' Header deposits are added to net cash in SalesHeaderPAYMENT_CASH, separately
                ' from the DataDandW deposits.
                SalesHeaderDEPOSIT_AMOUNT = ds.Tables("DataSalesHeader").Compute("SUM(DEPOSIT_AMOUNT)", "VOID_FLG = 0")
            End If

            ' Walks every header and routes each of the three payment slots of non-void rows by
            ' its flag. A slot whose flag matches none of the six PAYMENT members adds neither
            ' amount nor count. Only cash slots also carry a change amount.
            For Each oDataRow As Object In ds.Tables("DataSalesHeader").Rows
                If oDataRow("VOID_FLG") = 0 Then
                    Select Case oDataRow("PAYMENT1_FLG")
                        Case PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += oDataRow("PAYMENT1_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += oDataRow("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                    ' Same routing as the first slot, reading the PAYMENT2 columns.
                    Select Case oDataRow("PAYMENT2_FLG")
                        Case PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += oDataRow("PAYMENT2_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += oDataRow("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                    ' Same routing again for the PAYMENT3 columns.
                    Select Case oDataRow("PAYMENT3_FLG")
                        Case PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += oDataRow("PAYMENT3_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += oDataRow("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                End If
            Next

            ' Example: cash slots of 300,000, change of 12,000 and header deposits of 5,000 give
            ' 293,000.
            SalesHeaderPAYMENT_CASH = SalesHeaderPAYMENT_CASH_AMOUNT - SalesHeaderPAYMENT_CASH_CHANGE + SalesHeaderDEPOSIT_AMOUNT

            ' Sums over the whole staff grade table with no filter; the row count guard keeps
            ' DBNull out of the Integer fields.
            If ds.Tables("DataStaffGrade").Rows.Count > 0 Then
                DataStaffGradeDAILY_PAYMENT_FULL = ds.Tables("DataStaffGrade").Compute("SUM(DAILY_PAYMENT_FULL)", "")
            End If

            ' DAILY_PAYMENT is summed separately from DAILY_PAYMENT_FULL. Both are subtracted from
            ' expected cash and both go into the summary row.
            If ds.Tables("DataStaffGrade").Rows.Count > 0 Then
                DataStaffGradeDAILY_PAYMENT = ds.Tables("DataStaffGrade").Compute("SUM(DAILY_PAYMENT)", "")
            End If

            ' DW_FLG 1 rows count as deposits and DW_FLG 2 rows as withdrawals; void rows are
            ' excluded from both.
            If ds.Tables("DataDandW").Select("VOID_FLG = 0 AND DW_FLG = 1").Count > 0 Then
                DataDandWDEPOSIT_AMOUNT = ds.Tables("DataDandW").Compute("SUM(DW_VALUE)", "VOID_FLG = 0 AND DW_FLG = 1")
            End If

            If ds.Tables("DataDandW").Select("VOID_FLG = 0 AND DW_FLG = 2").Count > 0 Then
                DataDandWWITHDRAWAL_AMOUNT = ds.Tables("DataDandW").Compute("SUM(DW_VALUE)", "VOID_FLG = 0 AND DW_FLG = 2")
            End If

            ' ACCOUNT_MODE of the first MasterPreset row decides whose work feeds the labour cost.
            ' Mode 1 uses STAFF_FLG 1 rows with all allowances and back amounts. Mode 2 and any
            ' other value use STAFF_FLG 2 or 3 rows with hours only and force the extras to 0.
            Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1 '出勤形態1
                    ' Each sum is evaluated twice, once to test for DBNull and once to assign, so
                    ' an empty filter leaves the field at 0.
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")) Then
                        DataStaffGradeWORKING_TIME = ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")
                    End If
                    ' Minutes become hours through TimeSpan, then the Double is narrowed back into
                    ' the Integer field with VB's round-half-to-even. For example, 600 minutes
                    ' gives 10, 570 minutes gives 9.5 which rounds to 10, and 630 minutes gives
                    ' 10.5 which also rounds to 10.
                    Dim SPANWORKING_TIME As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = SPANWORKING_TIME.TotalHours
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")) Then
                        DataStaffGradeALLOWANCE = ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeCOMPANION_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeNOMINATION_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeBOTTLE_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeDRINK_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                        DataStaffGradeORDER_BACK_AMOUNT = ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    ' Example: 10 hours at an ASSUMED_HOURLY_WAGE of 1,500 is 15,000, and the
                    ' allowance and the six back sums are added on top.
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
                Case 2 '出勤形態2
                    '全対象者はスタッフとしてまとめる
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")) Then
                        DataStaffGradeWORKING_TIME = ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")
                    End If
                    ' Same minute-to-hour conversion as in mode 1.
                    Dim SPANWORKING_TIME As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = SPANWORKING_TIME.TotalHours
                    ' The extras are zeroed explicitly, so HOURLY_WAGE below reduces to hours
                    ' times the assumed wage.
                    DataStaffGradeALLOWANCE = 0
                    DataStaffGradeCOMPANION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = 0
                    DataStaffGradeBOTTLE_BACK_AMOUNT = 0
                    DataStaffGradeDRINK_BACK_AMOUNT = 0
                    DataStaffGradeORDER_BACK_AMOUNT = 0
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
                Case Else
                    ' Any other ACCOUNT_MODE behaves exactly like mode 2.
                    If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")) Then
                        DataStaffGradeWORKING_TIME = ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")
                    End If
                    Dim SPANWORKING_TIME As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = SPANWORKING_TIME.TotalHours
                    DataStaffGradeALLOWANCE = 0
                    DataStaffGradeCOMPANION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = 0
                    DataStaffGradeBOTTLE_BACK_AMOUNT = 0
                    DataStaffGradeDRINK_BACK_AMOUNT = 0
                    DataStaffGradeORDER_BACK_AMOUNT = 0
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
            End Select

            ' Label17 shows labour cost over sales. With 40,000 over 100,000 it reads 40.00% and
            ' keeps its colour; any ratio above 0.4 turns it red. A sales total of 0 shows 0.00%
            ' instead of dividing.
            Label1.Text = SalesHeaderTOTAL_AMOUNT.ToString("#,0")
            If SalesHeaderTOTAL_AMOUNT = 0 Then
                Label17.Text = "0.00%"
            Else
                Label17.Text = ((HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT)).ToString("0.00%")
                If (HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT) > 0.4 Then
                    Label17.ForeColor = Color.Red
                End If
            End If

            ' Labels 2 to 12 show the totals with thousands separators through the #,0 format.
            Label2.Text = SalesHeaderPAYMENT_CASH.ToString("#,0")
            Label3.Text = SalesHeaderPAYMENT_CARD_AMOUNT.ToString("#,0")
            Label4.Text = SalesHeaderPAYMENT_KAKE_AMOUNT.ToString("#,0")
            Label5.Text = SalesHeaderPAYMENT_POINT_AMOUNT.ToString("#,0")
            Label6.Text = SalesHeaderPAYMENT_SKIP_AMOUNT.ToString("#,0")
            Label7.Text = SalesHeaderPAYMENT_OTHER_AMOUNT.ToString("#,0")
            Label8.Text = SalesHeaderVOID_TOTAL_AMOUNT.ToString("#,0")
            Label9.Text = DataDandWDEPOSIT_AMOUNT.ToString("#,0")
            Label10.Text = DataDandWWITHDRAWAL_AMOUNT.ToString("#,0")
            Label11.Text = (DataStaffGradeDAILY_PAYMENT).ToString("#,0")
            Label12.Text = (DataStaffGradeDAILY_PAYMENT_FULL).ToString("#,0")
            ' CHANGE_AMOUNT from the first DataControl row is shown as is and also added into the
            ' expected cash.
            Label13.Text = CInt(ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT")).ToString("#,0")
            ' Expected cash on hand is net cash + change fund − full daily payments − daily
            ' payments + DataDandW deposits − withdrawals. Example: 293,000 + 50,000 − 20,000 −
            ' 10,000 + 5,000 − 3,000 = 315,000.
            Label14.Text = (SalesHeaderPAYMENT_CASH + CInt(ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT")) - DataStaffGradeDAILY_PAYMENT_FULL - DataStaffGradeDAILY_PAYMENT + DataDandWDEPOSIT_AMOUNT - DataDandWWITHDRAWAL_AMOUNT).ToString("#,0")
            ' Actual cash starts at 0 until it is entered through Button15.
            Label15.Text = "0"
            ' The difference is actual minus expected, read back from the formatted label texts
            ' after stripping commas. With the example above it shows -315,000.
            Label16.Text = (CInt(Replace(Label15.Text, ",", "")) - CInt(Replace(Label14.Text, ",", ""))).ToString("#,0")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts attending staff by flag, sums the month's latest closing summaries and formats the
    ''' store figures from the first DataSalesSummary row, which CloseUpdate fills before calling
    ''' this. It then sends one report per manager address. A read returning -1 stops without
    ''' sending, and any exception is discarded.
    ''' </summary>
    Private Sub subStaffMail()
        Dim Il As New InterfaceMulti
        Dim ResultCount As Integer
        Dim StaffCountBefor As Integer = 0
        Dim StaffCountAfter As Integer = 0
        Dim StaffCountManage As Integer = 0
        Try
            Dim sqlCmd As String

            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataStaffGrade"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataStaffGrade", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then
                '何もしない
            Else
                ' A person counts as attending when START_TIME is set. Flags 1, 2 and 3 are
                ' counted separately, and a zero count leaves its line out of the mail.
                StaffCountBefor = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME IS NULL").Count
                StaffCountAfter = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 2 AND NOT START_TIME IS NULL").Count
                StaffCountManage = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 3 AND NOT START_TIME IS NULL").Count
            End If

            'メールの生成
            Dim MonthlyPayment As Integer
            Dim MonthlyDaily As Integer
            ' Builds the first and last day of the BUSINESS_DAY's month. Characters 1-4 and 5-6 of
            ' the yyyyMMdd value give year and month and the day is forced to 01; adding one month
            ' and subtracting a day gives the month end, 28 to 31 depending on the month.
            Dim SalesMonthlyDay As Date = Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 4) & "/" & Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 5, 2) & "/" & "01"
            Dim SalesMonthlyDayE As Date = SalesMonthlyDay.AddMonths(1).AddDays(-1)
            MonthlyPayment = 0
            MonthlyDaily = 0

            ' For each business day in the month, the derived table finds the highest SUMMARY_NO
            ' among SUMMARY_FLG 3 rows, and the join returns only the row with that number. A day
            ' closed more than once is therefore counted once, using its latest summary.
            sqlCmd = "SELECT DataSalesSummaryA.*"
            sqlCmd += " FROM DataSalesSummary"
            sqlCmd += " AS DataSalesSummaryA"
            sqlCmd += " INNER JOIN"
            sqlCmd += " (SELECT CORP_CODE, SECTYPE_CODE,BUSINESS_DAY, SECTION_CODE, MAX(SUMMARY_NO) AS SUMMARY_NO_MAX"
            sqlCmd += " FROM DataSalesSummary"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' NOT < and NOT > form an inclusive range, comparing the days as yyyyMMdd numbers.
            sqlCmd += " AND (NOT BUSINESS_DAY < " & SalesMonthlyDay.ToString("yyyyMMdd")
            sqlCmd += " AND NOT BUSINESS_DAY > " & SalesMonthlyDayE.ToString("yyyyMMdd") & ")"
            sqlCmd += " AND SUMMARY_FLG = 3"
            sqlCmd += " GROUP BY CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY)"
            sqlCmd += " AS DataSalesSummaryB"
            sqlCmd += " ON"
            sqlCmd += " DataSalesSummaryA.CORP_CODE = DataSalesSummaryB.CORP_CODE"
            sqlCmd += " AND DataSalesSummaryA.SECTYPE_CODE = DataSalesSummaryB.SECTYPE_CODE"
            sqlCmd += " AND DataSalesSummaryA.SECTION_CODE = DataSalesSummaryB.SECTION_CODE"
            sqlCmd += " AND DataSalesSummaryA.BUSINESS_DAY = DataSalesSummaryB.BUSINESS_DAY"
            sqlCmd += " AND DataSalesSummaryA.SUMMARY_NO = DataSalesSummaryB.SUMMARY_NO_MAX"
            sqlCmd += " ORDER BY BUSINESS_DAY ASC"
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataSalesSummaryMonthly", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then

            Else
                ' Monthly sales and withdrawals are summed over those latest rows; with no rows
                ' both stay 0.
                MonthlyPayment = ds.Tables("DataSalesSummaryMonthly").Compute("SUM(SALES_AMOUNT)", "")
                MonthlyDaily = ds.Tables("DataSalesSummaryMonthly").Compute("SUM(WITHDRAWAL_AMOUNT)", "")
            End If


            Dim MailMessage As String
            ' Full-width spaces pad each label to the same width so the colons line up in the mail
            ' text.
            MailMessage = "　　　　店舗名：" & ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & vbCrLf
            MailMessage += "　　　現在時刻：" & Format(Now, "yyyy年MM月dd日 HH時mm分") & vbCrLf & vbCrLf
            ' The 0000年00月00日 pattern splits the eight-digit day into year, month and day groups
            ' by digit position.
            MailMessage += "　　　　営業日：" & Format(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), "0000年00月00日") & vbCrLf
            ' Amounts pass through CLng before formatting, so fractional stored values are rounded
            ' to whole units.
            MailMessage += "　　　売上金額：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("SALES_AMOUNT")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　現金売上：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_1")).ToString("#,0円") & vbCrLf
            MailMessage += "クレジット売上：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_2")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　売掛売上：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_3")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　ポイント：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_4")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　　　未収：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_5")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　　その他：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("PAY_6")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　入金金額：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("DEPOSIT_AMOUNT")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　全日払額：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT_FULL")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　　日払額：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("DAILY_PAYMENT")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　出金金額：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("WITHDRAWAL_AMOUNT")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　合計組数：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("SETS_NUM")).ToString("#,0組") & vbCrLf
            MailMessage += "　　　　組単価：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("SETS_PRICE")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　合計客数：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("GUEST_NUM")).ToString("#,0名") & vbCrLf
            MailMessage += "　　　　客単価：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("GUEST_PRICE")).ToString("#,0円") & vbCrLf
            MailMessage += "　　　売上予算：" & CLng(ds.Tables("DataSalesSummary").Rows(0)("BUDGET_AMOUNT")).ToString("#,0円") & vbCrLf
            ' PERCENT_COMPLETE and PERSONNEL_EXPENSE_RATIO are stored as fractions and the %
            ' format multiplies by 100, so 0.8 prints as 80.00%.
            MailMessage += "　　　　達成率：" & CDbl(ds.Tables("DataSalesSummary").Rows(0)("PERCENT_COMPLETE")).ToString("#,0.00%") & vbCrLf
            MailMessage += "　　　人件費率：" & CDbl(ds.Tables("DataSalesSummary").Rows(0)("PERSONNEL_EXPENSE_RATIO")).ToString("#,0.00%") & vbCrLf
            If StaffCountBefor > 0 Then
                MailMessage += "キャスト出勤数：" & StaffCountBefor.ToString("#,0名") & vbCrLf
            End If
            If StaffCountAfter > 0 Then
                MailMessage += "スタッフ出勤数：" & StaffCountAfter.ToString("#,0名") & vbCrLf
            End If
            If StaffCountManage > 0 Then
                MailMessage += "　管理者出勤数：" & StaffCountManage.ToString("#,0名") & vbCrLf
            End If
            MailMessage += vbCrLf
            MailMessage += "　月間売上累計：" & MonthlyPayment.ToString("#,0円") & vbCrLf
            MailMessage += "　月間出金累計：" & MonthlyDaily.ToString("#,0円") & vbCrLf

            Dim SendMail As New ClassMail

            sqlCmd = "SELECT *"
            sqlCmd += " FROM MasterStaff"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Recipients are MasterStaff rows with STAFF_FLG 3 or 9 and a non-empty E_MAIL, in
            ' STAFF_CODE order.
            sqlCmd += " AND (STAFF_FLG = 3 OR STAFF_FLG = 9)"
            sqlCmd += " AND NOT E_MAIL = ''"
            sqlCmd += " ORDER BY STAFF_CODE"
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "MasterStaff", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then
                ' With no such staff, the report goes once to a fixed fallback recipient;
                ' otherwise every address gets the same message.
                SendMail.fncSendMail(ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & " " & CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")).ToString("0000年00月00日") & " 閉店報告", MailMessage, "report@mail.example", "system@mail.example", False)
            Else
                For Each oDataRow As Object In ds.Tables("MasterStaff").Rows
                    SendMail.fncSendMail(ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & " " & CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")).ToString("0000年00月00日") & " 閉店報告", MailMessage, "report@mail.example", oDataRow("E_MAIL"), False)
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
#Disable Warning IDE0051 ' 使用されていないプライベート メンバーを削除
    ''' <summary>
    ''' Sends each started STAFF_FLG 1 person with an address a personal work record, then sets
    ''' SEND_FLG to 1 on the day's unsent rows so later runs skip them. A read returning -1 or a
    ''' failed update stops the method at that point.
    ''' </summary>
    Private Sub subCastMail()
#Enable Warning IDE0051 ' 使用されていないプライベート メンバーを削除
        Dim Il As New InterfaceMulti
        Dim ResultCount As Integer
        Try
            Dim Result As Boolean

            Dim sqlCmd As String

            ' The join puts E_MAIL and the master STAFF_FLG beside each grade row; SEND_FLG = 0
            ' keeps rows that were already mailed out.
            sqlCmd = "SELECT DataStaffGrade.*, MasterStaff.E_MAIL, MasterStaff.STAFF_FLG"
            sqlCmd += " FROM DataStaffGrade INNER JOIN"
            sqlCmd += " MasterStaff ON"
            sqlCmd += " DataStaffGrade.CORP_CODE = MasterStaff.CORP_CODE"
            sqlCmd += " AND DataStaffGrade.SECTYPE_CODE = MasterStaff.SECTYPE_CODE"
            sqlCmd += " AND DataStaffGrade.SECTION_CODE = MasterStaff.SECTION_CODE"
            sqlCmd += " AND DataStaffGrade.STAFF_CODE = MasterStaff.STAFF_CODE"
            sqlCmd += " WHERE DataStaffGrade.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND DataStaffGrade.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND DataStaffGrade.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND DataStaffGrade.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            sqlCmd += " AND DataStaffGrade.SEND_FLG = 0"
            sqlCmd += " AND DataStaffGrade.START_TIME IS NOT NULL"
            sqlCmd += " AND NOT MasterStaff.E_MAIL = ''"
            sqlCmd += " AND MasterStaff.STAFF_FLG = 1"
            sqlCmd += " ORDER BY DataStaffGrade.STAFF_CODE"
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataStaffGradeEmail", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then
                '処理なし
            Else

                Dim SendMail As New ClassMail
                ' One timestamp is taken for the whole batch, so every mail shows the same current
                ' time.
                Dim SendDate As DateTime = Now
                Dim RowCount As Integer
                ' Rows are addressed by index in DataStaffGradeEmail, which the join filled only
                ' with STAFF_FLG 1 people.
                For RowCount = 0 To ds.Tables("DataStaffGradeEmail").Rows.Count - 1
                    'メールの生成
                    Dim MailMessage As String
                    MailMessage = "　　店舗名：" & ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & vbCrLf
                    MailMessage += "　現在時刻：" & Format(SendDate, "yyyy年MM月dd日 HH時mm分") & vbCrLf & vbCrLf
                    MailMessage += "　　営業日：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("BUSINESS_DAY")).ToString("0000年00月00日") & vbCrLf
                    MailMessage += "　　　氏名：" & ds.Tables("DataStaffGradeEmail").Rows(RowCount)("STAFF_NAME") & vbCrLf
                    If Not IsDBNull(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("START_TIME")) Then
                        MailMessage += "　勤務開始：" & CDate(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("START_TIME")).ToString("yyyy/MM/dd HH:mm") & vbCrLf
                    Else
                        MailMessage += "　勤務開始：" & vbCrLf
                    End If
                    ' The query already excludes a null START_TIME. END_TIME can still be null for
                    ' a shift that was never closed, which gives an empty end line.
                    If Not IsDBNull(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("END_TIME")) Then
                        MailMessage += "　勤務終了：" & CDate(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("END_TIME")).ToString("yyyy/MM/dd HH:mm") & vbCrLf
                    Else
                        MailMessage += "　勤務終了：" & vbCrLf
                    End If
                    ' Net working time is WORKING_TIME minus BREAK_TIME in minutes, split into
                    ' hours and remainder: 290 − 30 = 260 gives 4 hours 20 minutes.
                    Dim WorkingTimeHour As Integer = Format(Int((ds.Tables("DataStaffGradeEmail").Rows(RowCount)("WORKING_TIME") - ds.Tables("DataStaffGradeEmail").Rows(RowCount)("BREAK_TIME")) / 60), "")
                    Dim WorkingTimeMinute As Integer = Format(Int((ds.Tables("DataStaffGradeEmail").Rows(RowCount)("WORKING_TIME") - ds.Tables("DataStaffGradeEmail").Rows(RowCount)("BREAK_TIME")) Mod 60), "")
                    MailMessage += "　労働時間：" & WorkingTimeHour.ToString("#0時間") & WorkingTimeMinute.ToString("#0分") & vbCrLf & vbCrLf
                    MailMessage += "　　全日払：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("DAILY_PAYMENT_FULL")).ToString("#,0円") & vbCrLf
                    MailMessage += "　　　日払：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("DAILY_PAYMENT")).ToString("#,0円") & vbCrLf
                    MailMessage += "　　　罰金：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("PENALTY")).ToString("#,0円") & vbCrLf
                    MailMessage += "　　　手当：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("ALLOWANCE")).ToString("#,0円") & vbCrLf
                    MailMessage += "店舗使用料：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("USAGE_FEE")).ToString("#,0円") & vbCrLf & vbCrLf
                    MailMessage += "　売上金額：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("SALES_AMOUNT")).ToString("#,0円") & vbCrLf
                    MailMessage += "　　　同伴：" & ds.Tables("DataStaffGradeEmail").Rows(RowCount)("COMPANION").ToString & vbCrLf
                    MailMessage += "　　本指名：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("NOMINATION")).ToString & vbCrLf
                    MailMessage += "　場内指名：" & ds.Tables("DataStaffGradeEmail").Rows(RowCount)("NOMINATION_INSIDE").ToString & vbCrLf
                    ' The nomination back line adds the companion, nomination and
                    ' inside-nomination back amounts; for example, 2,000 + 3,000 + 1,000 prints
                    ' 6,000円.
                    MailMessage += "指名バック：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("COMPANION_BACK_AMOUNT") + ds.Tables("DataStaffGradeEmail").Rows(RowCount)("NOMINATION_BACK_AMOUNT") + ds.Tables("DataStaffGradeEmail").Rows(RowCount)("NOMINATION_INSIDE_BACK_AMOUNT")).ToString("#,0円") & vbCrLf
                    MailMessage += " ﾄﾞﾘﾝｸﾊﾞｯｸ：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("DRINK_BACK_AMOUNT")).ToString("#,0円") & vbCrLf
                    MailMessage += "  ﾎﾞﾄﾙﾊﾞｯｸ：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("BOTTLE_BACK_AMOUNT")).ToString("#,0円") & vbCrLf
                    MailMessage += " ｵｰﾀﾞｰﾊﾞｯｸ：" & CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("ORDER_BACK_AMOUNT")).ToString("#,0円") & vbCrLf
                    MailMessage += "　ポイント：" & ds.Tables("DataStaffGradeEmail").Rows(RowCount)("POINT").ToString & vbCrLf
                    ' The subject is the business day followed by 勤務実績, and each message goes to
                    ' that row's own E_MAIL.
                    SendMail.fncSendMail(CInt(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("BUSINESS_DAY")).ToString("0000年00月00日") & " 勤務実績", MailMessage, "report@mail.example", CStr(ds.Tables("DataStaffGradeEmail").Rows(RowCount)("E_MAIL")), False)
                Next
            End If

            ' This second query has no MasterStaff.STAFF_FLG condition. It selects every unsent,
            ' started row with a non-empty address whatever the flag, a wider set than the rows
            ' mailed above.
            sqlCmd = "SELECT DataStaffGrade.*"
            sqlCmd += " FROM DataStaffGrade INNER JOIN"
            sqlCmd += " MasterStaff ON"
            sqlCmd += " DataStaffGrade.CORP_CODE = MasterStaff.CORP_CODE"
            sqlCmd += " AND DataStaffGrade.SECTYPE_CODE = MasterStaff.SECTYPE_CODE"
            sqlCmd += " AND DataStaffGrade.SECTION_CODE = MasterStaff.SECTION_CODE"
            sqlCmd += " AND DataStaffGrade.STAFF_CODE = MasterStaff.STAFF_CODE"
            sqlCmd += " WHERE DataStaffGrade.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND DataStaffGrade.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND DataStaffGrade.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND DataStaffGrade.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            sqlCmd += " AND DataStaffGrade.SEND_FLG = 0"
            sqlCmd += " AND DataStaffGrade.START_TIME IS NOT NULL"
            sqlCmd += " AND NOT MasterStaff.E_MAIL = ''"
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataStaffGradeBase", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then
                '処理なし
            Else
                ' Each row is written on its own: the schema is cloned and renamed DataStaffGrade,
                ' the row is imported into a fresh DataSet with SEND_FLG set to 1, and the
                ' single-row set is passed with a query keyed by STAFF_CODE.
                For Each oDataRow As Object In ds.Tables("DataStaffGradeBase").Rows
                    Dim DataTableMax As DataTable
                    DataTableMax = ds.Tables("DataStaffGradeBase").Clone
                    DataTableMax.TableName = "DataStaffGrade"
                    Dim dsCast As New DataSet
                    dsCast.Tables.Add(DataTableMax)
                    dsCast.Tables("DataStaffGrade").ImportRow(oDataRow)
                    dsCast.Tables("DataStaffGrade").Rows(0)("SEND_FLG") = 1
                    dsCast.Tables("DataStaffGrade").Rows(0)("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    sqlCmd = "SELECT *"
                    sqlCmd += " FROM DataStaffGrade"
                    sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                    sqlCmd += " AND STAFF_CODE = " & dsCast.Tables("DataStaffGrade").Rows(0)("STAFF_CODE")

                    ' A failed update exits immediately, leaving the rows not yet processed at
                    ' SEND_FLG 0. ServerUp is called only after DataBaseUpdate reports success.
                    Result = Il.DataBaseUpdate(sqlCmd, dsCast, "DataStaffGrade", 2, -1, False, 0)
                    If Not Result Then
                        Exit Sub
                    End If
                    Call ServerUp(sqlCmd, dsCast, "DataStaffGrade", 2)
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
#Disable Warning IDE0051 ' 使用されていないプライベート メンバーを削除
    ''' <summary>
    ''' The close steps run in a fixed order, and any failure returns False at that point, leaving
    ''' earlier writes in place. First the started STAFF_FLG 1 rows are written back, then the
    ''' control record is freed and its SUMMARY_NO advanced. Next a summary row built from the
    ''' InitDisplay fields is written, followed by printing, both mails and an optional upload. A
    ''' past-day close then reloads today's control and preset.
    ''' </summary>
    Private Function CloseUpdate() As Boolean
#Enable Warning IDE0051 ' 使用されていないプライベート メンバーを削除
        Dim sqlCmd As String = ""
        Dim Il As New InterfaceMulti
        ' Actual cash is taken from Label15 with commas removed before any database work; for
        ' example, "315,000" becomes 315000.
        Dim CashAmount As Integer = Replace(Label15.Text, ",", "")
        Dim sysDateTime As DateTime = Now
        Dim RecordCount As Integer

        Try

            Dim Result As Boolean

            sqlCmd = ""
            Dim dtRow As DataRow
            ' Writes back each started STAFF_FLG 1 row, including the END_TIME and WORKING_TIME
            ' closed in InitDisplay. Each row goes in its own DataSet through a cloned table and a
            ' query keyed by STAFF_CODE.
            For Each oDataRow As Object In ds.Tables("DataStaffGrade").Rows
                If oDataRow("STAFF_FLG") = 1 Then
                    If Not IsDBNull(oDataRow("START_TIME")) Then
                        Dim dtNewTable As DataTable = ds.Tables("DataStaffGrade").Clone
                        dtNewTable.TableName = "DataStaffGrade"
                        Dim DataTableMax As New DataSet
                        dtNewTable.ImportRow(oDataRow)
                        DataTableMax.Tables.Add(dtNewTable)
                        sqlCmd = "SELECT *"
                        sqlCmd += " FROM DataStaffGrade"
                        sqlCmd += " WHERE CORP_CODE = " & DataTableMax.Tables("DataStaffGrade").Rows(0)("CORP_CODE")
                        sqlCmd += " AND SECTYPE_CODE = " & DataTableMax.Tables("DataStaffGrade").Rows(0)("SECTYPE_CODE")
                        sqlCmd += " AND SECTION_CODE = " & DataTableMax.Tables("DataStaffGrade").Rows(0)("SECTION_CODE")
                        sqlCmd += " AND BUSINESS_DAY = " & DataTableMax.Tables("DataStaffGrade").Rows(0)("BUSINESS_DAY")
                        sqlCmd += " AND STAFF_CODE = " & DataTableMax.Tables("DataStaffGrade").Rows(0)("STAFF_CODE")
                        ' A failed staff write returns False before the control record is touched,
                        ' so SUMMARY_NO is not advanced.
                        Result = Il.DataBaseUpdate(sqlCmd, DataTableMax, "DataStaffGrade", 2, -1, False, 0)
                        If Not Result Then
                            Return (False)
                        End If
                        Call ServerUp(sqlCmd, DataTableMax, "DataStaffGrade", 2)
                    End If
                End If
            Next

            'システムコントロールの更新
            ds.Tables("DataControl").Rows(0)("PROCMODE") = CONTROL_PROCMODE.FREE
            ' SUMMARY_NO is incremented here and read back below as the number of the new summary
            ' row, so the control record and the summary share the same number.
            dtRow = ds.Tables("DataControl").Rows(0)
            dtRow("SUMMARY_NO") += 1
            ds.Tables("DataControl").Rows(0)("SUMMARY_TIME") = sysDateTime


            'ｼｽﾃﾑｺﾝﾄﾛｰﾙ符丁の更新
            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataControl"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            sqlCmd += " AND DATA_MODE = " & ds.Tables("DataControl").Rows(0)("DATA_MODE")  '初期設定モード（0:営業日,1:過去日）
            ' The control update comes before the summary, so if it fails no summary row is
            ' created.
            Result = Il.DataBaseUpdate(sqlCmd, ds, "DataControl", 2, -1, False, 0)
            If Not Result Then
                Return (False)
            End If
            Call ServerUp(sqlCmd, ds, "DataControl", 2)


            'データ集計（アクション集計の作成）
            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataSalesSummary"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            sqlCmd += " AND SUMMARY_NO = " & ds.Tables("DataControl").Rows(0)("SUMMARY_NO")
            sqlCmd += " AND SUMMARY_FLG = 3"
            ' The read fills the DataSalesSummary table that NewRow builds on below. Only -1 is
            ' treated as failure; the row count is otherwise not used.
            RecordCount = Il.DataBaseRead(sqlCmd, ds, "DataSalesSummary", -1, False, 0)
            If RecordCount = -1 Then
                Return (False)
            End If
            ' The new row carries SUMMARY_FLG 3, the flag that subStaffMail's monthly query
            ' selects. Discount, receivable and denomination columns are fixed at 0, while the
            ' sales, payment, tax and void figures come straight from the InitDisplay fields.
            Dim oRow As DataRow = ds.Tables("DataSalesSummary").NewRow
            oRow("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
            oRow("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            oRow("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            oRow("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            oRow("SUMMARY_NO") = ds.Tables("DataControl").Rows(0)("SUMMARY_NO")
            oRow("SUMMARY_FLG") = 3
            ' PROCMODE is read after being set to FREE above, so the summary records the freed
            ' state.
            oRow("PROCMODE") = ds.Tables("DataControl").Rows(0)("PROCMODE")
            oRow("CHECK_NO") = ds.Tables("DataControl").Rows(0)("CHECK_NO")
            oRow("BUDGET_AMOUNT") = ds.Tables("DataControl").Rows(0)("BUDGET_AMOUNT")
            oRow("OPEN_TIME") = ds.Tables("DataControl").Rows(0)("OPEN_TIME")
            oRow("CLOSE_TIME") = sysDateTime
            oRow("DISCOUNT_PERCENT_AMOUNT") = 0
            oRow("DISCOUNT_PERCENT_AMOUNT_CNT") = 0
            oRow("DISCOUNT_AMOUNT") = 0
            oRow("DISCOUNT_AMOUNT_CNT") = 0

            oRow("ACCOUNT_REC") = 0
            oRow("ACCOUNT_REC_CNT") = 0
            oRow("ACCOUNT_REC_NUM") = 0
            oRow("GUEST_NUM") = SalesHeaderGUEST_NUMBER
            oRow("GUEST_PRICE") = SalesHeaderGUEST_PER_AMOUNT
            oRow("SETS_NUM") = SalesHeaderCOUNT
            oRow("SETS_PRICE") = SalesHeaderCOUNT_PER_AMOUNT
            oRow("SALES_AMOUNT") = SalesHeaderTOTAL_AMOUNT
            oRow("PAY_1") = SalesHeaderPAYMENT_CASH
            oRow("PAY_1_CNT") = SalesHeaderPAYMENT_CASH_COUNT
            oRow("PAY_2") = SalesHeaderPAYMENT_CARD_AMOUNT
            oRow("PAY_2_CNT") = SalesHeaderPAYMENT_CARD_COUNT
            oRow("PAY_3") = SalesHeaderPAYMENT_KAKE_AMOUNT
            oRow("PAY_3_CNT") = SalesHeaderPAYMENT_KAKE_COUNT
            oRow("PAY_4") = SalesHeaderPAYMENT_POINT_AMOUNT
            oRow("PAY_4_CNT") = SalesHeaderPAYMENT_POINT_COUNT
            oRow("PAY_5") = SalesHeaderPAYMENT_SKIP_AMOUNT
            oRow("PAY_5_CNT") = SalesHeaderPAYMENT_SKIP_COUNT
            oRow("PAY_6") = SalesHeaderPAYMENT_OTHER_AMOUNT
            oRow("PAY_6_CNT") = SalesHeaderPAYMENT_OTHER_COUNT
            oRow("PAY_7") = 0
            oRow("PAY_7_CNT") = 0
            oRow("PAY_8") = 0
            oRow("PAY_8_CNT") = 0
            ' Void totals go into PAY_9, while PAY_7 and PAY_8 stay 0.
            oRow("PAY_9") = SalesHeaderVOID_TOTAL_AMOUNT
            oRow("PAY_9_CNT") = SalesHeaderVOID_TOTAL_COUNT

            oRow("SERVICE_TARGET_AMOUNT") = SalesHeaderSERVICE_TARGET_AMOUNT
            oRow("SERVICE_AMOUNT") = SalesHeaderSERVICE_AMOUNT

            oRow("CTAX_TARGET_AMOUNT") = SalesHeaderCTAX_TARGET_AMOUNT
            oRow("CTAX_AMOUNT") = SalesHeaderCTAX_AMOUNT

            oRow("RTAX_TARGET_AMOUNT") = SalesHeaderRTAX_TARGET_AMOUNT
            oRow("RTAX_AMOUNT") = SalesHeaderRTAX_AMOUNT

            If oRow("BUDGET_AMOUNT") = 0 Then
                oRow("PERCENT_COMPLETE") = 0
            Else
                ' Example: 800,000 sales against a 1,000,000 budget stores 0.8. A budget of 0
                ' stores 0 instead of dividing.
                oRow("PERCENT_COMPLETE") = CDbl(oRow("SALES_AMOUNT") / oRow("BUDGET_AMOUNT"))
            End If

            oRow("SUMMARY_TIME") = ds.Tables("DataControl").Rows(0)("SUMMARY_TIME")
            oRow("CHANGE_AMOUNT") = ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT")
            ' CASH_AMOUNT is the figure from Label15, which is entered through Button15.
            oRow("CASH_AMOUNT") = CashAmount
            oRow("CASH_10000") = 0
            oRow("CASH_5000") = 0
            oRow("CASH_2000") = 0
            oRow("CASH_1000") = 0
            oRow("CASH_500_ROLL") = 0
            oRow("CASH_500") = 0
            oRow("CASH_100_ROLL") = 0
            oRow("CASH_100") = 0
            oRow("CASH_50_ROLL") = 0
            oRow("CASH_50") = 0
            oRow("CASH_10_ROLL") = 0
            oRow("CASH_10") = 0
            oRow("CASH_5_ROLL") = 0
            oRow("CASH_5") = 0
            oRow("CASH_1_ROLL") = 0
            oRow("CASH_1") = 0
            oRow("BUSINESS_FLG") = 1
            oRow("SEND_FLG") = 1
            oRow("DEPOSIT_AMOUNT") = DataDandWDEPOSIT_AMOUNT
            oRow("WITHDRAWAL_AMOUNT") = DataDandWWITHDRAWAL_AMOUNT
            oRow("DAILY_PAYMENT_FULL") = DataStaffGradeDAILY_PAYMENT_FULL
            oRow("DAILY_PAYMENT") = DataStaffGradeDAILY_PAYMENT
            If SalesHeaderTOTAL_AMOUNT = 0 Then
                oRow("PERSONNEL_EXPENSE_RATIO") = 0
            Else
                ' Same ratio as Label17: HOURLY_WAGE over total sales.
                oRow("PERSONNEL_EXPENSE_RATIO") = (HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT)
            End If
            oRow("GOWORK_CNT") = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME IS NULL").Count '勤務させた人数
            ' All started rows minus the started STAFF_FLG 1 rows; for example, 12 started with 8
            ' flagged 1 gives 4.
            oRow("GOWORK_CNT_OTHER") = ds.Tables("DataStaffGrade").Select("NOT START_TIME IS NULL").Count - oRow("GOWORK_CNT") '勤務させた人数
            oRow("SUMMARY_DATA") = ""
            oRow("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ' Adding the row to the table makes it part of what DataBaseUpdate receives below.
            ds.Tables("DataSalesSummary").Rows.Add(oRow)

            'ｾｰﾙｽｻﾏﾘｰの更新
            Result = Il.DataBaseUpdate(sqlCmd, ds, "DataSalesSummary", 1, -1, False, 0)
            If Not Result Then
                Return (False)
            End If
            Call ServerUp(sqlCmd, ds, "DataSalesSummary", 1)

            '領収証　閉店時
            Dim oReceipt As New ReceiptPrint
            ' Printing and mailing follow the summary write, so subStaffMail finds the new figures
            ' in DataSalesSummary.
            oReceipt.PrintSelect("CLOSE")

            Dim ControlBusinessDay As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            subStaffMail()
            subCastMail()

            'LocalMaster.FileをUploadフォルダに複製する
            If ds.Tables("DataUser").Rows(0)("ACTION_MODE") = USER_ACTION_MODE.開発 Then
                If InterfaceAccessMode = 0 Then
                    Dim Dc As New DataConvert
                    Dc.LocalTodayUpdateMasterUpload()       '必要なデータはテーブル毎に管理すること
                    Dc.LocalTodayUpdateDataUpload()
                End If
            End If

            ' For a past-day close, the past-day control record is written with mode 3. Then
            ' DataControl is reloaded with DATA_MODE = BUSINESS.TODAY and MasterPreset is reread,
            ' so later reads of these tables see the current business day.
            If ds.Tables("DataControl").Rows(0)("DATA_MODE") = BUSINESS.PASTDAY Then
                sqlCmd = "SELECT *"
                sqlCmd += " FROM DataControl"
                sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
                sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
                sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
                sqlCmd += " AND DATA_MODE = " & ds.Tables("DataControl").Rows(0)("DATA_MODE")  '初期設定モード（0:営業日,1:過去日）
                Result = Il.DataBaseUpdate(sqlCmd, ds, "DataControl", 3, -1, False, 0)
                If Not Result Then
                    Return (False)
                End If
                Call ServerUp(sqlCmd, ds, "DataControl", 3)
                'ユーザー情報の更新　DataControl/BUSINESS_DAYを本日に戻す
                sqlCmd = "SELECT *"
                sqlCmd += " FROM DataControl"
                sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                sqlCmd += " AND DATA_MODE = " & BUSINESS.TODAY  '初期設定モード（0:営業日,1:過去日）
                RecordCount = Il.DataBaseRead(sqlCmd, ds, "DataControl", -1, False, 0)
                If RecordCount = -1 Then
                    Return (False)
                End If
                'SystemPreset情報読込　上記Masterのマージ
                sqlCmd = "SELECT *"
                sqlCmd += " FROM MasterPreset"
                sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                RecordCount = Il.DataBaseRead(sqlCmd, ds, "MasterPreset", -1, False, 0)
                If RecordCount = -1 Then
                    Return (False)
                End If
            End If

            Return (True)

        Catch ex As Exception
            Return (False)

        End Try

    End Function


    ''' <summary>
    ''' Closes the dialog with Cancel without writing anything.
    ''' </summary>
    Private Sub Button99_Click(sender As Object, e As EventArgs) Handles Button99.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Closing is refused while DataHeader holds any row for the business day; the message box
    ''' result is ignored and the method returns. Otherwise the processing notices are shown and
    ''' CloseUpdate runs on a thread-pool thread. True sets OK as the dialog result; False hides the
    ''' notices and shows a failure message, leaving the dialog open.
    ''' </summary>
    Private Sub Button90_Click(sender As Object, e As EventArgs) Handles Button90.Click
        Dim Il As New InterfaceMulti
        Try
            Dim sqlCmd As String = ""
            Dim ResultCount As Integer
            sqlCmd = "SELECT *"
            sqlCmd += " FROM DataHeader"
            sqlCmd += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlCmd += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlCmd += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sqlCmd += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ResultCount = Il.DataBaseRead(sqlCmd, ds, "DataHeader", -1, False, 0)
            If ResultCount = -1 Then
                Exit Sub
            ElseIf ResultCount = 0 Then

            Else
                Dim oMessageForm As New MessageFormBox
                oMessageForm.MessageText = "未会計データがありますので閉店できません"
                oMessageForm.MessageMode = MESSAGE_LEVEL.OK_ONLY
                '表示する
                Select Case oMessageForm.ShowDialog()
                    Case DialogResult.OK


                    Case DialogResult.Cancel


                    Case DialogResult.Abort


                    Case DialogResult.Retry


                    Case DialogResult.Ignore


                    Case DialogResult.Yes


                    Case DialogResult.No

                End Select
                oMessageForm.Close()
                oMessageForm.Dispose()
                Exit Sub
            End If

            TextBoxRun.Visible = True
            TextBoxRun2.Visible = True
            ' Result blocks until CloseUpdate returns, so the dialog result is set only after
            ' every close step has finished.
            If Task.Run(Function() CloseUpdate()).Result Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                TextBoxRun.Visible = False
                TextBoxRun2.Visible = False
                ShowMessage("閉店できませんでした", MESSAGE_LEVEL.OK_ONLY)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the number entry dialog seeded with the current actual cash. On OK the entry replaces
    ''' Label15 and the difference is recomputed as at the end of InitDisplay; for example, 316,000
    ''' entered against 315,000 expected shows 1,000. Every result closes and disposes the dialog.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            Dim oEntryForm As New EntryNum()
            oEntryForm.ENTRY_LABEL = "現金実在高"
            oEntryForm.ENTRY_NUM = CInt(Replace(Label15.Text, ",", ""))
            '表示する
            Select Case oEntryForm.ShowDialog()
                Case DialogResult.OK
                    Label15.Text = oEntryForm.ENTRY_NUM.ToString("#,0")
                    Label16.Text = (CInt(Replace(Label15.Text, ",", "")) - CInt(Replace(Label14.Text, ",", ""))).ToString("#,0")
                    oEntryForm.Close()
                    oEntryForm.Dispose()
                Case DialogResult.Cancel
                    oEntryForm.Close()
                    oEntryForm.Dispose()
                Case DialogResult.Abort
                    oEntryForm.Close()
                    oEntryForm.Dispose()
                Case Else
                    oEntryForm.Close()
                    oEntryForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Records the DPI from the first paint only: 96 maps to 100, 120 to 125, 144 to 150 and 192 to
    ''' 200 percent. Any other DPI leaves dpiPercent unchanged.
    ''' </summary>
    Private Sub SectionClose_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If isIgnoreEvent Then Exit Sub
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
        isIgnoreEvent = True
    End Sub

    ''' <summary>
    ''' Scales every control in Me.Controls by the change since the last resize, and Scale also
    ''' scales each control's children. Fonts follow the height ratio only, so widening alone keeps
    ''' text size; for example, 800×600 to 1000×750 gives 1.25 and a 12-point font becomes 15.
    ''' </summary>
    Private Sub SectionClose_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SuspendLayout()
        ' The baseline is updated only when the form is not minimized, so a minimized size never
        ' becomes the reference for the next restore.
        If Me.WindowState <> FormWindowState.Minimized Then
            Dim wRatio As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim hRatio As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim originalratio As New SizeF(wRatio, hRatio)
            For Each c As Control In Me.Controls
                ' IntegralHeight is switched off so list and combo heights can take the scaled
                ' value instead of snapping to whole items.
                If TypeOf c Is ListBox Then
                    CType(c, ListBox).IntegralHeight = False
                End If
                If TypeOf c Is ComboBox Then
                    CType(c, ComboBox).IntegralHeight = False
                End If
                ' Each new size is based on the current, already scaled font, so repeated resizes
                ' compound the ratios.
                Dim newSizeF As Single = (c.Font.Size * originalratio.Height)
                c.Font = New Font(c.Font.FontFamily, newSizeF, c.Font.Style, c.Font.Unit)
                c.Scale(originalratio)
            Next
            originalSize = Me.ClientSize
        End If
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Empty; scaling happens on every SizeChanged instead.
    ''' </summary>
    Private Sub SectionClose_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd

    End Sub
End Class
