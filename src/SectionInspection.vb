' Totals the current section's sales for the business day, compares the expected drawer cash with
' a counted amount, and, when confirmed, saves the result as a sales summary row and prints it. On
' load the form reads the screen. InitDisplay then loads sales headers, staff grades and
' paid-in/paid-out rows into the shared GlobalInformation.ds, sums them into the private fields
' and fills the labels. Button15 sets the counted cash and recomputes the difference.
' InspectionUpdate builds its row from the fields InitDisplay filled and from the counted-cash
' label, so InitDisplay must run first. Resizing rescales every top-level control and its font
' relative to the previous client size.
Partial Class SectionInspection

    ''' <summary>
    ''' Baseline client size for the next resize. SizeChanged divides the new size by it and then
    ''' replaces it, so each resize scales relative to the one before.
    ''' </summary>
    Private originalSize As Size
    ''' <summary>
    ''' Horizontal DPI from the first paint. dpiPercent maps 96, 120, 144 and 192 to 100, 125, 150
    ''' and 200. Any other DPI leaves dpiPercent at its previous value, which is 0 at first.
    ''' </summary>
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    ''' <summary>
    ''' Primary screen size in pixels, set on load.
    ''' </summary>
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Text such as "16 : 9", or the bare height/width decimal when no listed ratio matches.
    ''' </summary>
    Private aspectRatio As String
    ''' <summary>
    ''' Height divided by width, and width divided by height, of the primary screen. For 1920 x 1080
    ''' these are 0.5625 and about 1.7778.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Set after the first paint, so the DPI is read only once per form instance.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False
    ''' <summary>
    ''' InitDisplay replaces this with the current time rounded down to a quarter hour.
    ''' </summary>
    Private dWORKING_TIME As Date = Now
    ''' <summary>
    ''' Totals over non-void sales headers. After InitDisplay, TOTAL_AMOUNT already includes both
    ''' adjustment columns.
    ''' </summary>
    Private SalesHeaderTOTAL_AMOUNT As Integer = 0
    Private SalesHeaderADJUST_AMOUNT As Integer = 0
    Private SalesHeaderAUTO_ADJUST_AMOUNT As Integer = 0
    Private SalesHeaderTOTAL_COUNT As Integer = 0
    Private SalesHeaderSERVICE_TARGET_AMOUNT As Integer = 0
    Private SalesHeaderSERVICE_AMOUNT As Integer = 0
    Private SalesHeaderCTAX_TARGET_AMOUNT As Integer = 0
    Private SalesHeaderCTAX_AMOUNT As Integer = 0
    Private SalesHeaderRTAX_TARGET_AMOUNT As Integer = 0
    Private SalesHeaderRTAX_AMOUNT As Integer = 0
    Private SalesHeaderGUEST_NUMBER As Integer = 0
    Private SalesHeaderGUEST_PER_AMOUNT As Integer = 0
    Private SalesHeaderCOUNT As Integer = 0
    Private SalesHeaderCOUNT_PER_AMOUNT As Integer = 0
    ''' <summary>
    ''' The same totals for voided headers (VOID_FLG = 1). They are shown on Label8 and stored as
    ''' PAY_9.
    ''' </summary>
    Private SalesHeaderVOID_TOTAL_AMOUNT As Integer = 0
    Private SalesHeaderVOID_ADJUST_AMOUNT As Integer = 0
    Private SalesHeaderVOID_AUTO_ADJUST_AMOUNT As Integer = 0
    Private SalesHeaderVOID_TOTAL_COUNT As Integer = 0
    ''' <summary>
    ''' Sum of DEPOSIT_AMOUNT on non-void headers. It is added to net cash in PAYMENT_CASH.
    ''' </summary>
    Private SalesHeaderDEPOSIT_AMOUNT As Integer = 0
    ''' <summary>
    ''' Amounts and slot counts per payment kind, summed over the three payment slots of non-void
    ''' headers. They grow with +=, so they start from 0 only in a new form instance.
    ''' </summary>
    Private SalesHeaderPAYMENT_CASH_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_CASH_CHANGE As Integer = 0
    Private SalesHeaderPAYMENT_CASH_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_CARD_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_CARD_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_KAKE_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_KAKE_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_POINT_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_POINT_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_SKIP_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_SKIP_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_OTHER_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_OTHER_COUNT As Integer = 0
    Private SalesHeaderPAYMENT_VOID_AMOUNT As Integer = 0
    Private SalesHeaderPAYMENT_VOID_COUNT As Integer = 0
    ''' <summary>
    ''' Net cash: cash received minus change given, plus header deposits.
    ''' </summary>
    Private SalesHeaderPAYMENT_CASH As Integer = 0
    ''' <summary>
    ''' Sums of DAILY_PAYMENT_FULL and DAILY_PAYMENT over every staff grade row. Both are subtracted
    ''' from the expected drawer cash.
    ''' </summary>
    Private DataStaffGradeDAILY_PAYMENT_FULL As Integer = 0
    Private DataStaffGradeDAILY_PAYMENT As Integer = 0
    ''' <summary>
    ''' Non-void paid-in (DW_FLG = 1) and paid-out (DW_FLG = 2) totals from DataDandW.
    ''' </summary>
    Private DataDandWDEPOSIT_AMOUNT As Integer = 0
    Private DataDandWWITHDRAWAL_AMOUNT As Integer = 0
    ''' <summary>
    ''' Staff working time, first summed in minutes and then overwritten with whole hours. The
    ''' allowance and back amounts below are summed only when ACCOUNT_MODE is 1.
    ''' </summary>
    Private DataStaffGradeWORKING_TIME As Integer = 0
    Private DataStaffGradeALLOWANCE As Integer = 0
    Private DataStaffGradeCOMPANION_BACK_AMOUNT As Integer = 0
    Private DataStaffGradeNOMINATION_BACK_AMOUNT As Integer = 0
    Private DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT As Integer = 0
    Private DataStaffGradeBOTTLE_BACK_AMOUNT As Integer = 0
    Private DataStaffGradeDRINK_BACK_AMOUNT As Integer = 0
    Private DataStaffGradeORDER_BACK_AMOUNT As Integer = 0
    ''' <summary>
    ''' Estimated personnel cost: hours times ASSUMED_HOURLY_WAGE, plus the allowance and back
    ''' amounts. Divided by sales, it gives the ratio on Label17 and PERSONNEL_EXPENSE_RATIO.
    ''' </summary>
    Private HOURLY_WAGE As Integer = 0
    '　True：売上速報（SectionSalesFlashReport）。集計も期首設定も書かずに売上速報を印刷する
    Protected FlashMode As Boolean = False

    ''' <summary>
    ''' Both ratios divide two Integers with /, which gives a Double that is then narrowed to
    ''' Single.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width   'モニタ幅を取得
        monitorHeight = Screen.PrimaryScreen.Bounds.Height 'モニタ高さを取得
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ' アスペクト比を取得
    Private Sub prc_Get_AspectRatio()
        ' Compares height/width exactly against the listed fractions. For example, 768/1024 = 0.75
        ' gives "4 : 3", while 768/1366 is about 0.5622, matches none and is stored as its own
        ' decimal text.
        Dim widthMultiplier As Single = monitorHeight / monitorWidth

        Select Case widthMultiplier
            '横長
            Case 0.75 : aspectRatio = "4 : 3"
            Case 0.8F : aspectRatio = "5 : 4"
            Case 0.5625 : aspectRatio = "16 : 9"
            '横長ワイド
            Case 0.625 : aspectRatio = "16 : 10"
            Case Else : aspectRatio = widthMultiplier.ToString()
        End Select
    End Sub

    Private Sub SectionInspection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Initialize resolution
        prc_Get_MonitorResolution()
        ' Must follow prc_Get_MonitorResolution, because it divides the monitor fields that call
        ' sets.
        prc_Get_AspectRatio()

        'Initialize original form size
        originalSize = Me.ClientSize
        ' InitDisplay catches its own errors. Any exception from it or from the title call is
        ' dropped here, so the form still opens.
        Try
            Call InitDisplay()
            Me.Text = GlobalInformation.BUSINESS_OPEN_CLOSE(Me.Text)
        Catch exp As Exception
        End Try
    End Sub

    Private Sub SectionInspection_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
            '現在のDPIを取得してスケールを選択
            graphicsDpi = e.Graphics.DpiX
            ' DpiX is a Single stored in an Integer. Only the four standard values change
            ' dpiPercent.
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
            'このメソッドが再度呼ばれないようにする
            isIgnoreEvent = True
        End If
    End Sub

    ''' <summary>
    ''' Scales each top-level control by the change in client size since the last SizeChanged.
    ''' Example: 800 x 600 to 1000 x 750 gives 1.25 both ways, so a 9 pt font becomes 11.25 pt and
    ''' the bounds grow by a quarter. Fonts follow the height ratio only, so widening alone leaves
    ''' text size unchanged.
    ''' </summary>
    Private Sub SectionInspection_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' SuspendLayout and ResumeLayout batch the font and bounds changes into one layout pass.
        Me.SuspendLayout()
        ' Minimizing makes the client size 0, which would give ratios of 0. Skipping that case and
        ' leaving originalSize unchanged means a restore scales against the size from before
        ' minimizing.
        If Not WindowState = FormWindowState.Minimized Then
            Dim widthMultiplier As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim heightMultiplier As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim newSizeRatio As New SizeF(widthMultiplier, heightMultiplier)

            For Each ctrl As Control In Me.Controls
                ' Turning IntegralHeight off lets list and combo boxes take the exact scaled
                ' height instead of snapping to whole item rows.
                If TypeOf ctrl Is ListBox Then CType(ctrl, ListBox).IntegralHeight = False
                If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).IntegralHeight = False
                Dim newfont As Single = (ctrl.Font.Size * newSizeRatio.Height) ' 文字サイズ算出
                Dim oldFont As Font = ctrl.Font
                ctrl.Font = New Font(ctrl.Font.FontFamily, newfont, ctrl.Font.Style, ctrl.Font.Unit) ' 文字サイズをフォームに合わせて再設定
                ' A control with no font of its own returns the form's Font object, and disposing
                ' that would break every control sharing it. So only a font the control held
                ' itself is disposed.
                If oldFont IsNot Me.Font Then oldFont.Dispose()
                ' Control.Scale also moves and resizes the control's child controls.
                ctrl.Scale(newSizeRatio)
            Next

            ' This becomes the baseline for the next resize, so ratios compound rather than
            ' restart from the design size.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub SectionInspection_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub Button99_Click(sender As Object, e As EventArgs) Handles Button99.Click
        ' Setting DialogResult on a modal form closes it, here with Cancel and without saving
        ' anything.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button90_Click(sender As Object, e As EventArgs) Handles Button90.Click
        ' The form closes with OK only when InspectionUpdate returns True.
        If InspectionUpdate() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Loads the day's sales headers, staff grades and paid-in/paid-out rows for the current
    ''' section and business day, totals them into the fields and fills the labels. Totals
    ''' accumulate with +=, so this must run once per form instance. Any exception is shown as a
    ''' user error and disables Button90, leaving the labels filled so far.
    ''' </summary>
    Private Sub InitDisplay()
        Dim Database As New InterfaceMulti
        Dim ErrRetn As Integer
        Dim DataString As String
        Dim TACTICS_TIME As Date
        Dim wkMinute As Integer
        Try
            ' Blocks the UI thread until AttendanceUpdate finishes on a thread-pool thread. An
            ' exception there arrives wrapped in an AggregateException and reaches the Catch
            ' below.
            Call Task.Run(Function() ModuleGlobalAttendance.AttendanceUpdate()).Wait()
            '------------------------------------------------------------------------
            'サーバーとの勤怠データ同期処理
            '------------------------------------------------------------------------
            GlobalInformation.ServerAttendanceUpdate(GlobalInformation.ds)
            '売上ヘッダーデータを入力データより読込む
            DataString = "SELECT *"
            DataString += " FROM DataSalesHeader"
            ' Each of the three queries filters by the user's corporation, section type and
            ' section, and by the control row's business day. This keeps all three tables on the
            ' same section and day.
            DataString += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            DataString += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            DataString += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            DataString += " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ErrRetn = Database.DataBaseRead(DataString,
                                            GlobalInformation.ds,
                                            "DataSalesHeader", -1, False, 0)
            'エラー処理
            Select Case ErrRetn
                ' A -1 return leaves the method at once, before any totals or labels are set. 0
                ' and other codes carry on.
                Case -1 : Exit Sub
                Case 0
                Case Else
            End Select
            '稼働時間取得処理 前日勤怠締時刻を基準とした取得時刻
            TACTICS_TIME = Now
            ' Rounds the current time down to a quarter hour. For example, 14:37 gives 14:30 and
            ' 14:14 gives 14:00. Minutes 0, 15, 30 and 45 fall to Case Else and keep the exact
            ' time, seconds included.
            wkMinute = TACTICS_TIME.Minute
            Select Case wkMinute
                Case 1 To 14
                    ' The date and time parts are joined as text and turned back into a Date by
                    ' implicit conversion on assignment.
                    dWORKING_TIME = DateSerial(TACTICS_TIME.Year, TACTICS_TIME.Month, TACTICS_TIME.Day) _
                                  & " " & TimeSerial(TACTICS_TIME.Hour, 0, 0)
                Case 16 To 29
                    dWORKING_TIME = DateSerial(TACTICS_TIME.Year, TACTICS_TIME.Month, TACTICS_TIME.Day) _
                                  & " " & TimeSerial(TACTICS_TIME.Hour, 15, 0)
                Case 31 To 44
                    dWORKING_TIME = DateSerial(TACTICS_TIME.Year, TACTICS_TIME.Month, TACTICS_TIME.Day) _
                                  & " " & TimeSerial(TACTICS_TIME.Hour, 30, 0)
                Case 46 To 59
                    dWORKING_TIME = DateSerial(TACTICS_TIME.Year, TACTICS_TIME.Month, TACTICS_TIME.Day) _
                                  & " " & TimeSerial(TACTICS_TIME.Hour, 45, 0)
                Case Else
                    dWORKING_TIME = TACTICS_TIME
            End Select
            '時間給集計用データを入力データより読込む
            DataString = "SELECT *"
            DataString += " FROM DataStaffGrade"
            DataString += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            DataString += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            DataString += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            DataString += " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ErrRetn = Database.DataBaseRead(DataString,
                                        GlobalInformation.ds,
                                        "DataStaffGrade", -1, False, 0)
            'エラー処理
            Select Case ErrRetn
                Case -1 : Exit Sub
                Case 0
                Case Else
            End Select
            '入出金処理
            DataString = "SELECT *"
            DataString += " FROM DataDandW"
            DataString += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            DataString += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            DataString += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            DataString += " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ErrRetn = Database.DataBaseRead(DataString,
                                        GlobalInformation.ds,
                                        "DataDandW", -1, False, 0)
            'エラー処理
            Select Case ErrRetn
                Case -1 : Exit Sub
                Case 0
                Case Else
            End Select
            ' Compute returns DBNull when no row matches, and CInt of DBNull throws, so each SUM
            ' block is guarded by a match count. With no non-void headers, every non-void total
            ' stays 0.
            If GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count > 0 Then
                SalesHeaderTOTAL_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(TOTAL_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderADJUST_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(ADJUST_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderAUTO_ADJUST_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", "VOID_FLG = 0"))
                ' Adjustments are folded into the sales total: for example, 100,000 + (-2,000) +
                ' (-35) = 97,965. The per-guest and per-set averages below use this adjusted
                ' total.
                SalesHeaderTOTAL_AMOUNT += SalesHeaderADJUST_AMOUNT + SalesHeaderAUTO_ADJUST_AMOUNT
                SalesHeaderTOTAL_COUNT = GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count
                SalesHeaderSERVICE_TARGET_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_SERVICE_TARGET_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderSERVICE_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_SERVICE_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderCTAX_TARGET_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_CTAX_TARGET_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderCTAX_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_CTAX_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderRTAX_TARGET_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_RTAX_TARGET_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderRTAX_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(SUBTOTAL_RTAX_AMOUNT)", "VOID_FLG = 0"))
                SalesHeaderGUEST_NUMBER = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(GUEST_NUMBER)", "VOID_FLG = 0"))
                ' Fix truncates toward zero. For example, 97,965 over 12 guests is 8,163.75,
                ' stored as 8,163. With no guests, 0 is stored instead of dividing.
                If SalesHeaderGUEST_NUMBER = 0 Then
                    SalesHeaderGUEST_PER_AMOUNT = CInt(0)
                Else
                    SalesHeaderGUEST_PER_AMOUNT = CInt(Fix(SalesHeaderTOTAL_AMOUNT / SalesHeaderGUEST_NUMBER))
                End If
                ' This count equals TOTAL_COUNT, so inside this block it is at least 1.
                SalesHeaderCOUNT = GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count
                If SalesHeaderCOUNT = 0 Then
                    SalesHeaderCOUNT_PER_AMOUNT = CInt(0)
                Else
                    SalesHeaderCOUNT_PER_AMOUNT = CInt(Fix(SalesHeaderTOTAL_AMOUNT / SalesHeaderCOUNT))
                End If
            End If
            ' Voided headers get their own adjusted total and count. Voids do not reduce the
            ' non-void sales total.
            If GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 1").Count > 0 Then
                SalesHeaderVOID_TOTAL_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(TOTAL_AMOUNT)", "VOID_FLG = 1"))
                SalesHeaderVOID_ADJUST_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(ADJUST_AMOUNT)", "VOID_FLG = 1"))
                SalesHeaderVOID_AUTO_ADJUST_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", "VOID_FLG = 1"))
                SalesHeaderVOID_TOTAL_AMOUNT += SalesHeaderVOID_ADJUST_AMOUNT + SalesHeaderVOID_AUTO_ADJUST_AMOUNT
                SalesHeaderVOID_TOTAL_COUNT = GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 1").Count
            End If
            If GlobalInformation.ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count > 0 Then
                SalesHeaderDEPOSIT_AMOUNT = CInt(GlobalInformation.ds.Tables("DataSalesHeader").Compute("SUM(DEPOSIT_AMOUNT)", "VOID_FLG = 0"))
            End If
            ' Each non-void header has three payment slots. Each slot adds its amount and one
            ' count to the kind its flag matches, so a header paid part in cash and part by card
            ' counts once for each. A flag matching no listed kind adds nothing, and change is
            ' summed only for cash slots.
            For Each rowData As DataRow In GlobalInformation.ds.Tables("DataSalesHeader").Rows
                If rowData("VOID_FLG") = 0 Then
                    'Paymnet1セット
                    Select Case rowData("PAYMENT1_FLG")
                        Case GlobalInformation.PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += rowData("PAYMENT1_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case GlobalInformation.PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case GlobalInformation.PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case GlobalInformation.PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case GlobalInformation.PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case GlobalInformation.PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += rowData("PAYMENT1_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                    'Paymnet2セット
                    Select Case rowData("PAYMENT2_FLG")
                        Case GlobalInformation.PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += rowData("PAYMENT2_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case GlobalInformation.PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case GlobalInformation.PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case GlobalInformation.PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case GlobalInformation.PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case GlobalInformation.PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += rowData("PAYMENT2_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                    'Paymnet3セット
                    Select Case rowData("PAYMENT3_FLG")
                        Case GlobalInformation.PAYMENT.現金
                            SalesHeaderPAYMENT_CASH_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_CASH_CHANGE += rowData("PAYMENT3_CHANGE")
                            SalesHeaderPAYMENT_CASH_COUNT += 1
                        Case GlobalInformation.PAYMENT.カード
                            SalesHeaderPAYMENT_CARD_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_CARD_COUNT += 1
                        Case GlobalInformation.PAYMENT.売掛
                            SalesHeaderPAYMENT_KAKE_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_KAKE_COUNT += 1
                        Case GlobalInformation.PAYMENT.ポイント
                            SalesHeaderPAYMENT_POINT_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_POINT_COUNT += 1
                        Case GlobalInformation.PAYMENT.未収
                            SalesHeaderPAYMENT_SKIP_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_SKIP_COUNT += 1
                        Case GlobalInformation.PAYMENT.その他
                            SalesHeaderPAYMENT_OTHER_AMOUNT += rowData("PAYMENT3_AMOUNT")
                            SalesHeaderPAYMENT_OTHER_COUNT += 1
                    End Select
                End If
            Next
            ' Example: 50,000 cash received, 3,000 change and 10,000 header deposits give 57,000.
            SalesHeaderPAYMENT_CASH = SalesHeaderPAYMENT_CASH_AMOUNT - SalesHeaderPAYMENT_CASH_CHANGE + SalesHeaderDEPOSIT_AMOUNT
            ' Staff daily payments are summed over every row, with no VOID_FLG or STAFF_FLG
            ' filter.
            If GlobalInformation.ds.Tables("DataStaffGrade").Rows.Count > 0 Then
                DataStaffGradeDAILY_PAYMENT_FULL = CInt(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(DAILY_PAYMENT_FULL)", Nothing))
            End If
            If GlobalInformation.ds.Tables("DataStaffGrade").Rows.Count > 0 Then
                DataStaffGradeDAILY_PAYMENT = CInt(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(DAILY_PAYMENT)", Nothing))
            End If
            If GlobalInformation.ds.Tables("DataDandW").Select("VOID_FLG = 0 AND DW_FLG = 1").Count > 0 Then
                DataDandWDEPOSIT_AMOUNT = CInt(GlobalInformation.ds.Tables("DataDandW").Compute("SUM(DW_VALUE)", "VOID_FLG = 0 AND DW_FLG = 1"))
            End If
            If GlobalInformation.ds.Tables("DataDandW").Select("VOID_FLG = 0 AND DW_FLG = 2").Count > 0 Then
                DataDandWWITHDRAWAL_AMOUNT = CInt(GlobalInformation.ds.Tables("DataDandW").Compute("SUM(DW_VALUE)", "VOID_FLG = 0 AND DW_FLG = 2"))
            End If

            ' ACCOUNT_MODE 1 counts STAFF_FLG = 1 rows with their allowance and back amounts. Any
            ' other mode counts only the working time of STAFF_FLG 2 or 3 rows and zeroes the
            ' extras. When a filter matches nothing, Compute returns DBNull and the field keeps
            ' its current value.
            Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                Case 1
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeWORKING_TIME = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")
                    End If
                    ' WORKING_TIME is taken as minutes. CInt rounds the hours to the nearest whole
                    ' number, with halves going to even: 450 minutes is 7.5 and becomes 8, while
                    ' 390 minutes is 6.5 and becomes 6.
                    Dim wkTimeSpan As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = CInt(wkTimeSpan.TotalHours)
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeALLOWANCE = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeCOMPANION_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeNOMINATION_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeBOTTLE_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeDRINK_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")) = False Then
                        DataStaffGradeORDER_BACK_AMOUNT = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")
                    End If
                    ' Example: 8 hours at an ASSUMED_HOURLY_WAGE of 1,500 is 12,000, and the
                    ' allowance and back amounts are then added.
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
                Case 2
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")) = False Then
                        DataStaffGradeWORKING_TIME = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")
                    End If
                    Dim wkTimeSpan As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = CInt(wkTimeSpan.TotalHours)
                    DataStaffGradeALLOWANCE = 0
                    DataStaffGradeCOMPANION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = 0
                    DataStaffGradeBOTTLE_BACK_AMOUNT = 0
                    DataStaffGradeDRINK_BACK_AMOUNT = 0
                    DataStaffGradeORDER_BACK_AMOUNT = 0
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
                Case Else
                    If IsDBNull(GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")) = False Then
                        DataStaffGradeWORKING_TIME = GlobalInformation.ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 2 OR STAFF_FLG = 3")
                    End If
                    Dim wkTimeSpan As New TimeSpan(0, DataStaffGradeWORKING_TIME, 0)
                    DataStaffGradeWORKING_TIME = CInt(wkTimeSpan.TotalHours)
                    DataStaffGradeALLOWANCE = 0
                    DataStaffGradeCOMPANION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_BACK_AMOUNT = 0
                    DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT = 0
                    DataStaffGradeBOTTLE_BACK_AMOUNT = 0
                    DataStaffGradeDRINK_BACK_AMOUNT = 0
                    DataStaffGradeORDER_BACK_AMOUNT = 0
                    HOURLY_WAGE = DataStaffGradeWORKING_TIME * GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ASSUMED_HOURLY_WAGE")
                    HOURLY_WAGE += DataStaffGradeALLOWANCE
                    HOURLY_WAGE += DataStaffGradeCOMPANION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeNOMINATION_INSIDE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeBOTTLE_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeDRINK_BACK_AMOUNT
                    HOURLY_WAGE += DataStaffGradeORDER_BACK_AMOUNT
            End Select
            Label1.Text = SalesHeaderTOTAL_AMOUNT.ToString("#,0")
            ' Label17 shows personnel cost over sales and turns red above 40%. For example, 40,000
            ' over 97,965 is about 0.4083, shown as 40.83% in red. Zero sales shows 0.00% rather
            ' than dividing.
            If SalesHeaderTOTAL_AMOUNT = 0 Then
                Label17.Text = "0.00%"
            Else
                Label17.Text = (HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT).ToString("0.00%")
                If (HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT) > 0.4 Then
                    Label17.ForeColor = Color.Red
                End If
            End If
            Label2.Text = SalesHeaderPAYMENT_CASH.ToString("#,0")
            Label3.Text = SalesHeaderPAYMENT_CARD_AMOUNT.ToString("#,0")
            Label4.Text = SalesHeaderPAYMENT_KAKE_AMOUNT.ToString("#,0")
            Label5.Text = SalesHeaderPAYMENT_POINT_AMOUNT.ToString("#,0")
            Label6.Text = SalesHeaderPAYMENT_SKIP_AMOUNT.ToString("#,0")
            Label7.Text = SalesHeaderPAYMENT_OTHER_AMOUNT.ToString("#,0")
            Label8.Text = SalesHeaderVOID_TOTAL_AMOUNT.ToString("#,0")
            Label9.Text = DataDandWDEPOSIT_AMOUNT.ToString("#,0")
            Label10.Text = DataDandWWITHDRAWAL_AMOUNT.ToString("#,0")
            Label11.Text = DataStaffGradeDAILY_PAYMENT.ToString("#,0")
            Label12.Text = DataStaffGradeDAILY_PAYMENT_FULL.ToString("#,0")
            ' CHANGE_AMOUNT is the float in the drawer, and it counts toward the expected cash.
            Label13.Text = (CInt(GlobalInformation.ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT"))).ToString("#,0")
            ' Expected drawer cash. Example: 57,000 net cash + 30,000 float - 5,000 - 8,000 daily
            ' payments + 2,000 paid-in - 1,000 paid-out = 75,000.
            Label14.Text = (SalesHeaderPAYMENT_CASH _
                            + CInt(GlobalInformation.ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT")) _
                            - DataStaffGradeDAILY_PAYMENT_FULL _
                            - DataStaffGradeDAILY_PAYMENT _
                            + DataDandWDEPOSIT_AMOUNT _
                            - DataDandWWITHDRAWAL_AMOUNT).ToString("#,0")
            ' Counted cash starts at 0, so the difference first shows the negative of the expected
            ' cash, for example -75,000. Both labels hold "#,0" text, which is why the commas are
            ' stripped before CInt.
            Label15.Text = "0"
            Label16.Text = (CInt(Replace(Label15.Text, ",", "")) _
                - CInt(Replace(Label14.Text, ",", ""))).ToString("#,0")
        Catch ex As Exception
            Button90.Enabled = False
            Dim msgForm As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = MessageMode.ユーザーエラー
                }
            msgForm.ShowDialog()
            msgForm.Close()
            msgForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Bumps SUMMARY_NO and SUMMARY_TIME in DataControl and saves them. Then it appends one
    ''' DataSalesSummary row with SUMMARY_FLG = 2, built from the InitDisplay totals and the counted
    ''' cash, and prints the receipt. Returns False on a failed read or save. In FlashMode it
    ''' writes nothing: the row is only built in memory and printed as the 売上速報.
    ''' </summary>
    Private Function InspectionUpdate() As Boolean
        Dim Database As New InterfaceMulti
        Dim ErrRetn As Integer
        Dim DataString As String
        ' The counted cash is read from the label text, so the value Button15 last set is what
        ' gets saved as CASH_AMOUNT.
        Dim intValue As Integer = CInt(Replace(Label15.Text, ",", ""))
        Dim InsertData As DataRow
        Dim UpdateTime As Date = Now()

        Try
            Dim UpdateCnt As String = ""
            Dim UpdateRetn As Boolean
            ' In FlashMode, SUMMARY_NO and SUMMARY_TIME are not advanced. The built row then
            ' carries the current number and the time of the last saved summary.
            If FlashMode Then GoTo SUMMARY_ROW
            '期首設定マスターを更新する
            GlobalInformation.ds.Tables("DataControl").Rows(0)("SUMMARY_NO") += 1
            GlobalInformation.ds.Tables("DataControl").Rows(0)("SUMMARY_TIME") = UpdateTime
            UpdateCnt = "SELECT *"
            UpdateCnt &= " FROM DataControl"
            UpdateCnt &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("CORP_CODE")
            UpdateCnt &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            UpdateCnt &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            UpdateCnt &= " AND DATA_MODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("DATA_MODE")
            UpdateRetn = Database.DataBaseUpdate(UpdateCnt, GlobalInformation.ds,
                                              "DataControl", 2, -1, False, 0)

            ' A failed save returns False before ServerUp is called and before any summary row is
            ' built.
            If Not UpdateRetn Then
                Return False
            Else
                GlobalInformation.ServerUp(UpdateCnt, GlobalInformation.ds, "DataControl", 2)
            End If
SUMMARY_ROW:
            '催事番号取得処理
            DataString = "SELECT *"
            ' Reading by the new SUMMARY_NO with SUMMARY_FLG = 2 loads the DataSalesSummary table
            ' before NewRow. The same SELECT text is passed again to the save below.
            DataString += " FROM DataSalesSummary"
            DataString += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CORP_CODE")
            DataString += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTYPE_CODE")
            DataString += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SECTION_CODE")
            DataString += " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            DataString += " AND SUMMARY_NO = " & GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO")
            DataString += " AND SUMMARY_FLG = 2"
            ErrRetn = Database.DataBaseRead(DataString,
                                            GlobalInformation.ds,
                                            "DataSalesSummary", -1, False, 0)
            'エラー処理
            Select Case ErrRetn
                ' A -1 read returns False. In normal mode, DataControl has already been saved by
                ' this point.
                Case -1 : Return False
                Case 0
                Case Else
            End Select
            '　売上速報：読んだ行は捨てる（印刷は行 0 を読む）
            If FlashMode Then GlobalInformation.ds.Tables("DataSalesSummary").Clear()
            '売上集計ワーキングファイルに沢山を書込む
            InsertData = GlobalInformation.ds.Tables("DataSalesSummary").NewRow
            ' The corporation, section type and section come from DataUser, while the business
            ' day, number and modes come from DataControl.
            InsertData("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            InsertData("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            InsertData("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            InsertData("BUSINESS_DAY") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            InsertData("SUMMARY_NO") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("SUMMARY_NO")
            InsertData("SUMMARY_FLG") = 2
            InsertData("PROCMODE") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("PROCMODE")
            InsertData("CHECK_NO") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("CHECK_NO")
            InsertData("BUDGET_AMOUNT") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT")
            InsertData("OPEN_TIME") = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("OPEN_TIME")
            ' CLOSE_TIME stays null and the discount and receivable fields are 0, because these
            ' totals are not gathered here.
            InsertData("CLOSE_TIME") = DBNull.Value
            InsertData("DISCOUNT_PERCENT_AMOUNT") = 0
            InsertData("DISCOUNT_PERCENT_AMOUNT_CNT") = 0
            InsertData("DISCOUNT_AMOUNT") = 0
            InsertData("DISCOUNT_AMOUNT_CNT") = 0
            InsertData("ACCOUNT_REC") = 0
            InsertData("ACCOUNT_REC_CNT") = 0
            InsertData("ACCOUNT_REC_NUM") = 0
            InsertData("GUEST_NUM") = SalesHeaderGUEST_NUMBER
            InsertData("GUEST_PRICE") = SalesHeaderGUEST_PER_AMOUNT
            InsertData("SETS_NUM") = SalesHeaderCOUNT
            InsertData("SETS_PRICE") = SalesHeaderCOUNT_PER_AMOUNT
            InsertData("SALES_AMOUNT") = SalesHeaderTOTAL_AMOUNT
            ' PAY_1 is net cash (received minus change, plus header deposits), not the gross cash
            ' received.
            InsertData("PAY_1") = SalesHeaderPAYMENT_CASH
            InsertData("PAY_1_CNT") = SalesHeaderPAYMENT_CASH_COUNT
            InsertData("PAY_2") = SalesHeaderPAYMENT_CARD_AMOUNT
            InsertData("PAY_2_CNT") = SalesHeaderPAYMENT_CARD_COUNT
            InsertData("PAY_3") = SalesHeaderPAYMENT_KAKE_AMOUNT
            InsertData("PAY_3_CNT") = SalesHeaderPAYMENT_KAKE_COUNT
            InsertData("PAY_4") = SalesHeaderPAYMENT_POINT_AMOUNT
            InsertData("PAY_4_CNT") = SalesHeaderPAYMENT_POINT_COUNT
            InsertData("PAY_5") = SalesHeaderPAYMENT_SKIP_AMOUNT
            InsertData("PAY_5_CNT") = SalesHeaderPAYMENT_SKIP_COUNT
            InsertData("PAY_6") = SalesHeaderPAYMENT_OTHER_AMOUNT
            InsertData("PAY_6_CNT") = SalesHeaderPAYMENT_OTHER_COUNT
            InsertData("PAY_7") = 0
            InsertData("PAY_7_CNT") = 0
            InsertData("PAY_8") = 0
            InsertData("PAY_8_CNT") = 0
            ' Voided sales go into PAY_9 with their own count.
            InsertData("PAY_9") = SalesHeaderVOID_TOTAL_AMOUNT
            InsertData("PAY_9_CNT") = SalesHeaderVOID_TOTAL_COUNT
            InsertData("SERVICE_TARGET_AMOUNT") = SalesHeaderSERVICE_TARGET_AMOUNT
            InsertData("SERVICE_AMOUNT") = SalesHeaderSERVICE_AMOUNT
            InsertData("CTAX_TARGET_AMOUNT") = SalesHeaderCTAX_TARGET_AMOUNT
            InsertData("CTAX_AMOUNT") = SalesHeaderCTAX_AMOUNT
            InsertData("RTAX_TARGET_AMOUNT") = SalesHeaderRTAX_TARGET_AMOUNT
            InsertData("RTAX_AMOUNT") = SalesHeaderRTAX_AMOUNT
            ' PERCENT_COMPLETE is a fraction: for example, 97,965 sales over a 200,000 budget
            ' stores 0.489825. A zero budget stores 0.
            If InsertData("BUDGET_AMOUNT") = 0 Then
                InsertData("PERCENT_COMPLETE") = 0
            Else
                InsertData("PERCENT_COMPLETE") = CDbl(InsertData("SALES_AMOUNT") / InsertData("BUDGET_AMOUNT"))
            End If
            InsertData("SUMMARY_TIME") = GlobalInformation.ds.Tables("DataControl").Rows(0)("SUMMARY_TIME")
            InsertData("CHANGE_AMOUNT") = GlobalInformation.ds.Tables("DataControl").Rows(0)("CHANGE_AMOUNT")
            ' Only a total is entered on this screen, so every denomination count below is 0.
            InsertData("CASH_AMOUNT") = intValue
            InsertData("CASH_10000") = 0
            InsertData("CASH_5000") = 0
            InsertData("CASH_2000") = 0
            InsertData("CASH_1000") = 0
            InsertData("CASH_500_ROLL") = 0
            InsertData("CASH_500") = 0
            InsertData("CASH_100_ROLL") = 0
            InsertData("CASH_100") = 0
            InsertData("CASH_50_ROLL") = 0
            InsertData("CASH_50") = 0
            InsertData("CASH_10_ROLL") = 0
            InsertData("CASH_10") = 0
            InsertData("CASH_5_ROLL") = 0
            InsertData("CASH_5") = 0
            InsertData("CASH_1_ROLL") = 0
            InsertData("CASH_1") = 0
            InsertData("BUSINESS_FLG") = 1
            InsertData("SEND_FLG") = 1
            InsertData("DEPOSIT_AMOUNT") = DataDandWDEPOSIT_AMOUNT
            InsertData("WITHDRAWAL_AMOUNT") = DataDandWWITHDRAWAL_AMOUNT
            InsertData("DAILY_PAYMENT_FULL") = DataStaffGradeDAILY_PAYMENT_FULL
            InsertData("DAILY_PAYMENT") = DataStaffGradeDAILY_PAYMENT
            ' The same ratio as Label17, stored as a fraction such as 0.4083. Zero sales stores 0.
            If SalesHeaderTOTAL_AMOUNT = 0 Then
                InsertData("PERSONNEL_EXPENSE_RATIO") = 0
            Else
                InsertData("PERSONNEL_EXPENSE_RATIO") = CDbl(HOURLY_WAGE / SalesHeaderTOTAL_AMOUNT)
            End If
            '13 Working flag check
            InsertData("GOWORK_CNT") = GlobalInformation.ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME IS NULL").Count
            '14 Other staff flag after checking working, except staff
            InsertData("GOWORK_CNT_OTHER") = GlobalInformation.ds.Tables("DataStaffGrade").Select("NOT START_TIME IS NULL").Count - InsertData("GOWORK_CNT")
            InsertData("SUMMARY_DATA") = ""
            InsertData("LAST_UPDATE_DAY") = GlobalInformation.BUSINESS_TODAY(GlobalInformation.ds)
            ' The row joins the shared table before both the FLASH print and the save.
            GlobalInformation.ds.Tables("DataSalesSummary").Rows.Add(InsertData)
            If FlashMode Then
                '　売上速報：この行だけを印刷する
                Call New ReceiptPrint().PrintSelect("FLASH")
                Return True
            End If
            ' Saves with the same SELECT text used for the read. On success, that text also goes
            ' to ServerUp.
            UpdateRetn = Database.DataBaseUpdate(DataString,
                                              GlobalInformation.ds,
                                              "DataSalesSummary", 1, -1, False, 0)
            If Not UpdateRetn Then
                Return False
            Else
                GlobalInformation.ServerUp(DataString, GlobalInformation.ds, "DataSalesSummary", 1)
            End If
            ' The INSPECTION print runs only after both saves have succeeded.
            Dim rp As New ReceiptPrint()
            rp.PrintSelect("INSPECTION")
            Return True
        Catch ex As Exception
            ' Any exception shows its message and returns False, so Button90 leaves the dialog
            ' open.
            Dim msgForm As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = MessageMode.ユーザーエラー
                }
            msgForm.ShowDialog()
            msgForm.Close()
            msgForm.Dispose()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens EntryNum with the current counted cash, commas removed. On OK it reformats the entry
    ''' and recomputes the difference as counted minus expected; for example, 74,500 - 75,000 =
    ''' -500. Every result closes and disposes the entry form. Any exception is ignored, so the
    ''' labels keep their values.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            Dim CntForm As New EntryNum With {
                .ENTRY_LABEL = "現金実在高",
                .ENTRY_NUM = Replace(Label15.Text, ",", "")
                }
            Select Case CntForm.ShowDialog()
                Case DialogResult.OK
                    Label15.Text = CntForm.ENTRY_NUM.ToString("#,0")
                    Label16.Text = (CInt(Replace(Label15.Text, ",", "")) - CInt(Replace(Label14.Text, ",", ""))).ToString("#,0")
                    CntForm.Close()
                    CntForm.Dispose()
                Case DialogResult.Cancel
                    CntForm.Close()
                    CntForm.Dispose()
                Case DialogResult.Abort
                    CntForm.Close()
                    CntForm.Dispose()
                Case Else
                    CntForm.Close()
                    CntForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

End Class
