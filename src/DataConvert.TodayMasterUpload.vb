' Gathers the current user's master rows last updated on the current business day, plus a few
' tables read without that day filter, into one DataSet and sends it to a web service upload. A
' local read of DataUser runs first and must find the user before any other table is read. Each
' table is read into a DataSet table of its own name. When a read returns rows, a CTRL row records
' that table's name and the SELECT used, so the upload carries both the data and its queries. All
' filter values come from the shared GlobalInformation.ds, which must already hold DataUser and
' DataControl rows.
Partial Public Class DataConvert
    ''' <summary>
    ''' Returns CInt of the web service's Boolean, so -1 for True and 0 for False. 0 also comes back
    ''' from every early exit and from most exceptions. One specific exception HResult checked in
    ''' the Catch is passed back as it is.
    ''' </summary>
    Public Function LocalTodayUpdateMasterUpload() As Integer
        ' One DbMsc instance does every read below, both the local one and the table reads.
        Dim DbMsc As New InterfaceMulti
        Dim DsData As New DataSet
        Try
            ' CTRL is the manifest sent with the data: one row per table whose read returned rows,
            ' holding the table name and its SQL. A table with no rows gets no entry.
            DsData.Tables.Add("CTRL")
            ' With an empty-string default, a row made by NewRow starts with empty strings in
            ' these columns rather than DBNull.
            DsData.Tables("CTRL").Columns.Add("TABLE_NAME", GetType(String)).DefaultValue = ""
            DsData.Tables("CTRL").Columns.Add("SQL", GetType(String)).DefaultValue = ""

            Dim Sql As String
            Dim TableName As String
            Dim RecCount As Integer

            ' The id comes from the shared GlobalInformation.ds, not from DsData; this read only
            ' checks that the same user row exists in the local database.
            Sql = "SELECT * FROM DataUser"
            Sql = Sql & " WHERE USER_ID = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("USER_ID")
            ' Unlike every later read, this one goes through DataBaseLocalRead. Its rows land in
            ' DsData as DataUser and travel with the upload, but they get no CTRL row.
            RecCount = DbMsc.DataBaseLocalRead(Sql, DsData, "DataUser", 0, False, 0)
            ' Both -1 and 0 end the method with 0 before any master table is read, so a missing
            ' local user uploads nothing.
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                Return 0
            End If

            TableName = "MasterCategory"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            ' CORP_CODE, SECTYPE_CODE and SECTION_CODE narrow the table to the current user's
            ' section. The same three filters repeat in most blocks below.
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' BUSINESS_DAY from the first DataControl row keeps only rows whose LAST_UPDATE_DAY
            ' equals that day. MasterLineChannel and DataIndicator leave this condition out.
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ' The read is expected to fill DsData.Tables(TableName). A result of -1 aborts the
            ' whole upload with 0, even after earlier tables were gathered. A result of 0 only
            ' skips to the next label.
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                ' Jumping past the CTRL row leaves this table out of the manifest. Each block has
                ' its own label, from NextMaster1 to NextMaster16.
                GoTo NextMaster1
            End If
            ' Each block declares a differently named row variable because all blocks share the
            ' Try block's scope, where a second Dim of the same name would not compile.
            Dim DrSync As DataRow = DsData.Tables("CTRL").NewRow
            DrSync.Item("TABLE_NAME") = TableName
            DrSync.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync)
NextMaster1:

            ' Every following block keeps this pattern: build the SELECT, read, stop on -1, skip
            ' on 0, otherwise log the name and SQL in CTRL.
            TableName = "MasterCategoryPosition"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster2
            End If
            Dim DrSync1 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync1.Item("TABLE_NAME") = TableName
            DrSync1.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync1)
NextMaster2:

            TableName = "MasterCustomer"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster3
            End If
            Dim DrSync3 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync3.Item("TABLE_NAME") = TableName
            DrSync3.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync3)
NextMaster3:

            TableName = "MasterDescription"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster4
            End If
            Dim DrSync4 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync4.Item("TABLE_NAME") = TableName
            DrSync4.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync4)
NextMaster4:

            TableName = "MasterHostessReward"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster5
            End If
            Dim DrSync5 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync5.Item("TABLE_NAME") = TableName
            DrSync5.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync5)
NextMaster5:

            ' MasterIndustry is filtered only by CORP_CODE and the business day, so it covers the
            ' whole corporation rather than one section.
            TableName = "MasterIndustry"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster6
            End If
            Dim DrSync6 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync6.Item("TABLE_NAME") = TableName
            DrSync6.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync6)
NextMaster6:

            TableName = "MasterItem"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster7
            End If
            Dim DrSync7 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync7.Item("TABLE_NAME") = TableName
            DrSync7.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync7)
NextMaster7:

            TableName = "MasterItemPosition"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster8
            End If
            Dim DrSync8 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync8.Item("TABLE_NAME") = TableName
            DrSync8.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync8)
NextMaster8:

            TableName = "MasterPreset"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster9
            End If
            Dim DrSync9 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync9.Item("TABLE_NAME") = TableName
            DrSync9.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync9)
NextMaster9:

            TableName = "MasterStaff"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster10
            End If
            Dim DrSync10 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync10.Item("TABLE_NAME") = TableName
            DrSync10.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync10)
NextMaster10:

            TableName = "MasterStaffSalary"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster11
            End If
            Dim DrSync11 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync11.Item("TABLE_NAME") = TableName
            DrSync11.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync11)
NextMaster11:

            TableName = "MasterSubscription"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster12
            End If
            Dim DrSync12 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync12.Item("TABLE_NAME") = TableName
            DrSync12.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync12)
NextMaster12:

            ' MasterLineChannel is read by section with no LAST_UPDATE_DAY condition, so any
            ' existing channel row is picked up, whenever it last changed.
            TableName = "MasterLineChannel"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster13
            End If
            ' The SQL stored in CTRL is not the one just run. It is rebuilt to select by the
            ' CHANNEL_ID of the first channel row only, so other channel rows of the section are
            ' not named in the manifest.
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            ' Replace doubles each single quote before the value is wrapped in quotes; a
            ' CHANNEL_ID of ab'c becomes 'ab''c' in the SQL.
            Sql = Sql & " WHERE CHANNEL_ID = '" & Replace(DsData.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID").ToString(), "'", "''") & "'"
            Dim DrSync13 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync13.Item("TABLE_NAME") = TableName
            DrSync13.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync13)
NextMaster13:

            ' Tables("MasterLineChannel") returns Nothing when no such table was added, and OrElse
            ' then keeps Rows.Count from being touched. In either case there is no channel id to
            ' read customers by, so the customer block is skipped.
            If DsData.Tables("MasterLineChannel") Is Nothing OrElse DsData.Tables("MasterLineChannel").Rows.Count = 0 Then
                GoTo NextMaster14
            End If
            ' This block must stay after the channel block because its filter reads CHANNEL_ID
            ' from the DsData table that only the earlier read fills.
            TableName = "MasterLineCustomer"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            ' Only customers of the first channel row are read, using the same quote doubling as
            ' the channel SQL.
            Sql = Sql & " WHERE CHANNEL_ID = '" & Replace(DsData.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID").ToString(), "'", "''") & "'"
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster14
            End If
            Dim DrSync14 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync14.Item("TABLE_NAME") = TableName
            DrSync14.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync14)
NextMaster14:

            TableName = "MasterDiscount"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            Sql = Sql & " AND LAST_UPDATE_DAY = " & GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster15
            End If
            Dim DrSync15 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync15.Item("TABLE_NAME") = TableName
            DrSync15.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync15)
NextMaster15:

            ' DataIndicator, like MasterLineChannel, has no business-day condition, so all its
            ' rows for the section go into the upload whenever any exist.
            TableName = "DataIndicator"
            Sql = "SELECT *"
            Sql = Sql & " FROM " & TableName
            Sql = Sql & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            Sql = Sql & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            Sql = Sql & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            RecCount = DbMsc.DataBaseRead(Sql, DsData, TableName, 0, False, 0)
            If RecCount = -1 Then
                Return 0
            ElseIf RecCount = 0 Then
                GoTo NextMaster16
            End If
            Dim DrSync16 As DataRow = DsData.Tables("CTRL").NewRow
            DrSync16.Item("TABLE_NAME") = TableName
            DrSync16.Item("SQL") = Sql
            DsData.Tables("CTRL").Rows.Add(DrSync16)
NextMaster16:

            ' The whole DataSet built so far goes to the web service in one call: DataUser, every
            ' filled table and the CTRL manifest.
            Dim wb As New dalvaTec.com.dalvatec.www.WebService
            Dim stamp As Boolean = wb.LocalToServerUpLoad(DsData)
            ' CInt on a Boolean gives -1 for True and 0 for False, so a successful upload returns
            ' -1.
            Return CInt(stamp)
        Catch ex As Exception
            ' Only this one HResult value is returned to the caller. Being negative and not -1, it
            ' stays distinct from both the success and the zero results.
            If ex.HResult = -2146233087 Then
                Return ex.HResult
            End If
            ' Every other exception is reduced to 0, including an index error from an empty
            ' DataUser or DataControl table in GlobalInformation.ds.
            Return 0
        End Try
    End Function
End Class
