' Handles clicks on the account form's numbered action buttons. It reads the number from the last
' three characters of the clicked button's name and branches on it. Many branches first require at
' least one row in the shared DataSet's DataDetails table. They then edit fields of the first
' DataHeader row, often through a modal entry or selection dialog, and redraw with
' subDataTableCreate, subHeaderUpdate and HeaderDisplay in that order. Branches 201 to 203 finish
' the bill: they branch on CHECK_NO and ACT_MODE, save through subDataUpdate or the sales update
' methods, print through ReceiptPrint, and can close the form by setting its DialogResult. Branch
' 204 restores or clears the details and closes with Cancel.
Imports Insiders.Windows.Forms

Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Sub has no Handles clause, so it runs only for buttons whose Click event is attached to
    ''' it by AddHandler. Each button's name, not its caption, decides which branch runs, so
    ''' renaming a button changes what it does.
    ''' </summary>
    Private Sub ButtonXXX_Click(sender As Object, e As EventArgs)

        ' Any exception ends the click at the outer Catch, which shows its message. Case 112 catches
        ' its own errors so that staff see a message.
        Try

            ' Assigning the Object sender to a Button uses a late-bound conversion, so a sender
            ' that is not a Button throws here and the outer Catch shows the error.
            Dim targetButton As System.Windows.Forms.Button = sender
            ' The button number is the last three characters of the control name. For example,
            ' Button107 gives "107" and then 107. A name whose last three characters are not
            ' digits, such as ButtonStaff ending in "aff", makes CInt throw.
            Dim myVal As Integer = CInt(Microsoft.VisualBasic.Right(targetButton.Name, 3))

            ' A number with no matching Case does nothing, and so do the empty branches 103, 108,
            ' 113, 114 and 115.
            Select Case myVal

                '==============================================================================
                'ボタン101（全て延長）
                '==============================================================================
                Case 101
                    ' With no detail rows, the extension is skipped and the no-details message box
                    ' is shown instead; the same guard opens most branches up to 110 and also 201
                    ' to 203.
                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        ' Wait blocks the click until ExtensionTask(1) returns, so the redraw
                        ' below reads the changes it made. An exception thrown inside the task
                        ' comes back wrapped in an AggregateException and ends at the outer Catch.
                        Task.Run(Sub() ExtensionTask(1)).Wait()
                        ' Branches that change header or detail data follow the change with these
                        ' three calls in this order: subDataTableCreate first, then
                        ' subHeaderUpdate, then HeaderDisplay.
                        subDataTableCreate()
                        subHeaderUpdate()
                        HeaderDisplay()
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        ' Every dialog result leads to the same Close and Dispose, so this box
                        ' only informs. These notices use MessageMode 1, while caught exception
                        ' messages use MessageMode 0.
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン102（30分延長）
                '==============================================================================
                Case 102
                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        ' Follows the same flow as button 101 but passes 0.5 to ExtensionTask
                        ' instead of 1.
                        Task.Run(Sub() ExtensionTask(0.5)).Wait()
                        subDataTableCreate()
                        subHeaderUpdate()
                        HeaderDisplay()
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン103（未使用）
                '==============================================================================
                Case 103


                '==============================================================================
                'ボタン104（自動延長）
                '==============================================================================
                Case 104
                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        ' Toggles AUTO_EXTEND_FLG on the first header row: 0 becomes 1 and turns
                        ' the button green, and any other value becomes 0 and turns it black. No
                        ' redraw calls follow this change.
                        If ds.Tables("DataHeader").Rows(0)("AUTO_EXTEND_FLG") = 0 Then
                            ds.Tables("DataHeader").Rows(0)("AUTO_EXTEND_FLG") = 1
                            targetButton.BackColor = Color.Green
                        Else
                            ds.Tables("DataHeader").Rows(0)("AUTO_EXTEND_FLG") = 0
                            targetButton.BackColor = Color.Black
                        End If
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン105（テーブル異動）
                '==============================================================================
                Case 105

                    If ds.Tables("DataDetails").Rows.Count > 0 Then

                        ' Passes ListMode 1 to the table list. The picked TABLE_NO and TABLE_NAME
                        ' are read only when the result is OK.
                        Dim targetForm As New TableSelectList
                        targetForm.ListMode = 1

                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK

                                ' subDataUpdate runs before TABLE_TO_TABLE, so the move starts
                                ' from the session data as just updated. The move goes from the
                                ' header's current TABLE_NO to the table picked in the list.
                                subDataUpdate()

                                TABLE_TO_TABLE(ds.Tables("DataHeader").Rows(0).Item("TABLE_NO"), targetForm.TABLE_NO, targetForm.TABLE_NAME)

                                targetForm.Close()
                                targetForm.Dispose()

                                ' Setting this form's DialogResult closes it as a modal form with
                                ' OK and returns control to whatever code showed it.
                                DialogResult = DialogResult.OK

                            ' Only the OK, Cancel and Abort results are handled; any other result
                            ' matches no Case here.
                            Case DialogResult.Cancel
                                targetForm.Close()
                                targetForm.Dispose()
                            Case DialogResult.Abort
                                targetForm.Close()
                                targetForm.Dispose()
                        End Select
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン106（金額調整）
                '==============================================================================
                Case 106

                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        ' EntryNum is seeded with the current ADJUST_AMOUNT, so the user edits the
                        ' existing value rather than starting from blank.
                        Dim dd As New EntryNum

                        dd.ENTRY_LABEL = "金額調整"
                        dd.ENTRY_NUM = ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT")

                        Select Case dd.ShowDialog()
                            ' Only OK writes ENTRY_NUM back to the header. Cancel and Abort keep
                            ' the old amount but still run the full redraw.
                            Case DialogResult.OK
                                ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT") = dd.ENTRY_NUM
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Cancel
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Abort
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                        End Select
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン107（割引）
                '==============================================================================
                Case 107

                    If ds.Tables("DataDetails").Rows.Count > 0 Then

                        ' The discount list returns a percent discount and an amount discount,
                        ' each with a code, a value and a memo. All seven header fields are set
                        ' together on OK.
                        Dim targetForm As New DiscountSelectList
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_CODE") = targetForm.DISCOUNT_PERCENT_CODE
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") = targetForm.DISCOUNT_PERCENT
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = targetForm.DISCOUNT_PERCENT_AMOUNT
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_MEMO") = targetForm.DISCOUNT_PERCENT_MEMO
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT_CODE") = targetForm.DISCOUNT_AMOUNT_CODE
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT") = targetForm.DISCOUNT_AMOUNT
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT_MEMO") = targetForm.DISCOUNT_AMOUNT_MEMO
                                targetForm.Close()
                                targetForm.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            ' Cancel clears both discounts by zeroing the codes and values and
                            ' emptying the memos, so cancelling the list removes any discount
                            ' already on the bill. Abort leaves all seven fields unchanged.
                            Case DialogResult.Cancel
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_CODE") = 0
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") = 0
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = 0
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_MEMO") = ""
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT_CODE") = 0
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT") = 0
                                ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT_MEMO") = ""
                                targetForm.Close()
                                targetForm.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Abort
                                targetForm.Close()
                                targetForm.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                        End Select
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If


                '==============================================================================
                'ボタン108（未使用）
                '==============================================================================
                Case 108

                '==============================================================================
                'ボタン109（サ料率変更）
                '==============================================================================
                Case 109

                    ' Follows the same pattern as button 106 for SUBTOTAL_SERVICE_RATE. For
                    ' example, entering 10 and pressing OK stores 10 in the header before the
                    ' redraw.
                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        Dim dd As New EntryNum

                        dd.ENTRY_LABEL = "サ料率変更"
                        dd.ENTRY_NUM = ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE")

                        Select Case dd.ShowDialog()
                            Case DialogResult.OK
                                ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") = dd.ENTRY_NUM
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Cancel
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Abort
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                        End Select
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン110（預り金）
                '==============================================================================
                Case 110
                    ' Follows the same pattern as button 106 for DEPOSIT_AMOUNT; only OK replaces
                    ' the stored amount.
                    If ds.Tables("DataDetails").Rows.Count > 0 Then
                        Dim dd As New EntryNum

                        dd.ENTRY_LABEL = "預り金"
                        dd.ENTRY_NUM = ds.Tables("DataHeader").Rows(0)("DEPOSIT_AMOUNT")

                        Select Case dd.ShowDialog()
                            Case DialogResult.OK
                                ds.Tables("DataHeader").Rows(0)("DEPOSIT_AMOUNT") = dd.ENTRY_NUM
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Cancel
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            Case DialogResult.Abort
                                dd.Close()
                                dd.Dispose()
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                        End Select
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If

                '==============================================================================
                'ボタン111（名前）
                '==============================================================================
                Case 111

                    ' This branch runs even when there are no detail rows. The list receives the
                    ' form's TABLE_NO and ENTRY_TIME, and its result is saved in selectResult so
                    ' the list can be disposed before branching. Only OK triggers the redraw.
                    Dim targetForm As New CustomerSelectList
                    targetForm.TABLE_NO = TABLE_NO
                    targetForm.ENTRY_TIME = ENTRY_TIME
                    Dim selectResult As DialogResult = targetForm.ShowDialog()
                    targetForm.Close()
                    targetForm.Dispose()
                    Select Case selectResult
                        Case DialogResult.Cancel
                        Case DialogResult.Abort
                        Case DialogResult.OK

                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()

                    End Select


                '==============================================================================
                'ボタン112（お客様情報）
                '==============================================================================
                Case 112

                    ' Passes ListMode 2 to the history list. The dialog result is ignored and
                    ' nothing is redrawn afterwards.
                    Try
                        Dim targetForm As New CustomerHistoryList
                        targetForm.ListMode = 2
                        targetForm.ShowDialog()
                        targetForm.Close()
                        targetForm.Dispose()
                    Catch ex As Exception
                        Dim messageForm As New MessageFormBox
                        messageForm.MessageText = ex.Message
                        messageForm.MessageMode = 0
                        messageForm.ShowDialog()
                        messageForm.Close()
                        messageForm.Dispose()

                    End Try

                '==============================================================================
                'ボタン113（予約情報）
                '==============================================================================
                Case 113


                '==============================================================================
                'ボタン114（未使用）
                '==============================================================================
                Case 114


                '==============================================================================
                'ボタン115（未使用）
                '==============================================================================
                Case 115


                '==============================================================================
                'ボタン201（会計）
                '==============================================================================
                Case 201

                    ' Checkout works only when BUSINESS_DAY in the first DataControl row equals
                    ' BUSINESS_DAY in the header. Otherwise a message is shown, and Return ends
                    ' the click before the details are checked.
                    If ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") <> ds.Tables("DataHeader").Rows(0)("BUSINESS_DAY") Then
                        Dim messageForm As New MessageFormBox
                        messageForm.MessageText = "当日データではありませんので処理できません"
                        messageForm.MessageMode = 1
                        messageForm.ShowDialog()
                        messageForm.Close()
                        messageForm.Dispose()
                        Return
                    End If

                    If ds.Tables("DataDetails").Rows.Count > 0 Then   '明細があるか


                        ' A CHECK_NO above 0 takes the void path; a CHECK_NO of 0 or less takes
                        ' the path chosen by ACT_MODE.
                        If CHECK_NO > 0 Then


                            ' A header already marked VOID_FLG 1 is refused before CHECK_TO_VOID
                            ' runs, so this handler never calls CHECK_TO_VOID for a bill already
                            ' flagged as voided.
                            If ds.Tables("DataHeader").Rows(0)("VOID_FLG") = 1 Then
                                Dim messageForm As New MessageFormBox
                                messageForm.MessageText = "取消済みです"
                                messageForm.MessageMode = 1
                                messageForm.ShowDialog()
                                messageForm.Close()
                                messageForm.Dispose()
                                Return

                            End If

                            ' Only a True result from CHECK_TO_VOID closes the form with OK. On
                            ' False, a message is shown, Return ends the click, and the form stays
                            ' open.
                            If CHECK_TO_VOID() = True Then


                                Dim messageForm As New MessageFormBox
                                messageForm.MessageText = "取消ました"
                                messageForm.MessageMode = 1
                                messageForm.ShowDialog()
                                messageForm.Close()
                                messageForm.Dispose()

                                DialogResult = DialogResult.OK

                            Else
                                Dim messageForm As New MessageFormBox
                                messageForm.MessageText = "取消処理できませんでした"
                                messageForm.MessageMode = 1
                                messageForm.ShowDialog()
                                messageForm.Close()
                                messageForm.Dispose()
                                Return

                            End If




                        Else
                            ' ACT_MODE 1 closes the form with OK at once, without saving or
                            ' printing. Any other value saves first and may print to the kitchen.
                            Select Case ACT_MODE
                                Case 1 '伝票一覧から

                                    DialogResult = DialogResult.OK

                                Case Else 'レジから

                                    subDataUpdate()   'セッション情報に反映


                                    ' Kitchen printing starts only if at least one detail row has
                                    ' PRINT_FLG 0 and ACTIVATION_FLG 0 or 1. The query below then
                                    ' selects rows by the same two flags.
                                    If Not ds.Tables("DataDetails").Select("PRINT_FLG = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Length = 0 Then

                                        Dim objInterface As New InterfaceMulti

                                        ' The query joins each header to its detail rows on
                                        ' company, section type, section and table number, and
                                        ' each detail to its item master row where MULTI_CODE
                                        ' equals ITEM_CODE. As a result, each selected line
                                        ' carries the item's KITCHEN_PRINTER and
                                        ' KITCHEN_PRINT_SHEET values.
                                        Dim targetSql As String = "SELECT DataHeader.TABLE_NAME, DataHeader.GUEST_NUMBER, DataDetails.MULTI_NAME, DataDetails.QUANTITY, DataDetails.STAFF_NAME, DataDetails.START_TIME, MasterItem.KITCHEN_PRINTER, MasterItem.KITCHEN_PRINT_SHEET"
                                        targetSql += " FROM DataHeader INNER JOIN"
                                        targetSql += " DataDetails ON DataHeader.CORP_CODE = DataDetails.CORP_CODE AND DataHeader.SECTYPE_CODE = DataDetails.SECTYPE_CODE AND"
                                        targetSql += " DataHeader.SECTION_CODE = DataDetails.SECTION_CODE AND DataHeader.TABLE_NO = DataDetails.TABLE_NO INNER JOIN"
                                        targetSql += " MasterItem ON DataDetails.CORP_CODE = MasterItem.CORP_CODE AND DataDetails.SECTYPE_CODE = MasterItem.SECTYPE_CODE AND"
                                        targetSql += " DataDetails.SECTION_CODE = MasterItem.SECTION_CODE AND DataDetails.MULTI_CODE = MasterItem.ITEM_CODE"
                                        ' Filter values come from the first DataUser row, the
                                        ' first DataControl row and the form's TABLE_NO, and are
                                        ' joined into the SQL text without quotes. They therefore
                                        ' have to be numeric for the statement to parse; for
                                        ' example, TABLE_NO 12 appends "AND DataHeader.TABLE_NO =
                                        ' 12".
                                        targetSql &= " WHERE DataHeader.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                                        targetSql &= " AND DataHeader.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                                        targetSql &= " AND DataHeader.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                                        targetSql &= " AND DataHeader.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                                        targetSql &= " AND DataHeader.TABLE_NO = " & TABLE_NO
                                        targetSql &= " AND DataDetails.PRINT_FLG = 0"
                                        targetSql &= " AND (DataDetails.ACTIVATION_FLG = 0 OR DataDetails.ACTIVATION_FLG = 1)"

                                        ' DataBaseRead loads the rows into ds under the name
                                        ' KITCHEN, and the same name is then passed to
                                        ' PrintSelect. Results -1 and 0 skip printing; any other
                                        ' result prints.
                                        Select Case objInterface.DataBaseRead(targetSql, ds, "KITCHEN", -1, False, 0)

                                            Case -1
                                            Case 0
                                            Case Else
                                                Dim targetForm As New ReceiptPrint
                                                targetForm.PrintSelect("KITCHEN")

                                        End Select
                                    End If
                                    ' The form closes with OK whether or not the kitchen print
                                    ' ran, including when no detail row matched the flag filter.
                                    DialogResult = DialogResult.OK
                            End Select

                        End If
                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If


                '==============================================================================
                'ボタン202（テーブル戻し：メインの動き）
                '==============================================================================
                Case 202

                    ' Uses the same business-day guard as button 201: the day must match before
                    ' anything else runs.
                    If ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") <> ds.Tables("DataHeader").Rows(0)("BUSINESS_DAY") Then
                        Dim messageForm As New MessageFormBox
                        messageForm.MessageText = "当日データではありませんので処理できません"
                        messageForm.MessageMode = 1
                        messageForm.ShowDialog()
                        messageForm.Close()
                        messageForm.Dispose()
                        Return
                    End If

                    If ds.Tables("DataDetails").Rows.Count > 0 Then '明細あるか

                        If CHECK_NO > 0 Then '伝票から入ってきた

                            ' On False, the failure message is shown and the form stays open; only
                            ' a successful CHECK_TO_TABLE sets DialogResult to OK.
                            If CHECK_TO_TABLE() = False Then

                                Dim messageForm As New MessageFormBox
                                messageForm.MessageText = "テーブルに戻せませんでした"
                                messageForm.MessageMode = 1
                                messageForm.ShowDialog()
                                messageForm.Close()
                                messageForm.Dispose()

                            Else

                                Dim messageForm As New MessageFormBox
                                messageForm.MessageText = "テーブルに戻しました"
                                messageForm.MessageMode = 1
                                messageForm.ShowDialog()
                                messageForm.Close()
                                messageForm.Dispose()
                                DialogResult = DialogResult.OK

                            End If


                        Else   'レジからの処理


                            ' Without a CHECK_NO, the data are saved with subDataUpdate first,
                            ' then the ONTABLE print runs, and then the form closes with OK.
                            subDataUpdate()

                            Dim targetForm As New ReceiptPrint
                            targetForm.PrintSelect("ONTABLE")


                            DialogResult = DialogResult.OK


                        End If

                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If


                '==============================================================================
                'ボタン203（会計：メインの動き）
                '==============================================================================
                Case 203

                    If ds.Tables("DataDetails").Rows.Count > 0 Then '明細があるか

                        ' With a CHECK_NO, the user picks one of two outputs. Yes adds one to
                        ' REPRINT_COUNT, saves it with SalesDataReUpdate and then prints RECEIPT.
                        ' No prints RECEIPTCHECK without saving. Any other result only disposes
                        ' the dialog.
                        If CHECK_NO > 0 Then


                            Dim targetForm As New EntrySelectAction
                            targetForm.SelectionText = "処理を選択して下さい"
                            targetForm.SelectionMode = 2
                            targetForm.Selection1 = "伝票"
                            targetForm.Selection2 = "領収書"
                            Select Case targetForm.ShowDialog()
                                Case DialogResult.Yes

                                    targetForm.Close()
                                    targetForm.Dispose()
                                    ds.Tables("DataHeader").Rows(0)("REPRINT_COUNT") += 1
                                    SalesDataReUpdate()


                                    Dim rptForm As New ReceiptPrint
                                    rptForm.PrintSelect("RECEIPT")


                                Case DialogResult.No
                                    targetForm.Close()
                                    targetForm.Dispose()
                                    Dim rptForm As New ReceiptPrint
                                    rptForm.PrintSelect("RECEIPTCHECK")

                                Case Else
                                    targetForm.Close()
                                    targetForm.Dispose()

                            End Select


                        Else

                            ' Without a CHECK_NO, the caption of Button203 works as state. After a
                            ' payment below, the caption is set to the receipt label, so the next
                            ' click prints RECEIPTCHECK instead of opening the payment dialog
                            ' again.
                            If Button203.Text = "領収書" Then

                                Dim rptForm As New ReceiptPrint
                                rptForm.PrintSelect("RECEIPTCHECK")

                            Else '会計ボタンになっている場合の動き

                                ' Only an OK from the payment dialog records the sale; any other
                                ' result disposes the dialog and leaves the bill open for editing.
                                Dim targetForm As New AccountPayment
                                ' The amount to pay is the text of Label29 with the yen sign
                                ' removed; for example, 3500円 gives 3500.
                                targetForm.ClaimAmount = Replace(Label29.Text, "円", "")
                                Select Case targetForm.ShowDialog()
                                    Case DialogResult.OK


                                        targetForm.Close()
                                        targetForm.Dispose()

                                        ' After payment, editing is locked: the staff and table
                                        ' buttons, the listed panels, buttons 201 and 202 and the
                                        ' menu grid are disabled, and the grid's selection is
                                        ' cleared.
                                        ButtonStaff.Enabled = False
                                        ButtonTable.Enabled = False
                                        Panel1.Enabled = False
                                        Panel3.Enabled = False
                                        Panel7.Enabled = False
                                        Panel6.Enabled = False
                                        Panel4.Enabled = False
                                        Panel5.Enabled = False
                                        Button201.Enabled = False
                                        Button202.Enabled = False

                                        Button203.Text = "領収書"

                                        DataGridViewMenu.ClearSelection()
                                        DataGridViewMenu.Enabled = False

                                        ' HeaderDisplay runs before SalesDataUpdate and the
                                        ' RECEIPT print. Panel5 is turned back on only after the
                                        ' print, so it stays disabled while the sales data are
                                        ' written and printed.
                                        HeaderDisplay()

                                        SalesDataUpdate()

                                        Dim rptForm As New ReceiptPrint
                                        rptForm.PrintSelect("RECEIPT")

                                        Panel5.Enabled = True

                                    Case Else
                                        targetForm.Close()
                                        targetForm.Dispose()
                                End Select


                            End If


                        End If

                    Else
                        Dim targetForm As New MessageFormBox
                        targetForm.MessageText = "明細が入力されていません"
                        targetForm.MessageMode = 1
                        Select Case targetForm.ShowDialog()
                            Case DialogResult.OK
                            Case DialogResult.Cancel
                            Case DialogResult.Abort
                            Case DialogResult.Retry
                            Case DialogResult.Ignore
                            Case DialogResult.Yes
                            Case DialogResult.No
                        End Select
                        targetForm.Close()
                        targetForm.Dispose()
                    End If


                '==============================================================================
                'ボタン204（キャンセル）
                '==============================================================================
                Case 204

                    ' With no dsReservationBackup, the DataDetails rows are cleared but the table
                    ' is kept. With a backup, the current DataDetails table is removed if
                    ' fncDataSetCheck reports it, and the backup table is then added to ds in its
                    ' place.
                    If IsNothing(dsReservationBackup) Then

                        'キャンセル
                        ds.Tables("DataDetails").Clear()

                    Else
                        If fncDataSetCheck(ds, "DataDetails") = True Then
                            ds.Tables.Remove("DataDetails")
                        End If

                        ds.Tables.Add(dsReservationBackup)

                    End If

                    ' The form closes with Cancel in both cases, including when there were no
                    ' detail rows at all.
                    DialogResult = DialogResult.Cancel


            End Select

        Catch ex As Exception
            ' Changes already made to ds before the failing step stay in place, and the form
            ' remains open unless DialogResult was set before the exception.
            Dim messageForm As New MessageFormBox
            messageForm.MessageText = ex.Message
            messageForm.MessageMode = 0
            messageForm.ShowDialog()
            messageForm.Close()
            messageForm.Dispose()

        End Try

    End Sub


End Class
