Imports dalvaTec

''' <summary>
''' The settings category's master screens, opened as the Menu opens them and driven through their
''' buttons and entry dialogs; each test then reads back what was written and looks at it where the
''' program reads it.
''' </summary>
Public Class MasterTests

    '　試用中・開店中の店（自分のデータベース、起動時と同じくスキーマ更新済み）
    Private Shared Sub OpenStore()
        ' Creates the database, applies the schema update, then marks the store as agreed,
        ' unexpired and open before reloading globals.
        TestDatabase.Create()
        Dim upgrade As New SqlServerCeUpdate()
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00'; UPDATE DataControl SET PROCMODE = 1;")
        TestDatabase.LoadGlobals()
    End Sub

    '　Menu と同じく ShowDialog で開き、steps のあと 戻る で閉じる
    Private Shared Sub Run(ByVal screen As MasterMaintenance, ByVal steps As Action(Of MasterMaintenance))
        ' steps runs inside the WhenShown handler while ShowDialog is blocking. A failure is
        ' therefore caught here so that Button204 still closes the screen, and it is rethrown as
        ' an inner exception once ShowDialog returns.
        Dim failure As Exception = Nothing
        TestDatabase.WhenShown(Of MasterMaintenance)(Sub(m)
                                                         Try
                                                             steps(m)
                                                         Catch ex As Exception
                                                             failure = ex
                                                         End Try
                                                         m.Button204.PerformClick()
                                                     End Sub)
        ' ShowDialog returns only after Button204 has closed the screen.
        screen.ShowDialog()
        screen.Close()
        screen.Dispose()
        If failure IsNot Nothing Then Throw New Exception("steps failed", failure)
    End Sub

    '　項目 i（見出しと値が 2 つずつ並ぶ）の入力
    Private Shared Sub Text(ByVal m As MasterMaintenance, ByVal i As Integer, ByVal value As String)
        ' Text answers the EntryString dialog, then clicks item i's button. Panel3 holds each item
        ' as a pair of controls, button at 2·i and value control at 2·i + 1, so item 13 is
        ' Controls(26).
        TestDatabase.WhenShown(Of EntryString)(Sub(d)
                                                   d.txtInput.Text = value
                                                   d.ButtonEntry.PerformClick()
                                               End Sub)
        DirectCast(m.Panel3.Controls(2 * i), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Same pairing as Text, but through the EntryNum dialog, with value turned to text by ToString
    ''' (800 becomes "800").
    ''' </summary>
    Private Shared Sub Num(ByVal m As MasterMaintenance, ByVal i As Integer, ByVal value As Double)
        TestDatabase.WhenShown(Of EntryNum)(Sub(d)
                                                d.txtInput.Text = value.ToString()
                                                d.ButtonEntry.PerformClick()
                                            End Sub)
        DirectCast(m.Panel3.Controls(2 * i), Button).PerformClick()
    End Sub

    Private Shared Sub Choose(ByVal m As MasterMaintenance, ByVal i As Integer, ByVal value As Integer)
        ' The value control of a choice item is a ComboBox set directly, with no dialog.
        DirectCast(m.Panel3.Controls(2 * i + 1), ComboBox).SelectedValue = value
    End Sub

    '　名称を入れて 追加
    Private Shared Sub Add(ByVal m As MasterMaintenance, ByVal name As String, Optional ByVal more As Action(Of MasterMaintenance) = Nothing)
        ' Item 0 is the name. Extra fields are filled before Button201 adds the row.
        Text(m, 0, name)
        If more IsNot Nothing Then more(m)
        m.Button201.PerformClick()
    End Sub

    '　2 件追加、1 件目を（more の入力もして）変更、2 件目を削除（画面の一覧の順）
    Private Shared Sub AddTwoChangeOneDeleteOne(ByVal m As MasterMaintenance, ByVal first As String, ByVal second As String, ByVal changed As String, Optional ByVal more As Action(Of MasterMaintenance) = Nothing)
        ' Counting from the existing rows lets this run on lists that are not empty; the industry
        ' test starts with one row.
        Dim before As Integer = m.DataGridViewList.Rows.Count
        Add(m, first)
        Add(m, second)
        Assert.Equal(before + 2, m.DataGridViewList.Rows.Count)
        ' The first added row sits at index before. It is selected, renamed, filled by more and
        ' changed with Button202. The row after it is then deleted with Button203, leaving one row
        ' more than at the start.
        m.DataGridViewList.Rows(before).Selected = True
        Text(m, 0, changed)
        If more IsNot Nothing Then more(m)
        m.Button202.PerformClick()
        m.DataGridViewList.Rows(before + 1).Selected = True
        m.Button203.PerformClick()
        Assert.Equal(before + 1, m.DataGridViewList.Rows.Count)
    End Sub

    '　押したときの MessageFormBox の文言（出なければ Nothing）
    Private Shared Function MessageOf(ByVal button As Button) As String
        ' said stays Nothing when no MessageFormBox appears. Disposing the timer at the end of
        ' Using keeps the answerer from catching a later dialog.
        Dim said As String = Nothing
        Using timer As Timer = TestDatabase.WhenShown(Of MessageFormBox)(Sub(b)
                                                                             said = b.MessageText
                                                                             b.Button101.PerformClick()
                                                                         End Sub)
            button.PerformClick()
            Application.DoEvents()
        End Using
        Return said
    End Function

    '　一覧画面を呼び出し元と同じく開いて閉じる
    Private Shared Sub ShowAndClose(Of T As Form)(ByVal f As T)
        ' The list closes as soon as it is shown, so the assertions check only what its loading
        ' put into GlobalInformation.ds.
        TestDatabase.WhenShown(Of T)(Sub(x) x.Close())
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Shared Function Names(ByVal table As String, ByVal column As String) As String()
        ' Reads the named column of every row of a table in the global DataSet; the table must
        ' already have been loaded by a form.
        Return GlobalInformation.ds.Tables(table).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(column))).ToArray()
    End Function

    <Fact>
    Public Sub MenuItemIsListedByPositionAndSoldInAccount()
        OpenStore()
        Run(New MenuItemMaintenance, Sub(m)
                                         AddTwoChangeOneDeleteOne(m, "ビール", "焼酎", "生ビール", Sub(c)
                                                                                                Num(c, 1, 800)
                                                                                                ' Item 12 sets ITEM_FLG to 2 and item 13 sets FB_FLG
                                                                                                ' to 20, giving the expected row below.
                                                                                                Choose(c, 12, 2)
                                                                                                Choose(c, 13, 20)
                                                                                            End Sub)
                                     End Sub)
        '　ドリンク（ITEM_FLG 2）・BEV（FB_FLG 20）、延長は同じ品目（NEXT_CODE）
        Assert.Equal("1|生ビール|800|0|3|1|0|20261214|2|20|1", TestDatabase.Sqlite("SELECT ITEM_CODE, ITEM_NAME, PRICE, SET_FLG, DISPLAY_KBN, CTAX_TARGET, RTAX_TARGET, LAST_UPDATE_DAY, ITEM_FLG, FB_FLG, NEXT_CODE FROM MasterItem WHERE ITEM_CODE > 0;"))

        Dim position As New MasterPosition
        ShowAndClose(position)
        ' Before it has a position, the new item appears in MasterPosition's list of items without
        ' one.
        Assert.Contains("生ビール", Names("MasterItemPositionNotExist", "ITEM_NAME"))

        ' The item is placed in category 1001 at position 1, with a table A to open its check
        ' from.
        TestDatabase.Sqlite("INSERT INTO MasterCategoryPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, CATEGORY_NAME) VALUES (1, 1, 1, 1, 1001, 'ドリンク');" &
                            "INSERT INTO MasterItemPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION, ITEM_CODE, ITEM_NAME) VALUES (1, 1, 1, 1, 1001, 1, 1, '生ビール');" &
                            "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 1, 0, 1, 'A', 100, 100, 100, 100, 0);")
        Dim sold As String() = Nothing
        FloorTests.ShowFloor(0, Sub(f)
                                    TestDatabase.WhenShown(Of Account)(Sub(a)
                                                                           ' Account names its buttons after positions:
                                                                           ' Button1001 is category 1001 and Button01 is item
                                                                           ' position 1.
                                                                           DirectCast(a.Panel6.Controls("Button1001"), Button).PerformClick()
                                                                           DirectCast(a.Panel4.Controls("Button01"), Button).PerformClick()
                                                                           ' Read while Account is still open, before Button204
                                                                           ' closes it.
                                                                           sold = Names("DataDetails", "MULTI_NAME")
                                                                           a.Button204.PerformClick()
                                                                       End Sub)
                                    FloorTests.Mouse(f.PanelIndicator.Controls("1"), "Down", 5, 5)
                                    FloorTests.Mouse(f.PanelIndicator.Controls("1"), "Up", 5, 5)
                                End Sub)
        Assert.Contains("生ビール", sold)
    End Sub

    <Fact>
    Public Sub SetIsChosenInCustomerSelectList()
        OpenStore()
        Run(New SetItemMaintenance, Sub(m)
                                        ' Item 2 holds the set's time unit, saved as TIME_UNIT 90.
                                        AddTwoChangeOneDeleteOne(m, "Aセット", "Bセット", "VIPセット", Sub(c) Num(c, 2, 90))
                                    End Sub)
        Assert.Equal("VIPセット|1|1|90", TestDatabase.Sqlite("SELECT ITEM_NAME, SET_FLG, DISPLAY_KBN, TIME_UNIT FROM MasterItem WHERE ITEM_CODE > 0;"))
        ShowAndClose(New CustomerSelectList With {.TABLE_NO = 1, .ENTRY_TIME = Now})
        ' The set appears in the list CustomerSelectList loads.
        Assert.Contains("VIPセット", Names("MasterItemNumberBase", "ITEM_NAME"))
    End Sub

    <Fact>
    Public Sub NominationKindAndBackAreStored()
        OpenStore()
        Run(New NominateItemMaintenance, Sub(m)
                                             AddTwoChangeOneDeleteOne(m, "本指名", "同伴", "場内指名", Sub(c)
                                                                                               ' Item 2 sets SET_FLG 13. Items 3 and 6 give the
                                                                                               ' back price of 1500 and the half-extension price of
                                                                                               ' 1200.
                                                                                               Choose(c, 2, 13)
                                                                                               Num(c, 3, 1500)
                                                                                               Num(c, 6, 1200)
                                                                                           End Sub)
                                         End Sub)
        '　延長は同じ指名で（NEXT_CODE が自分の番号）、半延長はハーフ料金で
        Assert.Equal("場内指名|13|2|1500|1|1200", TestDatabase.Sqlite("SELECT ITEM_NAME, SET_FLG, DISPLAY_KBN, BACK_PRICE, NEXT_CODE = ITEM_CODE, EXTENSION_PRICE_HALF FROM MasterItem WHERE ITEM_CODE > 0;"))
    End Sub

    <Fact>
    Public Sub DiscountIsListedInDiscountSelectList()
        OpenStore()
        Run(New DiscountMaintenance, Sub(m)
                                         AddTwoChangeOneDeleteOne(m, "学割", "社割", "早割", Sub(c)
                                                                                           ' Item 1 sets DISCOUNT_FLG 2 and item 3 sets the
                                                                                           ' amount 1000.
                                                                                           Choose(c, 1, 2)
                                                                                           Num(c, 3, 1000)
                                                                                       End Sub)
                                     End Sub)
        Assert.Equal("1|早割|2|1000", TestDatabase.Sqlite("SELECT DISCOUNT_CODE, DISCOUNT_NAME, DISCOUNT_FLG, DISCOUNT_AMOUNT FROM MasterDiscount;"))
        ShowAndClose(New DiscountSelectList)
        ' Exactly one discount is listed, since the second one added was deleted.
        Assert.Equal({"早割"}, Names("MasterDiscount", "DISCOUNT_NAME"))
    End Sub

    <Fact>
    Public Sub SubscriptionRateAppliesToItsCustomersCheck()
        OpenStore()
        Run(New SubscriptionMaster, Sub(m)
                                        ' Item 1 holds the discount rate of 20.
                                        AddTwoChangeOneDeleteOne(m, "ゴールド", "シルバー", "プラチナ", Sub(c) Num(c, 1, 20))
                                    End Sub)
        Assert.Equal("1|プラチナ|20", TestDatabase.Sqlite("SELECT SUBSCRIPTION_CODE, SUBSCRIPTION_NAME, DISCOUNT_RATE FROM MasterSubscription;"))
        '　その会員と、サブスク対象の品目を画面で登録する
        Run(New CustomerMaintenance, Sub(m) Add(m, "山田", Sub(c) Choose(c, 1, 1)))
        ' The item is priced 10000, and item 8 set to 1 marks it for the subscription discount.
        Run(New MenuItemMaintenance, Sub(m) Add(m, "シャンパン", Sub(c)
                                                                  Num(c, 1, 10000)
                                                                  Choose(c, 8, 1)
                                                              End Sub))
        Dim details As New DataSet
        ' CHECK_NO -1 matches no rows here, so the read returns only the DataDetails columns for
        ' building a line by hand.
        Call New InterfaceMulti().DataBaseRead("SELECT * FROM DataDetails WHERE CHECK_NO = -1", details, "DataDetails")
        Dim line As DataRow = details.Tables("DataDetails").NewRow
        ' The numeric columns start at 0. The line is for item 1, sold to customer 1 (the
        ' subscriber just added), at quantity 1.
        For Each column As String In {"MULTI_CODE", "GUEST_CODE", "ACTIVATION_FLG", "QUANTITY", "UNNIT_PRICE", "AMOUNT"}
            line(column) = 0
        Next
        line("MULTI_CODE") = 1
        line("GUEST_CODE") = 1
        line("QUANTITY") = 1
        details.Tables("DataDetails").Rows.Add(line)
        ' A copy is placed in the global DataSet, where SubscriptionSetting works on the
        ' DataDetails lines.
        GlobalInformation.ds.Tables.Add(details.Tables("DataDetails").Copy)
        Assert.True(SubscriptionSetting())
        ' 10000 less the subscription's 20 percent gives 8000 in UNNIT_PRICE.
        Assert.Equal(8000, CInt(GlobalInformation.ds.Tables("DataDetails").Rows(0)("UNNIT_PRICE")))
    End Sub

    <Fact>
    Public Sub NewStaffGetsPayMastersAndIsSelectableAsCast()
        OpenStore()
        Run(New StaffMaintenance, Sub(m)
                                      AddTwoChangeOneDeleteOne(m, "あい", "店長", "あいり")
                                      ' Item 1 chosen as 2 gives STAFF_FLG 2.
                                      Add(m, "ボーイ", Sub(c) Choose(c, 1, 2))
                                  End Sub)
        ' The staff member added last gets code 2, although code 2 was just deleted.
        Assert.Equal("1|あいり|1" & vbLf & "2|ボーイ|2", TestDatabase.Sqlite("SELECT STAFF_CODE, STAFF_NAME, STAFF_FLG FROM MasterStaff ORDER BY STAFF_CODE;"))
        ' STAFF_FLG 1 staff appear in MasterHostessReward and STAFF_FLG 2 staff in
        ' MasterStaffSalary.
        Assert.Equal("1|あいり", TestDatabase.Sqlite("SELECT STAFF_CODE, STAFF_NAME FROM MasterHostessReward;"))
        Assert.Equal("2|ボーイ", TestDatabase.Sqlite("SELECT STAFF_CODE, STAFF_NAME FROM MasterStaffSalary;"))
        '　会計中（Account が DataDetails を持つ）に、出勤中のキャストを選ぶ
        Call New InterfaceMulti().DataBaseRead("SELECT * FROM DataDetails WHERE CHECK_NO = -1", GlobalInformation.ds, "DataDetails")
        ' An attendance row with a start time marks the cast member as on duty for the business
        ' day.
        TestDatabase.Sqlite("INSERT INTO DataStaffGrade (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE, STAFF_NAME, STAFF_FLG, START_TIME) VALUES (1, 1, 1, 20261214, 1, 'あいり', 1, '2026-12-14 20:00:00');")
        ShowAndClose(New StaffSelectList With {.TABLE_NO = 1, .ENTRY_TIME = Now, .LINE_NO = -1})
        ' Only the on-duty cast member is listed.
        Assert.Equal({"あいり"}, Names("MasterStaff", "STAFF_NAME"))
    End Sub

    <Fact>
    Public Sub CustomerIsListedInCustomerSelectListAndWalkInStays()
        OpenStore()
        ' A customer with code 90001 exists before the screen opens.
        TestDatabase.Sqlite("INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME) VALUES (1, 1, 1, 90001, '臨時');")
        Run(New CustomerMaintenance, Sub(m)
                                         ' The list starts empty although rows exist in
                                         ' MasterCustomer.
                                         Assert.Equal(0, m.DataGridViewList.Rows.Count)
                                         AddTwoChangeOneDeleteOne(m, "佐藤", "鈴木", "高橋")
                                     End Sub)
        ' The new customer is numbered 1 despite 90001. Both the code-0 customer and 90001 remain
        ' after the screen's changes.
        Assert.Equal("0|ビジター" & vbLf & "1|高橋" & vbLf & "90001|臨時", TestDatabase.Sqlite("SELECT CUSTOMER_CODE, CUSTOMER_NAME FROM MasterCustomer ORDER BY CUSTOMER_CODE;"))
        ShowAndClose(New CustomerSelectList With {.TABLE_NO = 1, .ENTRY_TIME = Now})
        Assert.Contains("高橋", Names("MasterCustomerVisitBase", "CUSTOMER_NAME"))
    End Sub

    <Fact>
    Public Sub PresetIsSavedToDatabaseAndDataSet()
        OpenStore()
        Run(New PresetMaintenance, Sub(m)
                                       ' The preset screen only changes its single row: add and
                                       ' delete are hidden.
                                       Assert.False(m.Button201.Visible)
                                       Assert.False(m.Button203.Visible)
                                       ' Item 13 is MESSAGE1 and item 5 is ACCOUNT_MODE.
                                       Text(m, 13, "またどうぞ")
                                       Choose(m, 5, 2)
                                       m.Button202.PerformClick()
                                   End Sub)
        Assert.Equal("またどうぞ|2", TestDatabase.Sqlite("SELECT MESSAGE1, ACCOUNT_MODE FROM MasterPreset;"))
        ' Saving updates the in-memory MasterPreset as well as the database.
        Assert.Equal("またどうぞ", GlobalInformation.ds.Tables("MasterPreset").Rows(0)("MESSAGE1"))
        Assert.Equal(2, CInt(GlobalInformation.ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE")))
    End Sub

    <Fact>
    Public Sub DescriptionIsStoredForTheStore()
        OpenStore()
        Run(New DescriptionMaster, Sub(m) AddTwoChangeOneDeleteOne(m, "釣銭", "仕入", "両替"))
        ' The kept row is code 1 for corp, section type and section 1, with the LAST_UPDATE_DAY
        ' the store uses.
        Assert.Equal("1|1|1|1|両替|20261214", TestDatabase.Sqlite("SELECT * FROM MasterDescription;"))
    End Sub

    <Fact>
    Public Sub IndustryIsKeptPerCompany()
        OpenStore()
        ' Industries are seeded for two companies; only the first is this store's.
        TestDatabase.Sqlite("INSERT INTO MasterIndustry (CORP_CODE, INDUSTRY_CODE, INDUSTRY_NAME, SECTYPE_CODE, SECTION_CODE) VALUES (1, 1, 'キャバクラ', 2, 5), (2, 1, '他社', 1, 1);")
        Run(New IndustryMaster, Sub(m)
                                    ' Only the row of the store's own company is listed.
                                    Assert.Equal(1, m.DataGridViewList.Rows.Count)
                                    AddTwoChangeOneDeleteOne(m, "バー", "ラウンジ", "スナック")
                                End Sub)
        ' The new industry is numbered 2 within company 1, after that company's existing code 1.
        ' Company 2's row is untouched.
        Assert.Equal("1|1|キャバクラ" & vbLf & "1|2|スナック" & vbLf & "2|1|他社", TestDatabase.Sqlite("SELECT CORP_CODE, INDUSTRY_CODE, INDUSTRY_NAME FROM MasterIndustry ORDER BY CORP_CODE, INDUSTRY_CODE;"))
    End Sub

    <Fact>
    Public Sub EmptyNameAndUnselectedRowAreRefused()
        OpenStore()
        Run(New DiscountMaintenance, Sub(m)
                                         ' Adding with an empty name is refused with the "no name
                                         ' entered" message.
                                         Assert.Equal("名称が入力されていません", MessageOf(m.Button201))
                                         Add(m, "学割")
                                         ' Change and delete with no row selected are both refused
                                         ' with the "not selected" message.
                                         Assert.Equal("選択されていません", MessageOf(m.Button202))
                                         Assert.Equal("選択されていません", MessageOf(m.Button203))
                                         m.DataGridViewList.Rows(0).Selected = True
                                         ' A name of only a space counts as empty, so the change
                                         ' is refused and the saved name stays the first one.
                                         Text(m, 0, " ")
                                         Assert.Equal("名称が入力されていません", MessageOf(m.Button202))
                                     End Sub)
        Assert.Equal("学割", TestDatabase.Sqlite("SELECT DISCOUNT_NAME FROM MasterDiscount;"))
    End Sub

End Class
