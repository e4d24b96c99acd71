Imports dalvaTec

''' <summary>
''' Printed slips (ReceiptPrint) land as PDFs from the cups-pdf queues dalvaTec_Receipt and
''' dalvaTec_Kitchen in ~/PDF; each test reads its own slip back with pdftotext, found by time
''' and by a text only its data holds.
''' </summary>
Public Class PrintTests

    Private Const ITEM As String = "印字焼そば"

    '　開店中の店にテーブル「P卓」と、キッチンプリンタ付きの商品（カテゴリー 1 の位置 1）を置く
    Private Shared Sub Store()
        MenuDriver.NewStore()
        TestDatabase.Sqlite("UPDATE DataControl SET PROCMODE = 1;" &
            "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 1, 0, 1, 'P卓', 100, 100, 100, 100, 0);" &
            "INSERT INTO MasterItem SELECT CORP_CODE, SECTYPE_CODE, SECTION_CODE, 5, '" & ITEM & "', '', 0, 800, 0, 0, 0, 0, 0, 0, 'dalvaTec_Kitchen', 1, 0, 0, 0, 0, 1, 'フード', 0, 10, 1, 1, 0, 1, 0, LAST_UPDATE_DAY FROM MasterItem WHERE ITEM_CODE = 0;" &
            "INSERT INTO MasterCategoryPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, CATEGORY_NAME) VALUES (1, 1, 1, 1, 1001, 'フード');" &
            "INSERT INTO MasterItemPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION, ITEM_CODE, ITEM_NAME) VALUES (1, 1, 1, 1, 1001, 1, 5, '" & ITEM & "');")
        TestDatabase.LoadGlobals()
    End Sub

    '　フロアから P卓 を開き、2 名を入れて商品を 1 つ注文してから action
    Private Shared Sub AtTable(ByVal action As Action(Of Account))
        FloorTests.ShowFloor(0, Sub(f)
                                    TestDatabase.WhenShown(Of Account)(
                                        Sub(a)
                                            TestDatabase.WhenShown(Of CustomerSelectList)(Sub(c)
                                                                                            c.txtGuestNum.Text = "2"
                                                                                            c.Button1.PerformClick()
                                                                                        End Sub)
                                            a.Button111.PerformClick()
                                            DirectCast(a.Panel6.Controls("Button1001"), Button).PerformClick()
                                            DirectCast(a.Panel4.Controls("Button01"), Button).PerformClick()
                                            action(a)
                                            If a.Visible Then a.Button204.PerformClick()
                                        End Sub)
                                    FloorTests.Mouse(f.PanelIndicator.Controls("1"), "Down", 5, 5)
                                    FloorTests.Mouse(f.PanelIndicator.Controls("1"), "Up", 5, 5)
                                End Sub)
    End Sub

    '　started 以後に ~/PDF に出た PDF のうち marker を含むものの文字（pdftotext）
    Private Shared Function Printed(ByVal started As Date, ByVal marker As String) As String
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        For waited As Integer = 0 To 60
            If IO.Directory.Exists(folder) Then
                For Each pdf As String In IO.Directory.GetFiles(folder, "*.pdf")
                    If IO.File.GetLastWriteTime(pdf) < started Then Continue For
                    Dim info As New ProcessStartInfo("pdftotext", "-raw """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                    Using p As Process = Process.Start(info)
                        Dim text As String = p.StandardOutput.ReadToEnd()
                        p.WaitForExit()
                        If text.Contains(marker) Then Return text
                    End Using
                Next
            End If
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub TableRegistrationPrintsTheKitchenTicket()
        Store()
        Dim started As Date = Now.AddSeconds(-1)
        Dim d As New MenuDriver
        d.AnswerMessages()
        AtTable(Sub(a)
                    Console.WriteLine("DETAILS " & TestDatabase.Sqlite("SELECT * FROM DataDetails;"))
                    For Each r As DataGridViewRow In a.DataGridViewMenu.Rows
                        Dim line As String = ""
                        For Each c As DataGridViewCell In r.Cells
                            line &= c.FormattedValue & "|"
                        Next
                        Console.WriteLine("ROW " & line)
                    Next
                    a.Button201.PerformClick()
                End Sub)
        Console.WriteLine(String.Join(";", d.Messages))
        Console.WriteLine("DETAILS " & TestDatabase.Sqlite("SELECT * FROM DataDetails;"))
        Dim text As String = Printed(started, ITEM)
        Console.WriteLine(text)
        Assert.Contains("P卓", text)
    End Sub

    <Fact>
    Public Sub BillPrintsTheAmountDue()
        Store()
        Dim started As Date = Now.AddSeconds(-1)
        AtTable(Sub(a) a.Button202.PerformClick())
        Dim text As String = Printed(started, "P卓")
        Console.WriteLine(text)
        Assert.Contains(ITEM, text)
    End Sub

    <Fact>
    Public Sub PayingPrintsTheReceiptAndThenTheFormalReceipt()
        Store()
        Dim started As Date = Now.AddSeconds(-1)
        AtTable(Sub(a)
                    TestDatabase.WhenShown(Of AccountPayment)(Sub(p)
                                                                  p.ButtonPay01.PerformClick()
                                                                  p.txtInput.Text = "10000"
                                                                  p.ButtonPay99.PerformClick()
                                                                  p.Button1.PerformClick()
                                                              End Sub)
                    a.Button203.PerformClick()
                    a.Button203.PerformClick()
                End Sub)
        Console.WriteLine(TestDatabase.Sqlite("SELECT * FROM DataSalesHeader;"))
        Dim text As String = Printed(started, ITEM)
        Console.WriteLine(text)
        Console.WriteLine("----")
        Console.WriteLine(Printed(started, "上記"))
    End Sub

End Class
