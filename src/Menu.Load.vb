' Builds the main menu at form load and records the display DPI at first paint. Load shows the
' assembly version, judges the evaluation state from USER_EXPIRED in the shared DataSet ds, and
' checks VersionTable for a newer release when online. It then outlines two text boxes as text
' shapes and wires and filters 18 category and 36 menu buttons by the DataUser flags. Finally it
' picks a starting category and fills its menu. ActivateMode must be settled before the button
' loops, because they read it; this load only ever clears it, never sets it True.
Imports System.Drawing.Drawing2D

Partial Public Class Menu
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Everything after the two display calls runs inside one Try. The first exception ends the
    ''' load, and only the steps that ran before it take effect.
    ''' </summary>
    Private Sub Menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' Saves the form's starting client size in the shared field originalSize before the rest
        ' of the load runs.
        originalSize = ClientSize
        Try

            Dim insVersion = Reflection.Assembly.GetExecutingAssembly.GetName.Version
            LabelVersion.Text = "Version " _
            & insVersion.Major & "." _
            & insVersion.Minor & "." _
            & insVersion.Build

            '評価モードの判断
            Dim nowDate = DateSerial(Now.Year, Now.Month, Now.Day)
            ' nowDate is today at midnight, so the time of day cannot affect the comparison. With
            ' expiry on day D, days D+1 to D+10 hit the second branch (notice only), and D+11
            ' onward hits this one. Day D itself matches neither branch. DataUser must have a row
            ' 0, or the lookup throws into the Catch.
            If nowDate > CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")).AddDays(10) Then
                LabelSysMess3.Text =
                "dalvaTec 評価版をご利用頂きありがとうございます。" & vbCrLf &
                "閲覧モードで運用中です。" & vbCrLf &
                "全ての機能を継続してご利用の際は" & vbCrLf &
                "管理より 製品版 をご検討いただけますと幸いです。"
                ' Clearing this flag disables categories 1, 6, 12, 13 and 14 below and makes
                ' category 18 the starting category.
                ActivateMode = False
            ElseIf nowDate > CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")) Then
                ' The shown switch date is expiry plus 11 days, rebuilt through DateSerial to drop
                ' the time part. It is the first day the "> expiry + 10" test above matches.
                LabelSysMess3.Text =
                    "dalvaTec 評価版をご利用頂きありがとうございます。" & vbCrLf &
                    "評価期間が終了いたしました。" & vbCrLf &
                    DateSerial(CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")).AddDays(11).Year,
                                 CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")).AddDays(11).Month,
                                 CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")).AddDays(11).Day).ToString("yyyy年M月d日") & "に閲覧モードへ移行します。" & vbCrLf &
                    "全ての機能を継続してご利用の際は" & vbCrLf &
                    "管理より 製品版 をご検討いただけますと幸いです。"
            End If

            'アップデートの通知
            lpdwFlags = 0
            ' Both shared fields are reset to zero before each InternetGetConnectedState call,
            ' here and again in category 16 and menu position 13.
            dwReserved = 0
            ' When no connection is reported, the version query is skipped silently and no update
            ' notice appears.
            If InternetGetConnectedState(lpdwFlags, dwReserved) = True Then
                Dim myLogic As New InterfaceMulti
                Dim iReturn As Integer
                Dim iRecord As Integer = 0
                Dim strSQL As String = ""
                strSQL = "SELECT *"
                strSQL = strSQL & " FROM VersionTable"

                strSQL = strSQL & " WHERE VersionKey = 'dalvaTec'"

                ' The query result lands in ds under the table name VersionTable. A return of -1
                ' or 0 is treated as no usable row, so Rows(0) is read only for other return
                ' values.
                iReturn = myLogic.DataBaseRead(strSQL, ds, "VersionTable", 1, False, iRecord)


                If iReturn <> -1 And iReturn <> 0 Then
                    ' The update notice goes to LabelSysMess3 only while that label is still
                    ' empty. When an evaluation message already fills it, the same notice goes to
                    ' LabelSysMess2 so the evaluation text stays visible.
                    If LabelSysMess3.Text = "" Then
                        ' The update notice appears when the VersionTable version is newer than the
                        ' running assembly, compared field by field from Major through
                        ' Revision. The Item values are Objects, so the comparison is late-bound,
                        ' and a DBNull or non-numeric value throws into the Catch below.
                        If ds.Tables("VersionTable").Rows(0).Item("Major") > insVersion.Major Then
                            LabelSysMess3.Text = "更新プログラムが利用できます"
                            LabelSysMess3.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess3.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") > insVersion.Minor Then
                            LabelSysMess3.Text = "更新プログラムが利用できます"
                            LabelSysMess3.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess3.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") > insVersion.Build Then
                            LabelSysMess3.Text = "更新プログラムが利用できます"
                            LabelSysMess3.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess3.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") = insVersion.Build AndAlso ds.Tables("VersionTable").Rows(0).Item("Revision") > insVersion.Revision Then
                            LabelSysMess3.Text = "更新プログラムが利用できます"
                            LabelSysMess3.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess3.Text += vbCrLf & "システムを終了後にインストールしてください"

                        End If
                    Else
                        If ds.Tables("VersionTable").Rows(0).Item("Major") > insVersion.Major Then
                            LabelSysMess2.Text = "更新プログラムが利用できます"
                            LabelSysMess2.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess2.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") > insVersion.Minor Then
                            LabelSysMess2.Text = "更新プログラムが利用できます"
                            LabelSysMess2.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess2.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") > insVersion.Build Then
                            LabelSysMess2.Text = "更新プログラムが利用できます"
                            LabelSysMess2.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess2.Text += vbCrLf & "システムを終了後にインストールしてください"

                        ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") = insVersion.Build AndAlso ds.Tables("VersionTable").Rows(0).Item("Revision") > insVersion.Revision Then
                            LabelSysMess2.Text = "更新プログラムが利用できます"
                            LabelSysMess2.Text += vbCrLf & "管理より システムアップデート 選択して"
                            LabelSysMess2.Text += vbCrLf & "システムを終了後にインストールしてください"

                        End If
                    End If



                End If
            End If

            ' The text box's Region becomes the outline of the text "処理中です" at em size 72 from the
            ' control's top-left. Only the glyph shapes are drawn, and anything beyond the control
            ' bounds is clipped. A fresh Region is assigned first, so the one disposed below is
            ' the one this code created.
            TextBoxRun.Region = New Region()
            Dim pathtext As New GraphicsPath
            Dim fonttext As New FontFamily("Meiryo UI")
            ' AddString takes the font style as an Integer, hence the CInt on FontStyle.Bold.
            pathtext.AddString("処理中です", fonttext, CInt(FontStyle.Bold), 72, New Point(0, 0), StringFormat.GenericDefault)
            Dim oldRegion As Region = TextBoxRun.Region
            TextBoxRun.Region = New Region(pathtext)
            ' The old region is disposed only after the new one replaces it on the control. The
            ' font family and path are released once the new Region has been built from them.
            oldRegion.Dispose()
            fonttext.Dispose()
            pathtext.Dispose()

            ' This repeats the same shaping for the second box with "しばらくお待ちください" at em size 36.
            TextBoxRun2.Region = New Region()
            Dim pathtext2 As New GraphicsPath
            Dim fonttext2 As New FontFamily("Meiryo UI")
            pathtext2.AddString("しばらくお待ちください", fonttext2, CInt(FontStyle.Bold), 36, New Point(0, 0), StringFormat.GenericDefault)
            Dim oldRegion2 As Region = TextBoxRun2.Region
            TextBoxRun2.Region = New Region(pathtext2)
            oldRegion2.Dispose()
            fonttext2.Dispose()
            pathtext2.Dispose()


            'ボタン別
            For index = 1 To 18
                ' Buttons are found by the names CategoryButton01 to CategoryButton18 directly
                ' inside CategoryPanel. If a name is absent, Controls returns Nothing and the next
                ' member access throws. The Catch then reports the error, and every later step of
                ' the load is skipped, including the menu buttons and the title.
                AddHandler CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Click,
                    AddressOf CategoryButton_Click

                ' Category buttons with no text are hidden. Their click handler is still attached.
                If CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Text = "" Then
                    CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Visible = False
                End If


                ' The rules here only ever disable, so any one failing rule keeps a button
                ' disabled. FNC9 > 0 disables categories 1, 2, 3, 6, 13, 14, 15 and 18, while
                ' category 12 takes the opposite test. Categories 4, 5, 7 to 11 and 17 have no
                ' rule and keep their designer state.
                Select Case index
                    Case 1
                        ' Category 1 is disabled when either ActivateMode is False or FNC9 is
                        ' above zero.
                        If ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        '売上
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If

                    Case 2
                        '入出金
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                    Case 3
                        '開閉
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                    Case 6
                        If ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        '勤怠管理
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                    ' Category 12 inverts the FNC9 test and is disabled when FNC9 equals 0. So
                    ' with ActivateMode True, exactly one of category 12 or categories 1/2/3/6
                    ' stays usable from the FNC9 rules.
                    Case 12
                        If ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        '予約台帳
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                    Case 13
                        If ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        ' For category 13, any of three tests disables it: ActivateMode False,
                        ' FNC4 zero, or FNC9 above zero.
                        If ds.Tables("DataUser").Rows(0).Item("FNC4") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        '流動会計
                    Case 14
                        ' Category 14 follows the same three-way pattern as 13, with FNC5 in place
                        ' of FNC4.
                        If ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        '流動調整
                        If ds.Tables("DataUser").Rows(0).Item("FNC5") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                    ' When FNC2 is zero, category 15 is disabled and keeps its designer text.
                    ' Otherwise MasterPreset row 0 is read: ACCOUNT_MODE 1 gives "報酬・給与", and any
                    ' other value gives "給与". The FNC9 test then runs separately and can still
                    ' disable a relabeled button.
                    Case 15
                        '財務会計
                        If ds.Tables("DataUser").Rows(0).Item("FNC2") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        ElseIf ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE") = 1 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Text = "報酬・給与"
                        Else
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Text = "給与"
                        End If

                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If

                    ' Category 16 ignores ActivateMode and FNC9. It stays enabled only when
                    ' online, FNC7 is nonzero and MemberSettngCheck returns True. Thanks to the
                    ' ElseIf, MemberSettngCheck is called only when the first two hold.
                    Case 16
                        lpdwFlags = 0
                        dwReserved = 0
                        If InternetGetConnectedState(lpdwFlags, dwReserved) = True Then
                            If ds.Tables("DataUser").Rows(0).Item("FNC7") = 0 Then
                                CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                            ElseIf MemberSettngCheck() = False Then
                                CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                            End If
                        Else
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If

                    Case 18
                        If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & index.ToString("00")).Enabled = False
                        End If
                End Select
            Next

            ' Each of the 36 menu buttons is wired once here. The starting-category loops below
            ' then rewrite Text and Visible for all of them.
            For index2 = 1 To 36
                AddHandler MenuPanel.Controls("MenuButton" & index2.ToString("00")).Click,
                    AddressOf MenuButton_Click

                If MenuPanel.Controls("MenuButton" & index2.ToString("00")).Text = "" Then
                    MenuPanel.Controls("MenuButton" & index2.ToString("00")).Visible = False
                End If
            Next

            ' The starting category is chosen three ways. ActivateMode True with FNC9 > 0 gives
            ' category 12, ActivateMode True otherwise gives category 1, and ActivateMode False
            ' gives category 18. The chosen button gets the highlight color, and CategoryButtonNo
            ' stores its number.
            If ActivateMode = True Then
                If ds.Tables("DataUser").Rows(0).Item("FNC9") > 0 Then
                    CategoryButton12.BackColor = Color.FromArgb(2, 8, 138)
                    CategoryButtonNo = 12
                    ' The category 12 menu labels positions 1 to 6 and blanks the rest. Position 6
                    ' is additionally disabled when FNC3 is zero.
                    For index5 = 1 To 36
                        Select Case index5
                            Case 1
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "営業日報"

                            Case 2
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "勤務実績"

                            Case 3
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "伝票検索"
                            Case 4
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "顧客履歴"

                            Case 5
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "売上順位表"
                            Case 6
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "収支表"

                                If ds.Tables("DataUser").Rows(0).Item("FNC3") = 0 Then
                                    MenuPanel.Controls("MenuButton" & index5.ToString("00")).Enabled = False
                                End If
                            Case Else
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = ""

                        End Select

                        ' Visibility is set both ways because the earlier wiring loop may have
                        ' hidden a button that now has text.
                        If MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & index5.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & index5.ToString("00")).Visible = True
                        End If
                    Next
                Else
                    CategoryButton01.BackColor = Color.FromArgb(2, 8, 138)
                    CategoryButtonNo = 1
                    ' Select Case matches by value, so listing cases out of order is harmless.
                    ' Positions 1, 3, 4, 5, 7, 9, 10 and 13 get labels.
                    For index5 = 1 To 36
                        Select Case index5
                            Case 1
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "開店"
                            Case 7
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "点検"
                            Case 13
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "閉店"

                            Case 3
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "フロア"
                            Case 4
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "入出金"
                            Case 5
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "伝票検索"

                            Case 9
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "速報"

                            Case 10
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "勤務実績"

                            Case Else
                                MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = ""
                        End Select

                        If MenuPanel.Controls("MenuButton" & index5.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & index5.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & index5.ToString("00")).Visible = True
                        End If
                    Next
                End If
            Else
                CategoryButton18.BackColor = Color.FromArgb(2, 8, 138)
                CategoryButtonNo = 18
                ' Every menu button is first re-enabled. Only the cases below can disable one, and
                ' always while leaving it visible.
                For index6 = 1 To 36
                    MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = True
                    Select Case index6
                        Case 1
                            MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "営業日変更"
                            If ActivateMode = False Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = False
                            End If

                        Case 5
                            MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "データバックアップ"

                        Case 6
                            MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "データ復元"

                        Case 7
                            ' Position 7 is blanked, and so hidden, when the USER_EXPIRED year is
                            ' 2999. Any other year shows "製品版".
                            If CDate(ds.Tables("DataUser").Rows(0).Item("USER_EXPIRED")).Year = 2999 Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""
                            Else
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "製品版"
                            End If


                        Case 2
                            ' Positions 2, 3, 8 and 9 appear only when ACTION_MODE is 10. They are
                            ' then disabled but still shown while ActivateMode is False.
                            If ds.Tables("DataUser").Rows(0).Item("ACTION_MODE") = 10 Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "マスター ダウンロード"
                                If ActivateMode = False Then MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = False
                            Else
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""
                            End If

                        Case 3
                            If ds.Tables("DataUser").Rows(0).Item("ACTION_MODE") = 10 Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "データ ダウンロード"
                                If ActivateMode = False Then MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = False
                            Else
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""
                            End If


                        Case 8
                            If ds.Tables("DataUser").Rows(0).Item("ACTION_MODE") = 10 Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "マスター アップロード"
                                If ActivateMode = False Then MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = False
                            Else
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""
                            End If

                        Case 9
                            If ds.Tables("DataUser").Rows(0).Item("ACTION_MODE") = 10 Then
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "データ アップロード"
                                If ActivateMode = False Then MenuPanel.Controls("MenuButton" & index6.ToString("00")).Enabled = False
                            Else
                                MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""
                            End If

                        Case 12
                            MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "操作マニュアル"

                        ' This queries VersionTable again with the same cascade. The button starts
                        ' blank and gets "システムアップデート" only for a newer version. Offline, a failed
                        ' read or an equal or older version leave it hidden.
                        Case 13
                            'バージョンチェック
                            lpdwFlags = 0
                            dwReserved = 0

                            If InternetGetConnectedState(lpdwFlags, dwReserved) = True Then
                                Dim myLogic As New InterfaceMulti
                                Dim iReturn As Integer
                                Dim iRecord As Integer = 0
                                Dim strSQL As String = ""
                                strSQL = "SELECT *"
                                strSQL = strSQL & " FROM VersionTable"

                                strSQL = strSQL & " WHERE VersionKey = 'dalvaTec'"

                                iReturn = myLogic.DataBaseRead(strSQL, ds, "VersionTable", 1, False, iRecord)
                                If iReturn <> -1 And iReturn <> 0 Then
                                    MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""

                                    If ds.Tables("VersionTable").Rows(0).Item("Major") > insVersion.Major Then
                                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "システムアップデート"

                                    ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") > insVersion.Minor Then
                                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "システムアップデート"

                                    ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") > insVersion.Build Then
                                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "システムアップデート"

                                    ElseIf ds.Tables("VersionTable").Rows(0).Item("Major") = insVersion.Major AndAlso ds.Tables("VersionTable").Rows(0).Item("Minor") = insVersion.Minor AndAlso ds.Tables("VersionTable").Rows(0).Item("Build") = insVersion.Build AndAlso ds.Tables("VersionTable").Rows(0).Item("Revision") > insVersion.Revision Then
                                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "システムアップデート"

                                    End If

                                End If
                            End If

                        ' Every unlisted position is blanked and so hidden by the check that
                        ' follows.
                        Case Else
                            MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = ""

                    End Select

                    If MenuPanel.Controls("MenuButton" & index6.ToString("00")).Text = "" Then
                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Visible = False
                    Else
                        MenuPanel.Controls("MenuButton" & index6.ToString("00")).Visible = True
                    End If
                Next
            End If

            '表題に営業状態を表示する
            Text = BUSINESS_OPEN_CLOSE(Text)

        Catch ex As Exception
            ' Errors only produce a message box. The form stays open with whatever buttons and
            ' labels were configured before the failure.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' On the first paint, DpiX is mapped to a scaling percent: 96→100, 120→125, 144→150 and
    ''' 192→200. Any other DPI leaves dpiPercent at its existing value.
    ''' </summary>
    Private Sub Menu_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not isIgnoreEvent Then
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
            ' The flag is set whether or not a case matched, so the DPI is read on the first paint
            ' only and an unlisted DPI is never retried.
            isIgnoreEvent = True
        End If
    End Sub
End Class
