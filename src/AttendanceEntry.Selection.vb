' Shows one selected staff attendance row on the form and lets the user change its planned start
' and end times. SelectDataDisplay copies the chosen row of the DataStaffGrade table into a
' one-row table named DataStaffGradeTable. The time buttons read and write row 0 of that copy, so
' they depend on a selection having been displayed first. Planned start times picked in the
' EntryTime dialog are rounded up to a quarter hour and planned end times are rounded down. A
' change is dropped when it would put the end before the start, and SelectClearDisplay blanks
' every field when a fill fails.
Imports System.Data.SqlServerCe

Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    Private Sub SelectDataDisplay(ByVal Row As Integer)
        ' Any exception ends the fill, clears every field and shows the error message, so no
        ' field keeps a value from the previous selection.
        Try
            ' Adding a second table with the same name to the DataSet would throw, so a copy left
            ' by an earlier selection is removed first when fncDataSetCheck reports it.
            If fncDataSetCheck(ds, "DataStaffGradeTable") Then
                ds.Tables.Remove("DataStaffGradeTable")
            End If

            ' Clone takes only the schema, and ImportRow then copies the row at index Row. The
            ' working table therefore holds a single row, which the handlers below address as
            ' Rows(0). Edits made to it here leave the DataStaffGrade row itself unchanged.
            Dim NewTable As DataTable = ds.Tables("DataStaffGrade").Clone
            NewTable.TableName = "DataStaffGradeTable"
            NewTable.ImportRow(ds.Tables("DataStaffGrade").Rows(Row))
            ds.Tables.Add(NewTable)

            ' 指定行の値を各項目にセット
            Label27.Text = ds.Tables("DataStaffGradeTable").Rows(0).Item("STAFF_NAME")
            ' Each time column may be DBNull; a null shows as a blank label, otherwise the value
            ' is shown as MM/dd HH:mm.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")) Then
                Label3.Text = ""
            Else
                Label3.Text = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")).ToString("MM/dd HH:mm")
            End If

            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN")) Then
                Label6.Text = ""
            Else
                Label6.Text = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN")).ToString("MM/dd HH:mm")
            End If

            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")) Then
                Label4.Text = ""
            Else
                Label4.Text = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME")).ToString("MM/dd HH:mm")
            End If

            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                Label7.Text = ""
            Else
                Label7.Text = CDate(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")).ToString("MM/dd HH:mm")
            End If

            ' Net worked time is WORKING_TIME minus BREAK_TIME in minutes, and it is shown only
            ' once END_TIME is set. A break longer than the work time shows 0:00 instead of a
            ' negative figure.
            If ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") < ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME") Then
                If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                    Label1.Text = "0:00"
                Else
                    Label1.Text = ""
                End If
            Else
                ' For example, WORKING_TIME 500 and BREAK_TIME 60 give 440 minutes, which is hour
                ' 7 and minute 20, shown as "7:20". The minute part is zero-padded and the hour is
                ' not.
                Dim Minutes As Integer = ds.Tables("DataStaffGradeTable").Rows(0).Item("WORKING_TIME") - ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")
                Dim WK_HOUR As Integer = Format(Fix(Minutes / 60), "")
                Dim WK_MIN As Integer = Format(Fix(Minutes Mod 60), "")

                If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME")) Then
                    Label1.Text = WK_HOUR.ToString("#0") + ":" + WK_MIN.ToString("00")
                Else
                    Label1.Text = ""
                End If
            End If

            ' A zero break is left blank rather than shown as 0.
            If CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")) = 0 Then
                Label9.Text = ""
            Else
                Label9.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("BREAK_TIME")).ToString("#,0")
            End If

            ' The combo boxes are positioned by the stored code through SelectedValue rather than
            ' by display text.
            ComboBox01.SelectedValue = ds.Tables("DataStaffGradeTable").Rows(0).Item("WORK_CONDITION")
            Label10.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT_FULL")).ToString("#,0")
            Label5.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DAILY_PAYMENT")).ToString("#,0")
            Label12.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("USAGE_FEE")).ToString("#,0")
            Label11.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("PENALTY")).ToString("#,0")
            Label14.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("ALLOWANCE")).ToString("#,0")
            TextBox2.Text = ds.Tables("DataStaffGradeTable").Rows(0).Item("MEMO")
            ComboBox1.SelectedValue = ds.Tables("DataStaffGradeTable").Rows(0).Item("RECALCULATION")

            Label20.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("COMPANION")).ToString("#,0")
            Label19.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("COMPANION_BACK_AMOUNT")).ToString("#,0")
            Label18.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("NOMINATION")).ToString("#,0")
            Label17.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("NOMINATION_BACK_AMOUNT")).ToString("#,0")
            Label22.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("NOMINATION_INSIDE")).ToString("#,0")
            Label21.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("NOMINATION_INSIDE_BACK_AMOUNT")).ToString("#,0")
            Label16.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DRINK_BACK_AMOUNT")).ToString("#,0")
            Label23.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("DRINK_COUNT")).ToString("#,0")
            Label26.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("BOTTLE_BACK_AMOUNT")).ToString("#,0")
            Label24.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("ORDER_BACK_AMOUNT")).ToString("#,0")
            ' POINT is the only figure shown with a decimal place; for example, 1234.56 is
            ' displayed as "1,234.6".
            Label25.Text = CDbl(ds.Tables("DataStaffGradeTable").Rows(0).Item("POINT")).ToString("#,0.0")
            Label15.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0).Item("SALES_AMOUNT")).ToString("#,0")
            ComboBox1.SelectedValue = ds.Tables("DataStaffGradeTable").Rows(0).Item("RECALCULATION")

        Catch ex As Exception
            SelectClearDisplay()
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Blanks every field that SelectDataDisplay fills and resets ComboBox01 to 0 and ComboBox1 to
    ''' 1. Errors here are swallowed, so the caller's error message box is still reached.
    ''' </summary>
    Private Sub SelectClearDisplay()
        Try
            Label27.Text = ""
            Label3.Text = ""
            Label6.Text = ""
            Label4.Text = ""
            Label7.Text = ""
            Label1.Text = ""
            Label9.Text = ""
            ComboBox01.SelectedValue = 0
            Label10.Text = ""
            Label5.Text = ""
            Label12.Text = ""
            Label11.Text = ""
            Label14.Text = ""
            TextBox2.Text = ""
            Label20.Text = ""
            Label19.Text = ""
            Label18.Text = ""
            Label17.Text = ""
            Label22.Text = ""
            Label21.Text = ""
            Label16.Text = ""
            Label23.Text = ""
            Label26.Text = ""
            Label24.Text = ""
            Label25.Text = ""
            Label15.Text = ""
            ComboBox1.SelectedValue = 1
        Catch ex As Exception

        End Try
    End Sub

    ' [OK]Click
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            ' When the form is shown with ShowDialog, setting DialogResult closes it and hands OK
            ' back to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    ' 出勤予定時間変更
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            ' Without a grid selection there is no working row to edit.
            If DataGridViewAttendance.SelectedRows.Count < 1 Then Exit Sub

            Dim DialogBox As New EntryTime

            DialogBox.ENTRY_LABEL = "出勤予定"

            ' With no planned start yet, the dialog opens on the business day at the current clock
            ' time. BUSINESS_DAY is read as a yyyyMMdd string: the year from characters 1-4, the
            ' month from 5-6 and the day from 7-8.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")) Then
                Dim dpTime As Date = Now
                Dim DAY_YYYY As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 1, 4))
                Dim DAY_MM As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 5, 2))
                Dim DAY_DD As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 7, 2))
                DialogBox.ENTRY_DATE = CDate(DateSerial(DAY_YYYY, DAY_MM, DAY_DD) & " " & TimeSerial(dpTime.Hour, dpTime.Minute, 0))
            Else
                DialogBox.ENTRY_DATE = ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")
            End If

            Select Case DialogBox.ShowDialog
                Case DialogResult.OK
                    Dim WK_TM As DateTime
                    ' Rounds the chosen minute up to the next quarter hour: 1-14 goes to :15,
                    ' 16-29 to :30, 31-44 to :45, and 46-59 to :00 of the next hour. For example,
                    ' 21:47 becomes 22:00, and 23:50 rolls over to 00:00 of the following day
                    ' through AddHours. Minutes 0, 15, 30 and 45 keep the entered value as it is,
                    ' seconds included.
                    Select Case DialogBox.ENTRY_DATE.Minute
                        Case 1 To 14
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 15, 0))
                        Case 16 To 29
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 30, 0))
                        Case 31 To 44
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 45, 0))
                        Case 46 To 59
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 0, 0)).AddHours(1)
                        Case Else
                            WK_TM = DialogBox.ENTRY_DATE
                    End Select

                    ' The dialog can be disposed here because its ENTRY_DATE has already been read
                    ' into WK_TM.
                    DialogBox.Close()
                    DialogBox.Dispose()

                    ' A start later than an existing planned end is rejected silently: the handler
                    ' exits without touching the row or the label. A start equal to the end is
                    ' accepted.
                    If Not IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN")) Then
                        If ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN") < WK_TM Then
                            Exit Sub
                        End If
                    End If

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN") = WK_TM
                    Label3.Text = WK_TM.ToString("MM/dd HH:mm")

                    ' START_TIME_PLAN was just assigned a DateTime, so on this path ComboBox01 is
                    ' set to 1.
                    If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")) Then
                        ComboBox01.SelectedValue = 0
                    Else
                        ComboBox01.SelectedValue = 1
                    End If
                Case DialogResult.Cancel
                    DialogBox.Close()
                    DialogBox.Dispose()
                Case DialogResult.Abort
                    ' Abort clears the planned start and the planned end together. Button7 refuses
                    ' to edit an end while the start is empty, so no end is left without a start.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN") = System.DBNull.Value
                    Label3.Text = ""
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN") = System.DBNull.Value
                    Label6.Text = ""

                    DialogBox.Close()
                    DialogBox.Dispose()
                Case Else
                    DialogBox.Close()
                    DialogBox.Dispose()
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ' 退勤予定時間変更
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then Exit Sub
            ' A planned end can only be edited after a planned start exists.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN")) Then Exit Sub

            Dim DialogBox As New EntryTime
            DialogBox.ENTRY_LABEL = "退勤予定"

            ' Uses the same default as the start button: the business day combined with the
            ' current hour and minute.
            If IsDBNull(ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN")) Then
                Dim dpTime As Date = Now
                Dim DAY_YYYY As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 1, 4))
                Dim DAY_MM As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 5, 2))
                Dim DAY_DD As Integer = CInt(Mid(ds.Tables("DataStaffGradeTable").Rows(0).Item("BUSINESS_DAY"), 7, 2))
                DialogBox.ENTRY_DATE = CDate(DateSerial(DAY_YYYY, DAY_MM, DAY_DD) & " " & TimeSerial(dpTime.Hour, dpTime.Minute, 0))
            Else
                DialogBox.ENTRY_DATE = ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN")
            End If

            Select Case DialogBox.ShowDialog
                Case DialogResult.OK
                    Dim WK_TM As DateTime
                    ' Rounds the chosen minute down to the quarter hour: 1-14 goes to :00, 16-29
                    ' to :15, 31-44 to :30, and 46-59 to :45. For example, 23:52 becomes 23:45.
                    ' Exact quarters keep the entered value. Because the start rounds up and the
                    ' end rounds down, the planned span can only shrink to whole quarters.
                    Select Case DialogBox.ENTRY_DATE.Minute
                        Case 1 To 14
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 0, 0))
                        Case 16 To 29
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 15, 0))
                        Case 31 To 44
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 30, 0))
                        Case 46 To 59
                            WK_TM = CDate(DateSerial(DialogBox.ENTRY_DATE.Year, DialogBox.ENTRY_DATE.Month, DialogBox.ENTRY_DATE.Day) & " " & TimeSerial(DialogBox.ENTRY_DATE.Hour, 45, 0))
                        Case Else
                            WK_TM = DialogBox.ENTRY_DATE
                    End Select

                    DialogBox.Close()
                    DialogBox.Dispose()

                    ' An end earlier than the planned start is dropped silently, leaving the row
                    ' and the label as they were. An end equal to the start is accepted.
                    If ds.Tables("DataStaffGradeTable").Rows(0).Item("START_TIME_PLAN") > WK_TM Then
                        Exit Sub
                    End If

                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN") = WK_TM
                    Label6.Text = WK_TM.ToString("MM/dd HH:mm")
                Case DialogResult.Cancel
                    DialogBox.Close()
                    DialogBox.Dispose()
                Case DialogResult.Abort
                    ' Abort clears only the planned end; the planned start stays as it is.
                    ds.Tables("DataStaffGradeTable").Rows(0).Item("END_TIME_PLAN") = System.DBNull.Value
                    Label6.Text = ""

                    DialogBox.Close()
                    DialogBox.Dispose()
                Case Else
                    DialogBox.Close()
                    DialogBox.Dispose()
            End Select

        Catch ex As Exception

        End Try
    End Sub

End Class
