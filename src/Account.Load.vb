' Account form's load-time setup: it records screen size, aspect ratio and display scaling, wires
' the numbered buttons on its panels to shared click handlers, and loads the sales rows for the
' check or table in use. Load runs in a fixed order: measure the screen, attach button handlers,
' set up category buttons, load header and detail rows according to CHECK_NO, ACT_MODE and
' RESERVATION_NO, then build tables and the header. Paint reads the DPI once, on the first paint
' only. Shared fields such as ds, CHECK_NO, TABLE_NO and monitorWidth are read and written across
' the partial class.
Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True after the first Paint so DPI detection runs once per form instance.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Taken when the form object is created and passed to GlobalInformation.DateTimeRound in the
    ''' constructor.
    ''' </summary>
    Dim ENTRY_TIME As Date = Now
    Dim CategoryPage As Integer = 1
    ''' <summary>
    ''' Starts at 1001, the number of the first Button1001 to Button1010 category button on Panel6.
    ''' </summary>
    Dim CategoryPosition As Integer = 1001

    ''' <summary>
    ''' Both ratios use the primary screen's full bounds, not the form's monitor. For example,
    ''' 1920x1080 gives aspectWidthFirst 0.5625 and aspectHeightFirst about 1.78.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' モニタのサイズ
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        '       縦÷横       : 横÷縦
        ' 4:3   0.75(3÷4)   : 1.33(4÷3)
        ' 5:4   0.80(4÷5)   : 1.25(5÷4)
        '10:9   0.56(9÷16)  : 1.11(16÷9)
        '16:10  0.625(5÷8) : 1.6(8÷5)
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ''' <summary>
    ''' Needs monitorWidth and monitorHeight set first, so Load calls it after
    ''' prc_Get_MonitorResolution. Matches are exact: 1920x1080 gives 0.5625 and "16 : 9", but
    ''' 1366x768 gives about 0.5622 and falls to Case Else, which stores the number as text.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim ratio As Single
        ' Stored as Single, so the listed ratios compare exactly and the 0.8F case uses a Single
        ' literal.
        ratio = monitorHeight / monitorWidth
        Select Case ratio
            Case 0.75
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString()
        End Select
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Called after InitializeComponent, with 2 as the first argument.
        GlobalInformation.DateTimeRound(2, ENTRY_TIME)
    End Sub

    Private Sub Account_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '解像度取得
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        ' Kept as the design-time client size, measured before any later resizing.
        originalSize = Me.ClientSize

        Dim INFM As New InterfaceMulti()
        Try
#Region "ボタンの初期処理"
            ' Names are built by zero padding: Pos 101 looks up "Button101". A name that is not
            ' found gives Nothing, so AddHandler throws and the Catch below ends setup.
            For Pos As Integer = 101 To 105
                AddHandler Panel1.Controls("Button" + Pos.ToString("000")).Click, AddressOf ButtonXXX_Click
                If Panel1.Controls("Button" + Pos.ToString("000")).Text = "" Then
                End If
            Next
            For Pos As Integer = 106 To 110
                AddHandler Panel3.Controls("Button" + Pos.ToString("000")).Click, AddressOf ButtonXXX_Click
                If Panel3.Controls("Button" + Pos.ToString("000")).Text = "" Then
                End If
            Next
            For Pos As Integer = 111 To 115
                AddHandler Panel7.Controls("Button" + Pos.ToString("000")).Click, AddressOf ButtonXXX_Click
                If Panel7.Controls("Button" + Pos.ToString("000")).Text = "" Then
                End If
            Next
            '業務処理ボタン
            For Pos As Integer = 201 To 204
                AddHandler Panel5.Controls("Button" + Pos.ToString("000")).Click, AddressOf ButtonXXX_Click
                If Panel5.Controls("Button" + Pos.ToString("000")).Text = "" Then
                End If
            Next
            ' Panel4 uses two-digit names, Button01 to Button25, and its own handler
            ' ButtonXX_Click.
            For Pos As Integer = 1 To 25
                AddHandler Panel4.Controls("Button" + Pos.ToString("00")).Click, AddressOf ButtonXX_Click
                If Panel4.Controls("Button" + Pos.ToString("00")).Text = "" Then
                End If
            Next
            ' Panel6 uses four-digit names, Button1001 to Button1010, with ButtonXXXX_Click.
            For Pos As Integer = 1001 To 1010
                AddHandler Panel6.Controls("Button" + Pos.ToString("0000")).Click, AddressOf ButtonXXXX_Click
                If Panel6.Controls("Button" + Pos.ToString("0000")).Text = "" Then
                End If
            Next
#End Region
            ' Runs after every handler is attached, so category buttons it sets up already respond
            ' to clicks.
            Call CategoryButtonSetting()

#Region "会計処理モード"
            ' A positive CHECK_NO opens an existing check. Staff, table and item panels are locked
            ' and Button201 to Button203 are relabeled for cancel, table return and reprint.
            If (CHECK_NO > 0) Then
                '更新
                ButtonStaff.Enabled = False
                ButtonTable.Enabled = False
                Panel1.Enabled = False
                Panel3.Enabled = False
                Panel7.Enabled = False
                Panel6.Enabled = False
                Panel4.Enabled = False
                ' When ActivateMode is False, cancel and table return are disabled as well,
                ' leaving only reprint.
                If (GlobalInformation.ActivateMode = False) Then
                    Button201.Enabled = False
                    Button202.Enabled = False
                End If

                Button201.Text = "取消"
                Button202.Text = "テーブル戻し"
                Button203.Text = "再印字"

                Dim SQLText As String
                SQLText = "SELECT *"
                SQLText &= " FROM DataSalesHeader"
                ' Each filter value comes from the first row of DataUser and is joined into the
                ' SQL text as is.
                SQLText &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE") 'ユーザー情報から取得
                SQLText &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE") 'ユーザー情報から取得
                SQLText &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE") 'ユーザー情報から取得
                SQLText &= " AND BUSINESS_DAY = " & BUSINESS_DAY
                SQLText &= " AND CHECK_NO = " & CHECK_NO

                ' -1 leaves Load at once, so tables and the header are never built. A header read
                ' of 0 rows is not handled here and goes on to the detail read.
                Select Case (INFM.DataBaseRead(SQLText, ds, "DataHeader", -1, False, 0))
                    Case -1
                        Exit Sub
                End Select

                SQLText = "SELECT *"
                SQLText &= " FROM DataSalesDetails"
                SQLText &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE") 'ユーザー情報から取得
                SQLText &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE") 'ユーザー情報から取得
                SQLText &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE") 'ユーザー情報から取得
                SQLText &= " AND BUSINESS_DAY = " & BUSINESS_DAY
                SQLText &= " AND CHECK_NO = " & CHECK_NO

                ' With no detail rows, control jumps to Skip and no PRINT_FLG values change.
                Select Case (INFM.DataBaseRead(SQLText, ds, "DataDetails", -1, False, 0))
                    Case -1
                        Exit Sub
                    Case 0
                        GoTo Skip
                End Select

                '更新の時は全表示
                For Each Rows As DataRow In ds.Tables("DataDetails").Rows
                    Rows("PRINT_FLG") = 1
                Next


            Else
                '新規
                Select Case ACT_MODE
                    Case 1 '項目変更
                        ' Item-change mode loads TABLE_NO -1 rows only when DataDetails is not yet
                        ' in ds, then hides them all with PRINT_FLG 0.
                        If IsNothing(ds.Tables("DataDetails")) = True Then
                            Dim SQLText As String
                            SQLText = "SELECT *"
                            SQLText &= " FROM DataDetails"
                            SQLText &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE") 'ユーザー情報から取得
                            SQLText &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE") 'ユーザー情報から取得
                            SQLText &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE") 'ユーザー情報から取得
                            SQLText &= " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") 'Business_Day
                            SQLText &= " AND TABLE_NO = -1"  'table_No


                            Select Case (INFM.DataBaseRead(SQLText, ds, "DataDetails", -1, False, 0))
                                Case -1
                                    Exit Sub
                                Case 0
                                    GoTo Skip
                            End Select
                            '旧項目非表示
                            For Each Rows As DataRow In ds.Tables("DataDetails").Rows
                                Rows("PRINT_FLG") = 0
                            Next
                        Else
                            ' A full copy of rows and structure is kept before flags are cleared,
                            ' so the earlier detail state stays available elsewhere.
                            dsReservationBackup = ds.Tables("DataDetails").Copy
                            Dim CNT As Integer
                            CNT = ds.Tables("DataDetails").Rows.Count
                            If CNT <> 0 Then
                                For Each Rows As DataRow In ds.Tables("DataDetails").Rows
                                    Rows("PRINT_FLG") = 0
                                Next
                            End If
                        End If

                    Case Else  '新規
                        ' With no reservation, the current TABLE_NO's rows for the control
                        ' business day are loaded and all shown. Otherwise existing DataDetails
                        ' rows are hidden.
                        If (RESERVATION_NO = 0) Then
                            Dim SQLText As String
                            SQLText = "SELECT *"
                            SQLText &= " FROM DataDetails"
                            SQLText &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE") 'ユーザー情報から取得
                            SQLText &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE") 'ユーザー情報から取得
                            SQLText &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE") 'ユーザー情報から取得
                            ' Uses BUSINESS_DAY from DataControl, not the BUSINESS_DAY field used
                            ' in the check branch.
                            SQLText &= " AND BUSINESS_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") 'テーブルから取得
                            SQLText &= " AND TABLE_NO = " & TABLE_NO  'table_No

                            Select Case (INFM.DataBaseRead(SQLText, ds, "DataDetails", -1, False, 0))
                                Case -1
                                    Exit Sub
                                Case 0
                                    GoTo Skip
                            End Select

                            For Each Rows As DataRow In ds.Tables("DataDetails").Rows
                                Rows("PRINT_FLG") = 1
                            Next
                        Else
                            Dim CNT As Integer
                            CNT = ds.Tables("DataDetails").Rows.Count
                            If CNT <> 0 Then
                                For Each Rows As DataRow In ds.Tables("DataDetails").Rows
                                    Rows("PRINT_FLG") = 0
                                Next
                            End If
                    End If

                End Select
            End If

Skip:
#End Region
            ' ないボタンインシデント対応
            Dim PATTERN_CODE As Object = ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
            ' Only ACCOUNT_MODE 1 keeps Button101 to Button104 visible. Case 2 and every other
            ' value hide them.
            Select Case PATTERN_CODE
                Case 1
                Case 2
                    Button101.Visible = False
                    Button102.Visible = False
                    Button103.Visible = False
                    Button104.Visible = False
                Case Else
                    Button101.Visible = False
                    Button102.Visible = False
                    Button103.Visible = False
                    Button104.Visible = False
            End Select

            ' In update mode, Button202 and Button203 are disabled whatever the check branch set
            ' above.
            Select Case ACT_MODE
                Case 0  '新規
                Case 1  '更新
                    Button202.Enabled = False
                    Button203.Enabled = False
            End Select

            ' Table creation comes before the header step, which runs after it.
            Call subDataTableCreate()

            ' Same CHECK_NO test as above: an existing check updates its header and a new one
            ' creates a header.
            If (CHECK_NO > 0) Then
                Call subHeaderUpdate()
            Else
                Call subHeaderCreate()
            End If

            Call HeaderDisplay()
            ' The caption is passed through BUSINESS_OPEN_CLOSE after the header is shown.
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)

        Catch ex As Exception
            ' Any failure above is shown as a message and Load ends. The form stays open in
            ' whatever partial state it reached.
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub Account_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If (isIgnoreEvent = False) Then

            ' DpiX is read from the paint Graphics, so it reflects the scaling in effect when the
            ' form is drawn.
            graphicsDpi = CInt(e.Graphics.DpiX)
            ' 96, 120, 144 and 192 DPI map to 100, 125, 150 and 200 percent. Any other DPI leaves
            ' dpiPercent unchanged.
            Select Case (graphicsDpi)
                Case 96
                    dpiPercent = 100
                Case 120
                    dpiPercent = 125
                Case 144
                    dpiPercent = 150
                Case 192
                    dpiPercent = 200
            End Select

            ' Set even when no case matched, so an unlisted DPI is never read again.
            isIgnoreEvent = True
        End If
    End Sub


End Class
