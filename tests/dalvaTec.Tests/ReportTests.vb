Imports dalvaTec

''' <summary>
''' The reports as the Menu opens them on the sales of StoreDayTests (12/01, 12/02 closed; 12/15
''' open): 伝票検索, 売上順位表, 収支表 and 顧客履歴, each then changed by its own period
''' or filter controls. A voided cash entry (入出金 取消) counts in no figure.
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Fixture rows added on top of StoreDayTests' sales: sales lines in DataSalesDetails for two
    ''' customers, one line in DataDetails, and three cash entries in DataDandW (one expense, one
    ''' voided, one in the previous month). It also adds two sales summaries, one of them in the
    ''' previous month.
    ''' </summary>
    Private Const Details As String = "
INSERT INTO MasterItem (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE, ITEM_NAME, ITEM_FLG, PRICE, SET_FLG, FB_FLG, LAST_UPDATE_DAY) VALUES
 (1, 1, 1, 101, 'ビール', 0, 1000, 0, 20, 20261215), (1, 1, 1, 102, '枝豆', 0, 500, 0, 10, 20261215);
INSERT INTO MasterDescription VALUES (1, 1, 1, 2, '消耗品', 20261201);
INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME, SUBSCRIPTION_CODE) VALUES (1, 1, 1, 1, '高橋', 0), (1, 1, 1, 2, '田中', 0);
INSERT INTO DataSalesDetails (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, LINE_NO, CHECK_NO, MULTI_CODE, MULTI_NAME, START_TIME, UNNIT_PRICE, QUANTITY, AMOUNT, GUEST_CODE, GUEST_NAME, ACTIVATION_FLG, VOID_FLG, SET_FLG) VALUES
 (1, 1, 1, 20261215, 1, 1, 1, 101, 'ビール', '2026-12-15 20:00:00', 1000, 3, 3000, 1, '高橋', 1, 0, 0),
 (1, 1, 1, 20261215, 1, 2, 1, 102, '枝豆', '2026-12-15 20:10:00', 500, 2, 1000, 1, '高橋', 1, 0, 0),
 (1, 1, 1, 20261215, 2, 1, 2, 101, 'ビール', '2026-12-15 20:30:00', 1000, 5, 5000, 2, '田中', 1, 0, 0),
 (1, 1, 1, 20261201, 2, 1, 9, 102, '枝豆', '2026-12-01 22:00:00', 500, 1, 500, 2, '田中', 1, 0, 0);
INSERT INTO DataDetails (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, LINE_NO, CHECK_NO, MULTI_CODE, MULTI_NAME, UNNIT_PRICE, QUANTITY, AMOUNT, ACTIVATION_FLG, VOID_FLG, SET_FLG) VALUES
 (1, 1, 1, 20261215, 3, 1, 3, 102, '枝豆', 500, 1, 500, 1, 0, 0);
INSERT INTO DataDandW (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, DW_FLG, DW_VALUE, DESCRIPTION_CODE, MEMO, VOID_FLG, LAST_UPDATE_DAY) VALUES
 (1, 1, 1, 20261202, 2, 1500, 2, '電池', 0, 20261202), (1, 1, 1, 20261202, 1, 4000, 0, '取消', 1, 20261202), (1, 1, 1, 20261105, 1, 9000, 0, '前月', 0, 20261105);
INSERT INTO DataSalesSummary (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, SUMMARY_NO, SUMMARY_FLG, SALES_AMOUNT, PAY_1, PAY_2, PAY_3, PAY_4, PAY_5, PAY_6) VALUES
 (1, 1, 1, 20261202, 1, 2, 1000, 1000, 0, 0, 0, 0, 0), (1, 1, 1, 20261105, 2, 3, 2500, 2500, 0, 0, 0, 0, 0);
"

    ''' <summary>
    ''' Only visible cells are joined, using the formatted text the grid shows, so hidden columns
    ''' stay out of the expected strings.
    ''' </summary>
    Private Shared Function Cells(ByVal row As DataGridViewRow) As String
        Return String.Join(",", From c As DataGridViewCell In row.Cells Where c.Visible Select CStr(c.FormattedValue))
    End Function

    ''' <summary>
    ''' Rows are joined with ";" and cells with ",", giving the flat strings the tests compare.
    ''' </summary>
    Private Shared Function Grid(ByVal g As DataGridView) As String
        Return String.Join(";", From r As DataGridViewRow In g.Rows Select Cells(r))
    End Function

    ''' <summary>
    ''' Values are read inside the handler while the form is open and asserted after MenuClick
    ''' returns; Button204 closes the form. secondHalf starts at -1, so a handler that never ran
    ''' fails the last assertion.
    ''' </summary>
    <Fact>
    Public Sub CheckReportListsTheSlipsOfThePeriodChosen()
        StoreDayTests.OpenedStore(Details)
        Dim month As String = Nothing, today As String = Nothing, secondHalf As Integer = -1
        TestDatabase.WhenShown(Of DailyCheckReportList)(
            Sub(f)
                month = Grid(f.DataGridViewDaily)
                f.ButtonPeriod0.PerformClick()
                today = Grid(f.DataGridViewDaily)
                ' The date dialog handler is registered before ButtonFrom opens it. A From date
                ' after the last slip leaves no rows in the period.
                TestDatabase.WhenShown(Of EntryDate)(Sub(d)
                                                         d.EntryDateTimePicker.Value = #12/16/2026#
                                                         d.ButtonEntry.PerformClick()
                                                     End Sub)
                f.ButtonFrom.PerformClick()
                secondHalf = f.DataGridViewDaily.Rows.Count
                f.Button204.PerformClick()
            End Sub)
        MenuDriver.MenuClick(2, 3)
        ' The month view lists three slips, the earlier day first. The today view keeps only the
        ' two slips of the open day.
        Assert.Equal("12/01,9,B,1,22:00,23:00,￥600,現金;12/15,1,A,2,20:00,21:00,￥4,800,現金;12/15,2,B,3,20:30,22:00,￥6,000,カード", month)
        Assert.Equal("12/15,1,A,2,20:00,21:00,￥4,800,現金;12/15,2,B,3,20:30,22:00,￥6,000,カード", today)
        Assert.Equal(0, secondHalf)
    End Sub

    <Fact>
    Public Sub ItemRankingFollowsTheCategoryFilterAndThePeriod()
        StoreDayTests.OpenedStore(Details)
        Dim shown As New List(Of String)
        TestDatabase.WhenShown(Of DailyItemReportList)(
            Sub(f)
                ' Each snapshot joins the quantity grid and the total grid with "=". ビール's 8 is 3
                ' + 5 for 3,000 + 5,000 yen; the total 9,500 is 8,000 + 1,500 and the count 11 is
                ' 8 + 3. With Button1 only 枝豆 (FB_FLG 10) remains, and after Button3 only ビール
                ' (FB_FLG 20).
                Dim take As Action = Sub() shown.Add(Grid(f.DataGridViewQty) & "=" & Grid(f.DataGridViewAmtTotal))
                take()
                f.Button1.PerformClick()
                take()
                f.Button2.PerformClick()
                f.ButtonPeriod0.PerformClick()
                take()
                f.Button1.PerformClick()
                f.Button3.PerformClick()
                take()
                f.Button204.PerformClick()
            End Sub)
        MenuDriver.MenuClick(2, 5)
        Assert.Equal({"ビール,8,￥8,000;枝豆,3,￥1,500=合　計,￥9,500,11",
                      "枝豆,3,￥1,500=合　計,￥1,500,3",
                      "ビール,8,￥8,000;枝豆,3,￥1,500=合　計,￥9,500,11",
                      "ビール,8,￥8,000=合　計,￥8,000,8"}, shown)
    End Sub

    <Fact>
    Public Sub IncomeAndExpensesTotalsTheMonthChosen()
        StoreDayTests.OpenedStore(Details)
        Dim shown As New List(Of String)
        TestDatabase.WhenShown(Of IncomeAndExpenses)(
            Sub(f)
                ' The voided 4,000 deposit counts nowhere. The summary is 7,600 income (3,600 cash
                ' plus 4,000 card), 1,500 expense, and 6,100 = 7,600 − 1,500.
                shown.Add(Grid(f.DataGridView1) & "=" & Grid(f.DataGridView5))
                shown.Add(Grid(f.DataGridView4))
                ' After Button2 the same 1,500 expense is listed by its memo instead of by its
                ' description name.
                f.Button2.PerformClick()
                shown.Add(Grid(f.DataGridView4))
                ' For the earlier month, 2,500 cash from its sales summary plus the 9,000 deposit
                ' gives 11,500 income, with no expense.
                TestDatabase.WhenShown(Of EntryDateYM)(Sub(d)
                                                           d.EntryDateYMTimePicker.Value = #11/1/2026#
                                                           d.ButtonEntry.PerformClick()
                                                       End Sub)
                f.ButtonYM.PerformClick()
                shown.Add(f.ButtonYM.Text & ":" & Grid(f.DataGridView1) & "=" & Grid(f.DataGridView5))
                f.Button204.PerformClick()
            End Sub)
        MenuDriver.MenuClick(2, 8)
        Assert.Equal({"現金,￥3,600;カード,￥4,000;売掛,￥0;ポイント,￥0;未収,￥0;その他,￥0=￥7,600,￥1,500,￥6,100",
                      "消耗品,￥1,500", "電池,￥1,500",
                      "2026/11:現金,￥2,500;カード,￥0;売掛,￥0;ポイント,￥0;未収,￥0;その他,￥0=￥11,500,￥0,￥11,500"}, shown)
    End Sub

    <Fact>
    Public Sub CustomerHistoryCountsVisitsAndSearchesByName()
        StoreDayTests.OpenedStore(Details)
        Dim all As String = Nothing, found As String = Nothing
        TestDatabase.WhenShown(Of CustomerHistoryList)(
            Sub(f)
                all = Grid(f.DataGridView2)
                ' "田" matches 田中 but not 高橋, so the search keeps a single row.
                f.txtSearch.Text = "田"
                f.ButtonSearch.PerformClick()
                found = Grid(f.DataGridView2)
                f.Button204.PerformClick()
            End Sub)
        MenuDriver.MenuClick(2, 4)
        Assert.Equal("田中,26/12/15,2,;高橋,26/12/15,2,", all)
        Assert.Equal("田中,26/12/15,2,", found)
    End Sub

End Class
