' Handles clicks in the order-details grid, writes the bill summary from the header table into the
' form's labels, and loads category button captions for the current page. All three methods share
' the dataset ds, which holds DataDetails, DataDetailsDisplay, DataHeader, MasterPreset, DataUser
' and the two position tables, along with the form fields CHECK_NO, TABLE_NO, ENTRY_TIME and
' CategoryPage. A grid click is routed first by the clicked column and then by the row's
' DISPLAY_KBN value. After any change it calls subDataTableCreate, subHeaderUpdate and
' HeaderDisplay in that order, so the labels are rewritten last from whatever DataHeader then
' holds. Each method catches its own exceptions and shows the message in a MessageFormBox with
' mode 0.
Imports System.Data.SqlServerCe

Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The clicked column picks the action on the clicked row. Any exception is caught and shown
    ''' in a message box.
    ''' </summary>
    Private Sub DataGridViewMenu_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewMenu.CellClick

        Try

            ' A click on the column header row arrives with RowIndex -1. Leaving here prevents a
            ' Rows(-1) lookup further down.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            Select Case e.ColumnIndex
                Case 0 'お客様明細

                    Dim DetailsSelectList As New DetailsSelectList

                    ' When CHECK_NO is above 0, the details dialog opens in check mode, and
                    ' columns 1 to 5 return immediately. In that state, column 0 is the only one
                    ' that still does anything.
                    If CHECK_NO > 0 Then
                        DetailsSelectList.CHECK_MODE = True
                    Else
                        DetailsSelectList.CHECK_MODE = False
                    End If

                    DetailsSelectList.TABLE_NO = TABLE_NO
                    DetailsSelectList.ENTRY_TIME = ENTRY_TIME
                    DetailsSelectList.ROW_INDEX = e.RowIndex

                    ' ShowDialog blocks until the dialog closes, and only then are Close and
                    ' Dispose called. OK, Cancel and Abort all run the same refresh, while any
                    ' other result leaves the grid and labels as they were.
                    Dim ReturnedDialogValue As DialogResult = DetailsSelectList.ShowDialog
                    DetailsSelectList.Close()
                    DetailsSelectList.Dispose()

                    '/* データ反映 */
                    Select Case ReturnedDialogValue
                        Case Windows.Forms.DialogResult.OK
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()
                        Case Windows.Forms.DialogResult.Cancel
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()
                        Case Windows.Forms.DialogResult.Abort
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()
                    End Select

                ' For a DISPLAY_KBN 1 row, column 1 calls ExtensionIndividual with the row's guest
                ' code, guest name and 1. Column 2 makes the same call with 0.5. DISPLAY_KBN 2
                ' does nothing in either column.
                Case 1
                    If CHECK_NO > 0 Then
                        Exit Sub
                    End If

                    Select Case ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("DISPLAY_KBN")
                        Case Is = 1
                            ExtensionIndividual(ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_CODE"), ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_NAME"), 1)
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()
                        Case Is = 2
                        Case Is = 3
                            ' Only ungrouped rows, where GROUP_NO is 0, are passed to
                            ' ExtensionFood. Grouped rows fall through with no action and no
                            ' refresh.
                            If ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GROUP_NO") = 0 Then '/* 野菜以外のグループ化されていないお料理*/
                                ' MULTI_CODE and STAFF_CODE are assigned to Integer variables, so
                                ' non-numeric or DBNull values throw here and end up in the Catch.
                                Dim MultiCode As Integer = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("MULTI_CODE")
                                Dim StaffCode As Integer = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("STAFF_CODE")
                                ExtensionFood(MultiCode, StaffCode)
                                subDataTableCreate()
                                subHeaderUpdate()
                                HeaderDisplay()
                            End If
                            Exit Sub
                    End Select

                Case 2

                    If CHECK_NO > 0 Then
                        Exit Sub
                    End If

                    Select Case ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("DISPLAY_KBN")
                        Case Is = 1
                            ' Same path as column 1, except that 0.5 is passed as the third
                            ' argument to ExtensionIndividual.
                            ExtensionIndividual(ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_CODE"), ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_NAME"), 0.5)
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()
                        Case Is = 2
                        Case Is = 3
                    End Select

                Case 3

                    If CHECK_NO > 0 Then
                        Exit Sub
                    End If

                    Select Case ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("DISPLAY_KBN")
                        Case Is = 1

                            Dim NominateSelectList As New NominateSelectList

                            NominateSelectList.ACT_MODE = ACT_MODE
                            NominateSelectList.TABLE_NO = TABLE_NO
                            ' The dialog's ENTRY_TIME comes from the clicked row's START_TIME, not
                            ' from the form's ENTRY_TIME field that column 0 passes.
                            NominateSelectList.ENTRY_TIME = ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("START_TIME")
                            NominateSelectList.CUSTOMER_CODE = ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_CODE")
                            NominateSelectList.CUSTOMER_NAME = ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_NAME")

                            ' Filtering on GUEST_CODE and sorting by START_TIME descending makes
                            ' Rows(0) this guest's latest entry, so DEFAULT_MINUTE and QUANTITY
                            ' come from it. With no matching row, Rows(0) throws, the Catch
                            ' shows the message, and the dialog never opens.
                            Dim Rows() As DataRow = ds.Tables("DataDetails").Select("GUEST_CODE = " & ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("GUEST_CODE"), "START_TIME DESC")
                            NominateSelectList.DEFAULT_MINUTE = Rows(0).Item("DEFAULT_MINUTE")
                            NominateSelectList.QUANTITY = Rows(0).Item("QUANTITY")

                            ' Like the details dialog, OK, Cancel and Abort each trigger the
                            ' three-step refresh, and any other result skips it.
                            Dim ReturnedDialogValue As DialogResult = NominateSelectList.ShowDialog
                            NominateSelectList.Close()
                            NominateSelectList.Dispose()

                            '/* 反映 */
                            Select Case ReturnedDialogValue
                                Case Windows.Forms.DialogResult.OK
                                    subDataTableCreate()
                                    subHeaderUpdate()
                                    HeaderDisplay()
                                Case Windows.Forms.DialogResult.Cancel
                                    subDataTableCreate()
                                    subHeaderUpdate()
                                    HeaderDisplay()
                                Case Windows.Forms.DialogResult.Abort
                                    subDataTableCreate()
                                    subHeaderUpdate()
                                    HeaderDisplay()
                            End Select

                        Case Is = 2
                        Case Is = 3
                            ' In column 3, a DISPLAY_KBN 3 row goes to ExtensionFood without the
                            ' GROUP_NO = 0 test that column 1 applies.
                            Dim MultiCode As Integer = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("MULTI_CODE")
                            Dim StaffCode As Integer = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("STAFF_CODE")
                            ExtensionFood(MultiCode, StaffCode)
                            subDataTableCreate()
                            subHeaderUpdate()
                            HeaderDisplay()

                    End Select

                ' Column 4 acts only on DISPLAY_KBN 3 rows. A row with SET_FLG 1 is left
                ' unchanged, and any other row has its TO_TARGET flag toggled between 0 and 1.
                Case 4 '/* ※他用/税込内 指定 */
                    If CHECK_NO > 0 Then
                        Exit Sub
                    End If

                    If ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("DISPLAY_KBN") = 3 Then
                        If ds.Tables("DataDetailsDisplay").Rows(e.RowIndex).Item("SET_FLG") = 1 Then
                            Exit Sub
                        End If

                        ' Every DataDetails row that shares the clicked row's MULTI_CODE is
                        ' updated, so all the detail lines behind one displayed line switch
                        ' together. For example, if UNNIT_PRICE_CHANGE returns 500 for "TO" and
                        ' QUANTITY is 3, then AMOUNT becomes 1500, GROUP_UNNIT_PRICE becomes 500
                        ' and GROUP_AMOUNT becomes 1500.
                        If ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("TO_TARGET") = 0 Then
                            For Each row In ds.Tables("DataDetails").Rows
                                If row("MULTI_CODE") = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("MULTI_CODE") Then
                                    row("TO_TARGET") = 1
                                    row("UNNIT_PRICE") = UNNIT_PRICE_CHANGE(row("MULTI_CODE"), "TO")
                                    ' AMOUNT is computed after UNNIT_PRICE has been assigned, so
                                    ' it multiplies the new price. The group fields are then
                                    ' overwritten with the single-line values.
                                    row("AMOUNT") = row("UNNIT_PRICE") * row("QUANTITY")
                                    row("GROUP_UNNIT_PRICE") = row("UNNIT_PRICE")
                                    row("GROUP_AMOUNT") = row("AMOUNT")
                                End If
                            Next
                        Else
                            ' This is the reverse toggle: TO_TARGET goes back to 0, and the price
                            ' is requested with "NON_TO" before AMOUNT and the group fields are
                            ' recomputed the same way.
                            For Each row In ds.Tables("DataDetails").Rows
                                If row("MULTI_CODE") = ds.Tables("DataDetailsDisplay").Rows(Convert.ToInt32(e.RowIndex)).Item("MULTI_CODE") Then
                                    row("TO_TARGET") = 0
                                    row("UNNIT_PRICE") = UNNIT_PRICE_CHANGE(row("MULTI_CODE"), "NON_TO")
                                    row("AMOUNT") = row("UNNIT_PRICE") * row("QUANTITY")
                                    row("GROUP_UNNIT_PRICE") = row("UNNIT_PRICE")
                                    row("GROUP_AMOUNT") = row("AMOUNT")
                                End If
                            Next
                        End If

                        ' The refresh runs once, after every matching row has been edited, and not
                        ' once per row.
                        subDataTableCreate()
                        subHeaderUpdate()
                        HeaderDisplay()
                    End If

                Case 5
                    If CHECK_NO > 0 Then
                        Exit Sub
                    End If

            End Select

        Catch ex As Exception
            ' An exception from any branch ends the handler here, so the dialog refresh calls
            ' after the failure point never run.
            Dim ERR_MessageFormBox As New MessageFormBox
            ERR_MessageFormBox.MessageText = ex.Message
            ERR_MessageFormBox.MessageMode = 0 ' // 確認情報 // 1:エラー情報 // 2:警告情報 // 3:スタッフ呼び出し // 4: 確認削除
            ERR_MessageFormBox.ShowDialog()
            ERR_MessageFormBox.Close()  '/* フォームクローズ */
            ERR_MessageFormBox.Dispose()
        End Try

    End Sub

    '/* データをラベルに表示 */
    Private Sub HeaderDisplay()

        Try

            ' With no header row, every label keeps its previous text.
            If ds.Tables("DataHeader").Rows.Count > 0 Then

                Label2.Text = ds.Tables("DataHeader").Rows(0).Item("TABLE_NAME")

                ' Button104 turns green when AUTO_EXTEND_FLG is 1. This method never sets the
                ' colour back.
                If ds.Tables("DataHeader").Rows(0).Item("AUTO_EXTEND_FLG") = 1 Then
                    Button104.BackColor = Color.Green
                End If

                If IsDBNull(ds.Tables("DataHeader").Rows(0).Item("START_TIME")) Then
                    Label3.Text = "　"
                Else
                    ' The format "H時m分" drops leading zeros, so a START_TIME of 9:05 shows as
                    ' "9時5分".
                    Label3.Text = CDate(ds.Tables("DataHeader").Rows(0).Item("START_TIME")).ToString("H時m分")
                End If

                '/* 時間 */
                If IsDBNull(ds.Tables("DataHeader").Rows(0).Item("START_TIME")) Then
                    Label6.Text = ""
                Else
                    ' The elapsed time is ENTRY_TIME minus START_TIME. Hours is only the hour
                    ' component (0 to 23), so whole days are dropped. For example, 19:15 to 21:40
                    ' gives "2時間25分", and a 40-minute span gives "40分". If ENTRY_TIME is earlier
                    ' than START_TIME, Hours is not above 0 and only the negative minutes are
                    ' shown.
                    Dim TimeSPA As System.TimeSpan = ENTRY_TIME.Subtract(CDate(ds.Tables("DataHeader").Rows(0).Item("START_TIME")))

                    If TimeSPA.Hours > 0 Then
                        Label6.Text = TimeSPA.Hours & "時間" & TimeSPA.Minutes & "分"
                    Else
                        Label6.Text = TimeSPA.Minutes & "分"
                    End If
                End If

                ' "#,0" adds thousands separators and rounds away the fraction, so 1234 people
                ' shows as "1,234名".
                Label5.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("GUEST_NUMBER")).ToString("#,0名")  '/* 人数 */
                Label39.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT")).ToString("#,0円") '/* 小計 */
                ' Label7 shows the percent discount plus the fixed discount, and Label3900 shows
                ' the subtotal minus both. For example, a subtotal of 10000 with discounts of 1000
                ' and 500 shows "1,500円" and "8,500円".
                Label7.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT")).ToString("#,0円") '/* 割引 */
                Label3900.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_AMOUNT") - (ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("DISCOUNT_AMOUNT"))).ToString("#,0円") '/* 小計2 */

                Label41.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_SERVICE_AMOUNT")).ToString("#,0円") '/* サービス料 */
                Label40.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT")).ToString("#,0円")          '/* 合計 */

                '/* 消費税 */
                Label50.Text = ds.Tables("MasterPreset").Rows(0).Item("CTAX_RATE") & "%" & "内消費税"
                ' The tax-rate captions read MasterPreset row 0. If that table is empty, this
                ' throws, and the labels after it are left unchanged.
                Label46.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_AMOUNT")).ToString("#,0円")

                '/* 軽減税 */
                Label49.Text = ds.Tables("MasterPreset").Rows(0).Item("RTAX_RATE") & "%" & "内消費税"
                Label45.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_AMOUNT")).ToString("#,0円")

                '/* 請求額 */
                Label43.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")).ToString("#,0円") '/* 請求額 合計 */
                ' Label43 shows the total plus both adjustments, and Label44 shows the two
                ' adjustments on their own.
                Label44.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")).ToString("#,0円") '/*  内費用(税別) */

                '/* デポジット額 */
                Label30.Text = CDec(ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT")).ToString("#,0円")

                Dim IntInvoice As Integer = CInt(ds.Tables("DataHeader").Rows(0).Item("TOTAL_AMOUNT")) + CInt(ds.Tables("DataHeader").Rows(0).Item("ADJUST_AMOUNT")) + CInt(ds.Tables("DataHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT"))
                Dim IntPayment As Integer = CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT")) + CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT")) + CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT")) + CInt(ds.Tables("DataHeader").Rows(0).Item("DEPOSIT_AMOUNT"))

                If IntInvoice > IntPayment Then
                    Label34.Text = "残　額"
                    Label29.Text = (IntInvoice - IntPayment).ToString("#,0円")
                Else
                    Label34.Text = "釣　銭"
                    Label29.Text = (IntPayment - IntInvoice).ToString("#,0円")
                End If

                '/* 入金 1 */
                LabelPayName1.Text = ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME")
                ' A payment amount of zero or less leaves its amount label blank. Slot 1 gets an
                ' empty string, while slots 2 and 3 get a full-width space.
                If ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT") > 0 Then
                    LabelPayAmt1.Text = CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT")).ToString("#,0円")
                Else
                    LabelPayAmt1.Text = ""
                End If

                '/* 入金 2 */
                LabelPayName2.Text = ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME")
                If ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT") > 0 Then
                    LabelPayAmt2.Text = CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT")).ToString("#,0円")
                Else
                    LabelPayAmt2.Text = "　"
                End If

                '/* 入金 3 */
                LabelPayName3.Text = ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME")
                If ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT") > 0 Then
                    LabelPayAmt3.Text = CInt(ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT")).ToString("#,0円")
                Else
                    LabelPayAmt3.Text = "　"
                End If

            End If

        Catch ex As Exception
            Dim ERR_MessageFormBox As New MessageFormBox
            ERR_MessageFormBox.MessageText = ex.Message
            ERR_MessageFormBox.MessageMode = 0 ' // 確認情報 // 1:エラー情報 // 2:警告情報 // 3:スタッフ呼び出し // 4: 確認削除
            ERR_MessageFormBox.ShowDialog()
            ERR_MessageFormBox.Close()  '/* フォームクローズ */
            ERR_MessageFormBox.Dispose()
        End Try
    End Sub

    '/* オーダーアイテムのボタンネーム設定 */
    Private Sub CategoryButtonSetting()

        Dim InterfaceMulti As New InterfaceMulti
        Dim ReturnCode As Integer

        Try

            '/* マスタカテゴリー位置からカテゴリー名を取得 */
            Dim SqlA As String = "SELECT *"
            SqlA &= " FROM MasterCategoryPosition"
            ' The corporation, section type and section codes from DataUser row 0 are concatenated
            ' straight into the SQL text. If DataUser has no row, this throws before any query
            ' runs.
            SqlA &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SqlA &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SqlA &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SqlA &= " ORDER BY CATEGORY_PAGE, CATEGORY_POSITION"

            ' DataBaseRead loads the query result into ds under the given table name. A return of
            ' -1 stops the method before any button caption changes.
            ReturnCode = InterfaceMulti.DataBaseRead(SqlA, ds, "MasterCategoryPosition", -1, False, 0)
            If ReturnCode = -1 Then
                Exit Sub
            End If

            '/* マスタアイテム位置からアイテム名を取得 */
            Dim SqlB As String = "SELECT *"
            SqlB &= " FROM MasterItemPosition"
            SqlB &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SqlB &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SqlB &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' The item positions are loaded into ds under MasterItemPosition with the same filter.
            ' The caption loop below reads only the category table.
            ReturnCode = InterfaceMulti.DataBaseRead(SqlB, ds, "MasterItemPosition", -1, False, 0)
            If ReturnCode = -1 Then
                Exit Sub
            End If

            ' Only categories on the current CategoryPage are used. Each CATEGORY_POSITION maps to
            ' a control in Panel6 named "Button" plus the position padded to four digits, so
            ' position 12 becomes "Button0012".
            Dim RowsA As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
            Dim ii As Integer = 0

            While ii < RowsA.Length
                ' If no control in Panel6 has that name, Controls returns Nothing and setting Text
                ' throws. The Catch below then reports the error, and any captions already set
                ' stay as they are.
                Me.Panel6.Controls("Button" & CInt(RowsA(ii).Item("CATEGORY_POSITION")).ToString("0000")).Text = RowsA(ii).Item("CATEGORY_NAME")
                ii += 1
            End While


        Catch ex As Exception
            Dim ERR_MessageFormBox As New MessageFormBox
            ERR_MessageFormBox.MessageText = ex.Message
            ERR_MessageFormBox.MessageMode = 0 ' // 確認情報 // 1:エラー情報 // 2:警告情報 // 3:スタッフ呼び出し // 4: 確認削除
            ERR_MessageFormBox.ShowDialog()
            ERR_MessageFormBox.Close()  '/* フォームクローズ */
            ERR_MessageFormBox.Dispose()
            Exit Sub
        End Try

    End Sub

End Class
