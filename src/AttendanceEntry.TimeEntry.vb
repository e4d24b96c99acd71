' Handlers on the attendance entry form that let the user edit one attendance record through modal
' dialogs: EntryTime for the start and end times, and EntryNum for break minutes and money
' amounts. Every handler needs a selected grid row, but each reads and writes only row 0 of
' DataStaffGradeTable in the dataset ds and then copies the stored value into a label. Start and
' end times are snapped to quarter hours. Whenever both times exist, WORKING_TIME is recomputed
' and Label1 shows the net time after BREAK_TIME. The start must be entered before the end,
' because the end handler exits while START_TIME is null.
Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits the start time. It seeds the dialog, rounds the returned time up to a quarter hour and
    ''' refuses a start later than an existing END_TIME. It then sets ComboBox01 from the planned
    ''' start and refreshes the net working time.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            ' This only checks that some grid row is selected; the record edited below is always
            ' row 0 of DataStaffGradeTable, whichever grid row is selected.
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryTime()
            Dim dr As DialogResult

            inputForm.ENTRY_LABEL = "出勤実績"
            ' With no start stored yet, the dialog opens on the record's business day at the
            ' current clock time with seconds zeroed; otherwise it opens on the stored start.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")) Then
                Dim currentTime As DateTime = Now()
                ' BUSINESS_DAY is read as a yyyymmdd string: characters 1-4 give the year, 5-6 the
                ' month and 7-8 the day. A short or non-numeric value throws on the Integer
                ' conversion and ends in the catch below.
                Dim yy As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 1, 4)
                Dim mm As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 5, 2)
                Dim dd As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 7, 2)
                inputForm.ENTRY_DATE = CStr(DateSerial(yy, mm, dd)) + " " + CStr(TimeSerial(currentTime.Hour, currentTime.Minute, 0))
            Else
                inputForm.ENTRY_DATE = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME"))
            End If

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    '値を取得する 
                    Dim startTime As DateTime
                    ' Rounds up to the next quarter hour: 9:07 becomes 9:15, 9:38 becomes 9:45 and
                    ' 9:52 becomes 10:00. Minutes 0, 15, 30 and 45 fall to Case Else and keep the
                    ' entered value unchanged, seconds included.
                    Select Case inputForm.ENTRY_DATE.Minute
                        Case 1 To 14
                            startTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 15, 0)))
                        Case 16 To 29
                            startTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 30, 0)))
                        Case 31 To 44
                            startTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 45, 0)))
                        Case 46 To 59
                            ' This case builds hh:00 and then adds one hour, so 23:50 carries over
                            ' to 00:00 of the next day instead of asking TimeSerial for minute 60.
                            startTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 0, 0))).AddHours(1)
                        Case Else
                            startTime = inputForm.ENTRY_DATE
                    End Select
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                    ' The usage fee is looked up by STAFF_CODE only while the shown fee is zero,
                    ' so a fee already entered through Button10 is kept. This runs before the
                    ' end-time check below, so the fee is filled in even when the new start is
                    ' then rejected.
                    If Val(Label12.Text) = 0 Then
                        ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE") = USAGE_FEE_GET(ds.Tables("DataStaffGradeTable").Rows(0).Item("STAFF_CODE"))
                        Label12.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE")).ToString("#,0")
                    End If

                    ' A start later than an existing end leaves START_TIME unchanged and shows no
                    ' message; a start equal to the end is accepted.
                    If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                        If ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME") < startTime Then
                            Exit Sub
                        End If
                    End If

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME") = startTime
                    Label4.Text = startTime.ToString("MM/dd HH:mm")

                    ' ComboBox01 gets 14 only when a planned start exists and is earlier than the
                    ' new actual start. A missing plan, or an actual start at or before the plan,
                    ' gives 3.
                    If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")) Then
                        ComboBox01.SelectedValue = 3
                    Else
                        If ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN") < ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME") Then
                            ComboBox01.SelectedValue = 14
                        Else
                            ComboBox01.SelectedValue = 3
                        End If
                    End If

                    ' Working time is recomputed only when an end exists; until then Label1 keeps
                    ' whatever text it had.
                    If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                        Dim ts As TimeSpan
                        ts = New TimeSpan
                        ts = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")).Subtract(CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")))
                        ' Gross minutes are truncated to whole quarter hours. For example, 9:15 to
                        ' 17:40 is 505 minutes; 505/15 is 33.67, Fix gives 33, and 33 times 15
                        ' stores 495.
                        ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") = Fix(ts.TotalMinutes / 15) * 15
                        ' When the break exceeds the gross time, the net time shows 0:00 rather
                        ' than a negative value. The inner END_TIME tests here are always true
                        ' because of the check above.
                        If ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") < ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME") Then
                            If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                                Label1.Text = "0:00"
                            Else
                                Label1.Text = ""
                            End If
                        Else
                            ' Net minutes are split into hours and minutes: 495 gross minus a
                            ' 60-minute break is 435, which shows as 7:15.
                            Dim worktime As Integer = ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") - ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")
                            Dim Hour As Integer = Format(Fix(worktime / 60))
                            Dim Min As Integer = Format(Fix(worktime Mod 60))
                            If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                                Label1.Text = Hour.ToString("#0") + ":" + Min.ToString("00")
                            Else
                                Label1.Text = ""
                            End If
                        End If
                    End If
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()

                ' Abort resets the record: fee, start, end and working time are cleared together.
                ' Because Label12 becomes 0, the next start entry fetches the fee again through
                ' USAGE_FEE_GET.
                Case System.Windows.Forms.DialogResult.Abort
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE") = 0
                    Label12.Text = 0

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME") = DBNull.Value
                    Label4.Text = ""

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME") = DBNull.Value
                    Label7.Text = ""

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") = 0
                    Label1.Text = ""

                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()

                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception
            ' Any exception is reported with its message. Fields written before the failure keep
            ' their new values.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Edits the end time. It needs an existing start, rounds the entry down to a quarter hour and
    ''' rejects an end earlier than the start, then recomputes WORKING_TIME and Label1.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Unlike the start handler, this handler's catch is empty, so any exception ends it
        ' without a message.
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            ' Without a START_TIME the handler exits before any dialog opens.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")) Then
                Exit Sub
            End If

            Dim inputForm As New EntryTime()
            Dim dr As DialogResult

            inputForm.ENTRY_LABEL = "退勤実績"
            ' A new end is seeded from the system clock's own date, not from BUSINESS_DAY, plus
            ' the current hour and minute with seconds zeroed.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                Dim currentTime As DateTime = Now()
                Dim yy As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 1, 4)
                Dim mm As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 5, 2)
                Dim dd As Integer = Mid(CStr(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY")), 7, 2)
                inputForm.ENTRY_DATE = CStr(DateSerial(currentTime.Year, currentTime.Month, currentTime.Day)) + " " + CStr(TimeSerial(currentTime.Hour, currentTime.Minute, 0))
            Else
                inputForm.ENTRY_DATE = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME"))
            End If

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    '値を取得する 
                    Dim endTime As DateTime
                    ' Rounds down to the previous quarter hour, the opposite of the start
                    ' rounding, so the stored span never exceeds the entered one: 17:52 becomes
                    ' 17:45 and 17:14 becomes 17:00. Exact quarters keep their entered value.
                    Select Case inputForm.ENTRY_DATE.Minute
                        Case 1 To 14
                            endTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 0, 0)))
                        Case 16 To 29
                            endTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 15, 0)))
                        Case 31 To 44
                            endTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 30, 0)))
                        Case 46 To 59
                            endTime = CDate(CStr(DateSerial(inputForm.ENTRY_DATE.Year, inputForm.ENTRY_DATE.Month, inputForm.ENTRY_DATE.Day)) + " " + CStr(TimeSerial(inputForm.ENTRY_DATE.Hour, 45, 0)))
                        Case Else
                            endTime = inputForm.ENTRY_DATE
                    End Select
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()

                    ' An end earlier than the start is dropped without a message. An equal end is
                    ' stored and gives zero working time.
                    If ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME") > endTime Then
                        Exit Sub
                    End If
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME") = endTime
                    Label7.Text = endTime.ToString("MM/dd HH:mm")

                    Dim ts As TimeSpan
                    ts = New TimeSpan
                    ts = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")).Subtract(CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")))
                    ' The end is not earlier than the start here, so the span is never negative
                    ' and Fix simply drops the partial quarter; for example, 9:15 to 17:45 stores
                    ' 510.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") = Fix(ts.TotalMinutes / 15) * 15
                    ' Same net-time display as the start handler. END_TIME was just set, so the
                    ' branches that blank Label1 are not reached here.
                    If ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") < ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME") Then
                        If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                            Label1.Text = "0:00"
                        Else
                            Label1.Text = ""
                        End If
                    Else
                        Dim worktime As Integer = ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") - ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")
                        Dim Hour As Integer = Format(Fix(worktime / 60))
                        Dim Min As Integer = Format(Fix(worktime Mod 60))
                        If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                            Label1.Text = Hour.ToString("#0") + ":" + Min.ToString("00")
                        Else
                            Label1.Text = ""
                        End If
                    End If
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                ' Abort clears only the end and the working time; the start, the fee and
                ' ComboBox01 keep their values.
                Case System.Windows.Forms.DialogResult.Abort
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME") = DBNull.Value
                    Label7.Text = ""

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") = 0
                    Label1.Text = ""
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()

                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Edits the break in minutes and redisplays the net time from the stored WORKING_TIME.
    ''' WORKING_TIME itself is not recomputed here, so it reflects the last time change.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryNum()
            Dim dr As DialogResult

            inputForm.ENTRY_LABEL = "休憩(分)"
            ' CDbl on a null BREAK_TIME throws InvalidCastException, which the empty catch
            ' absorbs, so the dialog never opens for such a record.
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME") = inputForm.ENTRY_NUM
                    ' CInt rounds half to even before display, so 12.5 shows as 12, while the
                    ' column keeps the unrounded number.
                    Label9.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()

                    ' With no END_TIME the label is blanked whichever branch runs. For example,
                    ' WORKING_TIME 495 with a new break of 45 shows 7:30.
                    If ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") < ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME") Then
                        If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                            Label1.Text = "0:00"
                        Else
                            Label1.Text = ""
                        End If
                    Else
                        Dim worktime As Integer = ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") - ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")
                        Dim Hour As Integer = Format(Fix(worktime / 60))
                        Dim Min As Integer = Format(Fix(worktime Mod 60))
                        If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                            Label1.Text = Hour.ToString("#0") + ":" + Min.ToString("00")
                        Else
                            Label1.Text = ""
                        End If
                    End If
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                ' Abort changes nothing here, unlike in the time handlers, where it clears fields.
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits DAILY_PAYMENT through the numeric dialog and mirrors it into Label5. The handlers
    ''' below follow the same pattern with other columns and labels.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If


            Dim inputForm As New EntryNum()
            Dim dr As DialogResult

            inputForm.ENTRY_LABEL = "日払"
            ' The seed comes from the stored column; if that column is null, CDbl throws and the
            ' empty catch ends the handler silently.
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ' The dialog's number is stored as entered; only the label shows it rounded to
                    ' an integer with thousands grouping, for example 12345 as 12,345.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT") = inputForm.ENTRY_NUM
                    Label5.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                ' Abort is handled like Cancel: the dialog is released and the record is
                ' untouched.
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits DAILY_PAYMENT_FULL and mirrors it into Label10, using the same seed, store and format
    ''' steps as the daily payment handler.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryNum()
            Dim dr As DialogResult

            inputForm.ENTRY_LABEL = "全日払"
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT_FULL"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ' The value is stored before the label is formatted, so if CInt overflows on a
                    ' huge entry, the column still holds the new value.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT_FULL") = inputForm.ENTRY_NUM
                    Label10.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT_FULL")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits USAGE_FEE into Label12. A nonzero fee here stops the start-time handler from replacing
    ''' it with USAGE_FEE_GET, while entering 0 lets the next start entry look it up again.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryNum()
            Dim dr As DialogResult


            inputForm.ENTRY_LABEL = "店舗使用料"
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE") = inputForm.ENTRY_NUM
                    Label12.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits PENALTY and mirrors it into Label11, with the same dialog handling as the other amount
    ''' editors.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryNum()
            Dim dr As DialogResult


            inputForm.ENTRY_LABEL = "罰金"
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("PENALTY"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ' Nothing limits the sign or size of the entered amount here; whatever the
                    ' dialog returns is stored.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("PENALTY") = inputForm.ENTRY_NUM
                    Label11.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("PENALTY")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Edits ALLOWANCE and mirrors it into Label14. As in every amount editor, only the OK result
    ''' writes to the record.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If

            Dim inputForm As New EntryNum()
            Dim dr As DialogResult


            inputForm.ENTRY_LABEL = "手当"
            inputForm.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("ALLOWANCE"))

            dr = inputForm.ShowDialog()
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    ' The stored column drives the label, so the label always shows the value just
                    ' written to row 0.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("ALLOWANCE") = inputForm.ENTRY_NUM
                    Label14.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("ALLOWANCE")).ToString("#,0")
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case System.Windows.Forms.DialogResult.Cancel
                    'キャンセルされたとき
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                ' Abort leaves ALLOWANCE unchanged; only the dialog is closed and disposed.
                Case System.Windows.Forms.DialogResult.Abort
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
                Case Else
                    'どれでもないとき（フォームの×ボタンなど）
                    '後処理
                    inputForm.Close()
                    inputForm.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

End Class
