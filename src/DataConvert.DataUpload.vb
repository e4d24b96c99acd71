' Gathers the signed-in section's data into a fresh DataSet and sends it to a web service in a
' single upload call. Each table follows one pattern. A SELECT is filtered on the corporation,
' section type and section codes from the first DataUser row of the class-level ds. The rows are
' read into zdsR, and when any come back, the table name and query are recorded in a CTRL table.
' Four tables are limited to the calendar month holding the DataControl business day, and the two
' line tables are read only when a MasterLineChannel row exists.
Partial Public Class DataConvert
    ''' <summary>
    ''' Returns 0 when a read yields -1, when the local user row is missing, or on most exceptions.
    ''' It returns the exception's HResult for one specific code, and otherwise the web service's
    ''' reply converted to Integer. It expects ds to already hold at least one DataUser row and one
    ''' DataControl row, since row 0 of each is read without a check.
    ''' </summary>
    Public Function LocalDataUpload() As Integer
        Dim Ret As Integer
        ' One InterfaceMulti instance serves every read below, both remote and local.
        Dim zMulti As New InterfaceMulti
        ' zdsR is the payload handed to the web service; every table read below lands in it,
        ' alongside the CTRL bookkeeping table.
        Dim zdsR As New DataSet
        Try
            Dim zSQL As String

            zSQL = "SELECT *"
            zSQL += " FROM " & "MasterLineChannel"
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' This read goes into the shared ds, not zdsR, so the channel rows are not uploaded
            ' themselves. They only decide whether the two line tables at the end are read and
            ' which CHANNEL_ID filters them. An empty result does not stop the upload.
            Ret = zMulti.DataBaseRead(zSQL, ds, "MasterLineChannel", 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            End If

            Dim Table As String

            Dim ZStartDate As Integer
            Dim ZEndDate As Integer
            Dim ZMonth As Integer
            Dim ZDate As DateTime
            ' ZStartDate and ZMonth get the same value: the first six characters of BUSINESS_DAY
            ' (year and month) with "01" appended. The string is converted implicitly to Integer,
            ' so BUSINESS_DAY must start with six digits or the Catch is reached.
            ZStartDate = Mid(ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"), 1, 6) & "01"
            ZMonth = Mid(ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"), 1, 6) & "01"
            ' Formatting the eight-digit integer with "0000/00/00" inserts slashes
            ' (year/month/day) so CDate can parse it into a DateTime for the first of the month.
            ZDate = CDate(ZMonth.ToString("0000/00/00"))
            ' Moving to the first of the next month and stepping back one day gives the last day
            ' of the business month, whatever its length. For example, a business day in February
            ' of a non-leap year yields start yyyy0201 and end yyyy0228. The DateSerial call keeps
            ' the day at 1, which it already is.
            ZDate = ZDate.AddMonths(1)
            ZDate = DateSerial(ZDate.Year, ZDate.Month, 1)
            ZDate = ZDate.AddDays(-1)
            ' The end date is stored as a yyyyMMdd integer so it compares the same way as
            ' ZStartDate in the BUSINESS_DAY filters.
            ZEndDate = ZDate.ToString("yyyyMMdd")

            ' CTRL lists, per uploaded table, its name and the exact SQL used to select it. Only
            ' tables that returned rows get an entry, so the receiver can tell which tables carry
            ' data.
            zdsR.Tables.Add("CTRL")
            zdsR.Tables("CTRL").Columns.Add("TABLE_NAME", GetType(String)).DefaultValue = ""
            zdsR.Tables("CTRL").Columns.Add("SQL", GetType(String)).DefaultValue = ""

            zSQL = "SELECT * FROM DataUser"
            zSQL += " WHERE USER_ID = " & ds.Tables("DataUser").Rows(0).Item("USER_ID")
            ' Unlike the other reads, this one uses DataBaseLocalRead and is not recorded in CTRL.
            ' Both a -1 and a 0 result abort with 0, so the upload never proceeds without the
            ' user's row in zdsR.
            Ret = zMulti.DataBaseLocalRead(zSQL, zdsR, "DataUser", 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
                Return 0
            End If

            Table = "DataControl"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Ret = 0 (no rows) leaves the table unrecorded but continues to the next table; only
            ' -1 aborts the whole upload.
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                ' The CTRL row stores the query as built, so the receiver gets the same filter
                ' values that selected these rows.
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            ' The remaining section tables repeat the DataControl pattern unchanged: same
            ' three-code filter, same -1 abort, and a CTRL entry only when rows were read.
            Table = "DataAttendance"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataCustomerBottle"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataDandW"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataExpenses"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataHostessReward"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataIndicator"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataReservation"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataReservationDetails"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataSalesDetails"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' The two NOT comparisons form an inclusive range, so rows dated exactly ZStartDate or
            ' ZEndDate are included. The closing parenthesis is appended on the next line. Both
            ' dates are bare integers, so BUSINESS_DAY is compared numerically.
            zSQL += " AND (NOT BUSINESS_DAY < " & ZStartDate
            zSQL += " AND NOT BUSINESS_DAY > " & ZEndDate & ")"
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            ' Same month range as DataSalesDetails. Header, details and summary are therefore
            ' limited to one and the same business month.
            Table = "DataSalesHeader"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            zSQL += " AND (NOT BUSINESS_DAY < " & ZStartDate
            zSQL += " AND NOT BUSINESS_DAY > " & ZEndDate & ")"
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            Table = "DataSalesSummary"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            zSQL += " AND (NOT BUSINESS_DAY < " & ZStartDate
            zSQL += " AND NOT BUSINESS_DAY > " & ZEndDate & ")"
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            ' DataStaffGrade is also limited to the business month.
            Table = "DataStaffGrade"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            zSQL += " AND (NOT BUSINESS_DAY < " & ZStartDate
            zSQL += " AND NOT BUSINESS_DAY > " & ZEndDate & ")"
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            ' DataStaffSalary carries no BUSINESS_DAY filter, so every row for the section is
            ' read, unlike the staff grade table just above.
            Table = "DataStaffSalary"
            zSQL = "SELECT *"
            zSQL += " FROM " & Table
            zSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            zSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            zSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
            If Ret = -1 Then
                Return 0
            ElseIf Ret = 0 Then
            Else
                Dim wRow As DataRow
                wRow = zdsR.Tables("CTRL").NewRow
                wRow("TABLE_NAME") = Table
                wRow("SQL") = zSQL
                zdsR.Tables("CTRL").Rows.Add(wRow)
            End If

            ' This block runs only when the earlier channel read returned rows. Only the first
            ' channel row's CHANNEL_ID is used, quoted as a string literal, and any further
            ' channel rows are not used.
            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                Table = "DataLinePointHistory"
                zSQL = "SELECT *"
                zSQL += " FROM " & Table
                ' This filter uses only the channel, not the corporation or section codes.
                zSQL += " WHERE CHANNEL_ID = '" & ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID") & "'"
                Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
                If Ret = -1 Then
                    Return 0
                ElseIf Ret = 0 Then
                Else
                    Dim wRow As DataRow
                    wRow = zdsR.Tables("CTRL").NewRow
                    wRow("TABLE_NAME") = Table
                    wRow("SQL") = zSQL
                    zdsR.Tables("CTRL").Rows.Add(wRow)
                End If
            End If


            ' This repeats the row-count check and the first-row CHANNEL_ID filter of the point
            ' history block, for the delivery message table.
            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                Table = "DataLineDeliveryMessage"
                zSQL = "SELECT *"
                zSQL += " FROM " & Table
                zSQL += " WHERE CHANNEL_ID = '" & ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID") & "'"
                Ret = zMulti.DataBaseRead(zSQL, zdsR, Table, 0, False, 0)
                If Ret = -1 Then
                    Return 0
                ElseIf Ret = 0 Then
                Else
                    Dim wRow As DataRow
                    wRow = zdsR.Tables("CTRL").NewRow
                    wRow("TABLE_NAME") = Table
                    wRow("SQL") = zSQL
                    zdsR.Tables("CTRL").Rows.Add(wRow)
                End If
            End If

            ' All reads succeeded by this point. zdsR goes out in one call, carrying DataUser,
            ' every table that returned rows, and the CTRL list. Tables with no rows may still
            ' exist in zdsR, depending on how DataBaseRead creates them.
            Dim dalvaTecFranchisemWS As New com.dalvatec.www.WebService
            ' The service's return value is converted with CInt, so a reply that cannot convert to
            ' Integer throws and is handled by the Catch below.
            Return CInt(dalvaTecFranchisemWS.LocalToServerUpLoad(zdsR))
        Catch ex As Exception
            ' Only this exact HResult is passed back to the caller, as a negative number. Every
            ' other exception becomes 0, the same value as a failed read.
            If ex.HResult = -2146233087 Then
                Return ex.HResult
            Else
                Return 0
            End If
        End Try
    End Function
End Class
