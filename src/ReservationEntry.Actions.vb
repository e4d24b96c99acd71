' Carries out the cancel, delete and open-account actions of the reservation screen, each started
' by a button that first checks that the grid has a selection. All of them work on row 0 of
' dtNewData as the current reservation and on the shared dataset ds, which supplies the DataUser,
' DataDetails, DataControl and MasterPreset tables. Each write builds a SELECT string keyed on
' that reservation, passes it to InterfaceMulti.DataBaseUpdate with a table name and a numeric
' mode, and only if that returns True passes the same string, dataset and table to ServerUp. After
' an action, the handlers refresh the list with ListDisplay.
Option Explicit On
Partial Public Class ReservationEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stamps row 0 of dtNewData with the cancel time and BUSINESS_TODAY(ds), then saves the
    ''' reservation header and its detail rows. Any failure returns early and skips every later
    ''' write.
    ''' </summary>
    Private Sub ReservationCancel()
        Dim interMulti As New InterfaceMulti
        Try

            dtNewData.Rows(0)("CANCEL_DATE") = Now()              'キャンセル
            dtNewData.Rows(0)("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)  'ADD 2020/01/22
            ' The table is renamed before copying so that the copy keeps the name used by the
            ' Tables("DataReservation") lookups and by the update call.
            dtNewData.TableName = "DataReservation"
            Dim dsWork As New DataSet
            ' A copy is added because a DataTable can belong to only one DataSet, and adding
            ' dtNewData itself would throw if it already belongs to another.
            dsWork.Tables.Add(dtNewData.Copy)
            Dim strSQLCmd As String

            ' Key values are concatenated with no quotes, so they go into the query as numeric
            ' literals, and only row 0 is used.
            strSQLCmd = "SELECT *"
            strSQLCmd = strSQLCmd & " FROM DataReservation"
            strSQLCmd = strSQLCmd & " WHERE CORP_CODE = " & dsWork.Tables("DataReservation").Rows(0)("CORP_CODE")                 'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTYPE_CODE = " & dsWork.Tables("DataReservation").Rows(0)("SECTYPE_CODE")                 'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTION_CODE = " & dsWork.Tables("DataReservation").Rows(0)("SECTION_CODE")         'UPDATE 2019/01/22
            strSQLCmd = strSQLCmd & " AND TABLE_NO = " & dsWork.Tables("DataReservation").Rows(0)("TABLE_NO")                   'UPDATE 2019/01/22
            strSQLCmd = strSQLCmd & " AND BUSINESS_DAY = " & dsWork.Tables("DataReservation").Rows(0)("BUSINESS_DAY")                 'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND RESERVATION_NO = " & dsWork.Tables("DataReservation").Rows(0)("RESERVATION_NO")         'UPDATE 2019/01/22
            ' When the local update fails, ServerUp is not called and the detail rows are left
            ' unchanged.
            If interMulti.DataBaseUpdate(strSQLCmd, dsWork, "DataReservation", 2) = False Then Exit Sub
            ServerUp(strSQLCmd, dsWork, "DataReservation", 2)
            '■キャンセル
            If Not IsNothing(ds.Tables("DataDetails")) Then
                If ds.Tables("DataDetails").Rows.Count > 0 Then
                    ' Every detail row is relabeled with the reservation number and business day
                    ' so that it matches the CHECK_NO and BUSINESS_DAY filter below; for example,
                    ' reservation 15 gives each row CHECK_NO 15.
                    For Each dr In ds.Tables("DataDetails").Rows
                        dr("CHECK_NO") = dtNewData.Rows(0)("RESERVATION_NO")   'ADD 2020/01/22
                        dr("BUSINESS_DAY") = dtNewData.Rows(0)("BUSINESS_DAY")
                    Next
                    strSQLCmd = "SELECT *"
                    strSQLCmd = strSQLCmd & " FROM DataReservationDetails"                  'INSERT 2019/10/14
                    ' Unlike the header query, corporation, sectype and section here come from
                    ' DataUser row 0, not from the reservation row.
                    strSQLCmd = strSQLCmd & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")                'INSERT 2019/10/14
                    strSQLCmd = strSQLCmd & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")                    'INSERT 2019/10/14
                    strSQLCmd = strSQLCmd & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")            'INSERT 2019/10/14
                    strSQLCmd = strSQLCmd & " AND BUSINESS_DAY = " & dtNewData.Rows(0)("BUSINESS_DAY")                'INSERT 2019/10/14
                    strSQLCmd = strSQLCmd & " AND TABLE_NO = " & dtNewData.Rows(0)("TABLE_NO")
                    strSQLCmd = strSQLCmd & " AND CHECK_NO = " & dtNewData.Rows(0)("RESERVATION_NO")      'INSERT 2019/10/14
                    ' Two local updates run in this order with modes 3 and then 1, and either one
                    ' failing stops the method before ServerUp, which gets mode 4.
                    If interMulti.DataBaseUpdate(strSQLCmd, ds, "DataDetails", 3) = False Then Exit Sub
                    If interMulti.DataBaseUpdate(strSQLCmd, ds, "DataDetails", 1) = False Then Exit Sub
                    ServerUp(strSQLCmd, ds, "DataDetails", 4)
                End If
            End If
        Catch ex As Exception
            ' The error is shown in a dialog and not rethrown, so the calling button handler still
            ' runs ListDisplay.
            Dim Message As New MessageFormBox
            Message.MessageText = ex.Message
            Message.MessageMode = 1
            Message.ShowDialog()
            Message.Close()
            Message.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the reservation header with mode 3, then deletes its detail rows only if a read
    ''' finds any; nothing is timestamped first.
    ''' </summary>
    Private Sub ReservationDelete()
        Dim RT As Integer
        RT = 0
        Dim interMulti As New InterfaceMulti
        Try

            dtNewData.TableName = "DataReservation"
            Dim dsWork As New DataSet
            dsWork.Tables.Add(dtNewData.Copy)
            Dim strSQLCmd As String
            strSQLCmd = "SELECT *"
            strSQLCmd = strSQLCmd & " FROM DataReservation"
            strSQLCmd = strSQLCmd & " WHERE CORP_CODE = " & dsWork.Tables("DataReservation").Rows(0)("CORP_CODE")                 'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTYPE_CODE = " & dsWork.Tables("DataReservation").Rows(0)("SECTYPE_CODE")                 'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTION_CODE = " & dsWork.Tables("DataReservation").Rows(0)("SECTION_CODE")         'UPDATE 2019/01/22
            strSQLCmd = strSQLCmd & " AND TABLE_NO = " & dsWork.Tables("DataReservation").Rows(0)("TABLE_NO")                                'UPDATE 2019/01/22
            strSQLCmd = strSQLCmd & " AND BUSINESS_DAY = " & dsWork.Tables("DataReservation").Rows(0)("BUSINESS_DAY")                'UPDATE 2019/10/14
            strSQLCmd = strSQLCmd & " AND RESERVATION_NO = " & dsWork.Tables("DataReservation").Rows(0)("RESERVATION_NO")        'UPDATE 2019/01/22
            If interMulti.DataBaseUpdate(strSQLCmd, dsWork, "DataReservation", 3) = False Then Exit Sub
            ServerUp(strSQLCmd, dsWork, "DataReservation", 3)
            strSQLCmd = "SELECT *"
            strSQLCmd = strSQLCmd & " FROM DataReservationDetails"
            strSQLCmd = strSQLCmd & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")                'INSERT 2019/10/14
            strSQLCmd = strSQLCmd & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")                    'INSERT 2019/10/14
            strSQLCmd = strSQLCmd & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")            'INSERT 2019/10/14
            strSQLCmd = strSQLCmd & " AND BUSINESS_DAY = " & dtNewData.Rows(0)("BUSINESS_DAY")                'INSERT 2019/10/14
            strSQLCmd = strSQLCmd & " AND TABLE_NO = " & dtNewData.Rows(0)("TABLE_NO")
            strSQLCmd = strSQLCmd & " AND CHECK_NO = " & dtNewData.Rows(0)("RESERVATION_NO")
            ' DataBaseRead fills ds("DataReservationDetails") using the same key string; the
            ' return value decides the path: -1 stops, 0 skips the detail delete, and any other
            ' value continues.
            RT = interMulti.DataBaseRead(strSQLCmd, ds, "DataReservationDetails")
            If RT = -1 Then Exit Sub
            ' Jumps to the label at the end of the Try, so a reservation without detail rows still
            ' counts as fully deleted.
            If RT = 0 Then GoTo EXIT_INSERT

            If interMulti.DataBaseUpdate(strSQLCmd, ds, "DataReservationDetails", 3) = False Then Exit Sub
            ServerUp(strSQLCmd, ds, "DataReservationDetails", 3)
EXIT_INSERT:
        Catch ex As Exception
            Dim Message As New MessageFormBox
            Message.MessageText = ex.Message
            Message.MessageMode = 1
            Message.ShowDialog()
            Message.Close()
            Message.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The empty Catch swallows any exception from ReservationUpdate or ListDisplay with no
    ''' message.
    ''' </summary>
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        Try
            ' The count only gates the action; the action itself reads dtNewData, not the grid's
            ' selected cells.
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                Dim Message As New MessageFormBox
                Message.MessageText = "選択されていません"
                Message.MessageMode = 1
                Message.ShowDialog()
                Message.Close()
                Message.Dispose()
                Exit Sub
            End If

            ReservationUpdate()
            ListDisplay()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and silent Catch as the update button, but it deletes the reservation.
    ''' </summary>
    Private Sub Button203_Click(sender As Object, e As EventArgs) Handles Button203.Click
        Try
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                Dim Message As New MessageFormBox
                Message.MessageText = "選択されていません"
                Message.MessageMode = 1
                Message.ShowDialog()
                Message.Close()
                Message.Dispose()
                Exit Sub
            End If

            ReservationDelete()
            ListDisplay()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and silent Catch as above, but it cancels the reservation.
    ''' </summary>
    Private Sub Button205_Click(sender As Object, e As EventArgs) Handles Button205.Click
        Try
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                Dim Message As New MessageFormBox
                Message.MessageText = "選択されていません"
                Message.MessageMode = 1
                Message.ShowDialog()
                Message.Close()
                Message.Dispose()
                Exit Sub
            End If

            ReservationCancel()
            ListDisplay()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the selected reservation into a new check: it loads the unflagged indicator rows,
    ''' resets the detail rows and opens the Account dialog, refreshing the list only when that
    ''' dialog returns OK.
    ''' </summary>
    Private Sub Button206_Click(sender As Object, e As EventArgs) Handles Button206.Click
        Dim interMulti As New InterfaceMulti
        Try
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                Dim Message As New MessageFormBox
                Message.MessageText = "選択されていません"
                Message.MessageMode = 1
                Message.ShowDialog()
                Message.Close()
                Message.Dispose()
                Exit Sub
            End If
            Dim strSQLCmd As String
            strSQLCmd = "SELECT * FROM DataIndicator"
            strSQLCmd = strSQLCmd & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")         'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")         'ADD 2019/01/22
            strSQLCmd = strSQLCmd & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")  'UPDATE 2019/01/22 
            ' Only DataIndicator rows with CONTROL_FLG 0 for the user's corporation, sectype and
            ' section are read into ds.
            strSQLCmd = strSQLCmd & " AND CONTROL_FLG = 0"

            ' Only -1 aborts; 0 and any other count fall through, so the dialog opens even when no
            ' indicator rows are found.
            Select Case interMulti.DataBaseRead(strSQLCmd, ds, "DataIndicator")  'READ 2015/08/18
                Case -1
                    Exit Sub
                Case 0
            End Select
            ' Read once so that every detail row gets the same START_TIME.
            Dim CurrentDate = Now
            ' CHECK_NO 0 matches the CHECK_NO passed to Account, and the business day comes from
            ' DataControl row 0, not from the reservation.
            For Each dr In ds.Tables("DataDetails").Rows
                dr("CHECK_NO") = 0   'ADD 2020/01/22
                dr("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                dr("START_TIME") = CurrentDate

            Next

            'Form 生成
            Dim ACC = New Account With {.RESERVATION_NO = dtNewData.Rows(0)("RESERVATION_NO"), .ACT_MODE = 0, .CHECK_NO = 0, .TABLE_NO = dtNewData.Rows(0)("TABLE_NO"), .TABLE_NAME = dtNewData.Rows(0)("TABLE_NAME"), .SERVICE_RATE = ds.Tables("MasterPreset").Rows(0)("SERVICE_RATE")}
            Dim rtCode = ACC.ShowDialog()
            ' Disposed explicitly because a form shown with ShowDialog is not disposed when it
            ' closes.
            ACC.Dispose()

            ' Cancel and any other result leave the list unchanged.
            Select Case rtCode
                Case DialogResult.OK
                    ListDisplay()
                Case DialogResult.Cancel
            End Select
        Catch ex As Exception
            ' Unlike the other button handlers, this one reports errors to the user.
            Dim Message As New MessageFormBox
            Message.MessageText = ex.Message
            Message.MessageMode = 1
            Message.ShowDialog()
            Message.Close()
            Message.Dispose()
        End Try
    End Sub

End Class
