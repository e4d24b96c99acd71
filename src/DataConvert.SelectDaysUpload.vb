' Gathers the current user's section data for a span of days from many tables into one DataSet and
' passes it to a web service upload. Every section query filters on CORP_CODE, SECTYPE_CODE and
' SECTION_CODE from the first DataUser row of the shared GlobalInformation.ds, and most also
' filter on a day or month range built from FROM_DAY and TO_DAY. Each table read that returns a
' count other than -1 or 0 adds a row to a CTRL table holding that table's name and the exact SQL
' used, so the uploaded DataSet carries both the data and the queries behind it. The
' MasterLineChannel read lands in the shared DataSet instead, and its first CHANNEL_ID drives two
' channel-filtered reads at the end. A -1 from any data read stops the method before anything is
' uploaded.
Imports dalvaTec.com.dalvatec.www
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json

Partial Public Class DataConvert
    ''' <summary>
    ''' The result is an Integer, so each Return False yields 0, and a completed run returns
    ''' whatever LocalToServerUpLoad returns. FROM_DAY and TO_DAY are used three ways: whole for day
    ''' columns, their first six digits for month columns, and hyphen-formatted for the channel
    ''' tables.
    ''' </summary>
    Public Function LocalSelectDaysDataUpload(ByVal FROM_DAY As Integer, ByVal TO_DAY As Integer) As Integer
        ' im performs every read below. ds is the DataSet that gets uploaded: it holds CTRL,
        ' DataUser and each data table read under its own TABLE_NAME.
        Dim im As New InterfaceMulti
        Dim ds As New DataSet
        Try
            Dim sql As String = "SELECT *"
            sql &= " FROM MasterLineChannel"
            ' The codes are concatenated without quotes, so they must be numeric. If
            ' GlobalInformation.ds has no DataUser row, Rows(0) throws and control goes to the
            ' Catch block.
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' This read targets GlobalInformation.ds, not ds, so MasterLineChannel is not
            ' uploaded; it is consulted later to decide whether the channel tables are read. Only
            ' -1 aborts here; zero rows is accepted and just skips those two reads.
            Select Case im.DataBaseRead(sql, GlobalInformation.ds, "MasterLineChannel", 0, False, 0)
                Case Is = -1
                    Return False
            End Select
            ' CTRL is created before any data read so every successful read can record itself;
            ' both columns default to an empty string.
            ds.Tables.Add("CTRL")
            ds.Tables("CTRL").Columns.Add("TABLE_NAME", GetType(String)).DefaultValue = ""
            ds.Tables("CTRL").Columns.Add("SQL", GetType(String)).DefaultValue = ""
            sql = "SELECT * FROM DataUser"
            sql &= " WHERE USER_ID = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("USER_ID")
            ' The current user's DataUser row is copied into the upload set without a CTRL entry.
            ' Unlike the data reads, both -1 and 0 abort here, so the upload never proceeds
            ' without this row.
            Select Case im.DataBaseLocalRead(sql, ds, "DataUser", 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                    Return False
            End Select
            ' TABLE_NAME and sql are reused by every block below, so each block must write its
            ' CTRL row before the next block overwrites them.
            Dim TABLE_NAME As String
            TABLE_NAME = "DataControl"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Every data block follows this pattern: -1 returns 0 at once, 0 adds nothing, and any
            ' other count adds one CTRL row. The empty Case Is = 0 keeps a zero count from
            ' reaching Case Else.
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    ' The stored SQL includes the literal filter values, so the CTRL pair
                    ' describes exactly which rows ds holds for that table.
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' DataAttendance is filtered by month through TARGET_MONTH rather than by day.
            TABLE_NAME = "DataAttendance"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Mid turns the Integer into its digit string and keeps the first six characters, and
            ' CInt turns that back into a number. For example, FROM_DAY 12345678 and TO_DAY
            ' 12349999 give month bounds 123456 and 123499. NOT < and NOT > make both bounds
            ' inclusive.
            sql &= " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
            sql &= " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' DataCustomerBottle, like DataControl above and DataIndicator below, has no range
            ' filter: all rows for the section are taken.
            TABLE_NAME = "DataCustomerBottle"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' Day-level tables compare BUSINESS_DAY with the full parameters, inclusive at both
            ' ends. For example, 12345678 to 12345680 keeps rows whose BUSINESS_DAY is 12345678,
            ' 12345679 or 12345680.
            TABLE_NAME = "DataDandW"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' BUSINESS_MONTH uses the same six-digit month bounds as TARGET_MONTH.
            TABLE_NAME = "DataExpenses"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
            sql &= " AND NOT BUSINESS_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' DataHostessReward is month-filtered through TARGET_MONTH, the same way as
            ' DataAttendance.
            TABLE_NAME = "DataHostessReward"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
            sql &= " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' No range filter here either, so a larger day span does not change what DataIndicator
            ' contributes.
            TABLE_NAME = "DataIndicator"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' From here through DataStaffGrade, every block filters BUSINESS_DAY by the full
            ' inclusive day range.
            TABLE_NAME = "DataReservation"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            TABLE_NAME = "DataReservationDetails"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            TABLE_NAME = "DataSalesDetails"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' If this block returns -1, the sales reads before it are discarded along with ds,
            ' because nothing is uploaded.
            TABLE_NAME = "DataSalesHeader"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            TABLE_NAME = "DataSalesSummary"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            TABLE_NAME = "DataStaffGrade"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT BUSINESS_DAY < " & FROM_DAY
            sql &= " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' DataStaffSalary switches back to the six-digit TARGET_MONTH range. It is the last
            ' table filtered by section codes.
            TABLE_NAME = "DataStaffSalary"
            sql = "SELECT *"
            sql &= " FROM " & TABLE_NAME
            sql &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sql &= " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
            sql &= " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
            Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                Case Is = -1
                    Return False
                Case Is = 0
                Case Else
                    Dim rowCTRL = ds.Tables("CTRL").NewRow
                    rowCTRL("TABLE_NAME") = TABLE_NAME
                    rowCTRL("SQL") = sql
                    ds.Tables("CTRL").Rows.Add(rowCTRL)
            End Select
            ' This runs only when the MasterLineChannel read found a row, and only the first row's
            ' CHANNEL_ID is used. These tables are filtered by channel and date, not by the
            ' section codes.
            If GlobalInformation.ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                TABLE_NAME = "DataLinePointHistory"
                sql = "SELECT *"
                sql &= " FROM " & TABLE_NAME
                ' The ID is quoted as a string literal, and Replace doubles each single quote so
                ' one inside the ID cannot end the literal early.
                sql &= " WHERE CHANNEL_ID = '" & Replace(GlobalInformation.ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID").ToString(), "'", "''") & "'"
                ' The custom numeric format inserts hyphens between the digit groups, so 12345678
                ' becomes "1234-56-78". CONVERT style 23 renders ACCRUAL_DATE as yyyy-mm-dd text
                ' with no time part. The comparison is therefore between strings of the same
                ' shape, and every time within the TO_DAY day is included.
                sql &= " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) < '" & FROM_DAY.ToString("0000-00-00") & "'"
                sql &= " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) > '" & TO_DAY.ToString("0000-00-00") & "'"
                Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                    Case Is = -1
                        Return False
                    Case Is = 0
                    Case Else
                        Dim rowCTRL = ds.Tables("CTRL").NewRow
                        rowCTRL("TABLE_NAME") = TABLE_NAME
                        rowCTRL("SQL") = sql
                        ds.Tables("CTRL").Rows.Add(rowCTRL)
                End Select
            End If
            ' The same row check and the same channel and date filter are applied to
            ' DataLineDeliveryMessage, recorded in CTRL in the same way.
            If GlobalInformation.ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                TABLE_NAME = "DataLineDeliveryMessage"
                sql = "SELECT *"
                sql &= " FROM " & TABLE_NAME
                sql &= " WHERE CHANNEL_ID = '" & Replace(GlobalInformation.ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID").ToString(), "'", "''") & "'"
                sql &= " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) < '" & FROM_DAY.ToString("0000-00-00") & "'"
                sql &= " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) > '" & TO_DAY.ToString("0000-00-00") & "'"
                Select Case im.DataBaseRead(sql, ds, TABLE_NAME, 0, False, 0)
                    Case Is = -1
                        Return False
                    Case Is = 0
                    Case Else
                        Dim rowCTRL = ds.Tables("CTRL").NewRow
                        rowCTRL("TABLE_NAME") = TABLE_NAME
                        rowCTRL("SQL") = sql
                        ds.Tables("CTRL").Rows.Add(rowCTRL)
                End Select
            End If
            ' This is reached only if no read returned -1. The whole ds, including CTRL and
            ' DataUser, goes in one call, and the service's return value becomes this method's
            ' result.
            Dim web As New WebService()
            Return web.LocalToServerUpLoad(ds)
        Catch ex As Exception
            ' An exception with exactly this HResult is passed back as the return value, a
            ' negative number. Any other exception falls through to Return False, so callers get 0
            ' just as for the early aborts.
            If ex.HResult = -2146233087 Then
                Return ex.HResult
            End If
        End Try
        ' This line is reached only after a caught exception whose HResult differs from the one
        ' checked above, and it yields 0.
        Return False
    End Function
End Class
