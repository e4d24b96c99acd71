Imports dalvaTec

''' <summary>
''' 点検 (SectionInspection) as the Menu opens it: the day's voided checks reach the summary's
''' 取消 figures (PAY_9, PAY_9_CNT), which the printed report reads.
''' </summary>
Public Class InspectionTests

    <Fact>
    Public Sub InspectionSummaryCarriesTheVoidedChecks()
        MenuDriver.NewStore()
        MenuDriver.PayAtTable(Nothing)
        TestDatabase.Sqlite("UPDATE DataSalesHeader SET VOID_FLG = 1;")
        Dim voided As String = TestDatabase.Sqlite("SELECT TOTAL_AMOUNT + ADJUST_AMOUNT + AUTO_ADJUST_AMOUNT FROM DataSalesHeader;")
        TestDatabase.WhenShown(Of SectionInspection)(Sub(f) f.Button90.PerformClick())
        MenuDriver.MenuClick(1, 7)
        Assert.Equal(voided & "|1", TestDatabase.Sqlite("SELECT PAY_9 || '|' || PAY_9_CNT FROM DataSalesSummary WHERE SUMMARY_FLG = 2;"))
    End Sub

End Class
