Imports dalvaTec

''' <summary>
''' The SQL Server Compact replacement as the program's data layer uses it: MsSqlCeDataBase's
''' read and write modes (1 insert, 2 update by position, 3 delete), reached through InterfaceMulti.
''' </summary>
Public Class SqlServerCeTests

    Private Const SelectSql As String = "SELECT * FROM MasterDescription WHERE CORP_CODE = 1 AND SECTYPE_CODE = 1 AND SECTION_CODE = 1 AND DESCRIPTION_CODE = 7"

    Public Sub New()
        TestDatabase.Create()
        TestDatabase.LoadGlobals()
    End Sub

    Private Shared Function Read(ByVal db As InterfaceMulti, ByVal data As DataSet) As Integer
        Return db.DataBaseRead(SelectSql, data, "MasterDescription")
    End Function

    <Fact>
    Public Sub InsertUpdateReadAndDeleteThroughInterfaceMulti()
        Dim db As New InterfaceMulti
        Dim data As New DataSet
        Assert.Equal(0, Read(db, data))

        Dim row As DataRow = data.Tables("MasterDescription").NewRow()
        row("CORP_CODE") = 1 : row("SECTYPE_CODE") = 1 : row("SECTION_CODE") = 1
        row("DESCRIPTION_CODE") = 7 : row("DESCRIPTION_NAME") = "釣銭準備" : row("LAST_UPDATE_DAY") = 20261214
        data.Tables("MasterDescription").Rows.Add(row)
        Assert.True(db.DataBaseUpdate(SelectSql, data, "MasterDescription", 1))

        Dim changed As New DataSet
        Assert.Equal(1, Read(db, changed))
        Assert.IsType(Of Integer)(changed.Tables("MasterDescription").Rows(0)("DESCRIPTION_CODE"))
        changed.Tables("MasterDescription").Rows(0)("DESCRIPTION_NAME") = "両替"
        Assert.True(db.DataBaseUpdate(SelectSql, changed, "MasterDescription", 2))
        Assert.Equal("両替", TestDatabase.Sqlite("SELECT DESCRIPTION_NAME FROM MasterDescription WHERE DESCRIPTION_CODE = 7;"))

        Assert.True(db.DataBaseUpdate(SelectSql, New DataSet, "MasterDescription", 3))
        Assert.Equal(0, Read(db, New DataSet))
    End Sub

    <Fact>
    Public Sub FailedStatementsAreReportedNotThrown()
        Dim db As New InterfaceMulti
        Assert.Equal(-1, db.DataBaseRead("SELECT * FROM NoSuchTable", New DataSet, "NoSuchTable"))

        '　更新対象の行がない UPDATE と、主キー重複の INSERT はどちらも False
        Dim data As New DataSet
        Read(db, data)
        Dim row As DataRow = data.Tables("MasterDescription").NewRow()
        row("CORP_CODE") = 1 : row("SECTYPE_CODE") = 1 : row("SECTION_CODE") = 1 : row("DESCRIPTION_CODE") = 7
        data.Tables("MasterDescription").Rows.Add(row)
        Assert.False(db.DataBaseUpdate(SelectSql, data, "MasterDescription", 2))
        Assert.True(db.DataBaseUpdate(SelectSql, data, "MasterDescription", 1))
        Assert.False(db.DataBaseUpdate(SelectSql, data, "MasterDescription", 1))
        Assert.Equal("1", TestDatabase.Sqlite("SELECT COUNT(*) FROM MasterDescription WHERE DESCRIPTION_CODE = 7;"))
    End Sub

    <Fact>
    Public Sub SchemaUpgradeAndTheCodesDateFormsWork()
        Dim upgrade As New SqlServerCeUpdate()
        Dim data As New DataSet
        Dim db As New InterfaceMulti
        Assert.Equal(0, db.DataBaseRead("SELECT * FROM DataLinePointHistory", data, "DataLinePointHistory"))
        Dim row As DataRow = data.Tables("DataLinePointHistory").NewRow()
        row("CHANNEL_ID") = "C1" : row("LINE_ID") = "U1" : row("ACCRUAL_DATE") = New Date(2026, 12, 14, 21, 30, 0)
        row("VOID_FLG") = 0 : row("POINT_PLUS") = 10 : row("POINT_MINUS") = 0 : row("MEMO") = ""
        data.Tables("DataLinePointHistory").Rows.Add(row)
        Assert.True(db.DataBaseUpdate("SELECT * FROM DataLinePointHistory", data, "DataLinePointHistory", 1))

        Dim fromDate As String = CDate("2026/12/14").ToString
        Dim toDate As String = CDate("2026/12/14 23:59:59").ToString
        Assert.Equal(1, db.DataBaseRead("SELECT * FROM DataLinePointHistory WHERE ACCRUAL_DATE >= '" & fromDate & "' AND ACCRUAL_DATE <= '" & toDate & "'", New DataSet, "DataLinePointHistory"))
        Assert.Equal(0, db.DataBaseRead("SELECT * FROM DataLinePointHistory WHERE ACCRUAL_DATE > '" & toDate & "'", New DataSet, "DataLinePointHistory"))
        Assert.Equal(1, db.DataBaseRead("SELECT * FROM DataLinePointHistory WHERE NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) < '2026-12-14' AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) > '2026-12-14'", New DataSet, "DataLinePointHistory"))
    End Sub

End Class
