Imports dalvaTec

''' <summary>
''' 顧客履歴 (CustomerHistoryList) as the Menu opens it: a computed date column (MAX of a datetime)
''' reads back as a date through the SQL CE replacement.
''' </summary>
Public Class CustomerHistoryTests

    '　顧客履歴の来店日（MAX(START_TIME)）は日付として yy/MM/dd で出る。会員プランのない顧客も並ぶ
    <Fact>
    Public Sub CustomerHistoryShowsTheLastVisitAsADate()
        TestDatabase.Create()
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00'; UPDATE DataControl SET PROCMODE = 1;" &
                            "INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME, SUBSCRIPTION_CODE) VALUES (1, 1, 1, 1, '高橋', 0), (1, 1, 1, 2, '佐藤', NULL);" &
                            "INSERT INTO MasterSubscription (CORP_CODE, SECTYPE_CODE, SECTION_CODE, SUBSCRIPTION_CODE, SUBSCRIPTION_NAME) VALUES (1, 1, 1, 0, 'ビジター');" &
                            "INSERT INTO DataSalesDetails (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, LINE_NO, CHECK_NO, START_TIME, GUEST_CODE, GUEST_NAME) VALUES (1, 1, 1, 20261214, 1, 1, 1, '2026-12-14 21:05:00', 1, '高橋');")
        TestDatabase.LoadGlobals()
        Dim shown As String = Nothing
        TestDatabase.WhenShown(Of CustomerHistoryList)(Sub(f)
                                                           shown = CStr(f.DataGridView2.Rows(0).Cells("VISIT_DATE").FormattedValue) & " " & f.DataGridView2.Rows.Count
                                                           f.Button204.PerformClick()
                                                       End Sub)
        MenuDriver.MenuClick(2, 4)
        Assert.Equal("26/12/14 2", shown)
    End Sub

End Class
