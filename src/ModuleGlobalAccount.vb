''' <summary>
''' Builds order-detail lines and recalculates their prices. Corporation, section, terminal and
''' business day come from the DataUser and DataControl tables, and item, staff and guest values
''' come from the master tables. Each add routine fills one new DataDetails row, numbers it one
''' above the current row count and appends it as its last step, so a failure part-way adds nothing.
''' ExtensionFood and ExtensionSet find the newest matching line and append a follow-on line.
''' ExtensionSet also sets ACTIVATION_FLG to 1 on the lines it extends and calls
''' ExtensionCustomerAdd before ExtensionStaffAdd, so staff lines reuse the guest's minutes.
''' </summary>
Module ModuleGlobalAccount
    ''' <summary>
    ''' Returns the master PRICE of ITEM_CODE as it should read under TAX_CHANGE_MODE. It returns -1
    ''' when the read fails, when the mode is unknown for a taxed item, or when any step throws.
    ''' Items with CTAX_TARGET = 1 are checked first, so an item flagged for both taxes is priced by
    ''' the CTAX branch only. An item with neither flag returns its stored price for any mode,
    ''' including unknown ones. Every tax amount is truncated toward zero with Fix rather than
    ''' rounded.
    ''' </summary>
    Public Function UNNIT_PRICE_CHANGE(ByVal ITEM_CODE As Integer, ByVal TAX_CHANGE_MODE As String) As Integer
        Dim MultiLib As New InterfaceMulti
        Try
            Dim reads As Integer
            Dim dsItem As New DataSet
            Dim strSQL As String

            '***** MasterItem *****
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterItem"
            ' The corporation, section type and section filters come from row 0 of DataUser, so
            ' that row must exist before any routine here runs. The same three-part key is used
            ' for every master-table query in this module.
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            strSQL = strSQL & " AND ITEM_CODE = " & ITEM_CODE
            reads = MultiLib.DataBaseRead(strSQL, dsItem, "MasterItem")
            ' A read result of -1 ends the function with -1. A result of 0 falls through; the
            ' Rows(0) access below then throws and the Catch returns -1, so a missing item also
            ' yields -1.
            Select Case reads
                Case -1
                    UNNIT_PRICE_CHANGE = -1
                    Exit Function
                Case 0
            End Select

            '***** 内消費税対象商品の場合 *****
            If dsItem.Tables("MasterItem").Rows(0).Item("CTAX_TARGET") = 1 Then
                Select Case TAX_CHANGE_MODE
                    Case "CTAX"

                        ' In CTAX mode the stored price is returned unchanged, since it already
                        ' carries the inclusive rate.
                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    Case "RTAX"
                        '内消費税外し後、外消費税付ける
                        Dim CTAX_EXC As Integer = Fix(dsItem.Tables("MasterItem").Rows(0).Item("PRICE") * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") + 100)))
                        Dim RTAX_PRICE As Integer = dsItem.Tables("MasterItem").Rows(0).Item("PRICE") - CTAX_EXC
                        ' Adds SUBTOTAL_RTAX_RATE on top of the net price, truncating the tax.
                        ' Continuing the example with an RTAX rate of 10: 1000 + Fix(100) = 1100.
                        ' The value is written into the local dsItem row only; callers see it
                        ' through the return value.
                        dsItem.Tables("MasterItem").Rows(0).Item("PRICE") = RTAX_PRICE + Fix(RTAX_PRICE * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") / 100))

                        '新単価を返却する
                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    ' TO mode runs the same strip-and-add calculation as RTAX, so both give the
                    ' same result for the same rates.
                    Case "TO"

                        '内消費税と外消費税の足し算
                        Dim CTAX_EXC As Integer = Fix(dsItem.Tables("MasterItem").Rows(0).Item("PRICE") * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") + 100)))
                        Dim NON_PRICE As Integer = dsItem.Tables("MasterItem").Rows(0).Item("PRICE") - CTAX_EXC

                        dsItem.Tables("MasterItem").Rows(0).Item("PRICE") = NON_PRICE + Fix(NON_PRICE * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") / 100))

                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    ' NON_TO returns the stored price unchanged.
                    Case "NON_TO"

                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    ' Any other mode string returns -1 for a CTAX item.
                    Case Else
                        UNNIT_PRICE_CHANGE = -1
                End Select

                ' Leaving here keeps the RTAX_TARGET branch below from also applying to an item
                ' that has both flags set.
                Exit Function
            End If

            '***** 外消費税対象商品の場合 *****
            If dsItem.Tables("MasterItem").Rows(0).Item("RTAX_TARGET") = 1 Then
                Select Case TAX_CHANGE_MODE
                    Case "CTAX"
                        '外消費税外してから、内消費税付ける
                        Dim EXC_PRICE As Integer = Fix(dsItem.Tables("MasterItem").Rows(0).Item("PRICE") * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") / (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_RTAX_RATE") + 100)))
                        Dim INC_PRICE As Integer = dsItem.Tables("MasterItem").Rows(0).Item("PRICE") - EXC_PRICE
                        ' Applies SUBTOTAL_CTAX_RATE to the net price. With a CTAX rate of 8 the
                        ' example gives 1000 + 80 = 1080.
                        dsItem.Tables("MasterItem").Rows(0).Item("PRICE") = INC_PRICE + Fix(INC_PRICE * (ds.Tables("DataHeader").Rows(0).Item("SUBTOTAL_CTAX_RATE") / 100))
                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    Case "RTAX"

                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    Case "TO"

                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    Case "NON_TO"

                        UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
                    Case Else
                        UNNIT_PRICE_CHANGE = -1
                End Select

                Exit Function
            End If

            ' Reached only for items with neither tax flag set to 1. The mode is not checked here,
            ' so even an unknown mode returns the stored price instead of -1.
            UNNIT_PRICE_CHANGE = dsItem.Tables("MasterItem").Rows(0).Item("PRICE")
        Catch ex As Exception
            ' Any exception, including a missing item row or missing DataHeader rates, makes the
            ' result -1. Callers cannot tell this apart from the other -1 cases.
            UNNIT_PRICE_CHANGE = -1
        End Try
    End Function

    '======================================
    'メニューデータ設定（オーダー項目）
    '======================================
    Public Sub MenuAdd(ByVal TABLE_NO As Integer, ByVal ENTRY_TIME As DateTime, ByVal MENU_ROW As Integer, ByVal STAFF_ROW As Integer, ByVal QTY As Double, Optional ByVal GROUP_NO As Integer = 0, Optional ByVal PARENTS_FLG As Integer = 1, Optional ByVal STAFF_NUM As Integer = 1)
        ' Appends one order line for the MasterItem row at MENU_ROW. When STAFF_ROW is 0 or more,
        ' it also takes staff from the MasterStaff row at STAFF_ROW. PARENTS_FLG = 1 makes a
        ' priced parent line; any other value makes a child line in group GROUP_NO with a zero
        ' unit price and amount. STAFF_NUM divides the incentive and points among staff sharing
        ' one item. All fields are set on a detached row and Rows.Add comes last, so an exception
        ' leaves DataDetails untouched and is swallowed without notice.
        Try
            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = TABLE_NO
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataUser").Rows(0).Item("USER_ID")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ' SUMMARY_DAY is the entry time as an eight-digit yyyyMMdd string, while BUSINESS_DAY
            ' comes from DataControl, so the two can differ for the same line.
            NEW_DATA("SUMMARY_DAY") = ENTRY_TIME.ToString("yyyyMMdd")
            NEW_DATA("CHECK_NO") = 0
            ' Line numbers follow the row count: with three rows present, the new line gets
            ' LINE_NO 4. ExtensionFood and ExtensionSet locate rows again by this number.
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1
            NEW_DATA("PARENTS_FLG") = PARENTS_FLG
            NEW_DATA("MULTI_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_FLG")
            NEW_DATA("MULTI_CODE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_CODE")
            NEW_DATA("MULTI_NAME") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_NAME")
            NEW_DATA("START_TIME") = ENTRY_TIME
            NEW_DATA("DEFAULT_MINUTE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("TIME_UNIT")
            ' Only a parent line carries the item price. A child line records 0 here, so its
            ' AMOUNT below is 0, while its GROUP_* fields still hold the master price.
            If PARENTS_FLG = 1 Then
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE")
            Else
                NEW_DATA("UNNIT_PRICE") = 0
            End If
            NEW_DATA("QUANTITY") = QTY
            ' AMOUNT is unit price times the Double quantity; with PRICE 3000 and QTY 0.5 it is
            ' 1500.
            NEW_DATA("AMOUNT") = NEW_DATA("UNNIT_PRICE") * NEW_DATA("QUANTITY")

            'お客様未定にする
            NEW_DATA("GUEST_CODE") = 0
            NEW_DATA("GUEST_NAME") = ""
            ' A negative STAFF_ROW means no staff, so the code is 0 and the name is empty. The one
            ' exception is a parent line heading a group (GROUP_NO > 0), which gets the fixed
            ' label assigned on the next line.
            If STAFF_ROW < 0 Then
                NEW_DATA("STAFF_CODE") = 0
                If PARENTS_FLG = 1 And GROUP_NO > 0 Then
                    NEW_DATA("STAFF_NAME") = "按分"
                Else
                    NEW_DATA("STAFF_NAME") = ""
                End If
            Else

                NEW_DATA("STAFF_CODE") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_CODE")
                NEW_DATA("STAFF_NAME") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_NAME")
            End If

            '指名料
            NEW_DATA("INCENTIVE_AMOUNT") = CInt(ds.Tables("MasterItem").Rows(MENU_ROW).Item("BACK_PRICE") * NEW_DATA("QUANTITY") / STAFF_NUM)
            ' POINT_RATE gets the same per-staff share but is not passed through CInt, so any
            ' rounding depends on the column's type.
            NEW_DATA("POINT_RATE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("POINT_RATE") * NEW_DATA("QUANTITY") / STAFF_NUM

            ' New lines start with ACTIVATION_FLG 0 and PRINT_FLG 0. ExtensionSet looks for lines
            ' at ACTIVATION_FLG 0, and ExtensionFood accepts 0 or 1.
            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0

            If PARENTS_FLG = 1 Then
                NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISPLAY_KBN")
            Else
                NEW_DATA("DISPLAY_KBN") = 0     '新規品目子の場合、「0」で表示
            End If

            NEW_DATA("SET_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SET_FLG")
            NEW_DATA("GROUP_NO") = GROUP_NO

            ' Parent and child lines both record the master price and quantity in the GROUP_*
            ' fields. They differ only in GROUP_FLG, which is 0 for a parent and the group number
            ' for a child.
            If PARENTS_FLG = 1 Then
                '親の場合
                NEW_DATA("GROUP_UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE")
                NEW_DATA("GROUP_QUANTITY") = QTY
                NEW_DATA("GROUP_AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE") * NEW_DATA("QUANTITY")
                NEW_DATA("GROUP_FLG") = 0
            Else
                '子の場合
                NEW_DATA("GROUP_UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE")
                NEW_DATA("GROUP_QUANTITY") = QTY
                NEW_DATA("GROUP_AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE") * NEW_DATA("QUANTITY")
                NEW_DATA("GROUP_FLG") = GROUP_NO
            End If
            NEW_DATA("VOID_FLG") = 0
            NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SERVICE_TARGET")
            NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("CTAX_TARGET")
            NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("RTAX_TARGET")
            NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISCOUNT_TARGET")
            NEW_DATA("TO_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("TO_TARGET")

            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            ' The row joins DataDetails only here, after every field has been set.
            ds.Tables("DataDetails").Rows.Add(NEW_DATA)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a duplicate of DataDetails row SelectedRow into the passed ds. Only LINE_NO,
    ''' START_TIME, ACTIVATION_FLG, PRINT_FLG and LAST_UPDATE_DAY differ from the source. Price,
    ''' quantity, amount, staff, guest, group fields and VOID_FLG are copied as they are, so a copy
    ''' of a voided line is also voided. An out-of-range SelectedRow throws and is swallowed, adding
    ''' nothing.
    ''' </summary>
    Public Sub MenuCopy(ByRef ds As DataSet, ByVal dNow As Date, ByVal SelectedRow As Integer)
        Try

            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = ds.Tables("DataDetails").Rows(SelectedRow).Item("TABLE_NO")
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataDetails").Rows(SelectedRow).Item("TERMINAL_NO")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataDetails").Rows(SelectedRow).Item("BUSINESS_DAY")
            NEW_DATA("SUMMARY_DAY") = ds.Tables("DataDetails").Rows(SelectedRow).Item("SUMMARY_DAY")
            NEW_DATA("CHECK_NO") = ds.Tables("DataDetails").Rows(SelectedRow).Item("CHECK_NO")
            ' The copy is numbered from the row count, not from its source: with ten rows present
            ' it becomes LINE_NO 11 whatever SelectedRow is.
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1   '★
            NEW_DATA("PARENTS_FLG") = ds.Tables("DataDetails").Rows(SelectedRow).Item("PARENTS_FLG")    '★
            NEW_DATA("MULTI_FLG") = ds.Tables("DataDetails").Rows(SelectedRow).Item("MULTI_FLG")
            NEW_DATA("MULTI_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("MULTI_CODE")
            NEW_DATA("MULTI_NAME") = ds.Tables("DataDetails").Rows(SelectedRow).Item("MULTI_NAME")
            ' The source keeps its own START_TIME, so both lines remain. When dNow is later, the
            ' copy sorts first under START_TIME DESC.
            NEW_DATA("START_TIME") = dNow '★
            NEW_DATA("DEFAULT_MINUTE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("DEFAULT_MINUTE")
            NEW_DATA("UNNIT_PRICE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("UNNIT_PRICE")
            NEW_DATA("QUANTITY") = ds.Tables("DataDetails").Rows(SelectedRow).Item("QUANTITY")
            NEW_DATA("AMOUNT") = ds.Tables("DataDetails").Rows(SelectedRow).Item("AMOUNT")
            NEW_DATA("GUEST_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GUEST_CODE")
            NEW_DATA("GUEST_NAME") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GUEST_NAME")
            NEW_DATA("STAFF_CODE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("STAFF_CODE")
            NEW_DATA("STAFF_NAME") = ds.Tables("DataDetails").Rows(SelectedRow).Item("STAFF_NAME")

            '指名料
            NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("DataDetails").Rows(SelectedRow).Item("INCENTIVE_AMOUNT")
            NEW_DATA("POINT_RATE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("POINT_RATE")

            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0
            NEW_DATA("DISPLAY_KBN") = ds.Tables("DataDetails").Rows(SelectedRow).Item("DISPLAY_KBN")
            NEW_DATA("SET_FLG") = ds.Tables("DataDetails").Rows(SelectedRow).Item("SET_FLG")
            NEW_DATA("GROUP_NO") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GROUP_NO")
            NEW_DATA("GROUP_UNNIT_PRICE") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GROUP_UNNIT_PRICE")
            NEW_DATA("GROUP_QUANTITY") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GROUP_QUANTITY")
            NEW_DATA("GROUP_AMOUNT") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GROUP_AMOUNT")
            NEW_DATA("GROUP_FLG") = ds.Tables("DataDetails").Rows(SelectedRow).Item("GROUP_FLG")
            NEW_DATA("VOID_FLG") = ds.Tables("DataDetails").Rows(SelectedRow).Item("VOID_FLG")
            NEW_DATA("SERVICE_TARGET") = ds.Tables("DataDetails").Rows(SelectedRow).Item("SERVICE_TARGET")
            NEW_DATA("CTAX_TARGET") = ds.Tables("DataDetails").Rows(SelectedRow).Item("CTAX_TARGET")
            NEW_DATA("RTAX_TARGET") = ds.Tables("DataDetails").Rows(SelectedRow).Item("RTAX_TARGET")
            NEW_DATA("DISCOUNT_TARGET") = ds.Tables("DataDetails").Rows(SelectedRow).Item("DISCOUNT_TARGET")
            NEW_DATA("TO_TARGET") = ds.Tables("DataDetails").Rows(SelectedRow).Item("TO_TARGET")
            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            ds.Tables("DataDetails").Rows.Add(NEW_DATA)

        Catch ex As Exception
        End Try
    End Sub

    '======================================
    'お客様呼出（オーダー項目）
    '======================================
    Public Sub CustomerAdd(ByVal TABLE_NO As Integer, ByVal ENTRY_TIME As DateTime, ByVal MENU_ROW As Integer, ByVal GUEST_ROW As Integer, ByVal QTY As Double)
        ' Appends a guest line with no staff and no group. MENU_ROW = -1 takes item values from
        ' MasterItem row 0; any other value indexes MasterItemNumber. GUEST_ROW = -1 creates an
        ' unregistered guest with a generated code above 90000; otherwise the guest comes from
        ' MasterCustomerVisit at GUEST_ROW. Exceptions are swallowed and leave DataDetails
        ' unchanged.
        Try
            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = TABLE_NO
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataUser").Rows(0).Item("USER_ID")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            NEW_DATA("SUMMARY_DAY") = ENTRY_TIME.ToString("yyyyMMdd")
            NEW_DATA("CHECK_NO") = 0
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1
            NEW_DATA("PARENTS_FLG") = 1
            NEW_DATA("START_TIME") = ENTRY_TIME
            NEW_DATA("QUANTITY") = QTY

            If MENU_ROW = -1 Then
                NEW_DATA("MULTI_FLG") = ds.Tables("MasterItem").Rows(0).Item("ITEM_FLG")
                NEW_DATA("MULTI_CODE") = ds.Tables("MasterItem").Rows(0).Item("ITEM_CODE")
                NEW_DATA("MULTI_NAME") = ds.Tables("MasterItem").Rows(0).Item("ITEM_NAME")
                NEW_DATA("DEFAULT_MINUTE") = ds.Tables("MasterItem").Rows(0).Item("TIME_UNIT")
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(0).Item("PRICE")
                NEW_DATA("AMOUNT") = ds.Tables("MasterItem").Rows(0).Item("PRICE") * NEW_DATA("QUANTITY")
                ' Incentive and points scale with quantity only, with no split across staff as
                ' MenuAdd does.
                NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("MasterItem").Rows(0).Item("BACK_PRICE") * NEW_DATA("QUANTITY")
                NEW_DATA("POINT_RATE") = ds.Tables("MasterItem").Rows(0).Item("POINT_RATE") * NEW_DATA("QUANTITY")
                NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItem").Rows(0).Item("DISPLAY_KBN")
                NEW_DATA("SET_FLG") = ds.Tables("MasterItem").Rows(0).Item("SET_FLG")
                NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItem").Rows(0).Item("SERVICE_TARGET")
                NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItem").Rows(0).Item("CTAX_TARGET")
                NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItem").Rows(0).Item("RTAX_TARGET")
                NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItem").Rows(0).Item("DISCOUNT_TARGET")
                NEW_DATA("TO_TARGET") = ds.Tables("MasterItem").Rows(0).Item("TO_TARGET")
            Else
                ' A non-negative MENU_ROW indexes MasterItemNumber, a different table from the
                ' MasterItem used for -1, so the same number can name different items in the two
                ' branches.
                NEW_DATA("MULTI_FLG") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("ITEM_FLG")
                NEW_DATA("MULTI_CODE") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("ITEM_CODE")
                NEW_DATA("MULTI_NAME") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("ITEM_NAME")
                NEW_DATA("DEFAULT_MINUTE") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("TIME_UNIT")
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("PRICE")
                NEW_DATA("AMOUNT") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("PRICE") * NEW_DATA("QUANTITY")
                NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("BACK_PRICE") * NEW_DATA("QUANTITY")
                NEW_DATA("POINT_RATE") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("POINT_RATE") * NEW_DATA("QUANTITY")
                NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("DISPLAY_KBN")
                NEW_DATA("SET_FLG") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("SET_FLG")
                NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("SERVICE_TARGET")
                NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("CTAX_TARGET")
                NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("RTAX_TARGET")
                NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("DISCOUNT_TARGET")
                NEW_DATA("TO_TARGET") = ds.Tables("MasterItemNumber").Rows(MENU_ROW).Item("TO_TARGET")
            End If


            If GUEST_ROW = -1 Then
                ' The next unregistered guest code is one above the highest GUEST_CODE in
                ' DataDetails when that maximum exceeds 90000, and 90001 otherwise. With codes 15
                ' and 90002 present the new code is 90003. With only registered codes such as 15
                ' and 42, or with no rows, it is 90001, since MAX over no values returns DBNull.
                If IsDBNull(ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing)) = True Then
                    NEW_DATA("GUEST_CODE") = 90001
                Else
                    If ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing) > 90000 Then
                        NEW_DATA("GUEST_CODE") = ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing) + 1
                    Else
                        NEW_DATA("GUEST_CODE") = 90001
                    End If
                End If
                ' The guest name is MasterCustomer row 0's CUSTOMER_NAME followed by the sequence
                ' number, so code 90003 gets that name with "3" appended.
                NEW_DATA("GUEST_NAME") = ds.Tables("MasterCustomer").Rows(0).Item("CUSTOMER_NAME") & (NEW_DATA("GUEST_CODE") - 90000).ToString
            Else
                ' Registered guests keep their real code. ExtensionSet and SubscriptionSetting
                ' separate registered from unregistered guests by comparing GUEST_CODE with 90000.
                NEW_DATA("GUEST_CODE") = ds.Tables("MasterCustomerVisit").Rows(GUEST_ROW).Item("CUSTOMER_CODE")
                NEW_DATA("GUEST_NAME") = ds.Tables("MasterCustomerVisit").Rows(GUEST_ROW).Item("CUSTOMER_NAME")
            End If

            'スタッフを未定にする
            NEW_DATA("STAFF_CODE") = 0
            NEW_DATA("STAFF_NAME") = ""
            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0
            ' All group fields are zero, so guest lines never join a group.
            NEW_DATA("GROUP_NO") = 0
            NEW_DATA("GROUP_UNNIT_PRICE") = 0
            NEW_DATA("GROUP_QUANTITY") = 0
            NEW_DATA("GROUP_AMOUNT") = 0
            NEW_DATA("GROUP_FLG") = 0
            NEW_DATA("VOID_FLG") = 0
            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            ds.Tables("DataDetails").Rows.Add(NEW_DATA)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a line for a named staff member serving a guest whose code and name the caller
    ''' supplies. The duration comes from DEFAULT_MINUTE rather than the item's TIME_UNIT. STAFF_ROW
    ''' must be a valid MasterStaff index; a negative or out-of-range value throws, the exception is
    ''' swallowed and no row is added. Incentive and points scale with quantity with no split.
    ''' </summary>
    Public Sub NominateAdd(ByVal TABLE_NO As Integer, ByVal ENTRY_TIME As DateTime, ByVal MENU_ROW As Integer, ByVal STAFF_ROW As Integer, ByVal CUSTOMER_CODE As Integer, ByVal CUSTOMER_NAME As String, ByVal DEFAULT_MINUTE As Integer, ByVal QUANTITY As Double)
        Try
            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = TABLE_NO
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataUser").Rows(0).Item("USER_ID")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            NEW_DATA("SUMMARY_DAY") = ENTRY_TIME.ToString("yyyyMMdd")
            NEW_DATA("CHECK_NO") = 0
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1
            NEW_DATA("PARENTS_FLG") = 1
            NEW_DATA("MULTI_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_FLG")
            NEW_DATA("MULTI_CODE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_CODE")
            NEW_DATA("MULTI_NAME") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_NAME")
            NEW_DATA("START_TIME") = ENTRY_TIME
            NEW_DATA("DEFAULT_MINUTE") = DEFAULT_MINUTE
            NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE")
            NEW_DATA("QUANTITY") = QUANTITY
            NEW_DATA("AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("PRICE") * NEW_DATA("QUANTITY")
            NEW_DATA("GUEST_CODE") = CUSTOMER_CODE
            NEW_DATA("GUEST_NAME") = CUSTOMER_NAME
            NEW_DATA("STAFF_CODE") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_CODE")
            NEW_DATA("STAFF_NAME") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_NAME")

            '指名料
            NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("BACK_PRICE") * NEW_DATA("QUANTITY")
            NEW_DATA("POINT_RATE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("POINT_RATE") * NEW_DATA("QUANTITY")

            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0
            NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISPLAY_KBN")
            NEW_DATA("SET_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SET_FLG")
            NEW_DATA("GROUP_NO") = 0
            NEW_DATA("GROUP_UNNIT_PRICE") = 0
            NEW_DATA("GROUP_QUANTITY") = 0
            NEW_DATA("GROUP_AMOUNT") = 0
            NEW_DATA("GROUP_FLG") = 0
            NEW_DATA("VOID_FLG") = 0
            NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SERVICE_TARGET")
            NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("CTAX_TARGET")
            NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("RTAX_TARGET")
            NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISCOUNT_TARGET")
            NEW_DATA("TO_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("TO_TARGET")

            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ds.Tables("DataDetails").Rows.Add(NEW_DATA)

        Catch ex As Exception
        End Try
    End Sub


    '======================================
    'オーダー延長商品追加（Extension Food Add）
    '======================================
    Public Sub ExtensionFood(ByVal ITEM_CODE As Integer, ByVal STAFF_CODE As Integer)
        ' Duplicates the most recent line for ITEM_CODE served by STAFF_CODE, starting the copy
        ' now. Candidates come from DataSearchFirst on DataDetails and are narrowed to
        ' ACTIVATION_FLG 0 or 1. The START_TIME DESC sort makes the first of those the newest.
        ' Nothing is added when no line matches.
        Try
            ' Starting from an empty array keeps the Length test below false when the search
            ' returns Nothing.
            Dim WorkRows() As DataRow = {}
            Dim bFind As Boolean = True
            Dim WorkTbl As DataTable

            ' The filter names only item and staff, not guest or table, so the newest such line
            ' anywhere in DataDetails is the one copied.
            WorkTbl = DataSearchFirst(ds.Tables("DataDetails"), "MULTI_CODE = " & ITEM_CODE & " AND STAFF_CODE = " & STAFF_CODE, "START_TIME DESC")
            If IsNothing(WorkTbl) = True Then
                bFind = False
            End If
            If bFind = True Then
                WorkRows = WorkTbl.Select("ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1", "START_TIME DESC")
            End If
            If WorkRows.Length > 0 Then
                ' The match from WorkTbl is located again in DataDetails by LINE_NO, because
                ' MenuCopy needs a row index into DataDetails. The loop stops at the first index
                ' whose LINE_NO matches.
                For i As Integer = 0 To ds.Tables("DataDetails").Rows.Count - 1
                    If ds.Tables("DataDetails").Rows(i).Item("LINE_NO") = WorkRows(0).Item("LINE_NO") Then
                        ' Passing Now makes the copy start at the current clock time, not at the
                        ' end of the source line.
                        MenuCopy(ds, Now, i)
                        Exit For
                    End If
                Next
            End If


        Catch ex As Exception
        End Try
    End Sub

    '======================================
    'セット料金セット商品延長処理（Extension Set Food）
    '======================================
    Public Sub ExtensionSet(ByVal TABLE_NO As Integer, ByVal GUEST_CODE As Integer, ByVal GUEST_NAME As String, ByVal QTY As Double)
        ' Extends a guest's set time. It takes the guest's newest line with STAFF_CODE 0 and
        ' ACTIVATION_FLG 0 and checks that its item has a nonzero EXTENSION_PRICE, as does the
        ' NEXT_CODE item when different. It then marks that line ACTIVATION_FLG 1 and appends an
        ' extension starting where it ends, and does the same for each staff member's newest line
        ' for this guest. A read returning -1, or a failed check before the guest line is marked,
        ' ends the routine; exceptions are swallowed.
        Dim MultiLib As New InterfaceMulti
        Try

            Dim WorkRows() As DataRow = {}
            Dim bFind As Boolean = True
            Dim WorkTbl As DataTable

            'ワーク宣言
            Dim strSQL As String
            ' READ_FLG holds each DataBaseRead result. A result of -1 always ends the routine. A
            ' result of 0 ends it in the guest phase but only skips the current staff member in
            ' the staff loop.
            Dim READ_FLG As Integer
            ' COPY_TARGET_MINUTE carries the guest extension's DEFAULT_MINUTE into every staff
            ' extension, so staff lines last as long as the guest line. It is 0 if
            ' ExtensionCustomerAdd threw.
            Dim COPY_TARGET_MINUTE As Integer

            'ーーーーーー①ーーーーーー
            'お客様支払区分最上層行検索（BOXはまだ完了していない最上層行をとる）
            '０：未払い
            '２：支払済
            WorkTbl = DataSearchFirst(ds.Tables("DataDetails"), "GUEST_CODE = " & GUEST_CODE)
            ' Search and filtering run in gated steps. When any step finds nothing, WorkRows stays
            ' empty and the routine does nothing.
            If IsNothing(WorkTbl) = True Then
                bFind = False
            End If
            If bFind = True Then
                bFind = DataSearch(WorkTbl, "STAFF_CODE = 0")
            End If
            If bFind = True Then
                ' Among the remaining rows only ACTIVATION_FLG 0 lines qualify. START_TIME DESC
                ' puts the newest first, so WorkRows(0) is the guest line to extend.
                WorkRows = WorkTbl.Select("ACTIVATION_FLG = 0", "START_TIME DESC")
            End If
            If WorkRows.Length > 0 Then
                '未払い優先
                '延長商品を持ってきているか？

                '********MasterItem********
                strSQL = "SELECT *"
                strSQL = strSQL & " FROM MasterItem"
                strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                strSQL = strSQL & " AND ITEM_CODE = " & WorkRows(0).Item("MULTI_CODE")
                ' The item is read into the MasterItem table, and the checks that follow, like
                ' ExtensionCustomerAdd, treat its row 0 as this item.
                READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterItem")
                Select Case READ_FLG
                    Case -1
                        Exit Sub
                    Case 0
                        Exit Sub
                End Select

                '延長値段が設定されていない場合、処理終了
                If ds.Tables("MasterItem").Rows(0).Item("EXTENSION_PRICE") = 0 Then
                    '延長商品を持ってきていない！
                    Exit Sub
                End If

                '次の品目も取得（存在すれば）し、延長値段がゼロだったら延長対象とみなさない
                If ds.Tables("MasterItem").Rows(0).Item("ITEM_CODE") <> ds.Tables("MasterItem").Rows(0).Item("NEXT_CODE") Then

                    '********MasterItem********
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM MasterItem"
                    strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    strSQL = strSQL & " AND ITEM_CODE = " & ds.Tables("MasterItem").Rows(0).Item("NEXT_CODE")
                    ' When NEXT_CODE differs from the item's own code, this second read targets
                    ' the NEXT_CODE item. From here on, the zero-price check and the extension's
                    ' prices read MasterItem row 0 again. An item whose NEXT_CODE equals its own
                    ' code is checked and priced from the first read.
                    READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterItem")
                    Select Case READ_FLG
                        Case -1
                            Exit Sub
                        Case 0
                            Exit Sub
                    End Select

                    If ds.Tables("MasterItem").Rows(0).Item("EXTENSION_PRICE") = 0 Then
                        '延長商品を持ってきていない！
                        Exit Sub
                    End If
                End If
                '********MasterCustomer********
                strSQL = "SELECT *"
                strSQL = strSQL & " FROM MasterCustomer"
                strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' For an unregistered guest (code above 90000), the query reads the CUSTOMER_CODE
                ' 0 record instead of the guest's own code.
                If WorkRows(0).Item("GUEST_CODE") > 90000 Then
                    strSQL = strSQL & " AND CUSTOMER_CODE = 0"
                Else
                    strSQL = strSQL & " AND CUSTOMER_CODE = " & WorkRows(0).Item("GUEST_CODE")
                End If
                READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterCustomer")
                Select Case READ_FLG
                    Case -1
                        Exit Sub
                    Case 0
                        Exit Sub
                End Select
                '倒しお客の場合、未定を検索して新しいお客様に書き換える
                If WorkRows(0).Item("GUEST_CODE") > 90000 Then
                    ' Overwriting row 0 with the guest's code and name makes ExtensionCustomerAdd
                    ' see a nonzero CUSTOMER_CODE and reuse them. Guest 90003 thus keeps code
                    ' 90003 and its existing name on the extension line, instead of receiving the
                    ' next free code. The change is made only in the in-memory MasterCustomer
                    ' table.
                    ds.Tables("MasterCustomer").Rows(0).Item("CUSTOMER_CODE") = WorkRows(0).Item("GUEST_CODE")
                    ds.Tables("MasterCustomer").Rows(0).Item("CUSTOMER_NAME") = WorkRows(0).Item("GUEST_NAME")
                End If

                ' The extended guest line is marked ACTIVATION_FLG 1 by LINE_NO. A later call
                ' therefore finds the new extension line (ACTIVATION_FLG 0) as the newest, rather
                ' than extending this one again.
                For Each dr As DataRow In ds.Tables("DataDetails").Rows
                    If dr.Item("LINE_NO") = WorkRows(0).Item("LINE_NO") Then
                        'お客を倒す
                        dr.Item("ACTIVATION_FLG") = 1
                        Exit For
                    End If
                Next


                '延長商品追加（セット品目商品)
                '延長開始時間から、新しい開始時間を求める
                '新しい開始時間（お客様）
                COPY_TARGET_MINUTE = ExtensionCustomerAdd(ds, CDate(WorkRows(0).Item("START_TIME")).AddMinutes(WorkRows(0).Item("DEFAULT_MINUTE") * WorkRows(0).Item("QUANTITY")), TABLE_NO, 0, 0, QTY)

                ' The guest extension added above starts where the marked line ended: START_TIME
                ' plus DEFAULT_MINUTE × QUANTITY minutes. A line from 20:00 with 60 minutes is
                ' extended from 21:00 at quantity 1, and from 20:30 at quantity 0.5. bFind is
                ' reset because the staff search below starts fresh on DataDetails.
                bFind = True
                WorkTbl = DataSearchFirst(ds.Tables("DataDetails"), "GUEST_CODE = " & GUEST_CODE)
                If IsNothing(WorkTbl) = True Then
                    bFind = False
                End If
                If bFind = True Then
                    bFind = DataSearch(WorkTbl, "STAFF_CODE > 0")
                End If
                If bFind = True Then
                    bFind = DataSearch(WorkTbl, "ACTIVATION_FLG = 0")
                End If
                ' The staff loop runs whenever the first search returned a table. Each staff
                ' member is handled on its own, and a failed check for one moves on to the next
                ' with Continue For.
                If IsNothing(WorkTbl) = False Then

                    '同じスタッフコードが来たら、スタッフ支払い完結のみを検索して、その商品で延長
                    Dim dv As New DataView(WorkTbl)
                    Dim distinctValues As Boolean = True
                    Dim columnNames() As String = {"STAFF_CODE"}
                    ' ToTable(True, {"STAFF_CODE"}) yields one row per distinct staff code, so
                    ' each staff member gets at most one extension per call even when they have
                    ' several lines.
                    Dim uniqueCodeTable As DataTable = dv.ToTable(distinctValues, columnNames)

                    For Each STAFF As DataRow In uniqueCodeTable.Rows
                        Dim filterExpression As String = $"STAFF_CODE = {STAFF("STAFF_CODE")}"
                        ' Newest first again, so distinctRows(0) is that staff member's latest
                        ' line in WorkTbl.
                        Dim distinctRows As DataRow() = WorkTbl.Select(filterExpression, "START_TIME DESC")
                        If distinctRows.Length > 0 Then

                            '********MasterItem********
                            strSQL = "SELECT *"
                            strSQL = strSQL & " FROM MasterItem"
                            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                            strSQL = strSQL & " AND ITEM_CODE = " & distinctRows(0).Item("MULTI_CODE")
                            READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterItem")
                            Select Case READ_FLG
                                Case -1
                                    Exit Sub
                                Case 0
                                    Continue For
                            End Select

                            ' Unlike the guest phase, the staff phase rejects an item only when
                            ' SET_FLG is above 10 and EXTENSION_PRICE is 0. An item with SET_FLG
                            ' of 10 or less is extended even at a zero extension price.
                            If ds.Tables("MasterItem").Rows(0).Item("SET_FLG") > 10 AndAlso ds.Tables("MasterItem").Rows(0).Item("EXTENSION_PRICE") = 0 Then
                                Continue For
                            Else
                                '次の品目も取得（存在すれば）し、値段が設定されていれば延長対象とみなす
                                If ds.Tables("MasterItem").Rows(0).Item("ITEM_CODE") <> ds.Tables("MasterItem").Rows(0).Item("NEXT_CODE") Then

                                    '********MasterItem********
                                    strSQL = "SELECT *"
                                    strSQL = strSQL & " FROM MasterItem"
                                    strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                                    strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                                    strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                                    strSQL = strSQL & " AND ITEM_CODE = " & ds.Tables("MasterItem").Rows(0).Item("NEXT_CODE")
                                    ' The NEXT_CODE item gets the same test, and after this read
                                    ' the staff extension is priced from MasterItem row 0.
                                    READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterItem")
                                    Select Case READ_FLG
                                        Case -1
                                            Exit Sub
                                        Case 0
                                            Continue For
                                    End Select

                                    If ds.Tables("MasterItem").Rows(0).Item("SET_FLG") > 10 AndAlso ds.Tables("MasterItem").Rows(0).Item("EXTENSION_PRICE") = 0 Then
                                        Continue For
                                    End If
                                End If

                            End If

                            '********MasterStaff********
                            strSQL = "SELECT *"
                            strSQL = strSQL & " FROM MasterStaff"
                            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                            strSQL = strSQL & " AND STAFF_CODE = " & distinctRows(0).Item("STAFF_CODE")
                            ' The staff member is read into MasterStaff so ExtensionStaffAdd can
                            ' take code and name from row 0. A staff code with no record skips
                            ' that staff member.
                            READ_FLG = MultiLib.DataBaseRead(strSQL, ds, "MasterStaff")
                            Select Case READ_FLG
                                Case -1
                                    Exit Sub
                                Case 0
                                    Continue For
                            End Select

                            '残り品目を延長
                            For Each dr As DataRow In ds.Tables("DataDetails").Rows
                                ' The staff line being extended is marked like the guest line, so
                                ' the same line is not extended twice.
                                If dr.Item("LINE_NO") = distinctRows(0).Item("LINE_NO") Then
                                    '最後のスタッフを倒す
                                    dr.Item("ACTIVATION_FLG") = 1
                                    Exit For
                                End If
                            Next
                            '延長開始時間から、新しい開始時間を求める
                            '新しい開始時間（スタッフ）
                            Dim T_START_TIME2 As Date = CDate(distinctRows(0).Item("START_TIME")).AddMinutes(distinctRows(0).Item("DEFAULT_MINUTE") * distinctRows(0).Item("QUANTITY"))
                            '延長商品追加（セット品目商品)
                            ExtensionStaffAdd(ds, T_START_TIME2, TABLE_NO, 0, 0, GUEST_CODE, GUEST_NAME, QTY, COPY_TARGET_MINUTE)

                        End If
                    Next



                End If

            End If
        Catch ex As Exception
        End Try
    End Sub


    '======================================
    'セット料金セット自動追加処理（セット料金を超えた場合）
    '======================================
    Public Function ExtensionCustomerAdd(ByRef ds As DataSet, ByVal dNow As Date, ByVal TABLE_NO As Integer, ByVal MENU_ROW As Integer, ByVal GUEST_ROW As Integer, ByVal QTY As Double) As Integer
        ' Appends a guest extension line from MasterItem row MENU_ROW and MasterCustomer row
        ' GUEST_ROW, starting at dNow, with no staff and no group. Returns its DEFAULT_MINUTE, or
        ' 0 if any step throws. A CUSTOMER_CODE of 0 gets a generated unregistered-guest code as
        ' in CustomerAdd; any other code and name are used as they are.
        Try
            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = TABLE_NO
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataUser").Rows(0).Item("USER_ID")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            NEW_DATA("SUMMARY_DAY") = dNow.ToString("yyyyMMdd")
            NEW_DATA("CHECK_NO") = 0
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1
            NEW_DATA("PARENTS_FLG") = 1
            NEW_DATA("MULTI_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_FLG")
            NEW_DATA("MULTI_CODE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_CODE")
            NEW_DATA("MULTI_NAME") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_NAME")
            NEW_DATA("START_TIME") = dNow
            ' Quantity 1 uses the full extension time and price. Any other quantity uses the half
            ' values doubled, so the unit values describe one full extension and AMOUNT scales by
            ' quantity. Example: QTY 0.5, EXTENSION_TIME_UNIT_HALF 15 and EXTENSION_PRICE_HALF
            ' 1500 give DEFAULT_MINUTE 30, UNNIT_PRICE 3000 and AMOUNT 1500.
            If QTY = 1 Then
                NEW_DATA("DEFAULT_MINUTE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_TIME_UNIT")
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_PRICE")
            Else
                NEW_DATA("DEFAULT_MINUTE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_TIME_UNIT_HALF") * 2
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_PRICE_HALF") * 2
            End If
            NEW_DATA("QUANTITY") = QTY
            NEW_DATA("AMOUNT") = NEW_DATA("UNNIT_PRICE") * NEW_DATA("QUANTITY")
            ' This branch runs only while the record still holds CUSTOMER_CODE 0. ExtensionSet
            ' replaces that code for an existing unregistered guest before calling, so such a
            ' guest keeps its code.
            If ds.Tables("MasterCustomer").Rows(GUEST_ROW).Item("CUSTOMER_CODE") = 0 Then
                If IsDBNull(ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing)) = True Then
                    NEW_DATA("GUEST_CODE") = 90001
                Else
                    If ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing) > 90000 Then
                        NEW_DATA("GUEST_CODE") = ds.Tables("DataDetails").Compute("MAX(GUEST_CODE)", Nothing) + 1
                    Else
                        NEW_DATA("GUEST_CODE") = 90001
                    End If
                End If
                ' The sequence number is appended to the customer name; code 90004 gives the name
                ' followed by "4".
                NEW_DATA("GUEST_NAME") = ds.Tables("MasterCustomer").Rows(GUEST_ROW).Item("CUSTOMER_NAME") & (NEW_DATA("GUEST_CODE") - 90000).ToString
            Else
                NEW_DATA("GUEST_CODE") = ds.Tables("MasterCustomer").Rows(GUEST_ROW).Item("CUSTOMER_CODE")
                NEW_DATA("GUEST_NAME") = ds.Tables("MasterCustomer").Rows(GUEST_ROW).Item("CUSTOMER_NAME")
            End If
            NEW_DATA("STAFF_CODE") = 0
            NEW_DATA("STAFF_NAME") = ""
            '指名料
            NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("BACK_PRICE") * NEW_DATA("QUANTITY")
            NEW_DATA("POINT_RATE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("POINT_RATE") * NEW_DATA("QUANTITY")
            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0
            NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISPLAY_KBN")
            NEW_DATA("SET_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SET_FLG")
            NEW_DATA("GROUP_NO") = 0
            NEW_DATA("GROUP_UNNIT_PRICE") = 0
            NEW_DATA("GROUP_QUANTITY") = 0
            NEW_DATA("GROUP_AMOUNT") = 0
            NEW_DATA("GROUP_FLG") = 0
            NEW_DATA("VOID_FLG") = 0
            NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SERVICE_TARGET")
            NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("CTAX_TARGET")
            NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("RTAX_TARGET")
            NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISCOUNT_TARGET")
            NEW_DATA("TO_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("TO_TARGET")
            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ds.Tables("DataDetails").Rows.Add(NEW_DATA)
            ' The caller passes these minutes to ExtensionStaffAdd. For QTY 0.5 in the example
            ' above the value is 30, not 15.
            Return NEW_DATA("DEFAULT_MINUTE")
        Catch ex As Exception
            ' A 0 here means failure; ExtensionSet would then give its staff lines a
            ' DEFAULT_MINUTE of 0.
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Appends a staff extension line for the given guest, starting at dNow, with item values from
    ''' MasterItem row MENU_ROW and staff from MasterStaff row STAFF_ROW. The duration is always the
    ''' caller's DEFAULT_MINUTE, matching the guest extension. Only the unit price depends on QTY:
    ''' the full EXTENSION_PRICE for 1, twice EXTENSION_PRICE_HALF otherwise. Failures are swallowed
    ''' and add nothing.
    ''' </summary>
    Public Sub ExtensionStaffAdd(ByRef ds As DataSet, ByVal dNow As Date, ByVal TABLE_NO As Integer, ByVal MENU_ROW As Integer, ByVal STAFF_ROW As Integer, ByVal GUEST_CODE As Integer, ByVal GUEST_NAME As String, ByVal QTY As Double, ByVal DEFAULT_MINUTE As Integer)
        Try
            Dim NEW_DATA As DataRow = ds.Tables("DataDetails").NewRow
            NEW_DATA("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            NEW_DATA("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            NEW_DATA("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            NEW_DATA("TABLE_NO") = TABLE_NO
            NEW_DATA("TERMINAL_NO") = ds.Tables("DataUser").Rows(0).Item("USER_ID")
            NEW_DATA("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            NEW_DATA("SUMMARY_DAY") = dNow.ToString("yyyyMMdd")
            NEW_DATA("CHECK_NO") = 0
            NEW_DATA("LINE_NO") = ds.Tables("DataDetails").Rows.Count + 1
            NEW_DATA("PARENTS_FLG") = 1
            NEW_DATA("MULTI_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_FLG")
            NEW_DATA("MULTI_CODE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_CODE")
            NEW_DATA("MULTI_NAME") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("ITEM_NAME")
            NEW_DATA("START_TIME") = dNow
            If QTY = 1 Then
                NEW_DATA("DEFAULT_MINUTE") = DEFAULT_MINUTE
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_PRICE")
            Else
                NEW_DATA("DEFAULT_MINUTE") = DEFAULT_MINUTE
                ' EXTENSION_PRICE_HALF 1500 with QTY 0.5 gives a unit price of 3000 and an AMOUNT
                ' of 1500.
                NEW_DATA("UNNIT_PRICE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("EXTENSION_PRICE_HALF") * 2
            End If
            NEW_DATA("QUANTITY") = QTY
            NEW_DATA("AMOUNT") = NEW_DATA("UNNIT_PRICE") * NEW_DATA("QUANTITY")
            NEW_DATA("GUEST_CODE") = GUEST_CODE
            NEW_DATA("GUEST_NAME") = GUEST_NAME
            NEW_DATA("STAFF_CODE") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_CODE")
            NEW_DATA("STAFF_NAME") = ds.Tables("MasterStaff").Rows(STAFF_ROW).Item("STAFF_NAME")
            '指名料・ポイント
            NEW_DATA("INCENTIVE_AMOUNT") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("BACK_PRICE") * NEW_DATA("QUANTITY")
            NEW_DATA("POINT_RATE") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("POINT_RATE") * NEW_DATA("QUANTITY")
            NEW_DATA("ACTIVATION_FLG") = 0
            NEW_DATA("PRINT_FLG") = 0
            NEW_DATA("DISPLAY_KBN") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISPLAY_KBN")
            NEW_DATA("SET_FLG") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SET_FLG")
            NEW_DATA("GROUP_NO") = 0
            NEW_DATA("GROUP_UNNIT_PRICE") = 0
            NEW_DATA("GROUP_QUANTITY") = 0
            NEW_DATA("GROUP_AMOUNT") = 0
            NEW_DATA("GROUP_FLG") = 0
            NEW_DATA("VOID_FLG") = 0
            NEW_DATA("SERVICE_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("SERVICE_TARGET")
            NEW_DATA("CTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("CTAX_TARGET")
            NEW_DATA("RTAX_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("RTAX_TARGET")
            NEW_DATA("DISCOUNT_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("DISCOUNT_TARGET")
            NEW_DATA("TO_TARGET") = ds.Tables("MasterItem").Rows(MENU_ROW).Item("TO_TARGET")
            NEW_DATA("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ds.Tables("DataDetails").Rows.Add(NEW_DATA)

            Exit Sub
        Catch ex As Exception
        End Try

    End Sub

    '======================================
    'サブスク設定処理
    '======================================
    Public Function SubscriptionSetting() As Boolean
        ' Reprices DataDetails lines whose item carries a SUBSCRIPTION_CODE, based on registered
        ' guests' subscriptions. Such lines are first reset to the master PRICE. The function then
        ' collects the subscription levels held by active registered guests. For each subscription
        ' item, it applies the discount of the highest level at or above the item's level to every
        ' line of that item. Returns True when done or when a lookup finds nothing to apply, and
        ' False on a -1 read or an exception; lines updated before a failure stay updated.
        Dim MultiLib As New InterfaceMulti
        Try
            Dim reads As Integer
            Dim strSQL As String
            Dim dsMaster As New DataSet
            Dim accessRows As DataRow()

            '=========== GUEST_CODE > 0 add price to DataDetails ===========
            '***** MasterItem *****
            strSQL = "SELECT ITEM_CODE, SUBSCRIPTION_CODE, PRICE"
            strSQL = strSQL & " FROM MasterItem"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            reads = MultiLib.DataBaseRead(strSQL, dsMaster, "MasterItem")
            ' With no items, the function returns True and changes nothing.
            Select Case reads
                Case -1
                    Return False
                Case 0
                    Return True
            End Select
            ' Registered guests are codes 1 to 89999 on lines with ACTIVATION_FLG 0 or 1. This
            ' filter only decides whether the reset runs; the loop then visits every DataDetails
            ' row, whatever its guest.
            If ds.Tables("DataDetails").Select("(ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1) AND GUEST_CODE > 0 AND GUEST_CODE < 90000").Length > 0 Then
                For Each dr In ds.Tables("DataDetails").Rows
                    '商品コードに対してMasterItem行番号を検索
                    accessRows = dsMaster.Tables("MasterItem").Select("ITEM_CODE = " & dr("MULTI_CODE"))
                    If accessRows(0).Item("SUBSCRIPTION_CODE") > 0 Then
                        ' The reset removes any discount from an earlier call. Lines whose item
                        ' does not match a held subscription below keep this full price.
                        dr("UNNIT_PRICE") = accessRows(0).Item("PRICE")
                        dr("AMOUNT") = dr("UNNIT_PRICE") * dr("QUANTITY")
                        dr("GROUP_UNNIT_PRICE") = dr("UNNIT_PRICE")
                        dr("GROUP_AMOUNT") = dr("AMOUNT")
                    End If
                Next
            End If

            '=========== calc discount ===========
            Dim dvDataDetails As New DataView
            If ds.Tables("DataDetails").Select("(ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1) AND GUEST_CODE > 0 AND GUEST_CODE < 90000").Length > 0 Then
                ' The active registered-guest lines are copied into a separate table, so the
                ' distinct-guest step sees only them.
                dvDataDetails = New DataView(ds.Tables("DataDetails").Select("(ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1) AND GUEST_CODE > 0 AND GUEST_CODE < 90000").CopyToDataTable)
            Else
                Return True
            End If

            '***** MasterCustomer *****
            strSQL = "SELECT CUSTOMER_CODE, SUBSCRIPTION_CODE"
            strSQL = strSQL & " FROM MasterCustomer"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            reads = MultiLib.DataBaseRead(strSQL, dsMaster, "MasterCustomer")
            Select Case reads
                Case -1
                    Return False
                Case 0
                    Return True
            End Select

            '***** MasterSubscription *****
            strSQL = "SELECT SUBSCRIPTION_CODE, DISCOUNT_RATE"
            strSQL = strSQL & " FROM MasterSubscription"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            reads = MultiLib.DataBaseRead(strSQL, dsMaster, "MasterSubscription")
            Select Case reads
                Case -1
                    Return False
                Case 0
                    Return True
            End Select

            'dvDataDetailsをGUEST_CODEでユニーク化
            Dim distinctValues As Boolean = True
            Dim columnNames() As String = {"GUEST_CODE"}
            ' One row per distinct guest code; lines for guests 15, 15 and 42 give two rows.
            Dim distinctGuestTable As DataTable = dvDataDetails.ToTable(distinctValues, columnNames)
            ' DefaultValue is assigned after each column is added, so rows already in the table do
            ' not receive it. The loop therefore sets both columns to 0 itself.
            distinctGuestTable.Columns.Add("SUBSCRIPTION_CODE", GetType(Integer)).DefaultValue = 0
            distinctGuestTable.Columns.Add("DISCOUNT_RATE", GetType(Integer)).DefaultValue = 0

            For Each dr In distinctGuestTable.Rows
                dr("SUBSCRIPTION_CODE") = 0
                dr("DISCOUNT_RATE") = 0
                ' A guest with no customer record, or whose SUBSCRIPTION_CODE has no
                ' MasterSubscription row, keeps SUBSCRIPTION_CODE 0 and is left out of the
                ' discount step.
                Dim accessCustomerRows = dsMaster.Tables("MasterCustomer").Select("CUSTOMER_CODE = " & dr("GUEST_CODE"))
                If accessCustomerRows.Length > 0 Then
                    Dim accessSubscriptionRows = dsMaster.Tables("MasterSubscription").Select("SUBSCRIPTION_CODE = " & accessCustomerRows(0)("SUBSCRIPTION_CODE"))
                    If accessSubscriptionRows.Length > 0 Then
                        dr("SUBSCRIPTION_CODE") = accessSubscriptionRows(0)("SUBSCRIPTION_CODE")
                        dr("DISCOUNT_RATE") = accessSubscriptionRows(0)("DISCOUNT_RATE")
                    End If
                End If
            Next
            Dim dvCustomer As New DataView
            If distinctGuestTable.Select("SUBSCRIPTION_CODE > 0").Length > 0 Then
                ' Only guests with a subscription go on. When none has one, the function returns
                ' True and leaves the master prices set above.
                dvCustomer = New DataView(distinctGuestTable.Select("SUBSCRIPTION_CODE > 0").CopyToDataTable)
            Else
                Return True
            End If

            'サブスク、割引を検索しその割引率を適用する
            Dim columnNamesSubscriptionDiscount() As String = {"SUBSCRIPTION_CODE", "DISCOUNT_RATE"}
            ' Distinct (SUBSCRIPTION_CODE, DISCOUNT_RATE) pairs across those guests, so each level
            ' held appears once.
            Dim distinctSubscriptionDiscountTable As DataTable = dvCustomer.ToTable(distinctValues, columnNamesSubscriptionDiscount)

            Dim dvDataDetailsTarget As New DataView
            ' The repricing below covers all DataDetails lines, not only those of subscribed
            ' guests, so every line of a qualifying item gets the same price.
            If ds.Tables("DataDetails").Rows.Count > 0 Then
                dvDataDetailsTarget = New DataView(ds.Tables("DataDetails"))
            Else
                Return True
            End If

            'dvDataDetailsをMULTI_CODEでユニーク化
            Dim columnNamesMULTI() As String = {"MULTI_CODE"}
            ' One row per distinct item code, so each item's master row and discount are looked up
            ' once.
            Dim distinctMultiTable As DataTable = dvDataDetailsTarget.ToTable(distinctValues, columnNamesMULTI)

            For Each MultiRow As DataRow In distinctMultiTable.Rows
                Dim accessRows2 = dsMaster.Tables("MasterItem").Select("ITEM_CODE = " & MultiRow("MULTI_CODE"))
                If accessRows2.Length > 0 Then
                    '2025/04/08 割引率によらず単価を修正
                    If accessRows2(0)("SUBSCRIPTION_CODE") > 0 Then
                        ' "NOT SUBSCRIPTION_CODE < x" keeps levels at or above the item's level,
                        ' and the descending sort puts the highest first. Example: an item at
                        ' level 2, with guests holding level 1 at 10% and level 3 at 20%, picks
                        ' level 3, so a PRICE of 1000 becomes 800. With only level 1 held, nothing
                        ' qualifies and the master price set earlier stays.
                        Dim accessRows3 As DataRow() = distinctSubscriptionDiscountTable.Select("NOT SUBSCRIPTION_CODE < " & accessRows2(0)("SUBSCRIPTION_CODE"), "SUBSCRIPTION_CODE DESC")
                        If accessRows3.Length > 0 Then
                            Dim updateDataRows As DataRow() = ds.Tables("DataDetails").Select("MULTI_CODE = " & MultiRow("MULTI_CODE"))
                            For Each ResultRow In updateDataRows
                                ' The discounted price is rounded by CInt, which rounds .5 to the
                                ' nearest even number: PRICE 1005 at 10% gives 904.5, stored as
                                ' 904. The GROUP_* fields are kept equal to the new unit price and
                                ' amount.
                                ResultRow("UNNIT_PRICE") = CInt(accessRows2(0)("PRICE") - accessRows2(0)("PRICE") * accessRows3(0)("DISCOUNT_RATE") / 100)
                                ResultRow("AMOUNT") = ResultRow("UNNIT_PRICE") * ResultRow("QUANTITY")
                                ResultRow("GROUP_UNNIT_PRICE") = ResultRow("UNNIT_PRICE")
                                ResultRow("GROUP_AMOUNT") = ResultRow("AMOUNT")
                            Next
                        End If
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
