' Lets the user build a reservation's order lines in an Account dialog and saves the reservation
' with its detail rows. Button2_Click checks that dtNewData already has a business day and table,
' opens Account, then copies the first detail's multi code, the chosen guest's customer data and
' the active guest count into dtNewData and the form. Button201_Click checks the date and table
' labels, then calls ReservationCreate and ListDisplay. ReservationCreate and ReservationUpdate
' copy the text boxes into the single row of dtNewData, write that row and the DataDetails rows
' through InterfaceMulti, and pass each write to ServerUp.
Partial Public Class ReservationEntry
    Inherits System.Windows.Forms.Form

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim CI As New InterfaceMulti
        Try

            ' A BUSINESS_DAY of 0 means no reservation day has been chosen, so the message is
            ' shown and the Account dialog never opens.
            If dtNewData.Rows(0).Item("BUSINESS_DAY") = 0 Then
                Dim dg As New MessageFormBox
                dg.MessageText = "予約日が指定されていません"
                dg.MessageMode = 1
                dg.ShowDialog()
                dg.Close()
                dg.Dispose()
                Exit Sub
            End If

            ' A TABLE_NO of 0 means no table has been chosen, so the handler stops here in the
            ' same way.
            If dtNewData.Rows(0).Item("TABLE_NO") = 0 Then
                Dim dg As New MessageFormBox
                dg.MessageText = "予約テーブルが指定されていません"
                dg.MessageMode = 1
                dg.ShowDialog()
                dg.Close()
                dg.Dispose()
                Exit Sub
            End If

            Dim sqlCheck As String = "SELECT * FROM DataIndicator"
            sqlCheck &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sqlCheck &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sqlCheck &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            sqlCheck &= " AND CONTROL_FLG = 0"

            ' Only a result of -1 from the DataIndicator read stops the handler; zero rows and any
            ' row count both go on to the Account dialog.
            Select Case CI.DataBaseRead(sqlCheck, ds, "DataIndicator", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0

                Case Else

            End Select

            ' The Account dialog is opened with reservation and check numbers of 0 and mode 1. It
            ' gets the table from dtNewData and the service rate from the first MasterPreset row,
            ' and it is expected to leave its lines in ds DataDetails.
            Dim dgW As New Account
            dgW.RESERVATION_NO = 0
            dgW.ACT_MODE = 1
            dgW.CHECK_NO = 0
            dgW.TABLE_NO = dtNewData.Rows(0).Item("TABLE_NO")
            dgW.TABLE_NAME = dtNewData.Rows(0).Item("TABLE_NAME")
            dgW.SERVICE_RATE = ds.Tables("MasterPreset").Rows(0).Item("SERVICE_RATE")

            Select Case dgW.ShowDialog()
                Case System.Windows.Forms.DialogResult.OK

                    ' The sorted Select only tests that DataDetails has any row; the multi code
                    ' and name are then read from the table's first stored row.
                    If ds.Tables("DataDetails").Select(Nothing, "START_TIME ASC").Length > 0 Then
                        dtNewData.Rows(0).Item("MULTI_CODE") = ds.Tables("DataDetails").Rows(0).Item("MULTI_CODE")
                        dtNewData.Rows(0).Item("MULTI_NAME") = ds.Tables("DataDetails").Rows(0).Item("MULTI_NAME")
                        Label2.Text = dtNewData.Rows(0).Item("MULTI_NAME")
                    End If
                    If ds.Tables("DataDetails").Select("GUEST_CODE > 0", "GUEST_CODE ASC, START_TIME ASC").Length > 0 Then
                        ' Among rows with a guest, the lowest GUEST_CODE wins, and the earliest
                        ' START_TIME breaks ties.
                        Dim guestRow As DataRow = ds.Tables("DataDetails").Select("GUEST_CODE > 0", "GUEST_CODE ASC, START_TIME ASC")(0)

                        Dim sql As String = "SELECT *"
                        sql &= " FROM MasterCustomer"
                        sql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        sql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        sql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        ' Codes below 90000 look up that customer. Any higher code looks up
                        ' customer 0 instead, e.g. a guest code of 90012 reads customer 0, and its
                        ' name comes from the detail row further down.
                        If guestRow.Item("GUEST_CODE") < 90000 Then
                            sql &= " AND CUSTOMER_CODE = " & guestRow.Item("GUEST_CODE")
                        Else
                            sql &= " AND CUSTOMER_CODE = 0"
                        End If

                        ' A result of -1 ends the handler; zero rows leaves the guest fields on
                        ' the form as they were.
                        Select Case CI.DataBaseRead(sql, ds, "ReservationMasterCustomer", -1, False, 0)
                            Case -1
                                Exit Sub
                            Case 0

                            Case Else
                                ' The stored GUEST_CODE is the customer row's code, so for a guest
                                ' code of 90000 or more it becomes 0.
                                dtNewData.Rows(0).Item("GUEST_CODE") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("CUSTOMER_CODE")

                                If guestRow.Item("GUEST_CODE") < 90000 Then
                                    TextBox2.Text = ds.Tables("ReservationMasterCustomer").Rows(0).Item("CUSTOMER_NAME")
                                    dtNewData.Rows(0).Item("GUEST_NAME") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("CUSTOMER_NAME")
                                Else
                                    TextBox2.Text = guestRow.Item("GUEST_NAME")
                                    dtNewData.Rows(0).Item("GUEST_NAME") = guestRow.Item("GUEST_NAME")
                                End If
                                dtNewData.Rows(0).Item("ZIP") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("ZIP")
                                ' The three address parts are joined with no separator.
                                dtNewData.Rows(0).Item("ADDRESS") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("ADDRESS1") & ds.Tables("ReservationMasterCustomer").Rows(0).Item("ADDRESS2") & ds.Tables("ReservationMasterCustomer").Rows(0).Item("ADDRESS3")
                                dtNewData.Rows(0).Item("PHONE_NO") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("PHONE_NO1")
                                dtNewData.Rows(0).Item("E_MAIL") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("E_MAIL")
                                dtNewData.Rows(0).Item("MEMO") = ds.Tables("ReservationMasterCustomer").Rows(0).Item("MEMO")
                                ' The text boxes are refreshed from dtNewData because
                                ' ReservationCreate and ReservationUpdate read these boxes back
                                ' into the row before saving.
                                TextBox1.Text = dtNewData.Rows(0).Item("ZIP").ToString()
                                TextBox3.Text = dtNewData.Rows(0).Item("ADDRESS").ToString()
                                TextBox4.Text = dtNewData.Rows(0).Item("PHONE_NO").ToString()
                                TextBox5.Text = dtNewData.Rows(0).Item("E_MAIL").ToString()
                                TextBox6.Text = dtNewData.Rows(0).Item("MEMO").ToString()
                        End Select
                    End If
                    ' ToTable with distinct set to True keeps one row per GUEST_CODE and
                    ' ACTIVATION_FLG pair. For example, guests 3 and 5, each with flag 0 on
                    ' several lines, give 2 rows.
                    Dim deguestlist As New DataView(ds.Tables("DataDetails"))
                    Dim tbl As DataTable = deguestlist.ToTable(True, {"GUEST_CODE", "ACTIVATION_FLG"})
                    '' キャンセルのゲストを除外する
                    If tbl.Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Count > 0 Then
                        ' When no pair matches, GUEST_NUMBER and Label31 keep their earlier values
                        ' rather than being set to 0.
                        dtNewData.Rows(0).Item("GUEST_NUMBER") = tbl.Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Count
                        Label31.Text = dtNewData.Rows(0).Item("GUEST_NUMBER")
                    End If

                Case System.Windows.Forms.DialogResult.Cancel
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button201_Click(sender As Object, e As EventArgs) Handles Button201.Click
        Try

            ' Here the date is checked through Label29's text, not through dtNewData as in
            ' Button2_Click.
            If Label29.Text = "" Then
                Dim dg As New MessageFormBox
                dg.MessageText = "予約日が指定されていません"
                dg.MessageMode = 1
                dg.ShowDialog()
                dg.Close()
                dg.Dispose()
                Exit Sub
            End If

            ' When FieldMissing returns True for an empty Label30, the handler stops before
            ' anything is saved.
            If FieldMissing(Label30.Text = "", "予約テーブルが指定されていません") Then Exit Sub
            ' ReservationCreate shows its own message and rethrows on failure, so a failed save
            ' skips ListDisplay and ends in this handler's Catch.
            ReservationCreate()

            ListDisplay()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub ReservationCreate()
        Dim CI As New InterfaceMulti
        Try
            Dim rnd As New System.Random
            ' Random.Next excludes its upper bound, so the number falls between 11111111 and
            ' 99999998. It becomes both RESERVATION_NO and the CHECK_NO of every detail row.
            Dim num As Integer = rnd.Next(11111111, 99999999)

            Dim TregDate As Date = Now

            ' The reservation date is set only when Label28 is empty. DateSerial keeps today's
            ' date without its time, e.g. a save at 14:30 stores midnight of that day.
            If Label28.Text = "" Then
                dtNewData.Rows(0).Item("RESERVATION_DATE") = DateSerial(TregDate.Year, TregDate.Month, TregDate.Day)
                Label28.Text = DateSerial(TregDate.Year, TregDate.Month, TregDate.Day).ToString("yyyy/MM/dd")
            End If
            dtNewData.Rows(0).Item("RESERVATION_NO") = num
            dtNewData.Rows(0).Item("ZIP") = TextBox1.Text
            dtNewData.Rows(0).Item("ADDRESS") = TextBox3.Text
            dtNewData.Rows(0).Item("PHONE_NO") = TextBox4.Text
            dtNewData.Rows(0).Item("E_MAIL") = TextBox5.Text
            dtNewData.Rows(0).Item("MEMO") = TextBox6.Text
            dtNewData.Rows(0).Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            ' The table is renamed so its copy in dsNewData can be reached as DataReservation,
            ' which is the name the update calls and the SQL use.
            dtNewData.TableName = "DataReservation"
            Dim dsNewData As New DataSet
            dsNewData.Tables.Add(dtNewData.Copy)
            Dim sql As String = "SELECT *"
            sql &= " FROM DataReservation"
            ' The key is read from the copied row and includes TABLE_NO, BUSINESS_DAY and the new
            ' RESERVATION_NO.
            sql &= " WHERE CORP_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("SECTION_CODE")
            sql &= " AND TABLE_NO = " & dsNewData.Tables("DataReservation").Rows(0).Item("TABLE_NO")
            sql &= " AND BUSINESS_DAY = " & dsNewData.Tables("DataReservation").Rows(0).Item("BUSINESS_DAY")
            sql &= " AND RESERVATION_NO = " & dsNewData.Tables("DataReservation").Rows(0).Item("RESERVATION_NO")
            '' InterfaceMultiを使用してデータベース処理
            If CI.DataBaseUpdate(sql, dsNewData, "DataReservation", 1, -1, False, 0) = False Then
                Throw New Exception("予約の保存に失敗しました")
            End If
            '' サーバーへデータを送る
            ServerUp(sql, dsNewData, "DataReservation", 1)

            '' Ｃｈｅｃｋ
            If IsNothing(ds.Tables("DataDetails")) = False Then
                If ds.Tables("DataDetails").Rows.Count > 0 Then

                    ' Each detail row gets the new number and the reservation's business day, so
                    ' the rows match the CHECK_NO and BUSINESS_DAY filter in the SQL below.
                    For Each r In ds.Tables("DataDetails").Rows
                        r("CHECK_NO") = num
                        r("BUSINESS_DAY") = dtNewData.Rows(0).Item("BUSINESS_DAY")
                    Next
                    sql = "SELECT *"
                    sql &= " FROM DataReservationDetails"
                    sql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    sql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    sql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    sql &= " AND BUSINESS_DAY = " & dtNewData.Rows(0).Item("BUSINESS_DAY")
                    sql &= " AND TABLE_NO = " & dtNewData.Rows(0).Item("TABLE_NO")
                    sql &= " AND CHECK_NO = " & num
                    ' The same SQL is passed first with mode 3 and then with mode 1, and either
                    ' failure throws. Only after both succeed are the details sent with ServerUp
                    ' mode 4.
                    If CI.DataBaseUpdate(sql, ds, "DataDetails", 3, -1, False, 0) = False Then
                        Throw New Exception("予約の保存に失敗しました")
                    End If
                    If CI.DataBaseUpdate(sql, ds, "DataDetails", 1, -1, False, 0) = False Then
                        Throw New Exception("予約の保存に失敗しました")
                    End If
                    ServerUp(sql, ds, "DataDetails", 4)
                End If
            End If

        Catch ex As Exception
            ' The error is shown here and then rethrown, so the caller's Catch also runs and
            ' ListDisplay is skipped.
            Dim dg As New MessageFormBox
            dg.MessageText = ex.Message
            dg.MessageMode = 1
            dg.ShowDialog()
            dg.Close()
            dg.Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows ReservationCreate but keeps the existing RESERVATION_NO and reservation date. A
    ''' failed write ends the method without a message or an exception, and its Catch swallows
    ''' errors.
    ''' </summary>
    Private Sub ReservationUpdate()
        Dim CI As New InterfaceMulti
        Try
            dtNewData.Rows(0).Item("ZIP") = TextBox1.Text
            dtNewData.Rows(0).Item("ADDRESS") = TextBox3.Text
            dtNewData.Rows(0).Item("PHONE_NO") = TextBox4.Text
            dtNewData.Rows(0).Item("E_MAIL") = TextBox5.Text
            dtNewData.Rows(0).Item("MEMO") = TextBox6.Text
            dtNewData.Rows(0).Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            dtNewData.TableName = "DataReservation"
            Dim dsNewData As New DataSet
            dsNewData.Tables.Add(dtNewData.Copy)
            Dim sql As String = "SELECT *"
            sql &= " FROM DataReservation"
            sql &= " WHERE CORP_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("CORP_CODE")
            sql &= " AND SECTYPE_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("SECTYPE_CODE")
            sql &= " AND SECTION_CODE = " & dsNewData.Tables("DataReservation").Rows(0).Item("SECTION_CODE")
            ' Unlike ReservationCreate, the key has no TABLE_NO or BUSINESS_DAY, so the row is
            ' found by corp, section type, section and reservation number alone.
            sql &= " AND RESERVATION_NO = " & dsNewData.Tables("DataReservation").Rows(0).Item("RESERVATION_NO")
            ' Mode 2 is used for the header row. A failed write returns before ServerUp and before
            ' any detail row is touched.
            If CI.DataBaseUpdate(sql, dsNewData, "DataReservation", 2, -1, False, 0) = False Then
                Exit Sub
            End If
            '' サーバーへデータを送る
            ServerUp(sql, dsNewData, "DataReservation", 2)

            '' Ｃｈｅｃｋ
            If IsNothing(ds.Tables("DataDetails")) = False Then
                If ds.Tables("DataDetails").Rows.Count > 0 Then

                    For Each r In ds.Tables("DataDetails").Rows
                        ' Detail rows take the existing reservation number as CHECK_NO, so the SQL
                        ' below selects the same rows that ReservationCreate wrote for it.
                        r("CHECK_NO") = dtNewData.Rows(0).Item("RESERVATION_NO")
                        r("BUSINESS_DAY") = dtNewData.Rows(0).Item("BUSINESS_DAY")
                    Next
                    sql = "SELECT *"
                    sql &= " FROM DataReservationDetails"
                    sql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    sql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    sql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    sql &= " AND BUSINESS_DAY = " & dtNewData.Rows(0).Item("BUSINESS_DAY")
                    sql &= " AND TABLE_NO = " & dtNewData.Rows(0).Item("TABLE_NO")
                    sql &= " AND CHECK_NO = " & dtNewData.Rows(0).Item("RESERVATION_NO")
                    ' The detail writes follow ReservationCreate's order of mode 3 then mode 1. A
                    ' failure here returns quietly and skips ServerUp for the details.
                    If CI.DataBaseUpdate(sql, ds, "DataDetails", 3, -1, False, 0) = False Then
                        Exit Sub
                    End If
                    If CI.DataBaseUpdate(sql, ds, "DataDetails", 1, -1, False, 0) = False Then
                        Exit Sub
                    End If
                    ServerUp(sql, ds, "DataDetails", 4)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
