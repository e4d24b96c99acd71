' Handles clicks on the menu panel buttons of the Menu form. The action comes from two things: the
' category currently selected in CategoryButtonNo, and the two-digit suffix of the clicked
' button's name. Most actions build a modal dialog, set its mode or date range from the first
' DataControl row of the shared dataset ds, show it, and then close and dispose it. Guards first
' check PROCMODE and DATA_MODE from that row, ACCOUNT_MODE from MasterPreset, and the FNC flags
' from DataUser. A few actions change the form itself: they refresh the caption through
' BUSINESS_OPEN_CLOSE, rebuild the master menu labels, or run master transfers on a worker task.
' System.Web is imported for HttpUtility.UrlEncode.
Imports System.Web

Partial Class Menu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sender must be a Button, because CType throws for any other control. Exceptions from any
    ''' branch, including date parsing and missing table rows, end in the single outer Catch at the
    ''' bottom of this method.
    ''' </summary>
    Private Sub MenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Buttons whose text is blank are ignored. The master menu rebuild below blanks and
            ' hides unused slots, so a blank slot can never start an action even if it receives a
            ' click.
            If CType(sender, Button).Text = "" Then
                Exit Sub
            End If
            ' id is used only by the master download and version check branches, which call its
            ' DataBaseRead to fill tables of ds.
            Dim id As New InterfaceMulti
            ' sQuery, lwCount and ReturnValue serve those same two DataBaseRead calls. IX is the
            ' loop counter of the master menu rebuild, and lwIndex holds the button number taken
            ' from the name.
            Dim sQuery As String
            Dim lwCount As Integer
            Dim IX As Integer
            Dim lwIndex As Integer
            Dim ReturnValue As Integer
            ' The last two characters of the button name select the action, e.g. "MenuButton07"
            ' gives 7. Every menu button name must end in two digits. Otherwise CInt throws and
            ' the outer Catch ends the click with the error.
            lwIndex = CInt(Microsoft.VisualBasic.Right(CType(sender, Button).Name, 2))
            ' The outer Select picks the category and the inner Select picks the button within it.
            ' A category or button number with no matching Case does nothing.
            Select Case CategoryButtonNo
                Case 1
                    Select Case lwIndex
                        Case 1
                            '開店処理(印刷):①--------------------------------------------'
                            If ds.Tables("DataControl").Rows(0)("PROCMODE") = 1 Then
                                ' PROCMODE 1 is treated as already open, so opening is refused and
                                ' the message box reports that the store is already open.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "開店済みです"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            ElseIf ds.Tables("DataControl").Rows(0)("DATA_MODE") = BUSINESS.PASTDAY Then
                                ' Opening is also refused when DATA_MODE equals BUSINESS.PASTDAY.
                                ' This check only runs when PROCMODE is not 1.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "過去日モードでは" & vbCrLf & "開店処理ができません"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' Only an OK result from SectionOpen changes anything here.
                                ' Cancel, Abort and every other result only release the dialog.
                                Dim DialogSectionOpen As New SectionOpen '開店処理
                                Select Case DialogSectionOpen.ShowDialog()
                                    Case System.Windows.Forms.DialogResult.OK
                                        ' The form caption is replaced with the result of
                                        ' BUSINESS_OPEN_CLOSE right after a successful open, so
                                        ' the title reflects the state the dialog has just set.
                                        Text = BUSINESS_OPEN_CLOSE(" ")
                                        DialogSectionOpen.Close()
                                        DialogSectionOpen.Dispose()
                                    Case System.Windows.Forms.DialogResult.Cancel
                                        DialogSectionOpen.Close()
                                        DialogSectionOpen.Dispose()
                                    Case System.Windows.Forms.DialogResult.Abort
                                        DialogSectionOpen.Close()
                                        DialogSectionOpen.Dispose()
                                    ' Every branch of this Select closes and disposes the dialog,
                                    ' so no exit path leaves it undisposed.
                                    Case Else
                                        DialogSectionOpen.Close()
                                        DialogSectionOpen.Dispose()
                                End Select
                            End If
                            '-----------------------------------------------------------'
                        Case 7
                            '開店中点検-------------------------------------------------'
                            If ds.Tables("DataControl").Rows(0)("PROCMODE") = 0 Then
                                ' PROCMODE 0 is treated as closed. The inspection, closing, table
                                ' display and DandWEntry buttons all refuse to run in that state.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "閉店済みです"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' The inspection dialog takes no parameters, and its result is not
                                ' examined.
                                Dim DialogControlMonitor As New SectionInspection '開店中点検
                                DialogControlMonitor.ShowDialog()
                                DialogControlMonitor.Close()
                                DialogControlMonitor.Dispose()
                            End If
                            '-----------------------------------------------------------'
                        Case 13
                            '閉店処理(印刷):①-------------------------------------------'
                            If ds.Tables("DataControl").Rows(0)("PROCMODE") = 0 Then
                                ' Closing is refused when PROCMODE is already 0, using the same
                                ' message as the other closed-state refusals.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "閉店済みです"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' SectionClose follows the same pattern as SectionOpen: only OK
                                ' refreshes the caption.
                                Dim DialogSectionClose As New SectionClose '閉店処理
                                Select Case DialogSectionClose.ShowDialog()
                                    Case System.Windows.Forms.DialogResult.OK
                                        ' The caption refresh after closing uses the same
                                        ' BUSINESS_OPEN_CLOSE(" ") call as after opening.
                                        Text = BUSINESS_OPEN_CLOSE(" ")
                                        DialogSectionClose.Close()
                                        DialogSectionClose.Dispose()
                                    Case System.Windows.Forms.DialogResult.Cancel
                                        DialogSectionClose.Close()
                                        DialogSectionClose.Dispose()
                                    Case System.Windows.Forms.DialogResult.Abort
                                        DialogSectionClose.Close()
                                        DialogSectionClose.Dispose()
                                    Case Else
                                        DialogSectionClose.Close()
                                        DialogSectionClose.Dispose()
                                End Select
                            End If
                            '-------------------------------------------------------------'
                        Case 3
                            '卓表示---------------------------------------------------'
                            If ds.Tables("DataControl").Rows(0)("PROCMODE") = 0 Then
                                ' The table display is also refused while PROCMODE is 0.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "閉店済みです"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' DISPLAY_MODE 0 is used from this operations category, while the
                                ' master category opens the same TableIndicator form with
                                ' DISPLAY_MODE 1.
                                Dim DialogTableIndicator As New TableIndicator
                                DialogTableIndicator.DISPLAY_MODE = 0
                                DialogTableIndicator.ShowDialog()
                                DialogTableIndicator.Close()
                                DialogTableIndicator.Dispose()
                            End If
                            '----------------------------------------------------------'
                        Case 4
                            '-----------------------------------------------------'
                            If ds.Tables("DataControl").Rows(0)("PROCMODE") = 0 Then
                                ' DandWEntry requires PROCMODE to be non-zero, like the other
                                ' open-state actions in this category.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "閉店済みです"
                                DialogMessageBox.MessageMode = 1
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' DandWEntry is shown with no parameters set.
                                Dim DialogDandWEntry As New DandWEntry
                                DialogDandWEntry.ShowDialog()
                                DialogDandWEntry.Close()
                                DialogDandWEntry.Dispose()
                            End If
                            '----------------------------------------------------------'
                        Case 5
                            ' These report buttons skip the PROCMODE check, so they also work
                            ' while closed. The range is the single current business day: FROM and
                            ' TO are both BUSINESS_DAY, for example 20240215 to 20240215.
                            Dim DialogListView As New DailyCheckReportList
                            DialogListView.BUSINESS_DAY_FROM = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"))
                            DialogListView.BUSINESS_DAY_TO = DialogListView.BUSINESS_DAY_FROM
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 9
                            ' SectionSalesFlashReport opens without a date range and without any
                            ' state check.
                            Dim DialogPrintOut As New SectionSalesFlashReport
                            DialogPrintOut.ShowDialog()
                            DialogPrintOut.Close()
                            DialogPrintOut.Dispose()
                        Case 10
                            ' The work record report here covers the current business day only.
                            ' The same form in categories 2, 12 and 3 gets a whole month.
                            Dim DialogListView As New DailyWorkRecordReportList '業務記録レポート
                            DialogListView.BUSINESS_DAY_FROM = CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"))
                            DialogListView.BUSINESS_DAY_TO = DialogListView.BUSINESS_DAY_FROM
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                    End Select

                ' Categories 2 and 12 share one button layout, so the same list forms open from
                ' either category.
                Case 2, 12
                    '　本部（12）の 営業日報・勤務実績・伝票検索・顧客履歴・売上順位表 は月次と同じ位置、収支表は 6
                    If CategoryButtonNo = 12 AndAlso lwIndex = 6 Then lwIndex = 8
                    Select Case lwIndex
                        Case 1
                            ' The monthly ranges below all follow one pattern. FROM is the first
                            ' six characters of BUSINESS_DAY plus "01", so 20240215 gives
                            ' 20240201.
                            Dim DialogListView As New DailyReportList
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            ' BUSINESS_DAY formatted with "0000/00/00" gives a string such as
                            ' "2024/02/15", which is implicitly converted to a Date. A value that
                            ' does not parse as a date throws, and the outer Catch reports it.
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            ' Moving forward one month and then taking day 1 of that month minus
                            ' one day gives the last day of the business month. For example,
                            ' 2024/02/15 becomes 2024/03/15, then 2024/03/01, then 2024/02/29, so
                            ' TO is 20240229.
                            WorkDt = WorkDt.AddMonths(1)
                            ' The day that AddMonths produces does not matter, because DateSerial
                            ' resets it to 1. For 20240131, AddMonths gives 2024/02/29, day 1 is
                            ' 2024/02/01, and the result is 20240131.
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 2
                            ' The work record report gets the same whole-month range as the daily
                            ' report above, first to last day of the business month.
                            Dim DialogListView As New DailyWorkRecordReportList '業務記録レポート
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 3
                            ' DailyCheckReportList here spans the whole month, unlike the
                            ' single-day range it gets in category 1.
                            Dim DialogListView As New DailyCheckReportList
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 4
                            ' The customer history list opens with ListMode 0 and no date range.
                            Dim DialogCustomerHistoryList As New CustomerHistoryList
                            DialogCustomerHistoryList.ListMode = 0
                            DialogCustomerHistoryList.ShowDialog()
                            DialogCustomerHistoryList.Close()
                            DialogCustomerHistoryList.Dispose()
                        Case 5
                            ' The item report uses the same first-to-last-day month range.
                            Dim DialogListView As New DailyItemReportList
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 7
                            ' BUSINESS_YM is the year and month only, the first six characters of
                            ' BUSINESS_DAY. For example, 20240215 gives 202402.
                            Dim DialogListView As New DailyExpenses
                            DialogListView.BUSINESS_YM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 8
                            ' IncomeAndExpenses is reached as button 8 in category 2, or as button
                            ' 6 in category 12 through the remap above.
                            Dim DialogListView As New IncomeAndExpenses
                            DialogListView.BUSINESS_YM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                    End Select

                Case 3
                    Select Case lwIndex
                        Case 1
                            ' Attendance entry is limited to the current business day: FROM and TO
                            ' are both BUSINESS_DAY.
                            Dim DialogAttendanceEntry As New AttendanceEntry '出退勤記録入力
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            DialogAttendanceEntry.BUSINESS_DAY_FROM = BUSINESS_DAY
                            DialogAttendanceEntry.BUSINESS_DAY_TO = BUSINESS_DAY
                            DialogAttendanceEntry.ShowDialog()
                            DialogAttendanceEntry.Close()
                            DialogAttendanceEntry.Dispose()
                        Case 2
                            ' The work record report here uses the month range again, from day 01
                            ' to the last day of the business month.
                            Dim DialogListView As New DailyWorkRecordReportList '業務記録レポート
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                    End Select

                Case 6
                    Select Case lwIndex
                        Case 1
                            'メニューマスタメンテナンス PRODUCT_MASTER
                            Dim DialogItemMaintenance As New MenuItemMaintenance
                            ' The menu master dialog is shown with no parameters, and nothing on
                            ' the menu is refreshed afterward.
                            DialogItemMaintenance.ShowDialog()
                            DialogItemMaintenance.Close()
                            DialogItemMaintenance.Dispose()
                        Case 2
                            '-----------------------------------------------------------'
                            Dim DialogMasterPosition As New MasterPosition
                            ' The position master is shown the same way, with its result ignored.
                            DialogMasterPosition.ShowDialog()
                            DialogMasterPosition.Close()
                            DialogMasterPosition.Dispose()
                            '-----------------------------------------------------------'
                        Case 3
                            Dim DialogStaffMaintenance As New StaffMaintenance
                            DialogStaffMaintenance.ShowDialog()
                            DialogStaffMaintenance.Close()
                            DialogStaffMaintenance.Dispose()
                        Case 4
                            Dim DialogCustomerMaintenance As New CustomerMaintenance
                            DialogCustomerMaintenance.ShowDialog()
                            DialogCustomerMaintenance.Close()
                            DialogCustomerMaintenance.Dispose()
                        Case 5
                            '-----------------------------------------------------------'
                            Dim DialogTableIndicator As New TableIndicator
                            ' DISPLAY_MODE 1 opens the table indicator from the master category.
                            ' There is no PROCMODE check here, unlike the DISPLAY_MODE 0 entry in
                            ' category 1.
                            DialogTableIndicator.DISPLAY_MODE = 1
                            DialogTableIndicator.ShowDialog()
                            DialogTableIndicator.Close()
                            DialogTableIndicator.Dispose()
                            '----------------------------------------------------------'
                        Case 6
                            ' The preset dialog is the only master action that rebuilds the menu
                            ' afterward. The labels below read MasterPreset and DataUser after
                            ' this dialog has closed.
                            Dim DialogPresetMaintenance As New PresetMaintenance
                            DialogPresetMaintenance.ShowDialog()
                            DialogPresetMaintenance.Close()
                            DialogPresetMaintenance.Dispose()
                            ' The highlight colour and CategoryButtonNo are set together, so the
                            ' selected category stays 6 and matches the labels written next. Later
                            ' clicks are then routed to the Case 6 block.
                            CategoryButton06.BackColor = Color.FromArgb(2, 8, 138)
                            CategoryButtonNo = 6
                            ' MenuPanel must contain MenuButton01 to MenuButton36. A missing name
                            ' returns Nothing, and the resulting exception ends in the outer
                            ' Catch, leaving the panel half-rebuilt.
                            For IX = 1 To 36
                                ' Each slot is re-enabled before it is labelled. Because of this,
                                ' only the FNC6 and FNC9 checks can leave a slot disabled, and a
                                ' slot disabled by an earlier rebuild is reset.
                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Enabled = True
                                Select Case IX
                                    Case 1
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "メニューマスタ"
                                    Case 2
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "ポジション"
                                    Case 3
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "従業員マスタ"
                                    Case 4
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "顧客マスタ"
                                    Case 5
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "フロアマスタ"
                                    Case 6
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "プリセットマスタ"
                                    Case 7
                                        Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                                            Case 1
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "セットマスタ"
                                            Case 2
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = ""
                                            Case Else
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = ""
                                        End Select
                                    Case 8
                                        ' Slot 8 follows the same ACCOUNT_MODE rule as slot 7.
                                        Select Case ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")
                                            Case 1
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "指名マスタ"
                                            Case 2
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = ""
                                            Case Else
                                                MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = ""
                                        End Select
                                    Case 16
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "サブスクマスタ"
                                        ' Slot 16 keeps its label but is disabled when the
                                        ' DataUser FNC6 flag is 0, so it stays visible but cannot
                                        ' be clicked.
                                        If ds.Tables("DataUser").Rows(0)("FNC6") = 0 Then
                                            MenuPanel.Controls("MenuButton" & IX.ToString("00")).Enabled = False
                                        End If
                                    Case 17
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "摘要マスタ"
                                    Case 18
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "集計用業態マスタ"
                                        ' Slot 18 is disabled when FNC9 is 0. The click branch for
                                        ' 18 checks FNC9 again before opening.
                                        If ds.Tables("DataUser").Rows(0)("FNC9") = 0 Then
                                            MenuPanel.Controls("MenuButton" & IX.ToString("00")).Enabled = False
                                        End If
                                    Case Else
                                        ' All other slot numbers, 9 to 15 and 19 to 36, are
                                        ' blanked here.
                                        MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = ""
                                End Select
                                ' Visibility follows the label: a blank label hides the slot and a
                                ' non-blank one shows it.
                                If MenuPanel.Controls("MenuButton" & IX.ToString("00")).Text = "" Then
                                    MenuPanel.Controls("MenuButton" & IX.ToString("00")).Visible = False
                                Else
                                    MenuPanel.Controls("MenuButton" & IX.ToString("00")).Visible = True
                                End If
                            Next
                            ' The label of category button 15 also depends on ACCOUNT_MODE: value
                            ' 1 gives one wording and any other value gives the other.
                            If ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                                CategoryPanel.Controls("CategoryButton15").Text = "報酬・給与"
                            Else
                                CategoryPanel.Controls("CategoryButton15").Text = "給与"
                            End If

                        Case 7
                            '------------------------------------------------------------------------'
                            Dim DialogSetItemMaintenance As New SetItemMaintenance
                            ' The set master dialog opens without a further ACCOUNT_MODE check
                            ' here. It can only be reached while slot 7 has a label.
                            DialogSetItemMaintenance.ShowDialog()
                            DialogSetItemMaintenance.Close()
                            DialogSetItemMaintenance.Dispose()
                        Case 8
                            ' The nominate master works the same way; slot 8 has a label only when
                            ' ACCOUNT_MODE is 1.
                            Dim DialogNominateItemMaintenance As New NominateItemMaintenance
                            DialogNominateItemMaintenance.ShowDialog()
                            DialogNominateItemMaintenance.Close()
                            DialogNominateItemMaintenance.Dispose()
                        Case 9
                            ' Discount maintenance opens for button 9 with no condition.
                            Dim DialogDiscountMaintenance As New DiscountMaintenance
                            DialogDiscountMaintenance.ShowDialog()
                            DialogDiscountMaintenance.Close()
                            DialogDiscountMaintenance.Dispose()
                        Case 16
                            ' No FNC6 check happens here, so reaching this dialog depends on slot
                            ' 16 being enabled.
                            Dim DialogSubscription As New SubscriptionMaster
                            DialogSubscription.ShowDialog()
                            DialogSubscription.Close()
                            DialogSubscription.Dispose()
                        Case 17
                            Dim DialogMaster As New DescriptionMaster
                            DialogMaster.ShowDialog()
                            DialogMaster.Close()
                            DialogMaster.Dispose()
                        Case 18
                            ' FNC9 is checked again, so button 18 opens IndustryMaster only when
                            ' the flag is non-zero, even if the slot was enabled.
                            If ds.Tables("DataUser").Rows(0)("FNC9") <> 0 Then
                                Dim DialogMaster As New IndustryMaster
                                DialogMaster.ShowDialog()
                                DialogMaster.Close()
                                DialogMaster.Dispose()
                            End If
                    End Select

                Case 13
                    Select Case lwIndex
                        Case 1
                            Dim DialogCustomerBottle As New CustomerBottle
                            ' The customer bottle dialog is shown with no parameters.
                            DialogCustomerBottle.ShowDialog()
                            DialogCustomerBottle.Close()
                            DialogCustomerBottle.Dispose()
                    End Select

                Case 14
                    Select Case lwIndex
                        Case 1
                            Dim DialogReservationEntry As New ReservationEntry
                            ' BUSINESS_DAY is declared first and assigned afterward. The range
                            ' computed is still the same first-to-last-day month range as
                            ' elsewhere.
                            Dim BUSINESS_DAY As Integer
                            DialogReservationEntry.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            BUSINESS_DAY = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogReservationEntry.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogReservationEntry.ShowDialog()
                            DialogReservationEntry.Close()
                            DialogReservationEntry.Dispose()
                    End Select

                Case 15
                    Select Case lwIndex
                        Case 1
                            ' The salary master opens with no condition.
                            Dim DialogStaffSalaryMaster As New StaffSalaryMaster
                            DialogStaffSalaryMaster.ShowDialog()
                            DialogStaffSalaryMaster.Close()
                            DialogStaffSalaryMaster.Dispose()
                        Case 2
                            ' HostessRewardMaster opens only when ACCOUNT_MODE is 1. For any other
                            ' value the click does nothing.
                            If ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                                Dim DialogHostessRewardMaster As New HostessRewardMaster
                                DialogHostessRewardMaster.ShowDialog()
                                DialogHostessRewardMaster.Close()
                                DialogHostessRewardMaster.Dispose()
                            End If
                        Case 7
                            ' The salary entry covers the whole previous month. For 20240310, FROM
                            ' is 20240201 and TO is 20240229. For 20240115, FROM is 20231201 and
                            ' TO is 20231231.
                            Dim DialogStaffSalaryEntry As New StaffSalaryEntry
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            ' AddMonths(-1) moves into the previous month, and only its year and
                            ' month are kept, with day 01 appended for FROM.
                            WorkDt = WorkDt.AddMonths(-1)
                            DialogStaffSalaryEntry.BUSINESS_DAY_FROM = CInt(WorkDt.Year.ToString("0000") & WorkDt.Month.ToString("00") & "01")
                            BUSINESS_DAY = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            WorkDt = BUSINESS_DAY.ToString("0000/00/00")
                            ' TO comes from day 1 of the current business month minus one day,
                            ' which is always the last day of the previous month.
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogStaffSalaryEntry.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogStaffSalaryEntry.ShowDialog()
                            DialogStaffSalaryEntry.Close()
                            DialogStaffSalaryEntry.Dispose()
                        Case 8
                            If ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                                ' The reward range is a half month, chosen by the business day.
                                ' Days 16 and later give the 1st to the 15th of the current month.
                                ' Days 15 and earlier give the 16th to the last day of the
                                ' previous month.
                                Dim DialogHostessRewardEntry As New HostessRewardEntry
                                ' Mid from position 7 takes the day digits of the eight-digit
                                ' BUSINESS_DAY. For 20240320 the day is 20, which is above 15, so
                                ' the range is 20240301 to 20240315.
                                If CDbl(Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 7, 8)) > 15 Then
                                    Dim MyEnqueteDate As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                                    Dim WorkDt As Date = MyEnqueteDate.ToString("0000/00/00")
                                    DialogHostessRewardEntry.BUSINESS_DAY_FROM = CInt(WorkDt.Year.ToString("0000") & WorkDt.Month.ToString("00") & "01")
                                    DialogHostessRewardEntry.BUSINESS_DAY_TO = CInt(WorkDt.Year.ToString("0000") & WorkDt.Month.ToString("00") & "15")
                                Else
                                    ' For 20240310 the day is 10, so FROM is the 16th of the
                                    ' previous month, 20240216. TO is day 1 of March minus one
                                    ' day, 20240229.
                                    Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                                    Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                                    WorkDt = WorkDt.AddMonths(-1)
                                    DialogHostessRewardEntry.BUSINESS_DAY_FROM = CInt(WorkDt.Year.ToString("0000") & WorkDt.Month.ToString("00") & "16")
                                    BUSINESS_DAY = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                                    WorkDt = BUSINESS_DAY.ToString("0000/00/00")
                                    WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                                    DialogHostessRewardEntry.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                                End If
                                DialogHostessRewardEntry.ShowDialog()
                                DialogHostessRewardEntry.Close()
                                DialogHostessRewardEntry.Dispose()
                            End If
                    End Select


                Case 16
                    Select Case lwIndex
                        Case 1
                            ' Member maintenance opens with no parameters.
                            Dim DialogMemberMaintenance As New MemberMaintenance
                            DialogMemberMaintenance.ShowDialog()
                            DialogMemberMaintenance.Close()
                            DialogMemberMaintenance.Dispose()
                        Case 2
                            ' The member point report uses the standard month range of the current
                            ' business month.
                            Dim DialogListView As New MemberPointReport
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 3
                            ' MemberLineMessage gets the same month range, from the first to the
                            ' last day of the business month.
                            Dim DialogListView As New MemberLineMessage
                            DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                            Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                            WorkDt = WorkDt.AddMonths(1)
                            WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                            DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                            DialogListView.ShowDialog()
                            DialogListView.Close()
                            DialogListView.Dispose()
                        Case 6
                            ' LINE_UserID is cleared before the reader is shown. After the dialog
                            ' returns, the property is read before the form is closed and
                            ' disposed.
                            Dim DialogQrReaderForm As New QrReaderForm
                            DialogQrReaderForm.LINE_UserID = ""
                            Dim DialogResult = DialogQrReaderForm.ShowDialog()
                            Dim LINE_UserID As String = DialogQrReaderForm.LINE_UserID
                            DialogQrReaderForm.Close()
                            DialogQrReaderForm.Dispose()
                            ' Only an OK result opens MemberPointMaintenance with the scanned
                            ' LINE_UserID. Cancel and Abort fall through doing nothing.
                            Select Case DialogResult
                                Case System.Windows.Forms.DialogResult.Cancel
                                Case System.Windows.Forms.DialogResult.Abort
                                Case System.Windows.Forms.DialogResult.OK
                                    Dim DialogMemberPointMaintenance As New MemberPointMaintenance
                                    DialogMemberPointMaintenance.LINE_UserID = LINE_UserID
                                    DialogMemberPointMaintenance.ShowDialog()
                                    DialogMemberPointMaintenance.Close()
                                    DialogMemberPointMaintenance.Dispose()
                            End Select
                        ' Other button numbers in this category do nothing.
                        Case Else
                    End Select


                ' Categories 4, 5 and 17 have empty Case blocks. Only category 18 runs the Select
                ' below.
                Case 4
                Case 5
                Case 17
                Case 18
                    Select Case lwIndex
                        Case 1
                            ' DATA_MODE 1 blocks another business-day change. This refusal uses
                            ' MessageMode 0, where the other refusals in this method use 1.
                            If CInt(ds.Tables("DataControl").Rows(0)("DATA_MODE")) = 1 Then
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "既に営業日変更しています"
                                DialogMessageBox.MessageMode = 0
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Else
                                ' BizDayChange receives the current month range. Only an OK result
                                ' refreshes the caption through BUSINESS_OPEN_CLOSE.
                                Dim DialogListView As New BizDayChange
                                DialogListView.BUSINESS_DAY_FROM = CInt(Microsoft.VisualBasic.Mid(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY"), 1, 6) & "01")
                                Dim BUSINESS_DAY As Integer = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                                Dim WorkDt As Date = BUSINESS_DAY.ToString("0000/00/00")
                                WorkDt = WorkDt.AddMonths(1)
                                WorkDt = DateSerial(WorkDt.Year, WorkDt.Month, 1).AddDays(-1)
                                DialogListView.BUSINESS_DAY_TO = CInt(WorkDt.ToString("yyyyMMdd"))
                                Select Case DialogListView.ShowDialog()
                                    Case System.Windows.Forms.DialogResult.OK
                                        Text = BUSINESS_OPEN_CLOSE(" ")
                                        DialogListView.Close()
                                        DialogListView.Dispose()
                                    Case System.Windows.Forms.DialogResult.Cancel
                                        DialogListView.Close()
                                        DialogListView.Dispose()
                                    Case System.Windows.Forms.DialogResult.Abort
                                        DialogListView.Close()
                                        DialogListView.Dispose()
                                    Case Else
                                        DialogListView.Close()
                                        DialogListView.Dispose()
                                End Select
                            End If
                        Case 2
                            ' MessageMode 2 is the confirmation form of the message box. Its Yes
                            ' and No results decide whether the download runs.
                            Dim DialogMessageBox As MessageFormBox
                            DialogMessageBox = New MessageFormBox
                            DialogMessageBox.MessageText = "マスター ダウンロードしますか"
                            DialogMessageBox.MessageMode = 2
                            Select Case DialogMessageBox.ShowDialog()
                                Case System.Windows.Forms.DialogResult.Yes
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                    ' The two progress text boxes are shown before the blocking
                                    ' wait and hidden again once it returns.
                                    TextBoxRun.Visible = True
                                    TextBoxRun2.Visible = True
                                    ' Task.Run executes ServerMasterDownload on a thread-pool
                                    ' thread. Inside the lambda, ds is a new local DataConvert
                                    ' that shadows the form's dataset ds; it is not the dataset.
                                    Dim Task1Returndata = Task(Of Integer).Run(Function() 'Function()で戻り値を返す
                                                                                   Dim ds As New DataConvert
                                                                                   Return ds.ServerMasterDownload()
                                                                               End Function)
                                    ' Wait blocks the UI thread until the download ends, so the
                                    ' menu cannot take input meanwhile. If the download throws,
                                    ' Wait rethrows it as an AggregateException. The outer Catch
                                    ' then hides TextBoxRun and TextBoxRun2 and shows the error.
                                    Task1Returndata.Wait() 'ただし、非同期処理が完了するまで待機してくれないので
                                    TextBoxRun.Visible = False
                                    TextBoxRun2.Visible = False
                                    ' A result of -1 counts as success here. Any other value shows
                                    ' the failure message and skips the MasterPreset reload.
                                    If Task1Returndata.Result = -1 Then
                                        ' After a successful download, MasterPreset in ds is read
                                        ' again for the user's company, type and section codes.
                                        ' The codes are joined into the SQL without quotes, so
                                        ' with codes 1, 2 and 3 the filter reads CORP_CODE = 1 AND
                                        ' SECTYPE_CODE = 2 AND SECTION_CODE = 3.
                                        sQuery = "SELECT * FROM MasterPreset"
                                        sQuery &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                                        sQuery &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                                        sQuery &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                                        ReturnValue = id.DataBaseRead(sQuery, _
                                                                      ds, "MasterPreset", -1, False, lwCount)
                                        ' -1 from DataBaseRead is handled as a communication error
                                        ' and 0 as no matching row. Both show a message and exit
                                        ' before the completion message.
                                        If ReturnValue = -1 Then
                                            '通信エラー
                                            DialogMessageBox = New MessageFormBox
                                            DialogMessageBox.MessageText = "エラーが発生しました"
                                            DialogMessageBox.MessageMode = 1
                                            DialogMessageBox.ShowDialog()
                                            DialogMessageBox.Close()
                                            DialogMessageBox.Dispose()
                                            Exit Sub
                                        ElseIf ReturnValue = 0 Then
                                            '該当データなし
                                            DialogMessageBox = New MessageFormBox
                                            DialogMessageBox.MessageText = "登録データが見つかりません"
                                            DialogMessageBox.MessageMode = 1
                                            DialogMessageBox.ShowDialog()
                                            DialogMessageBox.Close()
                                            DialogMessageBox.Dispose()
                                            Exit Sub
                                        ElseIf ReturnValue = 1 Then
                                            'OK

                                        End If
                                        ' The completion message is reached when ReturnValue is 1,
                                        ' and also for any other value besides -1 and 0.
                                        Dim DialogMasterDownload As New MessageFormBox
                                        DialogMasterDownload.MessageText = "マスター ダウンロード完了"
                                        DialogMasterDownload.MessageMode = 0
                                        DialogMasterDownload.ShowDialog()
                                        DialogMasterDownload.Close()
                                        DialogMasterDownload.Dispose()
                                    Else
                                        ' The download result was not -1, so the failure message
                                        ' is shown and MasterPreset is left as it was.
                                        Dim DialogMasterDownload As New MessageFormBox
                                        DialogMasterDownload.MessageText = "マスター ダウンロードできませんでした"
                                        DialogMasterDownload.MessageMode = 0
                                        DialogMasterDownload.ShowDialog()
                                        DialogMasterDownload.Close()
                                        DialogMasterDownload.Dispose()
                                    End If
                                ' A No answer, or any other result, only releases the confirmation
                                ' box.
                                Case System.Windows.Forms.DialogResult.No
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                Case Else
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                            End Select
                        Case 3
                            ' DataConvertDateFromTo opens in mode 1. Its result is not checked,
                            ' and the caption is refreshed afterward in every case.
                            Dim DialogDataConvert As New DataConvertDateFromTo
                            DialogDataConvert.DataConvertMode = 1
                            DialogDataConvert.ShowDialog()
                            DialogDataConvert.Close()
                            DialogDataConvert.Dispose()
                            Text = BUSINESS_OPEN_CLOSE(" ")
                        Case 8
                            Dim DialogMessageBox As MessageFormBox
                            DialogMessageBox = New MessageFormBox
                            ' The upload follows the same confirm, show progress, run, wait and
                            ' hide sequence as the download.
                            DialogMessageBox.MessageText = "マスター アップロードしますか"
                            DialogMessageBox.MessageMode = 2
                            Select Case DialogMessageBox.ShowDialog()
                                Case System.Windows.Forms.DialogResult.Yes
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                    TextBoxRun.Visible = True
                                    TextBoxRun2.Visible = True
                                    ' LocalMasterUpload runs on a worker task, again with a local
                                    ' DataConvert named ds. Unlike the download, no table is read
                                    ' again after it.
                                    Dim Task1Returndata = Task(Of Integer).Run(Function() 'Function()で戻り値を返す
                                                                                   Dim ds As New DataConvert
                                                                                   Return ds.LocalMasterUpload()
                                                                               End Function)
                                    ' As with the download, Wait holds the UI thread, and an
                                    ' exception from the upload is rethrown here and reaches the
                                    ' outer Catch.
                                    Task1Returndata.Wait() 'ただし、非同期処理が完了するまで待機してくれないので
                                    TextBoxRun.Visible = False
                                    TextBoxRun2.Visible = False
                                    ' -1 again marks success. Any other result shows the failure
                                    ' message.
                                    If Task1Returndata.Result = -1 Then
                                        Dim DialogMasterDUpload As New MessageFormBox
                                        DialogMasterDUpload.MessageText = "マスター アップロード完了"
                                        DialogMasterDUpload.MessageMode = 0
                                        DialogMasterDUpload.ShowDialog()
                                        DialogMasterDUpload.Close()
                                        DialogMasterDUpload.Dispose()
                                    Else
                                        Dim DialogMasterDUpload As New MessageFormBox
                                        DialogMasterDUpload.MessageText = "マスター アップロードできませんでした"
                                        DialogMasterDUpload.MessageMode = 0
                                        DialogMasterDUpload.ShowDialog()
                                        DialogMasterDUpload.Close()
                                        DialogMasterDUpload.Dispose()
                                    End If
                                Case System.Windows.Forms.DialogResult.No
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                Case Else
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                            End Select
                        Case 9
                            ' The same date-range convert dialog opens in mode 2, and the caption
                            ' is refreshed afterward regardless of its result.
                            Dim DialogDataConvert As New DataConvertDateFromTo
                            DialogDataConvert.DataConvertMode = 2
                            DialogDataConvert.ShowDialog()
                            DialogDataConvert.Close()
                            DialogDataConvert.Dispose()
                            Text = BUSINESS_OPEN_CLOSE(" ")
                        Case 12
                            ' Opens the PDF manual found in the application folder through
                            ' DisplayAssociateFile.
                            DisplayAssociateFile(My.Application.Info.DirectoryPath & "\dalvaTecwinマニュアル.pdf")
                        Case 5
                            Try
                                ' The database file in the application folder is copied to a .bak
                                ' file in the user's Documents folder, replacing any earlier
                                ' backup. A failed copy is caught by this inner Try, which shows
                                ' the failure message instead of the outer handler.
                                System.IO.File.Copy(My.Application.Info.DirectoryPath & "\dalvaTec.sdf", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\dalvaTec.bak", True)
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "バックアップしました"
                                DialogMessageBox.MessageMode = 0
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            Catch ex As Exception
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "バックアップできませんでした"
                                DialogMessageBox.MessageMode = 0
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            End Try

                        Case 6
                            Try
                                ' Restore runs only when the .bak file exists. It copies that file
                                ' back over the database file in the application folder,
                                ' overwriting it.
                                If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\dalvaTec.bak") = True Then
                                    System.IO.File.Copy(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\dalvaTec.bak", My.Application.Info.DirectoryPath & "\dalvaTec.sdf", True)
                                    Dim DialogMessageBox As New MessageFormBox
                                    DialogMessageBox.MessageText = "復元しました" & vbCrLf & "システムを再起動します"
                                    DialogMessageBox.MessageMode = 0
                                    DialogMessageBox.ShowDialog()
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                    ' Application.Restart runs after the message box is dismissed,
                                    ' so the program starts again with the restored file.
                                    Application.Restart()
                                Else
                                    'バックアップファイルがありません
                                    Dim DialogMessageBox As New MessageFormBox
                                    DialogMessageBox.MessageText = "バックアップがありません"
                                    DialogMessageBox.MessageMode = 0
                                    DialogMessageBox.ShowDialog()
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                End If
                            Catch ex As Exception
                                ' Any exception during restore, such as from File.Copy, shows the
                                ' restore failure message and leaves the program running.
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "復元できませんでした"
                                DialogMessageBox.MessageMode = 0
                                DialogMessageBox.ShowDialog()
                                DialogMessageBox.Close()
                                DialogMessageBox.Dispose()
                            End Try

                        Case 7
                            ' USER_ID 0 leads to the registration prompt. A Yes opens the
                            ' registration page and then closes this Menu form. Any other answer
                            ' only releases the box.
                            If ds.Tables("DataUser").Rows(0)("USER_ID") = 0 Then
                                Dim DialogMessageBox As New MessageFormBox
                                DialogMessageBox.MessageText = "製品版へ移行するには" & vbCrLf & "ユーザ登録手続きをお願いします" & vbCrLf & vbCrLf & "ユーザ登録手続きを行いますか"
                                DialogMessageBox.MessageMode = 2
                                Dim DialogResult As DialogResult = DialogMessageBox.ShowDialog()
                                If DialogResult = DialogResult.Yes Then
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                    DisplayAssociateFile("https://www.pos-service.example/System/dalvatecSignup.aspx")
                                    Close()
                                Else
                                    DialogMessageBox.Close()
                                    DialogMessageBox.Dispose()
                                End If
                            ElseIf CDate(ds.Tables("DataUser").Rows(0)("USER_EXPIRED")).Year <> 2999 Then
                                ' This runs when USER_ID is non-zero and the USER_EXPIRED year is
                                ' not 2999. USER_ID, MAIL_TEXT and PASSWORD_TEXT are each passed
                                ' through EncryptString with PASS_CODE and then through
                                ' HttpUtility.UrlEncode, and become three query values on the
                                ' opened page. When the year is 2999, nothing happens.
                                DisplayAssociateFile("https://www.pos-service.example/Paypal/dalvatecPayPalRequest.aspx" & "?uecid=" & _
                                                                 HttpUtility.UrlEncode(EncryptString(ds.Tables("DataUser").Rows(0)("USER_ID"), PASS_CODE)) & "&uecm=" & _
                                                                 HttpUtility.UrlEncode(EncryptString(ds.Tables("DataUser").Rows(0)("MAIL_TEXT"), PASS_CODE)) & "&uecps=" & _
                                                                 HttpUtility.UrlEncode(EncryptString(ds.Tables("DataUser").Rows(0)("PASSWORD_TEXT"), PASS_CODE)))
                            End If
                        Case 13
                            ' The two values passed to InternetGetConnectedState are reset before
                            ' each call. When that call reports no connection, the version check
                            ' is skipped silently.
                            lpdwFlags = 0
                            dwReserved = 0
                            If InternetGetConnectedState(lpdwFlags, dwReserved) Then
                                ' availableVersion is the version of the running assembly, and it
                                ' is compared field by field with the VersionTable row.
                                Dim availableVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
                                sQuery = "SELECT *"
                                sQuery = sQuery & " FROM VersionTable"
                                sQuery = sQuery & " WHERE VersionKey = 'dalvaTec'"
                                ' ReturnValue other than -1 or 0 means a VersionTable row for the
                                ' dalvaTec key was read.
                                ReturnValue = id.DataBaseRead(sQuery, ds, "VersionTable", 1, False, lwCount)
                                If ReturnValue <> -1 AndAlso ReturnValue <> 0 Then
                                    ' Major, Minor, Build and Revision are tested in that order.
                                    ' The first server field found greater than the local one
                                    ' opens the download, and no later field is checked. If no
                                    ' field is greater, nothing happens.
                                    If ds.Tables("VersionTable").Rows(0)("Major") > availableVersion.Major Then
                                        DisplayAssociateFile("https://www.pos-vendor.example/DownloadFiles/dalvaTecwin.zip")
                                    ElseIf ds.Tables("VersionTable").Rows(0)("Minor") > availableVersion.Minor Then
                                        DisplayAssociateFile("https://www.pos-vendor.example/DownloadFiles/dalvaTecwin.zip")
                                    ElseIf ds.Tables("VersionTable").Rows(0)("Build") > availableVersion.Build Then
                                        DisplayAssociateFile("https://www.pos-vendor.example/DownloadFiles/dalvaTecwin.zip")
                                    ElseIf ds.Tables("VersionTable").Rows(0)("Revision") > availableVersion.Revision Then
                                        DisplayAssociateFile("https://www.pos-vendor.example/DownloadFiles/dalvaTecwin.zip")
                                    End If
                                End If
                            End If
                        ' Other button numbers in category 18 do nothing.
                        Case Else
                    End Select
            End Select
        Catch ex As Exception
            ' The progress text boxes are hidden here because a download or upload can fail while
            ' they are showing, before its own hide lines run. The message is then shown with
            ' ShowMessage mode 0.
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

End Class
