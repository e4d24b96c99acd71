Imports dalvaTec

''' <summary>
''' ModuleDateFunctions：画面が色分けし数える祝日と休業日（固定の祝日、ハッピーマンデー、春分・秋分、振替休日）。
''' </summary>
Public Class CalendarTests

    <Fact>
    Public Sub HolidaysAreNamedByTheirRule()
        Dim expected As New Dictionary(Of Date, String) From {
            {#2/11/2026#, "建国記念の日"}, {#2/23/2026#, "天皇誕生日"}, {#11/23/2026#, "勤労感謝の日"},
            {#1/11/2027#, "成人の日"}, {#7/20/2026#, "海の日"}, {#9/21/2026#, "敬老の日"}, {#10/12/2026#, "スポーツの日"},
            {#1/18/2027#, ""}, {#7/13/2026#, ""},
            {#3/20/2026#, "春分の日"}, {#9/23/2026#, "秋分の日"}, {#3/21/2027#, "春分の日"}, {#3/20/2027#, ""},
            {#5/6/2026#, "振替休日"}, {#3/22/2027#, "振替休日"}, {#5/7/2026#, ""}, {#11/24/2026#, ""}, {#9/22/2026#, "国民の休日"}}
        For Each day In expected
            Assert.Equal(day.Key.ToString("yyyy/MM/dd") & " " & day.Value, day.Key.ToString("yyyy/MM/dd") & " " & ModuleDateFunctions.Saijitu(day.Key))
        Next
    End Sub

    '　1 営業日、2 土曜、3 日曜・祝日。次の営業日は休みを飛ばす
    <Fact>
    Public Sub ClosedDaysAndTheNextBusinessDay()
        Assert.Equal({1, 2, 3, 3, 3}, {#12/14/2026#, #12/19/2026#, #12/20/2026#, #5/6/2026#, #2/11/2026#}.Select(Function(d) ModuleDateFunctions.OfficeClosed(d)).ToArray())
        Assert.Equal(2, ModuleDateFunctions.OfficeClosed(#12/19/2026#, 1))
        Assert.Equal(3, ModuleDateFunctions.OfficeClosed(#12/12/2026#, 1))
        Assert.Equal(#5/7/2026#, ModuleDateFunctions.GetActionDate(#5/2/2026#))
    End Sub

End Class
