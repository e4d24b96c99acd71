' Handles the attendance screen's controls: the day and month shortcut buttons, the start and end
' date pickers, the staff filter, a grid click, and a data-creation run. ButtonFrom and ButtonTo
' hold the date range as yyyy/MM/dd text. The shortcuts and pickers write that text, and the list
' reload and DaliyDataCreate read it back. Every filter change clears the grid selection and calls
' ListDisplay with the selected staff code, or -1 when no staff is selected. Button29 runs
' DaliyDataCreate on a task and waits for it, then calls GlobalInformation.ServerAttendanceCreate
' with the same range and staff code. Most handlers swallow exceptions silently.
Imports System.Data.SqlServerCe

Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expands the range to the whole calendar month that contains the current start date, and
    ''' highlights this button instead of the others.
    ''' </summary>
    Private Sub ButtonPeriod1_Click(sender As Object, e As EventArgs) Handles ButtonPeriod1.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Color.Green
            ButtonPeriod0.BackColor = Nothing


            ' Removes the slashes from the start text, keeps the first six digits (yyyyMM) and
            ' appends 01. The result is the first day of that month as a yyyyMMdd integer.
            Dim start_business_day As Integer = CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01")
            ' Formatting the integer with "0000/00/00" gives yyyy/MM/dd text that CDate can parse.
            ' Adding one month then lands on the first day of the following month.
            Dim end_business_date As Date = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00")).AddMonths(1)
            ' Re-anchoring to day 1 and stepping back one day gives the month's last day, whether
            ' the month has 28, 29, 30 or 31 days.
            end_business_date = DateSerial(end_business_date.Year, end_business_date.Month, 1).AddDays(-1)
            Dim end_business_day As Integer = CInt(end_business_date.ToString("yyyyMMdd"))

            ' The start button is rewritten as well, so a mid-month start snaps back to day 1.
            ButtonFrom.Text = start_business_day.ToString("0000/00/00")
            ButtonTo.Text = end_business_day.ToString("0000/00/00")

            DataGridViewAttendance.ClearSelection()
            ' A SelectedIndex of -1 means no staff is chosen, so -1 is passed to show every staff
            ' member.
            If ComboBox2.SelectedIndex = -1 Then
                ListDisplay(-1)
            Else
                ListDisplay(CInt(ComboBox2.SelectedValue))
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets both ends of the range to the single business day stored in the first DataControl row
    ''' as a yyyyMMdd integer.
    ''' </summary>
    Private Sub ButtonPeriod0_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click
        Try
            ButtonPeriod2.BackColor = Nothing
            ButtonPeriod3.BackColor = Nothing
            ButtonPeriod1.BackColor = Nothing
            ButtonPeriod0.BackColor = Color.Green

            ' If DataControl has no rows or the value is not numeric, the exception is swallowed.
            ' The button colours have already changed, but the range text stays as it was.
            Dim business_day As Integer = CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"))
            ButtonFrom.Text = business_day.ToString("0000/00/00")
            ButtonTo.Text = business_day.ToString("0000/00/00")

            DataGridViewAttendance.ClearSelection()
            If ComboBox2.SelectedIndex = -1 Then
                ListDisplay(-1)
            Else
                ListDisplay(CInt(ComboBox2.SelectedValue))
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the EntryDate dialog prefilled with the current start date; CDate needs the button
    ''' text to be a parseable date. Only an OK result writes the new date back and reloads the
    ''' list. Every other result just closes and disposes the dialog.
    ''' </summary>
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click
        Try
            Dim ed As EntryDate = New EntryDate

            ed.ENTRY_LABEL = "開始日"
            ed.ENTRY_DATE = CDate(ButtonFrom.Text)
            Select Case ed.ShowDialog()
                Case DialogResult.OK
                    ButtonFrom.Text = ed.ENTRY_DATE.ToString("yyyy/MM/dd")
                    ed.Close()
                    ed.Dispose()

                    DataGridViewAttendance.ClearSelection()
                    If ComboBox2.SelectedIndex = -1 Then
                        ListDisplay(-1)
                    Else
                        ListDisplay(CInt(ComboBox2.SelectedValue))
                    End If

                Case DialogResult.Cancel
                    ed.Close()
                    ed.Dispose()

                Case DialogResult.Abort
                    ed.Close()
                    ed.Dispose()
                Case Else
                    ed.Close()
                    ed.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the start picker, but for the end date. Nothing here checks that the end date
    ''' is on or after the start date.
    ''' </summary>
    Private Sub ButtonTo_Click(sender As Object, e As EventArgs) Handles ButtonTo.Click
        Try
            Dim ed As EntryDate = New EntryDate

            ed.ENTRY_LABEL = "終了日"
            ed.ENTRY_DATE = CDate(ButtonTo.Text)
            Select Case ed.ShowDialog()
                Case DialogResult.OK
                    ButtonTo.Text = ed.ENTRY_DATE.ToString("yyyy/MM/dd")
                    ed.Close()
                    ed.Dispose()

                    DataGridViewAttendance.ClearSelection()
                    If ComboBox2.SelectedIndex = -1 Then
                        ListDisplay(-1)
                    Else
                        ListDisplay(CInt(ComboBox2.SelectedValue))
                    End If

                Case DialogResult.Cancel
                    ed.Close()
                    ed.Dispose()

                Case DialogResult.Abort
                    ed.Close()
                    ed.Dispose()
                Case Else
                    ed.Close()
                    ed.Dispose()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting the index to -1 raises SelectedIndexChanged when the index was not already -1, and
    ''' that handler reloads the unfiltered list.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        Try
            ComboBox2.SelectedIndex = -1
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        Try
            DataGridViewAttendance.ClearSelection()
            If ComboBox2.SelectedIndex = -1 Then
                ListDisplay(-1)
            Else
                ListDisplay(CInt(ComboBox2.SelectedValue))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the two overlay text boxes, creates the missing daily rows for the range, and pushes
    ''' the range to the server. It then reloads the full list, or reports failure.
    ''' </summary>
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        Try
            TextBoxRun.Visible = True
            TextBoxRun2.Visible = True
            ' The overlay is painted now, because the wait below holds the screen until the data is made.
            Me.Refresh()

            ' The staff code is read on the UI thread into a local, so the task lambda captures a
            ' plain value.
            Dim staff_code As Integer = -1
            If ComboBox2.SelectedIndex > -1 Then staff_code = CInt(ComboBox2.SelectedValue)
            ' 実行
            'Task.Run非同期処理
            Dim t As Task(Of Boolean) = Task.Run(
                Function()
                    Return DaliyDataCreate(staff_code)
                End Function)
            ' Wait blocks the UI thread until the task finishes, so the overlay painted above
            ' stays on screen during the work.
            t.Wait()

            '対象データ作成
            GlobalInformation.ServerAttendanceCreate(GlobalInformation.ds, CInt(Replace(ButtonFrom.Text, "/", "")), CInt(Replace(ButtonTo.Text, "/", "")), staff_code)

            ' ServerAttendanceCreate has already run whatever the task returned. Only the local
            ' result decides between reloading the list and showing the failure message.
            If t.Result = True Then
                ListDisplay(-1)
            Else
                MessageBox.Show("データ作成に失敗しました。")
            End If
            ' Both branches hide the overlay. The Catch block does the same, so the overlay is not
            ' left visible after an error.
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
        Catch ex As Exception
            ' Any exception, including one rethrown by Wait or Result, lands here and is reported
            ' with the same failure message.
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
            MessageBox.Show("データ作成に失敗しました。")
        End Try
    End Sub

    '対象データ作成
    Private Function DaliyDataCreate(STAFF_CODE As Integer) As Boolean
        ' Inside one transaction, writes a default DataStaffGrade record for each day in the
        ' inclusive range and each eligible staff member. A record is written only when the
        ' in-memory table has no row for that day and staff code. The function returns False when
        ' opening, the transaction, any update or the commit fails.
        Dim MS As MsSqlCeDataBase = New MsSqlCeDataBase()
        Dim SqlConnection1 As SqlCeConnection = New SqlCeConnection
        Try
            Dim SqlTransaction1 As SqlCeTransaction = Nothing
            Dim SqlCommand1 As SqlCeCommand = New SqlCeCommand

            If Not MS.MsSqlCeDataBaseOpen(SqlConnection1, SqlCommand1, False, 0) Then
                Return False
            End If
            If Not MS.MsSqlCeDataBaseBeginTransaction(SqlConnection1, SqlTransaction1, SqlCommand1, False, 0) Then
                Return False
            End If

            ' Clone copies the table schema without any rows. The TableName is set explicitly
            ' because the update call locates the table by the name "DataStaffGrade".
            Dim rewrite_ds_table As DataTable = GlobalInformation.ds.Tables("DataStaffGrade").Clone
            rewrite_ds_table.TableName = "DataStaffGrade"
            Dim rewrite_ds As DataSet = New DataSet
            rewrite_ds.Tables.Add(rewrite_ds_table)
            ' A single template row is built once and reused for every write. Only BUSINESS_DAY,
            ' STAFF_CODE, STAFF_NAME and STAFF_FLG change per iteration, and the other columns
            ' stay at these defaults.
            Dim rewrite_row As DataRow = rewrite_ds.Tables("DataStaffGrade").NewRow
            rewrite_row.Item("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            rewrite_row.Item("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            rewrite_row.Item("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            rewrite_row.Item("BUSINESS_DAY") = CInt(0)
            rewrite_row.Item("STAFF_CODE") = CInt(0)
            rewrite_row.Item("STAFF_NAME") = ""
            rewrite_row.Item("STAFF_FLG") = CInt(0)
            rewrite_row.Item("USAGE_FEE") = CInt(0)
            rewrite_row.Item("DAILY_PAYMENT_FULL") = CInt(0)
            rewrite_row.Item("DAILY_PAYMENT") = CInt(0)
            rewrite_row.Item("PENALTY") = CInt(0)
            rewrite_row.Item("ALLOWANCE") = CInt(0)
            rewrite_row.Item("MEMO") = ""
            rewrite_row.Item("POINT") = CInt(0)
            rewrite_row.Item("SALES_AMOUNT") = CInt(0)
            rewrite_row.Item("COMPANION") = CInt(0)
            rewrite_row.Item("COMPANION_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("COMPANION_SALES_AMOUNT") = CInt(0)
            rewrite_row.Item("NOMINATION") = CInt(0)
            rewrite_row.Item("NOMINATION_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("NOMINATION_SALES_AMOUNT") = CInt(0)
            rewrite_row.Item("NOMINATION_INSIDE") = CInt(0)
            rewrite_row.Item("NOMINATION_INSIDE_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("NOMINATION_INSIDE_SALES_AMOUNT") = CInt(0)
            rewrite_row.Item("BOTTLE_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("DRINK_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("DRINK_COUNT") = CInt(0)
            rewrite_row.Item("ORDER_BACK_AMOUNT") = CInt(0)
            rewrite_row.Item("START_TIME") = DBNull.Value
            rewrite_row.Item("END_TIME") = DBNull.Value
            rewrite_row.Item("WORKING_TIME") = CInt(0)
            rewrite_row.Item("BREAK_TIME") = CInt(0)
            rewrite_row.Item("START_TIME_PLAN") = DBNull.Value
            rewrite_row.Item("END_TIME_PLAN") = DBNull.Value
            rewrite_row.Item("WORK_CONDITION") = CInt(0)
            rewrite_row.Item("SEND_FLG") = CInt(0)
            rewrite_row.Item("RECALCULATION") = CInt(1)
            rewrite_row.Item("LAST_UPDATE_DAY") = GlobalInformation.BUSINESS_TODAY(GlobalInformation.ds)
            rewrite_ds.Tables("DataStaffGrade").Rows.Add(rewrite_row)


            ' The range comes straight from the button texts, converted to yyyyMMdd integers and
            ' back to dates through the "0000/00/00" format.
            Dim start_business_day As Integer = CInt(Replace(ButtonFrom.Text, "/", ""))
            Dim date_start As Date = start_business_day.ToString("0000/00/00")
            Dim end_business_day As Integer = CInt(Replace(ButtonTo.Text, "/", ""))
            Dim date_end As Date = end_business_day.ToString("0000/00/00")

            ' The day loop includes both ends. For example, a DateDiff of 2 runs iterations 1 to
            ' 3, covering three days; equal dates give 0 and one pass. If the end date is before
            ' the start date, the count is negative and no day is processed.
            Dim day_count As Integer = CType(DateDiff(DateInterval.Day, date_start, date_end), Integer)
            Dim loop_date As Date = date_start
            For loop_day_count = 1 To day_count + 1

                ' Every master staff row is checked against the staff filter, the EXT_DAY cutoff
                ' and the existing-row test before anything is written.
                For Each row In GlobalInformation.ds.Tables("MasterStaff").Rows
                    If STAFF_CODE > -1 AndAlso STAFF_CODE <> row.Item("STAFF_CODE") Then Continue For
                    ' Staff with an EXT_DAY on or before the loop date are skipped; a DBNull
                    ' EXT_DAY never skips.
                    If IsDBNull(row.Item("EXT_DAY")) = False AndAlso loop_date >= CDate(row.Item("EXT_DAY")) Then Continue For

                    ' The existence test runs against GlobalInformation.ds, not the database. It
                    ' matches on business day and staff code only.
                    If GlobalInformation.ds.Tables("DataStaffGrade").Select("BUSINESS_DAY = " & loop_date.ToString("yyyyMMdd") & " AND STAFF_CODE = " & row.Item("STAFF_CODE")).Length = 0 Then
                        ' The yyyyMMdd string is stored into the column, so the column's type
                        ' performs the conversion.
                        rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("BUSINESS_DAY") = loop_date.ToString("yyyyMMdd")
                        rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("STAFF_CODE") = row.Item("STAFF_CODE")
                        rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("STAFF_NAME") = row.Item("STAFF_NAME")
                        rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("STAFF_FLG") = row.Item("STAFF_FLG")
                        ' The SELECT built here names the record by its five key columns: corp,
                        ' section type, section, business day and staff code. It is passed with
                        ' the one-row dataset to MsSqlCeDataBaseUpdate.
                        Dim where As String = "SELECT *"
                        where = where & " FROM DataStaffGrade"
                        where = where & " WHERE CORP_CODE = " & rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("CORP_CODE")
                        where = where & " AND SECTYPE_CODE = " & rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("SECTYPE_CODE")
                        where = where & " AND SECTION_CODE = " & rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("SECTION_CODE")
                        where = where & " AND BUSINESS_DAY = " & rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("BUSINESS_DAY")
                        where = where & " AND STAFF_CODE = " & rewrite_ds.Tables("DataStaffGrade").Rows(0).Item("STAFF_CODE")

                        If Not MS.MsSqlCeDataBaseUpdate(SqlConnection1, SqlTransaction1, SqlCommand1,
                                                        where, rewrite_ds, "DataStaffGrade", 1, False, 0) Then Return False
                    End If
                Next
                ' The date is recomputed from the start date plus the iteration count rather than
                ' stepped forward, so after iteration n it is the start date plus n days.
                loop_date = date_start.AddDays(loop_day_count)
            Next
            ' The commit happens only after every day has been processed, so a failed update
            ' returns before any commit call.
            If Not MS.MsSqlCeDataBaseCommit(SqlConnection1, SqlTransaction1, False, 0) Then Return False
            MS.MsSqlCeDataBaseClose(SqlConnection1, False, 0)

            Return True
        Catch ex As Exception
            ' On an exception, the connection is closed and False is returned without calling
            ' commit.
            MS.MsSqlCeDataBaseClose(SqlConnection1, False, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' A RowIndex of -1 is a header click and is ignored; any other row index is passed to
    ''' SelectDataDisplay.
    ''' </summary>
    Private Sub DataGridViewAttendance_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewAttendance.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            SelectDataDisplay(e.RowIndex)

        Catch ex As Exception

        End Try
    End Sub
End Class
