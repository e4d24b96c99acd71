Imports ClosedXML.Excel
Imports dalvaTec

''' <summary>
''' スタッフ給与計算・キャスト報酬計算から明細一覧と明細書（ExcelOutput）まで。明細書はドキュメント
''' フォルダ（Mono では $HOME）に書かれるので、各テストは書かれたファイルを読んで消す。
''' </summary>
Public Class SalaryTests

    Private Shared ReadOnly Documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    '　営業中の店、スタッフ 2 人（101, 102）とキャスト 2 人（201, 202）、11 月の勤務
    Private Shared Sub Prepare()
        ' STAFF_FLG 2 marks the two staff and 1 the two casts, the split the two calculations
        ' follow. SECTION_NAME SalaryTests ends each statement file name.
        TestDatabase.Create()
        Dim sql As New Text.StringBuilder("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00'; UPDATE DataControl SET PROCMODE = 1; UPDATE MasterPreset SET SECTION_NAME = 'SalaryTests';")
        For Each staff In {"101,'山田太郎',2", "102,'鈴木次郎',2", "201,'佐藤花子',1", "202,'高橋愛',1"}
            sql.Append("INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME, STAFF_FLG, USAGE_FEE, BACK_07, LAST_UPDATE_DAY) VALUES (1, 1, 1, " & staff & ", 0, 0, 20261214);")
        Next
        ' Each grade string holds code, name, flag and day. Day 9 gives BUSINESS_DAY 20261109 and
        ' a shift from 20:00 to 01:00 on day 10, with WORKING_TIME 300. Staff work only days 2, 3
        ' and 9 and casts only days 16, 17 and 20, so a period starting at day 16 holds every cast
        ' row.
        For Each grade In {"101,'山田太郎',2,2", "101,'山田太郎',2,3", "102,'鈴木次郎',2,9", "201,'佐藤花子',1,16", "201,'佐藤花子',1,17", "202,'高橋愛',1,20"}
            Dim v As String() = grade.Split(","c)
            Dim day As Integer = CInt(v(3))
            sql.Append("INSERT INTO DataStaffGrade (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE, STAFF_NAME, STAFF_FLG, USAGE_FEE, DAILY_PAYMENT_FULL, DAILY_PAYMENT, PENALTY, ALLOWANCE, POINT, SALES_AMOUNT, COMPANION, COMPANION_BACK_AMOUNT, COMPANION_SALES_AMOUNT, NOMINATION, NOMINATION_BACK_AMOUNT, NOMINATION_SALES_AMOUNT, NOMINATION_INSIDE, NOMINATION_INSIDE_BACK_AMOUNT, NOMINATION_INSIDE_SALES_AMOUNT, BOTTLE_BACK_AMOUNT, DRINK_BACK_AMOUNT, DRINK_COUNT, ORDER_BACK_AMOUNT, START_TIME, END_TIME, WORKING_TIME, BREAK_TIME, WORK_CONDITION, SEND_FLG, RECALCULATION, LAST_UPDATE_DAY) VALUES (1, 1, 1, " &
                       (20261100 + day) & ", " & v(0) & ", " & v(1) & ", " & v(2) & ", 0, 0, 0, 0, 0, 0, 40000, 0, 0, 0, 1, 2000, 0, 0, 0, 0, 0, 1500, 1, 0, '2026-11-" & day.ToString("00") & " 20:00:00', '2026-11-" & (day + 1).ToString("00") & " 01:00:00', 300, 0, 3, 0, 0, 20261214);")
        Next
        TestDatabase.Sqlite(sql.ToString())
        TestDatabase.LoadGlobals()
    End Sub

    '　シートの A 列で項目名を探し、その行の値（期間ごとに B 列から）を返す
    Private Shared Function Figure(ByVal ws As IXLWorksheet, ByVal item As String, Optional ByVal column As Integer = 2) As String
        ' First throws if no cell in column A equals item, so a missing heading fails the test.
        ' Column 3 reads the cell to the right of the single period column.
        Return ws.Column(1).CellsUsed().First(Function(c) c.GetString() = item).WorksheetRow().Cell(column).GetString()
    End Function

    '　開いたメッセージの文言を集めて「確認」で閉じる
    Private Shared Sub AnswerMessage(ByVal messages As List(Of String))
        ' Registered before the click that shows the message; the text is kept and Button101
        ' closes the box.
        TestDatabase.WhenShown(Of MessageFormBox)(Sub(m)
                                                      messages.Add(m.MessageText)
                                                      m.Button101.PerformClick()
                                                  End Sub)
    End Sub

    '　明細書のシートがスタッフごとにあり、項目の値がその期間のデータベースの値どおり（他の期間の列はない）
    Private Shared Sub AssertStatements(ByVal path As String, ByVal table As String, ByVal sheets As String(), ByVal items As String())
        ' Sheet names must be "code name" in staff order. Each sheet's code, the part before the
        ' space, selects the newest TARGET_MONTH row, so an older-period row for the same staff is
        ' ignored. The last item must be nonzero so a sheet of zeros cannot pass, and column 3
        ' must be empty so only one period is written.
        Using wb As New XLWorkbook(path)
            Assert.Equal(sheets, wb.Worksheets.Select(Function(w) w.Name).ToArray())
            For Each ws In wb.Worksheets
                Dim db As String() = TestDatabase.Sqlite("SELECT " & String.Join(", ", items) & " FROM " & table & " WHERE STAFF_CODE = " & ws.Name.Split(" "c)(0) & " ORDER BY TARGET_MONTH DESC LIMIT 1;").Split("|"c)
                Assert.NotEqual("0", db.Last())
                Assert.Equal(db, items.Select(Function(item) Figure(ws, item)).ToArray())
                Assert.Equal("", Figure(ws, items.Last(), 3))
            Next
        End Using
    End Sub

    '　明細一覧が開いたら inspect の後で明細書出力して戻り、出たメッセージを返す
    Private Shared Function StatementFromList(Of T As HostessRewardList)(ByVal openList As Button, Optional ByVal inspect As Action(Of T) = Nothing) As String()
        ' StaffSalaryList is passed as T, so it inherits from HostessRewardList. Inside the list
        ' form, inspect runs, the message answer is registered, Button200 writes the statement and
        ' Button204 closes the list. openList is pressed only after the handler is registered.
        Dim messages As New List(Of String)
        TestDatabase.WhenShown(Of T)(Sub(list)
                                         If inspect IsNot Nothing Then inspect(list)
                                         AnswerMessage(messages)
                                         list.Button200.PerformClick()
                                         list.Button204.PerformClick()
                                     End Sub)
        openList.PerformClick()
        Return messages.ToArray()
    End Function

    <Fact>
    Public Sub StaffSalaryCalculationIsListedAndWrittenOneSheetPerStaff()
        Prepare()
        '　他の期間（10 月）の行は一覧にも明細書にも出ない
        TestDatabase.Sqlite("INSERT INTO DataStaffSalary (CORP_CODE, SECTYPE_CODE, SECTION_CODE, TARGET_MONTH, TARGET_PERIOD, STAFF_CODE, TARGET_START_DATE, TARGET_END_DATE, STAFF_NAME, 差引支給額) VALUES (1, 1, 1, 202610, 1, 101, '2026-10-01 00:00:00', '2026-10-31 00:00:00', '山田太郎', 99999);")
        ' The file name is built from the period and the shop name; Finally deletes it even when
        ' an assertion fails.
        Dim path As String = IO.Path.Combine(Documents, "2026年11月1日-2026年11月30日分.給与明細.SalaryTests.xlsx")
        Dim listed As New List(Of String)
        Try
            Using entry As New StaffSalaryEntry With {.BUSINESS_DAY_FROM = 20261101, .BUSINESS_DAY_TO = 20261130}
                entry.Show()
                ' The master amounts are set after Show and before Button1 runs the calculation.
                TestDatabase.Sqlite("UPDATE MasterStaffSalary SET 基本給 = 250000, 役職手当 = 20000, 健康保険 = 12000 WHERE STAFF_CODE = 101; UPDATE MasterStaffSalary SET 基本給 = 200000, 住宅手当 = 15000 WHERE STAFF_CODE = 102;")
                entry.Button1.PerformClick()
                Assert.Equal({"ドキュメントに作成しました"}, StatementFromList(Of StaffSalaryList)(entry.Button4, Sub(list)
                                                                                                   For Each row As DataGridViewRow In list.DataGridViewList.Rows
                                                                                                       listed.Add(row.Cells("氏名").Value & " " & row.Cells("差引支給額").Value)
                                                                                                   Next
                                                                                               End Sub))
            End Using

            ' The two statements come back as lines: one net amount per staff in code order, then
            ' their sum. The listing ends with a 合計 row holding that sum, and the 99999 row of the
            ' earlier month appears in neither.
            Dim net As String() = TestDatabase.Sqlite("SELECT 差引支給額 FROM DataStaffSalary WHERE TARGET_MONTH = 202611 ORDER BY STAFF_CODE; SELECT SUM(差引支給額) FROM DataStaffSalary WHERE TARGET_MONTH = 202611;").Split(ControlChars.Lf)
            Assert.Equal({"山田太郎 " & net(0), "鈴木次郎 " & net(1), "合計 " & net(2)}, listed.ToArray())
            ' 差引支給額 is the last item, so each sheet must carry a nonzero net amount.
            AssertStatements(path, "DataStaffSalary", {"101 山田太郎", "102 鈴木次郎"}, {"基本給", "支給合計", "差引支給額"})
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub HostessRewardListWritesEachCastsStatement()
        Prepare()
        ' Statements are expected only for the two casts, whose rows all lie in this half-month
        ' period.
        Dim path As String = IO.Path.Combine(Documents, "2026年11月16日-2026年11月30日分.報酬明細.SalaryTests.xlsx")
        Try
            Using entry As New HostessRewardEntry With {.BUSINESS_DAY_FROM = 20261116, .BUSINESS_DAY_TO = 20261130}
                entry.Show()
                ' Every cast's hourly rate is set to 3000 before Button1 calculates.
                TestDatabase.Sqlite("UPDATE MasterHostessReward SET 時給単価 = 3000;")
                entry.Button1.PerformClick()
                Assert.Equal({"ドキュメントに作成しました"}, StatementFromList(Of HostessRewardList)(entry.Button4))
            End Using
            AssertStatements(path, "DataHostessReward", {"201 佐藤花子", "202 高橋愛"}, {"売上高", "ホステス控除", "支給合計", "差引支給額"})
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub PeriodWithoutRowsWritesNoStatementAndSaysSo()
        ' Button1 is never pressed, so the period has no calculated rows; Button3 must answer with
        ' the message and write no file.
        Prepare()
        Dim path As String = IO.Path.Combine(Documents, "2026年11月1日-2026年11月30日分.給与明細.SalaryTests.xlsx")
        Dim messages As New List(Of String)
        Using entry As New StaffSalaryEntry With {.BUSINESS_DAY_FROM = 20261101, .BUSINESS_DAY_TO = 20261130}
            entry.Show()
            AnswerMessage(messages)
            entry.Button3.PerformClick()
        End Using
        Assert.Equal({"登録データが見つかりません"}, messages.ToArray())
        Assert.False(IO.File.Exists(path))
    End Sub

    '　給与の対象者がいなくても、次の報酬マスタ作成が書き込める（接続を開いたままにしない）
    <Fact>
    Public Sub MasterInitWithNoMatchingStaffLeavesTheDatabaseWritable()
        ' The only staff member has STAFF_FLG 1, so the salary master init finds no one.
        ' HostessRewardMasterInit, between the two salary calls, must still be able to write, and
        ' the final select proves its row reached the database.
        TestDatabase.Create()
        TestDatabase.LoadGlobals()
        TestDatabase.Sqlite("INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME, STAFF_FLG) VALUES (1, 1, 1, 5, 'さくら', 1);")
        ModuleGlobalAttendance.StaffSalaryMasterInit()
        ModuleGlobalAttendance.HostessRewardMasterInit()
        ModuleGlobalAttendance.StaffSalaryMasterInit()
        Assert.Equal("5", TestDatabase.Sqlite("SELECT STAFF_CODE FROM MasterHostessReward;"))
    End Sub

End Class
