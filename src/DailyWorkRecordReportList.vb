''' <summary>
''' 勤務実績: each staff member's work figures for the range, built by the calculation routines'
''' attendance path (StaffSalaryCalculation, and HostessRewardCalculation when ACCOUNT_MODE is 1,
''' with WriteMode False: nothing is written), with a totals line.
''' </summary>
Partial Class DailyWorkRecordReportList

    ''' <summary>
    ''' The keys are DataAttendance columns filled by the calculation routines, plus the four hour
    ''' columns added below.
    ''' </summary>
    Private Shared ReadOnly ListColumns() As String = {
        "STAFF_NAME|氏名|", "実勤務日数|勤務日数|#,0", "勤務時間|勤務時間|#,0.00", "休憩時間|休憩時間|#,0.00",
        "残業時間|残業時間|#,0.00", "深夜残業|深夜残業|#,0.00", "実休日出勤日数|休日出勤|#,0", "実遅刻数|遅刻数|#,0",
        "実早退数|早退数|#,0", "実欠勤日数|欠勤日数|#,0", "実有給休暇|有給休暇|#,0", "同伴|同伴|#,0.#",
        "本指名|本指名|#,0.#", "場内指名|場内指名|#,0.#", "売上高|売上高|C", "ポイント|ポイント|#,0.#",
        "仮払金|日払|C", "罰金|罰金|C", "店舗使用料|店舗使用料|C", "大入手当|大入手当|C"}

    '　分で持つ時間を時間（小数）で表示する列
    Private Shared ReadOnly HourColumns(,) As String = {
        {"勤務時間", "実勤務時間"}, {"休憩時間", "実休憩時間"}, {"残業時間", "実残業時間"}, {"深夜残業", "実深夜残業時間"}}

    Protected Overrides Sub ListDisplay()
        Dim impMulti As New InterfaceMulti
        Try
            '　DataAttendance を空で用意する（計算ルーチンが行を足していく）
            If impMulti.DataBaseRead("SELECT * FROM DataAttendance WHERE TARGET_MONTH = 0", ds, "DataAttendance", -1, False, 0) = -1 Then Exit Sub
            ' WriteMode False with the range DayFrom to DayTo fills ds's DataAttendance in memory
            ' only.
            ModuleGlobalAttendance.StaffSalaryCalculation(False, 0, DayFrom, DayTo)
            If ds.Tables("MasterPreset").Rows(0)("ACCOUNT_MODE") = 1 Then
                ModuleGlobalAttendance.HostessRewardCalculation(False, 0, DayFrom, DayTo)
            End If

            ' Working on a sorted copy leaves ds's DataAttendance untouched by the sort and by the
            ' hour columns added below.
            Dim dt As DataTable = ds.Tables("DataAttendance").Copy
            dt.DefaultView.Sort = "STAFF_CODE ASC"
            dt = dt.DefaultView.ToTable("DailyWorkRecordReportList")
            For i As Integer = 0 To HourColumns.GetUpperBound(0)
                dt.Columns.Add(HourColumns(i, 0), GetType(Double))
                For Each dr As DataRow In dt.Rows
                    ' Minutes become hours, so 450 shows as 7.50. A null value shows as 0.
                    dr(HourColumns(i, 0)) = If(IsDBNull(dr(HourColumns(i, 1))), 0, dr(HourColumns(i, 1)) / 60)
                Next
            Next
            ' The totals row returned here is left as plain sums, including the hour columns.
            ShowList(dt, ListColumns)
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

End Class
