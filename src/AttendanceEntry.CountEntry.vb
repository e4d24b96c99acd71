' Lets the user edit one staff member's daily grade figures and save them. Each numbered-button
' handler opens an EntryNum dialog seeded from one column of the first row in the
' DataStaffGradeTable table of ds. It writes the entered number back to that column only on OK,
' then refreshes the matching label from the row. Button201_Click copies the memo and combo box
' choices into the same row, stamps it with BUSINESS_TODAY(ds), saves it through
' InterfaceMulti.DataBaseUpdate and then ServerUp, and redraws the list through ListDisplay.
' USAGE_FEE_GET reads one USAGE_FEE value from MasterStaff and falls back to 0.
Imports System.Data.SqlServerCe

Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits the COMPANION column and shows it in Label20. A selected grid row is required, but the
    ''' selection only gates the edit: the value is always read from and written to the first row of
    ''' DataStaffGradeTable.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Try
            ' Zero selected rows ends the handler before any dialog is created.
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "同伴"
            ' CDbl throws on a DBNull column. The Catch then reports the error and ends the handler,
            ' so the dialog never opens for an unset value.
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION"))
            ' Only OK changes data. Cancel, Abort and any other result leave the row and label as
            ' they were, and every branch closes and disposes the dialog.
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ' The number is stored first and the label is then read back from the row, so
                    ' the label shows the value as the column holds it after any conversion the
                    ' column applies.
                    ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION") = dlgEntryNum.ENTRY_NUM
                    ' CInt rounds halves to even before formatting: 2.5 shows as "2" and 3.5 as
                    ' "4", while 12345 shows as "12,345" with the current culture's group
                    ' separator. A value beyond the Integer range makes CInt throw after the row
                    ' was already updated, so the row keeps the new value, the label keeps its old
                    ' text and the Catch shows the message.
                    Label20.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            ' Any failure is shown in a message box and ends the handler, including an empty
            ' DataStaffGradeTable, where Rows(0) throws before the dialog opens.
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for COMPANION_BACK_AMOUNT, shown in Label19. An unset column stops the handler
    ''' before the dialog appears, as in the COMPANION handler.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "同伴バック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    ' Rounded and grouped like the COMPANION label, so the row may hold a fraction
                    ' that the label hides.
                    Label19.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("COMPANION_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for NOMINATION, shown in Label18. Nothing in the handler limits the entered
    ''' number, so a negative value is stored and displayed as entered.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "本指名"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION") = dlgEntryNum.ENTRY_NUM
                    Label18.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for NOMINATION_BACK_AMOUNT, shown in Label17. This is the only handler wired to
    ''' Button11.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "本指名バック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label17.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for NOMINATION_INSIDE, shown in Label22. Only the OK branch touches the row.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "場内指名"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE") = dlgEntryNum.ENTRY_NUM
                    Label22.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for NOMINATION_INSIDE_BACK_AMOUNT, shown in Label21.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "場内指名バック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label21.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("NOMINATION_INSIDE_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for DRINK_BACK_AMOUNT, shown in Label16.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "ドリンクバック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label16.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for SALES_AMOUNT, shown in Label15. A sales figure above 2,147,483,647 is stored
    ''' but makes the label update throw.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "売上高"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("SALES_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("SALES_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label15.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("SALES_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for BOTTLE_BACK_AMOUNT, shown in Label26.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "ボトルバック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("BOTTLE_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("BOTTLE_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label26.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("BOTTLE_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for POINT, shown in Label25. It is the only field here displayed with a fractional
    ''' digit.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "ポイント"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("POINT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("POINT") = dlgEntryNum.ENTRY_NUM
                    ' CDbl with "#,0.0" keeps one fractional digit: 1234.56 shows as "1,234.6" and
                    ' 7 shows as "7.0". Unlike the Integer labels, large values do not overflow
                    ' here.
                    Label25.Text = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("POINT")).ToString("#,0.0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for ORDER_BACK_AMOUNT, shown in Label24.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "オーダーバック"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("ORDER_BACK_AMOUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("ORDER_BACK_AMOUNT") = dlgEntryNum.ENTRY_NUM
                    Label24.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("ORDER_BACK_AMOUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for DRINK_COUNT, shown in Label23. The count passes through the dialog as a
    ''' Double, so a fractional entry is stored and then shown rounded to a whole number.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Try
            If DataGridViewAttendance.SelectedRows.Count < 1 Then
                Exit Sub
            End If
            Dim dlgEntryNum As New EntryNum
            dlgEntryNum.ENTRY_LABEL = "ドリンク数"
            dlgEntryNum.ENTRY_NUM = CDbl(ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_COUNT"))
            Select Case dlgEntryNum.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_COUNT") = dlgEntryNum.ENTRY_NUM
                    Label23.Text = CInt(ds.Tables("DataStaffGradeTable").Rows(0)("DRINK_COUNT")).ToString("#,0")
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Cancel
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Windows.Forms.DialogResult.Abort
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
                Case Else
                    dlgEntryNum.Close()
                    dlgEntryNum.Dispose()
            End Select
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the edited grade row. The row's CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY
    ''' and STAFF_CODE select the database record, and the same SQL serves both the local update and
    ''' ServerUp.
    ''' </summary>
    Private Sub Button201_Click(sender As System.Object, e As System.EventArgs) Handles Button201.Click
        Dim RECEIPT As New InterfaceMulti
        Try
            Dim SQL As String

            ' These fields are written into the in-memory row before any save. If the update fails
            ' or throws, the row keeps the new memo, condition and date; only a thrown error is
            ' reported to the user.
            ds.Tables("DataStaffGradeTable").Rows(0)("MEMO") = TextBox2.Text
            ds.Tables("DataStaffGradeTable").Rows(0)("WORK_CONDITION") = ComboBox01.SelectedValue
            ds.Tables("DataStaffGradeTable").Rows(0)("RECALCULATION") = ComboBox1.SelectedValue
            ' LAST_UPDATE_DAY comes from BUSINESS_TODAY(ds) rather than from the system clock.
            ds.Tables("DataStaffGradeTable").Rows(0)("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            SQL = "SELECT *"
            SQL = SQL & " FROM DataStaffGrade"
            ' Key values are appended without quotes. For example, CORP_CODE 1 and STAFF_CODE 25
            ' yield "WHERE CORP_CODE = 1 ... AND STAFF_CODE = 25", so each value must render as a
            ' literal the database accepts.
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataStaffGradeTable").Rows(0)("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataStaffGradeTable").Rows(0)("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataStaffGradeTable").Rows(0)("SECTION_CODE")
            SQL = SQL & " AND BUSINESS_DAY = " & ds.Tables("DataStaffGradeTable").Rows(0)("BUSINESS_DAY")
            SQL = SQL & " AND STAFF_CODE = " & ds.Tables("DataStaffGradeTable").Rows(0)("STAFF_CODE")

            ' ServerUp and the list refresh run only after DataBaseUpdate returns True. A False
            ' result exits before either runs, and no message is shown for it.
            If RECEIPT.DataBaseUpdate(SQL, ds, "DataStaffGradeTable", CmdType.Update, -1, False, 0) = False Then
                Exit Sub
            End If

            ' ServerUp receives the same SQL, table name and CmdType.Update, so it uses the
            ' identical key filter.
            Call ServerUp(SQL, ds, "DataStaffGradeTable", CmdType.Update)

            ' A SelectedIndex of -1 means nothing in ComboBox2 is chosen, and -1 is then passed to
            ' ListDisplay in place of a selected value.
            If ComboBox2.SelectedIndex = -1 Then
                ListDisplay(-1)
            Else
                ListDisplay(ComboBox2.SelectedValue)
            End If

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the USAGE_FEE for the given staff code within the corporation and section held in
    ''' the first row of the DataUser table. It returns 0 when the read reports -1 or 0, or when
    ''' anything throws.
    ''' </summary>
    Private Function USAGE_FEE_GET(ByVal STAFF_CODE As Integer) As Integer

        Dim RECEIPT As New InterfaceMulti
        ' A new DataSet is created on each call, so this lookup never adds tables to ds.
        Dim Temp As New DataSet
        Try
            Dim SQL As String

            SQL = "SELECT *"
            SQL = SQL + " FROM MasterStaff"

            ' The filter scope comes from the DataUser row, not from the grade row being edited.
            SQL = SQL + " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL = SQL + " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL = SQL + " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQL = SQL + " AND STAFF_CODE = " & STAFF_CODE

            ' Results -1 and 0 both map to 0. Any other result reads USAGE_FEE from the first
            ' returned row.
            Select Case RECEIPT.DataBaseRead(SQL, Temp, "MasterStaff", -1, False, 0)
                Case -1
                    Return (0)
                Case 0
                    Return (0)
                Case Else
                    ' The column value is converted implicitly to Integer. A DBNull fee throws and
                    ' the Catch returns 0, and a fractional fee rounds half to even, so 1500.5
                    ' becomes 1500.
                    Return (Temp.Tables("MasterStaff").Rows(0)("USAGE_FEE"))
            End Select

        Catch ex As System.Threading.ThreadAbortException
            ' Both Catch blocks return 0, so a caller cannot tell a failed lookup from a stored
            ' fee of 0.
            Return (0)
        Catch ex As Exception
            Return (0)
        End Try
    End Function
End Class
