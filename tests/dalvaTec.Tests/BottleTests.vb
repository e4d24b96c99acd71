Imports dalvaTec

Public Class BottleTests

    '　顧客 1 とボトル商品 1 のあるデータベース
    Private Shared Sub CreateStore()
        TestDatabase.Create()
        TestDatabase.Sqlite("INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME) VALUES (1, 1, 1, 1, '山田');" &
                            "INSERT INTO MasterItem (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE, ITEM_NAME) VALUES (1, 1, 1, 5, '鏡月');")
        TestDatabase.LoadGlobals()
    End Sub

    Private Shared Sub ShowBottles(ByVal action As Action(Of CustomerBottle))
        TestDatabase.WhenShown(Of CustomerBottle)(Sub(f)
                                                      action(f)
                                                      f.Button204.PerformClick()
                                                  End Sub)
        Using form As New CustomerBottle
            form.ShowDialog()
        End Using
    End Sub

    Private Shared Function Bottles() As String
        Return TestDatabase.Sqlite("SELECT CUSTOMER_CODE, NECK_NAME, ITEM_NAME, RESIDUAL_QTY, ACQUISITION_DATE FROM DataCustomerBottle ORDER BY NECK_NAME;")
    End Function

    <Fact>
    Public Sub AddChangeAndDeleteWriteTheCustomersBottles()
        CreateStore()
        ShowBottles(Sub(f)
                        f.DataGridViewCustomer.Rows(1).Selected = True
                        f.TextBoxNeck.Text = "A-1"
                        f.ComboBoxItem.Text = "鏡月"
                        f.TextBoxQty.Text = "80"
                        f.DateTimePicker1.Value = #12/1/2026#
                        f.ButtonAdd.PerformClick()
                        f.TextBoxNeck.Text = "B-2"
                        f.ButtonAdd.PerformClick()
                        Assert.Equal(2, f.DataGridViewBottle.Rows.Count)
                        f.DataGridViewBottle.Rows(0).Selected = True
                        f.TextBoxNeck.Text = "A-1"
                        f.TextBoxQty.Text = "25"
                        f.ButtonChange.PerformClick()
                        f.DataGridViewBottle.Rows(1).Selected = True
                        TestDatabase.WhenShown(Of MessageFormBox)(Sub(m) m.Button201.PerformClick())
                        f.ButtonDelete.PerformClick()
                    End Sub)
        Assert.Equal("1|A-1|鏡月|0.25|20261201", Bottles())

        '　客選択で山田を選ぶと、そのボトルが表示される
        Dim listed As New List(Of String)
        TestDatabase.WhenShown(Of CustomerSelectList)(Sub(f)
                                                          GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.DataGridView2, {New DataGridViewCellEventArgs(0, 0)})
                                                          For Each row As DataGridViewRow In f.DataGridView3.Rows
                                                              listed.Add(row.Cells("NECK_NAME").FormattedValue & " " & row.Cells("RESIDUAL_QTY").FormattedValue & " " & row.Cells("ACQUISITION_DATE").Value)
                                                          Next
                                                          f.DialogResult = DialogResult.Cancel
                                                      End Sub)
        Using form As New CustomerSelectList With {.TABLE_NO = 1, .ENTRY_TIME = Now}
            form.ShowDialog()
        End Using
        Assert.Equal({"A-1 25.0% 26/12/01"}, listed.ToArray())
    End Sub

    <Fact>
    Public Sub EmptyQuantityOrNoSelectedBottleIsRefused()
        CreateStore()
        Dim messages As New List(Of String)
        ShowBottles(Sub(f)
                        f.DataGridViewCustomer.Rows(1).Selected = True
                        f.TextBoxQty.Text = ""
                        TestDatabase.WhenShown(Of MessageFormBox)(Sub(m)
                                                                      messages.Add(m.LabelMessage.Text)
                                                                      m.Button101.PerformClick()
                                                                  End Sub)
                        f.ButtonAdd.PerformClick()
                        f.TextBoxQty.Text = "50"
                        TestDatabase.WhenShown(Of MessageFormBox)(Sub(m)
                                                                      messages.Add(m.LabelMessage.Text)
                                                                      m.Button101.PerformClick()
                                                                  End Sub)
                        f.ButtonChange.PerformClick()
                    End Sub)
        Assert.Equal({"残量が入力されていません", "ボトルが選択されていません"}, messages.ToArray())
        Assert.Equal("", Bottles())
    End Sub

End Class
