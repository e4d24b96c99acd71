' Gathers one section's records for a single business day into a new DataSet and sends it to a web
' service in one upload call, then returns a status code. The shared ds must already hold a
' DataUser row and a DataControl row. The DataUser row's CORP_CODE, SECTYPE_CODE, SECTION_CODE and
' USER_ID scope the queries, and the DataControl row's BUSINESS_DAY picks the day. InterfaceMulti
' reads each table into ldstmp under the table's own name. Each table that returns rows also gets
' a row in a CTRL table holding its name and the exact SQL used, so the uploaded set carries both
' the data and a list of what produced it. The line channel tables are read only when the section
' has a MasterLineChannel row.
Imports System.ServiceModel
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json
Imports System.Windows.Forms
Imports Newtonsoft.Json.Converters


Partial Public Class DataConvert

#Region "ConvertDataFromServer"

    ''' <summary>
    ''' Returns -1 when the web service reports success. Returns 0 when the service reports failure,
    ''' when a read returns -1, when no local DataUser row matches, or on most exceptions. One
    ''' specific exception HResult is passed back unchanged. Queries are built by string
    ''' concatenation with the code values inserted without quotes, so the SQL reads them as numeric
    ''' literals.
    ''' </summary>
    Public Function LocalTodayUpdateDataUpload() As Integer

        ' Every read goes through this object. The code treats the return value of DataBaseRead
        ' and DataBaseLocalRead as a row count, with -1 meaning the read failed.
        Dim objInStore As New InterfaceMulti
        ' ldstmp is the DataSet that gets uploaded. Everything read into it, plus the CTRL list,
        ' is sent at the end.
        Dim ldstmp As New DataSet
        Dim tmpSql As String = ""
        Dim status As Integer
        ' Holds the result of each read in turn and is overwritten by the next read.
        Dim cnt As Integer

        Try

            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM MasterLineChannel"
            ' Assumes ds.Tables("DataUser") exists and has a row 0. A missing table or an empty
            ' one throws, and the Catch then returns 0.
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            ' MasterLineChannel is loaded into the shared ds, not into ldstmp, so it is not
            ' uploaded. It is consulted later only to decide whether the line channel tables are
            ' read and which CHANNEL_ID filters them.
            cnt = objInStore.DataBaseRead(tmpSql, ds, "MasterLineChannel")

            ' A failed read aborts with 0. Zero rows is accepted, because the line channel tables
            ' further down are then simply skipped.
            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
            End If

            ' CTRL is created before any data read so that an entry can be appended as soon as a
            ' table proves non-empty. Both columns default to an empty string.
            ldstmp.Tables.Add("CTRL")
            ldstmp.Tables("CTRL").Columns.Add("TABLE_NAME", GetType(String)).DefaultValue = ""
            ldstmp.Tables("CTRL").Columns.Add("SQL", GetType(String)).DefaultValue = ""

            tmpSql = "SELECT * FROM DataUser"
            tmpSql = tmpSql + " WHERE USER_ID = " & ds.Tables("DataUser").Rows(0)("USER_ID")

            ' Unlike the other reads, DataUser comes from the local database through
            ' DataBaseLocalRead. It lands in ldstmp, so the user's record travels with the upload.
            cnt = objInStore.DataBaseLocalRead(tmpSql, ldstmp, "DataUser")
            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
                ' When no matching local user exists, the function ends without assigning a
                ' result. For an Integer function that yields 0, the same value as a failure.
                Exit Function
            Else
            End If


            ' DataControl is read into ldstmp for upload. The later filters, however, take
            ' BUSINESS_DAY from ds.Tables("DataControl") rather than from the rows read here. So
            ' ds must already hold that table with at least one row before this function runs.
            Dim tablename As String = "DataControl"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            ' Every table from here on follows the same pattern. A result of -1 aborts the whole
            ' upload with 0. Zero rows adds nothing to CTRL. Any rows add a CTRL entry that pairs
            ' the table name with the query text that selected them.
            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataAttendance"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' From this table on, most queries keep only rows whose LAST_UPDATE_DAY equals the
            ' business day, inserted without quotes. Only that day's changes are sent, not the
            ' section's full history.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataCustomerBottle"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Same section and day filter as DataAttendance, applied to customer bottle records.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataDandW"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Same section and day filter, applied to DataDandW.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataExpenses"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Same section and day filter, applied to expenses.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataHostessReward"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Same section and day filter, applied to hostess reward records.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            ' DataIndicator has no LAST_UPDATE_DAY condition. All of the section's indicator rows
            ' are sent on every upload, whatever the business day.
            tablename = "DataIndicator"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataReservation"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataReservation and DataReservationDetails are filtered independently by their own
            ' LAST_UPDATE_DAY. A details row last updated on a different day from its reservation
            ' row is therefore not included alongside it.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataReservationDetails"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataSalesDetails"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' The three sales tables are likewise filtered each on its own LAST_UPDATE_DAY.
            ' Header, details and summary rows are sent only if each was itself updated on the
            ' business day.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataSalesHeader"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataSalesSummary"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataStaffGrade"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Staff grade and salary rows use the same section and day filter as the sales tables.
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            tablename = "DataStaffSalary"
            tmpSql = "SELECT *"
            tmpSql = tmpSql + " FROM " & tablename
            tmpSql = tmpSql + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            tmpSql = tmpSql + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            tmpSql = tmpSql + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            tmpSql = tmpSql + " AND LAST_UPDATE_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")

            cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

            If (cnt = -1) Then
                Return 0
            ElseIf (cnt = 0) Then
            Else
                Dim newcust As DataRow
                newcust = ldstmp.Tables("CTRL").NewRow()
                newcust("TABLE_NAME") = tablename
                newcust("SQL") = tmpSql
                ldstmp.Tables("CTRL").Rows.Add(newcust)
            End If

            ' The line channel tables are keyed by channel rather than by section codes. They are
            ' read only when the section has a MasterLineChannel row, and only the first such
            ' row's CHANNEL_ID is used.
            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                tablename = "DataLinePointHistory"
                tmpSql = "SELECT *"
                tmpSql = tmpSql + " FROM " & tablename
                ' Single quotes in CHANNEL_ID are doubled so that the value stays inside its SQL
                ' string literal.
                tmpSql = tmpSql + " WHERE CHANNEL_ID = '" & ds.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID").ToString().Replace("'", "''") & "'"
                ' ACCRUAL_DATE is turned into text with CONVERT style 23 (yyyy-mm-dd) and compared
                ' with BUSINESS_DAY reformatted by the custom format 0000-00-00. For example,
                ' eight digits such as 12345678 become 1234-56-78. BUSINESS_DAY must therefore be
                ' an integer laid out as year, month and day for any row to match. If CInt cannot
                ' convert the value, it throws and control ends in the Catch.
                tmpSql = tmpSql + " AND CONVERT(NVARCHAR, ACCRUAL_DATE, 23) = '" & CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")).ToString("0000-00-00") & "'"

                cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

                ' A failed read of the point history aborts the whole upload with 0, even though
                ' the section tables above were read successfully.
                If (cnt = -1) Then
                    Return 0
                ElseIf (cnt = 0) Then
                Else
                    Dim newcust As DataRow
                    newcust = ldstmp.Tables("CTRL").NewRow()
                    newcust("TABLE_NAME") = tablename
                    newcust("SQL") = tmpSql
                    ldstmp.Tables("CTRL").Rows.Add(newcust)
                End If
            End If

            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                tablename = "DataLineDeliveryMessage"
                tmpSql = "SELECT *"
                tmpSql = tmpSql + " FROM " & tablename
                tmpSql = tmpSql + " WHERE CHANNEL_ID = '" & ds.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID").ToString().Replace("'", "''") & "'"
                ' Uses the same channel and date-text comparison as the point history query,
                ' applied to delivery messages.
                tmpSql = tmpSql + " AND CONVERT(NVARCHAR, ACCRUAL_DATE, 23) = '" & CInt(ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")).ToString("0000-00-00") & "'"

                cnt = objInStore.DataBaseRead(tmpSql, ldstmp, tablename)

                If (cnt = -1) Then
                    Return 0
                ElseIf (cnt = 0) Then
                Else
                    Dim newcust As DataRow
                    newcust = ldstmp.Tables("CTRL").NewRow()
                    newcust("TABLE_NAME") = tablename
                    newcust("SQL") = tmpSql
                    ldstmp.Tables("CTRL").Rows.Add(newcust)
                End If
            End If

            Dim dalvaTecWebService As New com.dalvatec.www.WebService
            ' The whole ldstmp, data tables plus CTRL, goes to the server in a single call. The
            ' Boolean it returns is the only success signal. An exception raised by the call falls
            ' into the Catch below.
            Dim bcomplete As Boolean = dalvaTecWebService.LocalToServerUpLoad(ldstmp)

            ' CInt on a Boolean gives -1 for True and 0 for False. Success is therefore returned
            ' as -1, not 1, and a caller testing for a positive value will not see it.
            status = CInt(bcomplete)
            Return status

            'End of try
        Catch ex As Exception
            ' The hex literal fits in 32 bits with the high bit set, so VB reads it as a negative
            ' Integer that can match ex.HResult. Returning it lets a caller tell this one
            ' exception apart from both -1 (success) and 0. Every other exception collapses to 0,
            ' including a missing table or row in ds.
            If ex.HResult = &H80131501 Then
                Return ex.HResult
            Else
                Return 0
            End If

        End Try

    End Function


#End Region

End Class
