' Pulls sixteen master and indicator tables from the server one after another. Each table is
' limited to the logged-in user's corporation, section type and section codes, taken from the
' first row of the shared DataUser table. For each table, ServerMasterDownload builds a SELECT
' string and reads it into a fresh DataSet through InterfaceMulti.DataBaseRead. If the read
' returns anything other than 0 or -1, it then calls DataBaseUpdate twice on that DataSet, first
' with 3 and then with 1. A read result of 0 moves on to the next table, while -1 or a False
' update ends the whole run, leaving earlier tables processed and later ones untouched.
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json

Partial Public Class DataConvert

    ''' <summary>
    ''' Returns -1 once all sixteen tables are handled. Each Return False yields 0, because False
    ''' converts to 0 in an Integer function. An exception whose HResult matches the constant in the
    ''' Catch block is returned as that number. Callers must tell these outcomes apart by value,
    ''' since both -1 and that HResult are non-zero.
    ''' </summary>
    Public Function ServerMasterDownload() As Integer
        ' A single InterfaceMulti instance carries every read and update in the run, so all tables
        ' go through the same object.
        Dim IMS As New InterfaceMulti
        Try

            ' Replaced by a new DataSet before each table, so each read and its two updates see
            ' only that table's rows.
            Dim ds As New DataSet
            Dim SQLS As String
            ' Outcome of each table's read. A value of -1 aborts the run, 0 skips that table's
            ' updates, and any other value lets both updates run.
            Dim Result As Integer

            ' Mendownload Master Category
            ' Dari Server ----------------
            SQLS = "SELECT *"
            SQLS &= " FROM MasterCategory"

            ' The filter values are concatenated into the SQL text exactly as they format from the
            ' DataUser row. For example, with CORP_CODE 5, SECTYPE_CODE 2 and SECTION_CODE 7, the
            ' string becomes SELECT * FROM MasterCategory WHERE CORP_CODE = 5 AND SECTYPE_CODE = 2
            ' AND SECTION_CODE = 7. Rows(0) needs DataUser to hold at least one row; if it is
            ' empty, the indexer throws and the Catch block sets the return value.
            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            ' The trailing arguments 1, False and 0 are the same for every table; only the SQL
            ' text and the table name change from block to block.
            Result = IMS.DataBaseRead(SQLS, ds, "MasterCategory", 1, False, 0)
            If Result = -1 Then
                ' Stops at the first failed read. Tables earlier in the sequence keep whatever
                ' their updates already did.
                Return False
            ElseIf Result = 0 Then
                ' Nothing from this read is applied; control jumps to the label right after this
                ' block and the next table is read.
                GoTo IncludeOtherTable
            End If

            ' The two updates always run in this order, 3 first and then 1, against the same
            ' DataSet and the same SELECT text. Either one returning False ends the run with 0.
            If IMS.DataBaseUpdate(SQLS, ds, "MasterCategory", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterCategory", 1, 0, False, 0) = False Then
                Return False
            End If
' Each label sits directly after the block whose GoTo targets it. When adding or moving a table,
' keep each GoTo pointing at the label right after its own block.
IncludeOtherTable:
            ' A new DataSet is needed here because the MasterCategory read filled the previous
            ' one.
            ds = New DataSet
            SQLS = "SELECT *"
            ' Reached only after MasterCategory's read and both of its updates succeeded, or after
            ' its read returned 0.
            SQLS &= " FROM MasterCategoryPosition"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            ' Uses the same result handling as the first table: -1 exits with 0, and 0 skips
            ' straight to the customer table.
            Result = IMS.DataBaseRead(SQLS, ds, "MasterCategoryPosition", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable1
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterCategoryPosition", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterCategoryPosition", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable1:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterCustomer is filtered by the same three codes as the two category tables, so
            ' all three come from the same section of the same corporation.
            SQLS &= " FROM MasterCustomer"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterCustomer", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable2
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterCustomer", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterCustomer", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable2:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterDescription follows the same read, update 3, update 1 sequence, and its
            ' failure exits also return 0.
            SQLS &= " FROM MasterDescription"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterDescription", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable3
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterDescription", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterDescription", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable3:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterHostessReward is read only after every earlier table has passed or been
            ' skipped.
            SQLS &= " FROM MasterHostessReward"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterHostessReward", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable4
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterHostessReward", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterHostessReward", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable4:
            ds = New DataSet
            SQLS = "SELECT *"
            SQLS &= " FROM MasterIndustry"

            ' MasterIndustry is the only table filtered by CORP_CODE alone. Every section type and
            ' section of the corporation therefore receives the same industry rows.
            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterIndustry", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable5
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterIndustry", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterIndustry", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable5:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterItem goes back to the three-code filter used by all tables except
            ' MasterIndustry.
            SQLS &= " FROM MasterItem"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterItem", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable6
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterItem", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterItem", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable6:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterItemPosition is processed after MasterItem, mirroring the category and
            ' category-position pair earlier in the sequence.
            SQLS &= " FROM MasterItemPosition"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterItemPosition", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable7
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterItemPosition", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterItemPosition", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable7:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterPreset begins the second half of the run. A failure here leaves the eight
            ' tables before it already updated.
            SQLS &= " FROM MasterPreset"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterPreset", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable8
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterPreset", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterPreset", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable8:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterStaff comes before MasterStaffSalary, so salary rows are only updated after
            ' the staff updates returned True or the staff read returned 0.
            SQLS &= " FROM MasterStaff"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterStaff", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable9
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterStaff", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterStaff", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable9:
            ds = New DataSet
            SQLS = "SELECT *"
            SQLS &= " FROM MasterStaffSalary"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterStaffSalary", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                ' Label numbering wraps from IncludeOtherTable9 to IncludeOtherTable0 and then
                ' continues at IncludeOtherTable10, so labels must be matched by position, not by
                ' number.
                GoTo IncludeOtherTable0
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterStaffSalary", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterStaffSalary", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable0:
            ds = New DataSet
            SQLS = "SELECT *"
            SQLS &= " FROM MasterSubscription"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterSubscription", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable10
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterSubscription", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterSubscription", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable10:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterLineChannel and MasterLineCustomer are processed as a consecutive pair with
            ' identical filters.
            SQLS &= " FROM MasterLineChannel"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterLineChannel", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable11
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterLineChannel", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterLineChannel", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable11:
            ds = New DataSet
            SQLS = "SELECT *"
            SQLS &= " FROM MasterLineCustomer"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterLineCustomer", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable12
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterLineCustomer", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterLineCustomer", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable12:
            ds = New DataSet
            SQLS = "SELECT *"
            ' MasterDiscount is the last table whose name starts with Master.
            SQLS &= " FROM MasterDiscount"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "MasterDiscount", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo IncludeOtherTable13
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterDiscount", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "MasterDiscount", 1, 0, False, 0) = False Then
                Return False
            End If
IncludeOtherTable13:
            ds = New DataSet
            SQLS = "SELECT *"
            ' DataIndicator is the final table. Its zero-result jump and its successful updates
            ' both lead directly to the success exit.
            SQLS &= " FROM DataIndicator"

            SQLS &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLS &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLS &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

            Result = IMS.DataBaseRead(SQLS, ds, "DataIndicator", 1, False, 0)
            If Result = -1 Then
                Return False
            ElseIf Result = 0 Then
                GoTo NothingToNothing
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "DataIndicator", 3, 0, False, 0) = False Then
                Return False
            End If

            If IMS.DataBaseUpdate(SQLS, ds, "DataIndicator", 1, 0, False, 0) = False Then
                Return False
            End If
NothingToNothing:
            ' Reached only when no read returned -1 and no update returned False. Assigning -1 to
            ' the function name sets the return value, and -1 is also what True converts to as an
            ' Integer.
            ServerMasterDownload = -1
        Catch ex As Exception
            ' An exception with this exact HResult is passed back as its own negative number,
            ' which differs from both -1 and 0, so a caller can recognise it separately.
            If ex.HResult = -2146233087 Then Return ex.HResult
            ' Every other exception, including a missing DataUser row, results in 0, the same
            ' value as an ordinary failed read or update.
            ServerMasterDownload = False
        End Try

    End Function

End Class
