' Saves a finished sales slip from the form's dataset ds and lets the user correct its entry time.
' SalesDataUpdate increments CHECK_NO in the DataControl row and stamps the new number on the
' header and every detail row. It then rebuilds the receipt text from the print buffer and writes
' control, sales and per-table rows through InterfaceMulti.DataBaseUpdate, calling ServerUp after
' each successful write. SalesDataReUpdate rewrites the sales header and details of an already
' numbered slip. Both functions return False at the first failed write or on any exception, and
' neither undoes writes already made.
Imports System.Data.SqlServerCe
Imports ClosedXML.Excel

Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when all five writes succeed, in a fixed order: control, sales header,
    ''' sales details, per-table header, per-table details. The new check number must be saved in
    ''' DataControl before it is used as a key in the later queries.
    ''' </summary>
    Private Function SalesDataUpdate() As Boolean
        '
        Dim cls As New InterfaceMulti
        '
        Try
            Dim drC As DataRow
            Dim strSQL As String
            Dim intCheckNo As Integer
            Dim intSummaryDay As Integer
            '
            '完了伝票番号取得
            drC = ds.Tables("DataControl").Rows(0)
            ' The increment happens in memory first so that the DataControl write saves it. For
            ' example, 41 becomes 42, and 42 is then copied to the header and every detail row.
            drC("CHECK_NO") += 1
            '
            'データ管理 書込
            '
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataControl"
            ' Every key is read from DataControl row 0 and concatenated without quotes, so these
            ' columns must hold values that are valid unquoted SQL literals.
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND DATA_MODE = " & ds.Tables("DataControl").Rows(0)("DATA_MODE")
            ' A False result ends the save at once. ServerUp runs only after a successful write
            ' and receives the same SQL, table name and mode number.
            If cls.DataBaseUpdate(strSQL, ds, "DataControl", 2, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataControl", 2)
            End If
            '
            intCheckNo = ds.Tables("DataControl").Rows(0)("CHECK_NO")
            '
            'ヘッダーデータ変更
            '
            ds.Tables("DataHeader").Rows(0)("CHECK_NO") = intCheckNo
            '
            ds.Tables("DataHeader").Rows(0)("ACCOUNTS_DATE") = Now
            '
            'データ明細変更
            '
            For Each dr In ds.Tables("DataDetails").Rows
                ' Every detail row must carry the same number as the header so that the
                ' sales-details query below, keyed on CHECK_NO, matches them.
                dr("CHECK_NO") = intCheckNo
            Next
            '
            '領収書発行済データ の一部削除
            '
            strPrintBuffer = Nothing
            ' The buffer is cleared and the counter is set to -1 so that subCheckPrints(0)
            ' rebuilds the receipt lines from scratch. Those lines are then joined into
            ' RECEIPT_DATA with a tab after each one, so lines "A" and "B" become "A<tab>B<tab>".
            ' If the buffer is still Nothing, the For Each throws and the Catch returns False.
            intPrintBufferCounterAttr = Nothing
            intPrintBufferCounter = -1
            '
            Call Me.subCheckPrints(0)
            '
            ds.Tables("DataHeader").Rows(0)("RECEIPT_DATA") = ""
            '
            For Each strData As String In strPrintBuffer
                '
                ds.Tables("DataHeader").Rows(0)("RECEIPT_DATA") &= strData & vbTab
                '
            Next
            '
            intSummaryDay = ds.Tables("DataHeader").Rows(0)("SUMMARY_DAY")
            '
            strSQL = "SELECT *"
            ' The sales header is keyed by SUMMARY_DAY from the header row and by BUSINESS_DAY
            ' from the control row, plus the new check number.
            strSQL = strSQL & " FROM DataSalesHeader"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND SUMMARY_DAY = " & intSummaryDay
            strSQL = strSQL & " AND CHECK_NO = " & intCheckNo
            If cls.DataBaseUpdate(strSQL, ds, "DataHeader", 1, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataHeader", 1)
            End If
            '
            strSQL = "SELECT *"
            ' The details query has no SUMMARY_DAY condition, so it selects every detail row for
            ' that business day and check number.
            strSQL = strSQL & " FROM DataSalesDetails"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND CHECK_NO = " & intCheckNo
            If cls.DataBaseUpdate(strSQL, ds, "DataDetails", 1, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataDetails", 1)
            End If
            '
            'データ一時保存 書込
            '
            strSQL = "SELECT *"
            ' The same DataHeader and DataDetails tables are written a second time, now keyed by
            ' TABLE_NO instead of CHECK_NO and using mode 3.
            strSQL = strSQL & " FROM DataHeader"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND SUMMARY_DAY = " & intSummaryDay
            strSQL = strSQL & " AND TABLE_NO = " & TABLE_NO
            If cls.DataBaseUpdate(strSQL, ds, "DataHeader", 3, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataHeader", 3)
            End If
            '
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataDetails"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataControl").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataControl").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataControl").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND TABLE_NO = " & TABLE_NO
            If cls.DataBaseUpdate(strSQL, ds, "DataDetails", 3, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataDetails", 3)
            End If
            '
            Return True
            '
        Catch ex As Exception
            '
            Return False
            '
        End Try
        '
    End Function
    ''' <summary>
    ''' Keys come from the rows being saved rather than from DataControl. The header keys use
    ''' DataHeader row 0, and the detail keys use only the first DataDetails row. With no detail
    ''' rows, Rows(0) throws and the function returns False.
    ''' </summary>
    Private Function SalesDataReUpdate() As Boolean
        '
        Dim cls As New InterfaceMulti
        '
        Try
            Dim strSQL As String
            '
            '売上明細ヘッダー 書込
            '
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataSalesHeader"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataHeader").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataHeader").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataHeader").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataHeader").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND SUMMARY_DAY = " & ds.Tables("DataHeader").Rows(0)("SUMMARY_DAY")
            strSQL = strSQL & " AND CHECK_NO = " & ds.Tables("DataHeader").Rows(0)("CHECK_NO")
            ' Both writes here use mode 2, whereas SalesDataUpdate writes the sales tables with
            ' mode 1.
            If cls.DataBaseUpdate(strSQL, ds, "DataHeader", 2, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataHeader", 2)
            End If
            '
            '売上明細データ 書込
            '
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataSalesDetails"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataDetails").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataDetails").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataDetails").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataDetails").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND CHECK_NO = " & ds.Tables("DataDetails").Rows(0)("CHECK_NO")
            If cls.DataBaseUpdate(strSQL, ds, "DataDetails", 2, -1, False, 0) = False Then
                Return False
            Else
                ServerUp(strSQL, ds, "DataDetails", 2)
            End If
            '
            Return True
            '
        Catch ex As Exception
            '
            Return False
            '
        End Try
        '
    End Function
    ''' <summary>
    ''' Any exception is reported with a message box.
    ''' </summary>
    Private Sub Button10001_Click(sender As Object, e As EventArgs) Handles Button10001.Click
        '
        Try
            ' The entry time can be edited only when the header already has a START_TIME.
            ' Otherwise the user sees a message and no data changes.
            If Not IsDBNull(ds.Tables("DataHeader").Rows(0)("START_TIME")) Then
                Dim frmE = New EntryTime
                frmE.ENTRY_LABEL = "入店時間"
                frmE.ENTRY_DATE = ds.Tables("DataHeader").Rows(0)("START_TIME")
                Select Case frmE.ShowDialog()
                    Case Windows.Forms.DialogResult.OK
                        ' ts is the edited entry time minus the old one. For example, changing
                        ' 19:00 to 19:15 gives 15 minutes, so a set row that started at 20:00 now
                        ' starts at 20:15.
                        Dim ts As TimeSpan
                        '
                        ts = frmE.ENTRY_DATE.Subtract(CDate(ds.Tables("DataHeader").Rows(0)("START_TIME")))
                        frmE.Close()
                        frmE.Dispose()
                        '
                        For Each dr In ds.Tables("DataDetails").Rows
                            '
                            If dr("SET_FLG") <> 0 AndAlso Not IsDBNull(dr("START_TIME")) Then
                                ' Only rows with a non-zero SET_FLG and a START_TIME are shifted.
                                ' All other detail rows keep their times.
                                dr("START_TIME") = CDate(dr("START_TIME")).AddMinutes(ts.TotalMinutes)
                            End If
                            '
                        Next
                        ' The rebuild steps run after the start times are shifted, and the header
                        ' is redisplayed last.
                        subDataTableCreate()
                        subHeaderUpdate()
                        '
                        Me.HeaderDisplay()
                    ' Cancel, Abort and any other result only close the dialog, leaving the header
                    ' and detail times unchanged.
                    Case Windows.Forms.DialogResult.Cancel
                        frmE.Close()
                        frmE.Dispose()
                    Case Windows.Forms.DialogResult.Abort
                        frmE.Close()
                        frmE.Dispose()
                    Case Else
                        frmE.Close()
                        frmE.Dispose()
                End Select
            Else
                ' The message uses mode 1, and the returned result has no effect on the data.
                Dim msgf As New MessageFormBox
                msgf.MessageText = "入店していません"
                msgf.MessageMode = 1
                Dim msgResult As Windows.Forms.DialogResult = msgf.ShowDialog
                msgf.Close()
                msgf.Dispose()
                Select Case msgResult
                    Case Windows.Forms.DialogResult.OK
                    Case Windows.Forms.DialogResult.Cancel
                    Case Windows.Forms.DialogResult.Abort
                    Case Windows.Forms.DialogResult.Retry
                    Case Windows.Forms.DialogResult.Ignore
                    Case Windows.Forms.DialogResult.Yes
                    Case Windows.Forms.DialogResult.No
                End Select
                '
            End If
            '
        Catch ex As Exception
            '
            Dim msgfErr As New MessageFormBox
            ' The exception's own message text is shown to the user, and nothing further is done.
            msgfErr.MessageText = ex.Message
            msgfErr.MessageMode = 1
            msgfErr.ShowDialog()
            msgfErr.Close()
            msgfErr.Dispose()
            '
        End Try
        '
    End Sub
    '
End Class
