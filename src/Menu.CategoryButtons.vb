Imports Insiders.Windows.Forms
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing

Imports ClosedXML
Imports ClosedXML.Excel
Imports Newtonsoft.Json

Partial Public Class Menu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole menu screen for the clicked category. First it re-evaluates all 18
    ''' category buttons, then it fills the 36-slot function grid for that category. Any exception
    ''' anywhere is swallowed by the empty Catch, so a failure partway leaves the buttons as far as
    ''' they were updated.
    ''' </summary>
    Private Sub CategoryButton_Click(sender As Object, e As EventArgs)
        ' The activation check runs on every category click, not only at start-up, so a result of
        ' 9 can close the menu at any point during use.
        Try
            ' When ActivationCheck returns 9, the message box is shown and then the form itself is
            ' closed, before any button is touched. Nothing after this runs for that result.
            If GlobalInformation.ActivationCheck() = 9 Then
                ' The box is modal, so Me.Close runs only after the user dismisses it, and Close
                ' and Dispose release the box before the menu form itself closes.
                Dim messageBox As New MessageFormBox
                messageBox.MessageText = "終了します"
                messageBox.MessageMode = 1
                messageBox.ShowDialog()
                messageBox.Close()
                messageBox.Dispose()
                Me.Close()
                Return
            End If

            ' Category slots with blank text are unused, so clicking one leaves the current screen
            ' unchanged.
            If DirectCast(sender, Button).Text = "" Then
                Return
            End If

            ' Both this cast and the DirectCast above need the sender to be a Button; if another
            ' control type raises this handler, the cast throws and the Catch discards the
            ' exception.
            Dim btn As Button = CType(sender, Button)
            ' The category is chosen by the control's Name, not its Text, so relabelling a button,
            ' as category 15 does, does not change which branch it opens.
            Dim buttonName As String = btn.Name
            ' The category number comes from the last two characters of the button name, so names
            ' must stay in the form CategoryButton01 to CategoryButton18. A name ending in
            ' non-digits makes CInt throw, which the empty Catch hides, and the click then does
            ' nothing.
            CategoryButtonNo = CInt(Strings.Right(buttonName, 2))

            ' Every button is reset to black and enabled before its rules are applied. This way a
            ' permission or activation change since the last click takes effect, and a button
            ' disabled earlier does not stay disabled. The rules below only ever disable a button,
            ' never enable it.
            For i As Integer = 1 To 18
                ' A ControlCollection string lookup searches only the panel's direct children and
                ' yields Nothing when no name matches. So CategoryButton01 to CategoryButton18
                ' must all sit directly in CategoryPanel, and a missing one makes this line throw.
                CategoryPanel.Controls("CategoryButton" & i.ToString("00")).BackColor = Color.Black
                CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = True
                ' Categories with no Case here (4, 5, 7 to 11 and 17) stay enabled after the
                ' reset, whatever the user's flags. Of the categories with rules, a non-zero FNC9
                ' disables 1, 2, 3, 6, 13, 14, 15 and 18, but not 12 or 16.
                Select Case i
                    Case 1
                        ' Without activation, categories 1, 6, 12, 13 and 14 are disabled.
                        ' Categories 2, 3, 15, 16 and 18 do not test ActivateMode at category
                        ' level, although some menu slots in 2, 3, 15 and 18 do.
                        If GlobalInformation.ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        ' Rows(0) assumes DataUser holds at least one row. With no row, or a
                        ' DBNull in a FNC column, the comparison throws and the loop stops with
                        ' the remaining buttons already reset.
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 2
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 3
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    ' The master category applies exactly the same two checks as category 1.
                    Case 6 'マスタ
                        If GlobalInformation.ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    ' This category follows the opposite rule to the others: it stays enabled only
                    ' when FNC9 is non-zero. Every other FNC9 check here disables its button when
                    ' FNC9 is above 0.
                    Case 12
                        ' Together with the FNC9 rule below, category 12 needs both activation and
                        ' a non-zero FNC9.
                        If GlobalInformation.ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 13
                        ' Category 13 is enabled only when activation holds, FNC4 is non-zero and
                        ' FNC9 is 0. For example, FNC4 = 1 with FNC9 = 2 is disabled by the last
                        ' check. Its single bottle slot further down has no check of its own.
                        If GlobalInformation.ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC4") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 14
                        ' Category 14 follows the same three-part rule with FNC5 in place of FNC4,
                        ' and its single reservation slot has no further check.
                        If GlobalInformation.ActivateMode = False Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC5") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 15
                        ' When FNC2 is 0 the button is disabled and its text is left as it was.
                        ' Only an enabled button gets the ACCOUNT_MODE label. The FNC9 check below
                        ' still applies on its own in either case.
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC2") = 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        ElseIf GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                            ' The label is rewritten on every click, so a changed ACCOUNT_MODE in
                            ' the loaded MasterPreset row shows up at the next category click.
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Text = "報酬・給与"
                        Else
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Text = "給与"
                        End If
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 16 'ＣＲＭ
                        ' The reserved argument is passed as 0, as the WinSolriVik connection
                        ' check requires, and the flags are reset before each call.
                        lpdwFlags = 0
                        dwReserved = 0
                        ' The CRM category needs all three: a connection, a non-zero FNC7, and
                        ' MemberSettngCheck returning True. MemberSettngCheck is only called when
                        ' the first two already hold.
                        If GlobalInformation.InternetGetConnectedState(lpdwFlags, dwReserved) Then
                            If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC7") = 0 Then
                                CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                            Else
                                If MemberSettngCheck() = False Then
                                    CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                                End If
                            End If
                        Else
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                    Case 18 'システム
                        ' Non-zero FNC9 is the only rule on the system category, so without that
                        ' flag, backup, restore and the manual stay reachable even without
                        ' activation.
                        If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") > 0 Then
                            CategoryPanel.Controls("CategoryButton" & i.ToString("00")).Enabled = False
                        End If
                End Select
            Next i

            ' The highlight must come after the loop above, because that loop paints every
            ' category button black. Moving it earlier would erase the highlight.
            btn.BackColor = Color.FromArgb(2, 8, 138)

            ' Each branch fills MenuButton01 to MenuButton36. Visibility follows the text: a
            ' button with empty text is hidden and any other is shown. Setting the text to "" is
            ' therefore how a slot is hidden, and a label must be set for a slot to appear.
            Select Case CategoryButtonNo
                ' No slot in category 1 has an enable check of its own, so the category's
                ' activation and FNC9 rules are its only gates.
                Case 1
                    ' Each branch visits all 36 slots, so MenuButton01 to MenuButton36 must all
                    ' exist directly in MenuPanel, and a missing one throws at its first lookup.
                    For i As Integer = 1 To 36
                        ' Enabled is reset on every pass, so a slot disabled for one category does
                        ' not stay disabled when another category reuses it.
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "開店"
                            Case 7
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "点検"
                            Case 13
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "閉店"
                            ' Select Case matches each i to its own Case whatever the listing
                            ' order, so listing slot 3 after 13 has no effect.
                            Case 3
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "フロア"
                            Case 4
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "入出金"
                            Case 5
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "伝票検索"
                            Case 9
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "速報"
                            Case 10
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "勤務実績"
                            Case Else
                                ' Every slot not named above is blanked, which clears any label
                                ' left in it by the category shown before.
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 2
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                ' In category 2, the report slots 1 to 5 carry no checks, and only
                                ' the expense and balance slots test flags.
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "営業日報"
                            Case 2
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "勤務実績"
                            Case 3
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "伝票検索"
                            Case 4
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "顧客履歴"
                            Case 5
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "売上順位表"
                            Case 7
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "経費入力"
                                ' Expense input needs both activation and a non-zero FNC3. The
                                ' balance sheet in slot 8 only needs FNC3.
                                If GlobalInformation.ActivateMode = False Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC3") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 8
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "収支表"
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC3") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 3
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                ' In category 3, shift input is the only slot tied to activation;
                                ' slot 2 is always enabled once the category is.
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "シフト入力"
                                If GlobalInformation.ActivateMode = False Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 2
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "勤務実績"
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 6
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                ' Slots 1 to 6 and 17 of the master category have no checks beyond
                                ' the category's own activation and FNC9 rules.
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "メニューマスタ"
                            Case 2
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "ポジション"
                            Case 3
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "従業員マスタ"
                            Case 4
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "顧客マスタ"
                            Case 5
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "フロアマスタ"
                            Case 6
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "プリセットマスタ"
                            Case 7
                                ' The set and nomination masters appear only when ACCOUNT_MODE is
                                ' 1. Mode 2 and any other value hide both slots.
                                Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                                    Case 1
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "セットマスタ"
                                    Case 2
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                    Case Else
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End Select
                            Case 8
                                Select Case GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                                    Case 1
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "指名マスタ"
                                    Case 2
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                    Case Else
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End Select
                            Case 9
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "値割引マスタ"
                                ' FNC6 gates both the discount master here and the subscription
                                ' master in slot 16. A zero value leaves both labelled and visible
                                ' but disabled.
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC6") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 16
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "サブスクマスタ"
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC6") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 17
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "摘要マスタ"
                            Case 18
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "集計用業態マスタ"
                                ' Like category 12, this slot is enabled only when FNC9 is
                                ' non-zero.
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC9") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                ' Same report labels as category 2, but here the balance sheet sits in slot 6 and
                ' there is no expense input slot.
                Case 12
                    For i As Integer = 1 To 36
                        Select Case i
                            Case 1
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "営業日報"
                            Case 2
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "勤務実績"
                            Case 3
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "伝票検索"
                            Case 4
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "顧客履歴"
                            Case 5
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "売上順位表"
                            Case 6
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "収支表"
                                ' As in category 2, a zero FNC3 leaves the balance sheet visible
                                ' but disabled.
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("FNC3") = 0 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 13
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        ' Only slot 1 gets a label, and the other 35 get empty text and are hidden
                        ' by the visibility check below.
                        If i = 1 Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "顧客ボトル"
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End If
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 14
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        ' This branch uses the same single-slot layout as category 13.
                        If i = 1 Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "予約登録"
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End If
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 15
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "スタッフ給与マスタ"
                                If GlobalInformation.ActivateMode = False Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 2
                                ' The cast reward master (slot 2) and cast reward calculation
                                ' (slot 8) exist only in ACCOUNT_MODE 1. The staff salary slots 1
                                ' and 7 are always shown, and only slot 1 depends on activation.
                                If GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "キャスト報酬マスタ"
                                    If GlobalInformation.ActivateMode = False Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                    End If
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If
                            Case 7
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "スタッフ給与計算"
                            Case 8
                                If GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "キャスト報酬計算"
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 16
                    ' The four CRM slots have no checks of their own. The category button could
                    ' only be clicked while enabled, and that needed a connection, a non-zero FNC7
                    ' and a True MemberSettngCheck.
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "会員情報"
                            Case 2
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "ポイント履歴"
                            Case 3
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "LINE投稿"
                            Case 6
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "QRスキャン"
                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                Case 18
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        Select Case i
                            Case 1
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "営業日変更"
                                ' Changing the business day is the only always-labelled system
                                ' slot that depends on activation. Backup in slot 5, restore in
                                ' slot 6 and the manual in slot 12 have no checks at all.
                                If GlobalInformation.ActivateMode = False Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                End If
                            Case 5
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "データバックアップ"
                            Case 6
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "データ復元"
                            Case 7
                                ' CDate throws if USER_EXPIRED is DBNull or not a date, and that
                                ' ends the update for the rest of the grid.
                                Dim userExpired As Date = CDate(GlobalInformation.ds.Tables("DataUser").Rows(0)("USER_EXPIRED"))
                                ' An expiry year of exactly 2999 hides this slot. Any other expiry
                                ' date shows it.
                                If userExpired.Year = 2999 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "製品版"
                                End If
                            Case 2
                                ' The four transfer slots (2, 3, 8, 9) appear only when
                                ' ACTION_MODE is exactly 10. When they do appear, each is also
                                ' disabled while ActivateMode is False.
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("ACTION_MODE") = 10 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "マスター ダウンロード"
                                    If GlobalInformation.ActivateMode = False Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                    End If
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If

                            Case 3
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("ACTION_MODE") = 10 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "データ ダウンロード"
                                    If GlobalInformation.ActivateMode = False Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                    End If
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If

                            Case 8
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("ACTION_MODE") = 10 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "マスター アップロード"
                                    If GlobalInformation.ActivateMode = False Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                    End If
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If

                            Case 9
                                If GlobalInformation.ds.Tables("DataUser").Rows(0)("ACTION_MODE") = 10 Then
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "データ アップロード"
                                    If GlobalInformation.ActivateMode = False Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = False
                                    End If
                                Else
                                    MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                End If

                            Case 12
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "操作マニュアル"
                            Case 13
                                ' The update check needs a connection and the version row. Without
                                ' them the slot stays blank (hidden), not another category's label.
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                lpdwFlags = 0
                                dwReserved = 0
                                ' Offline, the version read below is not attempted, so the update
                                ' slot stays hidden.
                                If GlobalInformation.InternetGetConnectedState(lpdwFlags, dwReserved) Then
                                    ' This is the version of the running assembly, which is
                                    ' compared against the VersionTable row read below.
                                    Dim currentVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
                                    Dim iMulti As New InterfaceMulti
                                    Dim retInt As Integer = 0
                                    Dim KeyValue As Integer = 0
                                    Dim sqlcmd As String = ""
                                    'VersionUP
                                    sqlcmd = "SELECT *"
                                    sqlcmd = sqlcmd & " FROM VersionTable"
                                    ' The row is chosen by a fixed VersionKey literal, so only
                                    ' that key's version row is compared.
                                    sqlcmd = sqlcmd & " WHERE VersionKey = 'dalvaTec'"
                                    ' The result is read into the shared dataset under the table
                                    ' name VersionTable. Only a return other than -1 and 0 is
                                    ' acted on, and the row is then expected to hold Major, Minor,
                                    ' Build and Revision values comparable with Integer.
                                    retInt = iMulti.DataBaseRead(sqlcmd, GlobalInformation.ds, "VersionTable", 1, False, KeyValue)
                                    If retInt <> -1 AndAlso retInt <> 0 Then
                                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                                        If GlobalInformation.ds.Tables("VersionTable").Rows(0)("Major") > currentVersion.Major Then
                                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "システムアップデート"
                                        ElseIf GlobalInformation.ds.Tables("VersionTable").Rows(0)("Minor") > currentVersion.Minor Then
                                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "システムアップデート"
                                        ElseIf GlobalInformation.ds.Tables("VersionTable").Rows(0)("Build") > currentVersion.Build Then
                                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "システムアップデート"
                                        ElseIf GlobalInformation.ds.Tables("VersionTable").Rows(0)("Revision") > currentVersion.Revision Then
                                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "システムアップデート"
                                        End If
                                    End If
                                End If

                            Case Else
                                MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        End Select
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

                ' Category numbers without their own branch (4, 5, 7 to 11 and 17) hide all 36
                ' slots.
                Case Else
                    For i As Integer = 1 To 36
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Enabled = True
                        MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = ""
                        If MenuPanel.Controls("MenuButton" & i.ToString("00")).Text = "" Then
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = False
                        Else
                            MenuPanel.Controls("MenuButton" & i.ToString("00")).Visible = True
                        End If
                    Next i

            End Select


        Catch ex As Exception

        End Try
    End Sub

End Class
