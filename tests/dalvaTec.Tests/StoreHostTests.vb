Imports dalvaTec

''' <summary>
''' A terminal whose DataUser.HOST_IP is 127.0.0.1 reads and writes the store host's database,
''' against the replacement stubs/StoreHost started by the test on a port of its own.
''' </summary>
Public Class StoreHostTests
    Implements IDisposable

    Private ReadOnly driver As New MenuDriver

    Public Sub New()
        MenuDriver.NewStore("127.0.0.1")
        dalvaTec.My.MySettings.Default("WCF_ServerAddress") = "http://{0}:18733/dalvaTec/WCF_Server"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        driver.Dispose()
    End Sub

    <Fact>
    Public Sub TerminalStartsAndMenuReadsTheHostsControlRow()
        Using host As New ReplacementHost("StoreHost.exe", 18733)
            TestDatabase.Sqlite("UPDATE DataControl SET PROCMODE = 1;", host.Folder)
            Assert.True(StartupTests.RunStartup())
            driver.AnswerMessages()
            MenuDriver.MenuClick(1, 1)
            Assert.Equal({"開店済みです"}, driver.Messages)
            Assert.Equal("0", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;"))
        End Using
    End Sub

    <Fact>
    Public Sub StoreOpenedOnTheTerminalIsWrittenToTheHostOnly()
        Using host As New ReplacementHost("StoreHost.exe", 18733)
            Assert.True(StartupTests.RunStartup())
            TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
            MenuDriver.MenuClick(1, 1)
            Assert.Equal("1", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;", host.Folder))
            Assert.Equal(Now.ToString("yyyyMMdd"), TestDatabase.Sqlite("SELECT BUSINESS_DAY FROM DataSalesSummary WHERE SUMMARY_FLG = 1;", host.Folder))
            Assert.Equal("0", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;"))
            Assert.Equal("0", TestDatabase.Sqlite("SELECT COUNT(*) FROM DataSalesSummary;"))
        End Using
    End Sub

    <Fact>
    Public Sub OrderPaidAtTheHostsTableIsStoredInTheHostOnly()
        Using host As New ReplacementHost("StoreHost.exe", 18733)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            MenuDriver.PayAtTable(host.Folder)
            Assert.Equal("1|A|2|6600", TestDatabase.Sqlite(MenuDriver.SALES_HEADER, host.Folder))
            Assert.Equal("2", TestDatabase.Sqlite("SELECT COUNT(*) FROM DataSalesDetails;", host.Folder))
            Assert.Equal("0|0", TestDatabase.Sqlite("SELECT (SELECT COUNT(*) FROM DataSalesHeader) || '|' || (SELECT COUNT(*) FROM DataSalesDetails);"))
            Assert.InRange(watch.Elapsed.TotalSeconds, 0, 30)
        End Using
    End Sub

    <Fact>
    Public Sub WithTheHostStoppedReadsFailAndTheTerminalDoesNotStart()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim ds As New DataSet
        Assert.Equal(-1, New InterfaceMulti().DataBaseRead("SELECT * FROM DataControl", ds, "DataControl"))
        Assert.False(New InterfaceMulti().DataBaseUpdate("SELECT * FROM DataControl", GlobalInformation.ds, "DataControl", 2))
        Assert.False(StartupTests.RunStartup())
        Assert.InRange(watch.Elapsed.TotalSeconds, 0, 10)
    End Sub

End Class
