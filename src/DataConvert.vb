' Gathers a user's master data into a new DataSet and sends it to a server in one web-service
' call. LocalMasterUpload first checks the user with a local read. It then reads each master table
' with a query built from the company, section type and section codes in row 0 of the class's ds
' DataUser table. Each read that returns data gets a row in a CTRL table naming the table and the
' query used, so CTRL lists those tables in read order. Channel customers are read after channels
' because their filter is built from the channel IDs, which ChannelIdList formats.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports System.Data.Common

Partial Public Class DataConvert

    ''' <summary>
    ''' Returns the web service's upload result when every read goes through. Returns 0 when the
    ''' user check fails, when any table read returns -1, and for most exceptions. The one HResult
    ''' checked in the handler is returned as it is. ds must hold a DataUser table with at least one
    ''' row carrying USER_ID, CORP_CODE, SECTYPE_CODE and SECTION_CODE; otherwise the row lookup
    ''' throws and the handler decides the result.
    ''' </summary>
    Public Function LocalMasterUpload() As Integer
        ' One InterfaceMulti serves every read below, the local user read and the master reads
        ' alike, and all of them are given the same dsLocal.
        Dim ObjInterface As InterfaceMulti = New InterfaceMulti
        ' dsLocal is built up across the whole method and handed in full to the upload call, so
        ' CTRL and every table read travel together.
        Dim dsLocal As DataSet = New DataSet
        Dim PrefixTable As String = ""
        Dim strSQL As String = ""

        Try

            PrefixTable = ""

            ' CTRL is added first so every later block can append to it, and a new row in it
            ' starts with empty strings rather than DBNull.
            dsLocal.Tables.Add("CTRL")
            dsLocal.Tables("CTRL").Columns.Add("TABLE_NAME", GetType(String)).DefaultValue = ""
            dsLocal.Tables("CTRL").Columns.Add("SQL", GetType(String)).DefaultValue = ""

            ' The user lookup takes USER_ID from ds but passes dsLocal and the name DataUser to
            ' the read, so the user data is aimed at the set that gets uploaded.
            strSQL = "SELECT * FROM DataUser"
            strSQL += " WHERE USER_ID = " & ds.Tables("DataUser").Rows(0)("USER_ID")

            ' Both -1 and 0 end the upload with 0 before any master table is read; only other
            ' results carry on. Unlike the master blocks, this read adds no CTRL row.
            Select Case ObjInterface.DataBaseLocalRead(strSQL, dsLocal, "DataUser", 0, False, 0)
                Case -1
                    Return 0
                Case 0
                    Return 0
            End Select

            ' Every master block repeats one pattern: set PrefixTable, build a query from it and
            ' the DataUser codes in ds, read under that same name, then act on the result.
            ' PrefixTable is both the table in FROM and the name passed to the read, so the two
            ' always match.
            PrefixTable = "MasterCategory"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' A result of -1 abandons the whole upload and returns 0, dropping everything read so
            ' far. A result of 0 falls through with no CTRL entry. Any other value records the
            ' table.
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    ' Each CTRL row pairs the table name with the query text that was just run,
                    ' and rows are added in the order the blocks run.
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterCategoryPosition"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterCustomer"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterDescription"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterHostessReward"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            ' MasterIndustry is filtered by CORP_CODE alone, so it covers every section type and
            ' section of the company, unlike the other masters.
            PrefixTable = "MasterIndustry"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterItem"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterItemPosition"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterPreset"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterStaff"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterStaffSalary"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            PrefixTable = "MasterSubscription"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            ' The channel read itself uses the usual company and section filter; only the query
            ' stored in CTRL for it is rebuilt below by channel ID.
            PrefixTable = "MasterLineChannel"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    ' strSQL is replaced only in this branch and only after the read, so the
                    ' stored query differs from the one run. For example, channels X and Y give a
                    ' stored WHERE CHANNEL_ID IN ('X','Y').
                    strSQL = "SELECT *"
                    strSQL += " FROM " & PrefixTable
                    ' Every channel row's CHANNEL_ID is listed, so the stored query names all
                    ' channels that were read. The values are quoted because CHANNEL_ID is
                    ' compared as text.
                    strSQL += " WHERE CHANNEL_ID IN (" & ChannelIdList(dsLocal.Tables("MasterLineChannel")) & ")"
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            ' This block uses the MasterLineChannel rows read into dsLocal, so it must stay after
            ' the channel block, and it is skipped when no channel rows were read. It is scoped by
            ' those CHANNEL_IDs, not by company and branch.
            If dsLocal.Tables.Contains("MasterLineChannel") AndAlso dsLocal.Tables("MasterLineChannel").Rows.Count > 0 Then
                ' The customer read and its CTRL entry share one channel-ID query text, so CTRL
                ' records the query that was run. The row-count check above means ChannelIdList
                ' gets at least one row here, so the IN list is never empty.
                PrefixTable = "MasterLineCustomer"
                strSQL = "SELECT *"
                strSQL += " FROM " & PrefixTable
                strSQL += " WHERE CHANNEL_ID IN (" & ChannelIdList(dsLocal.Tables("MasterLineChannel")) & ")"
                Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                    Case -1
                        Return 0
                    Case 0
                    Case Else
                        Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                        myRowCTRL("TABLE_NAME") = PrefixTable
                        myRowCTRL("SQL") = strSQL
                        dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
                End Select
            End If

            ' The discount and indicator blocks go back to the company and section filter. They
            ' run whether or not channel customers were read.
            PrefixTable = "MasterDiscount"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            ' DataIndicator is the last table read, so its CTRL row, when added, is the last one.
            PrefixTable = "DataIndicator"
            strSQL = "SELECT *"
            strSQL += " FROM " & PrefixTable
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Select Case ObjInterface.DataBaseRead(strSQL, dsLocal, PrefixTable, 0, False, 0)
                Case -1
                    Return 0
                Case 0
                Case Else
                    Dim myRowCTRL As DataRow = dsLocal.Tables("CTRL").NewRow
                    myRowCTRL("TABLE_NAME") = PrefixTable
                    myRowCTRL("SQL") = strSQL
                    dsLocal.Tables("CTRL").Rows.Add(myRowCTRL)
            End Select

            ' The upload is reached only after no read has returned -1. A new web-service proxy is
            ' created for this single call.
            Dim iNET As dalvaTec.com.dalvatec.www.WebService = New dalvaTec.com.dalvatec.www.WebService()
            ' The whole dsLocal, CTRL included, goes in one call, and the service's reply becomes
            ' this method's result unchanged.
            Return iNET.LocalToServerUpLoad(dsLocal)

        Catch ex As Exception
            ' Only this one HResult value is passed back to the caller, which keeps it apart from
            ' the 0 used for other failures.
            If ex.HResult = -2146233087 Then
                Return ex.HResult
            Else
                ' Any other exception collapses to 0, the same value a failed read gives. That
                ' includes a missing DataUser row in ds or a web call that throws.
                Return 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of single-quoted CHANNEL_ID values for a SQL IN clause, one
    ''' entry per row in row order. Rows A1 and B2 give 'A1','B2'. Duplicates are repeated, and a
    ''' table with no rows gives an empty string.
    ''' </summary>
    Private Function ChannelIdList(ByVal dt As DataTable) As String
        Dim ids As String = ""
        For Each r As DataRow In dt.Rows
            ' The comma goes before every entry but the first, so the list has no leading or
            ' trailing comma.
            If ids <> "" Then ids &= ","
            ' The & operator turns the field into text before it is wrapped in single quotes.
            ids &= "'" & r("CHANNEL_ID") & "'"
        Next
        Return ids
    End Function

End Class
