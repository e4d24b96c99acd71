' Condenses a dataset's DataDetails rows into one row per distinct group of table, multi, guest,
' staff, display, group and set values, with totalled quantity and amount and a timer for each
' group. Rows with ACTIVATION_FLG 0 or 1 are projected distinct on eleven columns, and each
' projected row is matched back against those filtered rows through the GlobalInformation search
' helpers to gather totals and timing fields. A second pass derives END_TIME and TIME_LEFT from a
' single clock reading, and the result replaces any table named DataDetails123 in the caller's
' dataset. Any exception is shown in a MessageFormBox instead of propagating.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlServerCe

Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects ds to hold a DataDetails table that has every column read below; the built table is
    ''' added to ds itself.
    ''' </summary>
    Private Sub subDataTableCreate(ByRef ds As DataSet)
        Try
            Dim timSpan As TimeSpan

            ' Read once, so every row's TIME_LEFT is measured against the same instant.
            Dim timNow As DateTime = Now
            Dim dve As DataView

            'Group by Method
            If ds.Tables("DataDetails").Select("ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1").Length = 0 Then
                ' CopyToDataTable throws on an empty row array, so an empty clone keeps the schema
                ' and yields an empty result instead.
                dve = New DataView(ds.Tables("DataDetails").Clone)
            Else
                dve = New DataView(ds.Tables("DataDetails").Select("ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1").CopyToDataTable)
            End If

            Dim blnDistinct As Boolean = True
            Dim strColumns() As String = New String() {
                                                        "TABLE_NO", "MULTI_FLG", "MULTI_CODE", "MULTI_NAME", "GUEST_CODE",
                                                                "GUEST_NAME", "STAFF_CODE", "STAFF_NAME",
                                                                "DISPLAY_KBN", "GROUP_NO", "SET_FLG"
                                                      }
            ' Passing True removes duplicates, leaving one row per combination of these eleven
            ' values, for example two orders on the same table with identical guest and staff
            ' fields collapse into one row.
            Dim tblMoveTable As DataTable = dve.ToTable(blnDistinct, strColumns)

            With tblMoveTable
                ' Added after the distinct projection so they are not part of the grouping key;
                ' the defaults fill each existing row.
                .Columns.Add("QUANTITY", GetType(Double)).DefaultValue = 0
                .Columns.Add("AMOUNT", GetType(Int64)).DefaultValue = 0
                .Columns.Add("START_TIME", GetType(DateTime)).DefaultValue = DBNull.Value
                .Columns.Add("END_TIME", GetType(DateTime)).DefaultValue = DBNull.Value
                .Columns.Add("DEFAULT_MINUTE", GetType(Int64)).DefaultValue = 0
                .Columns.Add("LAST_QUANTITY", GetType(Double)).DefaultValue = 0
                .Columns.Add("TIME_LEFT", GetType(Int32)).DefaultValue = 0
                .Columns.Add("ACTIVATION_FLG", GetType(Int32)).DefaultValue = 0
            End With

            For Each drNewMove As DataRow In tblMoveTable.Rows
                ' Numeric keys are inserted unquoted, while the name filters below double any
                ' apostrophe so the value stays inside its quotes in DataTable expression syntax.
                Dim strFilter_1 As String = String.Format("TABLE_NO = {0}", drNewMove("TABLE_NO"))
                Dim strFilter_2 As String = String.Format("MULTI_FLG = {0}", drNewMove("MULTI_FLG"))
                Dim strFilter_3 As String = String.Format("MULTI_CODE = {0}", drNewMove("MULTI_CODE"))
                Dim strFilter_4 As String = String.Format("MULTI_NAME = '{0}'", drNewMove("MULTI_NAME").ToString().Replace("'", "''"))
                Dim strFilter_5 As String = String.Format("GUEST_CODE = {0}", drNewMove("GUEST_CODE"))
                Dim strFilter_6 As String = String.Format("GUEST_NAME = '{0}'", drNewMove("GUEST_NAME").ToString().Replace("'", "''"))
                Dim strFilter_7 As String = String.Format("STAFF_CODE = {0}", drNewMove("STAFF_CODE"))
                Dim strFilter_8 As String = String.Format("STAFF_NAME = '{0}'", drNewMove("STAFF_NAME").ToString().Replace("'", "''"))
                Dim strFilter_9 As String = String.Format("DISPLAY_KBN = {0}", drNewMove("DISPLAY_KBN"))
                Dim strFilter_10 As String = String.Format("GROUP_NO = {0}", drNewMove("GROUP_NO"))
                Dim strFilter_11 As String = String.Format("SET_FLG = {0}", drNewMove("SET_FLG"))

                Dim drOlds() As DataRow = New DataRow() {}

                'Check DataSet for the Same Items
                Dim blnSearch As Boolean = True
                ' The first search starts from the filtered table on TABLE_NO, and each later
                ' filter runs only while the previous one succeeded.
                Dim tblNewSearch As DataTable = GlobalInformation.DataSearchFirst(dve.Table, strFilter_1, Nothing)
                If IsNothing(tblNewSearch) Then blnSearch = False
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_2, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_3, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_4, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_5, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_6, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_7, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_8, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_9, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_10, Nothing)
                If blnSearch Then blnSearch = GlobalInformation.DataSearch(tblNewSearch, strFilter_11, Nothing)

                ' Ordered by flag descending and then start time ascending, so the last row
                ' visited below comes from the lowest flag present, with the latest start time
                ' among those.
                If blnSearch Then drOlds = tblNewSearch.Select(Nothing, "ACTIVATION_FLG DESC, START_TIME ASC")

                'Update The Quantity and Amount #5.03
                If drOlds.Length > 0 Then
                    ' QUANTITY and AMOUNT are summed over all matches; the timing fields are
                    ' overwritten each pass, so the values from the last matched row remain.
                    For Each drOld As DataRow In drOlds
                        If IsDBNull(drNewMove("QUANTITY")) Then drNewMove("QUANTITY") = 0
                        If IsDBNull(drNewMove("AMOUNT")) Then drNewMove("AMOUNT") = 0
                        drNewMove("QUANTITY") += drOld("QUANTITY")
                        drNewMove("AMOUNT") += drOld("AMOUNT")
                        drNewMove("START_TIME") = drOld("START_TIME")
                        drNewMove("DEFAULT_MINUTE") = drOld("DEFAULT_MINUTE")
                        drNewMove("LAST_QUANTITY") = drOld("QUANTITY")
                        drNewMove("ACTIVATION_FLG") = drOld("ACTIVATION_FLG")
                    Next
                End If
            Next

            'Adding Time
            For Each drTime As DataRow In tblMoveTable.Rows
                ' The allowed span is DEFAULT_MINUTE times LAST_QUANTITY minutes, for example 60
                ' times 2 gives an end 120 minutes after START_TIME.
                Dim dtmEndTime As DateTime = CDate(drTime("START_TIME")).AddMinutes(drTime("DEFAULT_MINUTE") * drTime("LAST_QUANTITY"))
                drTime("END_TIME") = dtmEndTime
                timSpan = timNow.Subtract(CDate(drTime("START_TIME")))
                ' The Days, Hours and Minutes parts of the span count. For example, 120 allowed
                ' minutes with 1h35 elapsed gives 25. The value goes negative once the time is
                ' overrun.
                drTime("TIME_LEFT") = (drTime("DEFAULT_MINUTE") * drTime("LAST_QUANTITY")) - ((1440 * timSpan.Days) + (60 * timSpan.Hours) + timSpan.Minutes)
            Next

            'Delete the If includes
            tblMoveTable.TableName = "DataDetails123"
            ' An earlier copy is removed first so the Add below does not meet a duplicate table
            ' name.
            If GlobalInformation.fncDataSetCheck(ds, "DataDetails123") Then ds.Tables.Remove("DataDetails123")
            ds.Tables.Add(tblMoveTable)

        Catch ex As Exception
            ' Mode 0 is passed to the message form, which is closed and disposed right after the
            ' modal dialog returns.
            Dim MessageBoxForm As New MessageFormBox()
            MessageBoxForm.MessageText = ex.Message
            MessageBoxForm.MessageMode = 0
            MessageBoxForm.ShowDialog()
            MessageBoxForm.Close()
            MessageBoxForm.Dispose()
        End Try
    End Sub

End Class
