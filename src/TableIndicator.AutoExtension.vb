' Runs an automatic extension pass for the signed-in user's section on the current business day.
' It loads the user, control, preset and auto-extend header rows, then walks each flagged table.
' For a table whose details show no running timed set, it takes each guest's newest unactivated
' line, checks that line's item (and its NEXT_CODE item) for an extension price, and adds a
' customer extension through ModuleGlobalAccount.ExtensionCustomerAdd. The sequence returned by
' that call is reused when staff extensions are added for each distinct staff code under the
' guest. All lookups land in one DataSet, ds, keyed by table name, and after each table the header
' is reread and handed with ds to subHeaderUpdate and subDataUpdate.
Imports System.Web.Services
Imports OpenCvSharp.Blob
Imports System.Data.SqlServerCe
Imports System.Web.UI.WebControls
Imports System.Security.Permissions

Partial Public Class TableIndicator
    Inherits Form

    ''' <summary>
    ''' Every read below follows one pattern on DataBaseRead's result. A result of -1 ends the whole
    ''' pass at once, and work already done for earlier tables is not undone here. A result of 0
    ''' means no rows, and the code then carries on or skips. Any other result means rows were
    ''' found. Codes are concatenated unquoted into the SQL, so each is expected to be numeric.
    ''' </summary>
    Private Sub AutoExtensionSet()

        Dim ioDB As InterfaceMulti = New InterfaceMulti
        Try
            Dim sSql As String

            ' ds collects every lookup, keyed by table name, and is what the helpers receive.
            ' dataDs holds only the header rows that drive the outer loop.
            Dim ds As DataSet = New DataSet
            Dim dataDs As DataSet = New DataSet
            sSql = "SELECT *"
            sSql = sSql & " FROM DataUser"
            ' The user's ID comes from the first DataUser row of GlobalInformation.ds. If this
            ' read returns no rows, the later Rows(0) accesses on DataUser raise, and the Catch
            ' reports the error.
            sSql = sSql & " WHERE USER_ID = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("USER_ID")
            Dim ret As Integer = ioDB.DataBaseRead(sSql, ds, "DataUser", -1, False, 0)
            Select Case ret
                Case -1
                    Exit Sub
                Case 0
                Case Else
            End Select

            sSql = "SELECT *"
            sSql = sSql & " FROM DataControl"
            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' DATA_MODE 1 is tried first. Only when that read returns no rows (Case 0) is the
            ' DATA_MODE 0 row read into the same DataControl table. If neither returns a row, the
            ' BUSINESS_DAY lookups below raise through Rows(0).
            sSql = sSql & " AND DATA_MODE = " & 1
            ret = ioDB.DataBaseRead(sSql, ds, "DataControl", -1, False, 0)
            Select Case ret
                Case -1
                    Exit Sub
                Case 0
                    sSql = "SELECT *"
                    sSql = sSql & " FROM DataControl"
                    sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    sSql = sSql & " AND DATA_MODE = " & 0
                    ret = ioDB.DataBaseRead(sSql, ds, "DataControl", -1, False, 0)
                    Select Case ret
                        Case -1
                            Exit Sub
                        Case 0
                        Case Else
                    End Select
                Case Else
            End Select

            sSql = "SELECT *"
            sSql = sSql & " FROM MasterPreset"
            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' MasterPreset is not read again in this method, but it travels in ds to the helpers
            ' called later.
            ret = ioDB.DataBaseRead(sSql, ds, "MasterPreset", -1, False, 0)
            Select Case ret
                Case -1
                    Exit Sub
                Case 0
                Case Else
            End Select

            sSql = "SELECT *"
            sSql = sSql & " FROM DataHeader"
            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sSql = sSql & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            sSql = sSql & " AND AUTO_EXTEND_FLG = 1"
            ' Headers go into dataDs rather than ds, so the later reread of DataHeader into ds
            ' cannot change the rows this loop is walking. If no header is flagged for auto
            ' extension, the pass ends with nothing to do.
            ret = ioDB.DataBaseRead(sSql, dataDs, "DataHeader", -1, False, 0)
            Select Case ret
                Case -1
                    Exit Sub
                Case 0
                    Exit Sub
                Case Else
            End Select

            ' One iteration runs per auto-extend table. Each iteration reads that TABLE_NO's
            ' DataDetails into ds before anything else is checked.
            For Each headerRow In dataDs.Tables("DataHeader").Rows

                sSql = "SELECT *"
                sSql = sSql & " FROM DataDetails"
                sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                sSql = sSql & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                sSql = sSql & " AND TABLE_NO = " & headerRow("TABLE_NO")
                Dim iRet As Integer = ioDB.DataBaseRead(sSql, ds, "DataDetails", -1, False, 0)
                Select Case iRet
                    Case -1
                        Exit Sub
                    Case 0
                    Case Else
                End Select
                ' subDataTableCreate is called with ds right after the details read, and the
                ' DataDetails123 table selected next is expected to be present in ds afterwards.
                subDataTableCreate(ds)

                Dim buff = ds.Tables("DataDetails123").Select(Nothing, "END_TIME DESC")

                Dim timeStop As Boolean = False
                ' A table is skipped when any row with a START_TIME has an END_TIME that differs
                ' from it, a positive DEFAULT_MINUTE, SET_FLG 1 and a positive TIME_LEFT. The loop
                ' stops on the first match, so the END_TIME DESC sort only decides which row trips
                ' it, not whether the table is skipped. Example: a row running 20:00–21:00 with 60
                ' minutes, SET_FLG 1 and TIME_LEFT 15 sets timeStop, and nothing is extended for
                ' that table.
                For i As Integer = 0 To buff.Length - 1
                    If Not IsDBNull(buff(i)("START_TIME")) Then
                        If (buff(i)("START_TIME") <> buff(i)("END_TIME")) AndAlso
                            (buff(i)("DEFAULT_MINUTE") > 0) AndAlso
                            (buff(i)("SET_FLG") = 1) AndAlso
                            (buff(i)("TIME_LEFT") > 0) Then
                            timeStop = True
                            Exit For
                        End If
                    End If
                Next


                If timeStop = False Then

                    ' Distinct guest pairs are taken from DataDetails, not DataDetails123, so a
                    ' guest with many lines is handled once.
                    Dim view As New DataView(ds.Tables("DataDetails"))
                    Dim distinctGuest As System.Data.DataTable = view.ToTable(True, "GUEST_CODE", "GUEST_NAME")

                    For Each Row In distinctGuest.Rows


                        Dim searchRows() As DataRow = New DataRow() {}
                        Dim searchTable As DataTable
                        Dim ret2 As Boolean

                        ret2 = True
                        ' The guest's lines are narrowed to STAFF_CODE 0, then to unactivated
                        ' lines with the newest START_TIME first. searchRows(0) is the line the
                        ' customer extension is based on. If DataSearchFirst returns Nothing or
                        ' DataSearch returns False, searchRows stays empty and the guest is
                        ' skipped.
                        searchTable = GlobalInformation.DataSearchFirst(ds.Tables("DataDetails"), "GUEST_CODE = " & Row("GUEST_CODE"), Nothing)
                        If IsNothing(searchTable) Then
                            ret2 = False
                        End If

                        If ret2 = True Then
                            ret2 = GlobalInformation.DataSearch(searchTable, "STAFF_CODE = 0", Nothing)
                        End If

                        If ret2 = True Then
                            searchRows = searchTable.Select("ACTIVATION_FLG = 0", "START_TIME DESC")
                        End If

                        If searchRows.Length = 0 Then
                            Continue For
                        End If

                        sSql = "SELECT *"
                        sSql = sSql & " FROM MasterItem"
                        sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        ' The item on that line, found by MULTI_CODE, must exist and have a
                        ' non-zero EXTENSION_PRICE, or this guest gets no extension.
                        sSql = sSql & " AND ITEM_CODE = " & searchRows(0)("MULTI_CODE")

                        Dim ret3 As Integer = ioDB.DataBaseRead(sSql, ds, "MasterItem", -1, False, 0)
                        Select Case ret3
                            Case -1
                                Exit Sub
                            Case 0
                                Continue For
                            Case Else
                        End Select

                        If ds.Tables("MasterItem").Rows(0)("EXTENSION_PRICE") = 0 Then
                            Continue For
                        End If


                        ' When NEXT_CODE differs from the item's own code, that item is loaded
                        ' into the same MasterItem table and must also have a non-zero
                        ' EXTENSION_PRICE. An item whose NEXT_CODE equals its own code skips this
                        ' second check.
                        If ds.Tables("MasterItem").Rows(0)("ITEM_CODE") <> ds.Tables("MasterItem").Rows(0)("NEXT_CODE") Then

                            sSql = "SELECT *"
                            sSql = sSql & " FROM MasterItem"
                            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                            sSql = sSql & " AND ITEM_CODE = " & ds.Tables("MasterItem").Rows(0)("NEXT_CODE")

                            ret3 = ioDB.DataBaseRead(sSql, ds, "MasterItem", -1, False, 0)
                            Select Case ret3
                                Case -1
                                    Exit Sub
                                Case 0
                                    Continue For
                                Case Else
                            End Select

                            If ds.Tables("MasterItem").Rows(0)("EXTENSION_PRICE") = 0 Then
                                Continue For
                            End If

                        End If

                        sSql = "SELECT *"
                        sSql = sSql & " FROM MasterCustomer"
                        sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        ' For guest codes above 90000, the MasterCustomer row with CUSTOMER_CODE 0
                        ' is read instead. Its code and name are then overwritten in memory with
                        ' the guest's, so guest 90005 ends up as a customer row with CUSTOMER_CODE
                        ' 90005.
                        If searchRows(0)("GUEST_CODE") > 90000 Then
                            sSql = sSql & " AND CUSTOMER_CODE = 0"
                        Else
                            sSql = sSql & " AND CUSTOMER_CODE = " & searchRows(0)("GUEST_CODE")
                        End If

                        ret3 = ioDB.DataBaseRead(sSql, ds, "MasterCustomer", -1, False, 0)
                        Select Case ret3
                            Case -1
                                Exit Sub
                            Case 0
                                Continue For
                            Case Else
                        End Select

                        If searchRows(0)("GUEST_CODE") > 90000 Then
                            ds.Tables("MasterCustomer").Rows(0)("CUSTOMER_CODE") = searchRows(0)("GUEST_CODE")
                            ds.Tables("MasterCustomer").Rows(0)("CUSTOMER_NAME") = searchRows(0)("GUEST_NAME")
                        End If

                        ' The first DataDetails row with the chosen LINE_NO is flagged
                        ' ACTIVATION_FLG = 1 in ds, and ds is later handed to subDataUpdate.
                        For Each detailRow In ds.Tables("DataDetails").Rows
                            If detailRow("LINE_NO") = searchRows(0)("LINE_NO") Then
                                detailRow("ACTIVATION_FLG") = 1
                                Exit For
                            End If
                        Next

                        Dim stopDt As Date = searchRows(0)("START_TIME")
                        ' The extension time is START_TIME plus DEFAULT_MINUTE times QUANTITY
                        ' minutes; for example, 20:00 with 30 minutes × 2 gives 21:00. The value
                        ' returned by ExtensionCustomerAdd is passed to every ExtensionStaffAdd
                        ' call for this guest.
                        Dim stopAddDt As Date = stopDt.AddMinutes(searchRows(0)("DEFAULT_MINUTE") * searchRows(0)("QUANTITY"))
                        Dim ex_Seq As Integer = ModuleGlobalAccount.ExtensionCustomerAdd(ds, stopAddDt, headerRow("TABLE_NO"), 0, 0, 1)

                        Dim tuData As DataTable = Nothing
                        Dim ret4 As Boolean = True
                        ' Staff lines use the same guest filter, narrowed to STAFF_CODE > 0 and
                        ' ACTIVATION_FLG = 0. If any step fails, tuData stays Nothing and the
                        ' guest's staff are skipped, although the customer extension has already
                        ' been added.
                        searchTable = GlobalInformation.DataSearchFirst(ds.Tables("DataDetails"), "GUEST_CODE = " & Row("GUEST_CODE"), Nothing)
                        If IsNothing(searchTable) Then
                            ret4 = False
                        End If

                        If ret4 = True Then
                            ret4 = GlobalInformation.DataSearch(searchTable, "STAFF_CODE > 0", Nothing)
                        End If

                        If ret4 = True Then
                            ret4 = GlobalInformation.DataSearch(searchTable, "ACTIVATION_FLG = 0", Nothing)
                        End If


                        If ret4 = True Then
                            ' Copy takes a snapshot, so later ACTIVATION_FLG changes in
                            ' ds.Tables("DataDetails") do not alter the rows the staff loop
                            ' iterates.
                            tuData = searchTable.Copy
                        End If

                        If IsNothing(tuData) Then Continue For

                        Dim viewG As New DataView(tuData)
                        Dim distinctStaff As DataTable = viewG.ToTable(True, "STAFF_CODE")

                        ' Each distinct staff code gets at most one extension, built from that
                        ' staff member's newest line by START_TIME.
                        For Each Row2 As DataRow In distinctStaff.Rows

                            Dim searchExp As String = $"STAFF_CODE = {Row2("STAFF_CODE")}"
                            Dim searchRows2() As DataRow = tuData.Select(searchExp, "START_TIME DESC")

                            If searchRows2.Length = 0 Then Continue For

                            sSql = "SELECT *"
                            sSql = sSql & " FROM MasterItem"
                            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                            sSql = sSql & " AND ITEM_CODE = " & searchRows2(0)("MULTI_CODE")

                            Dim ret8 As Integer = ioDB.DataBaseRead(sSql, ds, "MasterItem", -1, False, 0)
                            Select Case ret8
                                Case -1
                                    Exit Sub
                                Case 0
                                    Continue For
                                Case Else
                            End Select

                            ' Unlike the guest path, a zero EXTENSION_PRICE only disqualifies the
                            ' item when SET_FLG is above 10. Items with SET_FLG of 10 or lower go
                            ' ahead whatever their price.
                            If ds.Tables("MasterItem").Rows(0)("SET_FLG") > 10 Then
                                If ds.Tables("MasterItem").Rows(0)("EXTENSION_PRICE") = 0 Then
                                    Continue For
                                End If
                            End If


                            ' A different NEXT_CODE item replaces the loaded item and must pass
                            ' the same SET_FLG and price test.
                            If ds.Tables("MasterItem").Rows(0)("ITEM_CODE") <> ds.Tables("MasterItem").Rows(0)("NEXT_CODE") Then

                                sSql = "SELECT *"
                                sSql = sSql & " FROM MasterItem"
                                sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                                sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                                sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                                sSql = sSql & " AND ITEM_CODE = " & ds.Tables("MasterItem").Rows(0)("NEXT_CODE")

                                ret8 = ioDB.DataBaseRead(sSql, ds, "MasterItem", -1, False, 0)
                                Select Case ret8
                                    Case -1
                                        Exit Sub
                                    Case 0
                                        Continue For
                                    Case Else
                                End Select

                                If ds.Tables("MasterItem").Rows(0)("SET_FLG") > 10 Then
                                    If ds.Tables("MasterItem").Rows(0)("EXTENSION_PRICE") = 0 Then
                                        Continue For
                                    End If
                                End If

                            End If

                            sSql = "SELECT *"
                            sSql = sSql & " FROM MasterStaff"
                            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                            ' The staff member must exist in MasterStaff, or this staff code is
                            ' skipped before any flag is changed.
                            sSql = sSql & " AND STAFF_CODE = " & searchRows2(0)("STAFF_CODE")

                            ret8 = ioDB.DataBaseRead(sSql, ds, "MasterStaff", -1, False, 0)
                            Select Case ret8
                                Case -1
                                    Exit Sub
                                Case 0
                                    Continue For
                                Case Else
                            End Select

                            For Each detailRow In ds.Tables("DataDetails").Rows
                                If detailRow("LINE_NO") = searchRows2(0)("LINE_NO") Then
                                    detailRow("ACTIVATION_FLG") = 1
                                    Exit For
                                End If
                            Next

                            ' The same time rule as the customer path applies. Guest code and name
                            ' come from the distinct guest row, and ex_Seq is the value
                            ' ExtensionCustomerAdd returned for this guest.
                            stopDt = searchRows2(0)("START_TIME")
                            stopAddDt = stopDt.AddMinutes(searchRows2(0)("DEFAULT_MINUTE") * searchRows2(0)("QUANTITY"))
                            ModuleGlobalAccount.ExtensionStaffAdd(ds, stopAddDt, headerRow("TABLE_NO"), 0, 0, Row("GUEST_CODE"), Row("GUEST_NAME"), 1, ex_Seq)

                        Next

                    Next


                    ' The table's header is reread into ds so that subHeaderUpdate works with the
                    ' DataHeader row for this TABLE_NO. A result of 0 is not treated as an error
                    ' here.
                    sSql = "SELECT *"
                    sSql = sSql & " FROM DataHeader"
                    sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    sSql = sSql & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                    sSql = sSql & " AND TABLE_NO = " & headerRow("TABLE_NO")
                    ret = ioDB.DataBaseRead(sSql, ds, "DataHeader", -1, False, 0)
                    Select Case ret
                        Case -1
                            Exit Sub
                        Case 0
                        Case Else
                    End Select

                    subHeaderUpdate(ds)

                    ' subDataUpdate receives the table number and ds, including the ACTIVATION_FLG
                    ' changes made for this table's guests and staff.
                    subDataUpdate(headerRow("TABLE_NO"), ds)

                End If

            Next

        Catch ex As Exception
            ' Any exception ends the pass and is shown in a modal MessageFormBox with mode 0. This
            ' includes a Rows(0) access on an empty table. Nothing is rethrown, so the caller
            ' cannot tell the pass stopped early.
            Dim msgForm As New MessageFormBox
            msgForm.MessageText = ex.Message
            msgForm.MessageMode = 0
            msgForm.ShowDialog()
            msgForm.Close()
            msgForm.Dispose()
            Exit Sub
        End Try

    End Sub

End Class
