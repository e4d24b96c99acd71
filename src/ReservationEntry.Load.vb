Partial Public Class ReservationEntry
    Inherits System.Windows.Forms.Form

    '-----------------------------
    'フォームロード処理
    '-----------------------------
    Private Sub ReservationEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        originalSize = Me.ClientSize
        ' Any exception in these steps is swallowed, so the remaining steps are skipped but the
        ' form still opens.
        Try
            ' BUSINESS_DAY_FROM and BUSINESS_DAY_TO are yyyyMMdd integers; the "0000/00/00" format
            ' inserts a slash after the fourth and sixth digits. The button captions then hold the
            ' range, and ButtonFrom_Click parses them back with CDate.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")
            ' The four period buttons are coloured from whatever PeriodOf returns for the loaded
            ' range, so the starting highlight matches the captions just set.
            PeriodColor(PeriodOf(BUSINESS_DAY_FROM, BUSINESS_DAY_TO), ButtonPeriod0, ButtonPeriod1, ButtonPeriod2, ButtonPeriod3)
            ListDisplay()
            ' The title is replaced by the result of passing the current title through
            ' BUSINESS_OPEN_CLOSE.
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
        Catch ex As Exception

        End Try
    End Sub

    '--------------------------------------
    '画面の描画時にDPIを取得する
    '--------------------------------------
    Private Sub ReservationEntry_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' This runs on every Paint event. The paint Graphics and the DPI fields are handed to
        ' FirstPaintDpi together.
        FirstPaintDpi(e.Graphics, graphicsDpi, dpiPercent, isIgnoreEvent)
    End Sub

    '----------------------------------------------------
    '画面のサイズ変更コントロールのフォントサイズを自動調整する
    '----------------------------------------------------
    Private Sub ReservationEntry_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged, Me.ResizeEnd
        ' Handling both SizeChanged and ResizeEnd rescales during a drag and once more when it
        ' ends. Scaling is always measured against originalSize from Load, so repeated resizes do
        ' not compound.
        ScaleControls(Me, originalSize)
    End Sub

    '　今日・全期・前期・後期
    Private Sub ButtonPeriod_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click, ButtonPeriod1.Click, ButtonPeriod2.Click, ButtonPeriod3.Click
        Try
            ' The sender tells PeriodSelect which of the four buttons was pressed. The From and To
            ' buttons are passed because their captions hold the range.
            PeriodSelect(sender, ButtonFrom, ButtonTo, ButtonPeriod0, ButtonPeriod1, ButtonPeriod2, ButtonPeriod3)
            '　期間が変わるので 選んだ日は外す（開いたときと同じく 日の選択なし）
            DataGridViewDaily.ClearSelection()
            ListDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　開始日・終了日
    Private Sub ButtonFrom_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click, ButtonTo.Click
        Try
            ' The caption is the stored value. Text that CDate cannot parse throws, and the catch
            ' drops the click.
            Dim value As Date = CDate(CType(sender, Control).Text)
            ' The range must stay filled: a date cleared to Date's default value fails the second
            ' test, so the old caption stays.
            If EntryDateValue(If(sender Is ButtonFrom, "開始日", "終了日"), value) AndAlso value <> Nothing Then
                ' Writing back as yyyy/MM/dd keeps the caption parseable by CDate on the next
                ' click.
                CType(sender, Control).Text = value.ToString("yyyy/MM/dd")
                DataGridViewDaily.ClearSelection()
                ListDisplay()
            End If
        Catch ex As Exception

        End Try
    End Sub

    '　カレンダーの日を選ぶと、その日の予約一覧にする
    Private Sub DataGridViewDaily_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewDaily.CellClick
        ' Header clicks report index -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ListDisplay()
    End Sub

    '--------------------------------------------
    '  予約一覧（ds の DataReservation、行の位置のまま）
    '--------------------------------------------
    Private Sub subDataGridView1(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            ' The base style is applied first; the calls below then set each column's header text,
            ' width, optional format and alignment.
            ListGridStyle(DGV, dt)
            '　変更・削除・キャンセル・来店は選ばれたセルの数で選択を確かめるので、セル単位で選ぶ
            DGV.SelectionMode = DataGridViewSelectionMode.CellSelect
            ListGridColumn(DGV, "START_TIME", "開始", 60, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DGV, "TABLE_NAME", "テーブル", 70)
            ListGridColumn(DGV, "GUEST_NAME", "予約名", 110)
            ListGridColumn(DGV, "GUEST_NUMBER", "人数", 45, "#,0", DataGridViewContentAlignment.MiddleRight)
            ListGridColumn(DGV, "VISIT_DATE", "来店", 55, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DGV, "CANCEL_DATE", "取消", 55, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ' Nothing is left selected after binding. A reservation is loaded only by
            ' DataGridView1_CellClick.
            DGV.ClearSelection()
            DGV.CurrentCell = Nothing
        Catch ex As Exception

        End Try
    End Sub

    '　予約を選ぶと、その予約とメニュー明細（ds の DataDetails）を読んで表示する
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            If e.RowIndex < 0 Then Exit Sub
            dtNewData.Rows.Clear()
            ' The grid row index is used directly as the row index of DataReservation, so the grid
            ' and table must keep the same row order. dtNewData is emptied first so that the
            ' copied row is always Rows(0).
            dtNewData.ImportRow(ds.Tables("DataReservation").Rows(e.RowIndex))
            Dim row As DataRow = dtNewData.Rows(0)
            Dim SQL As String = "SELECT *"
            SQL &= " FROM DataReservationDetails"
            ' Every key is passed through CInt before it is concatenated, so only integer text
            ' enters the SQL. CHECK_NO in the details table is matched against the reservation's
            ' RESERVATION_NO.
            SQL &= " WHERE CORP_CODE = " & CInt(row("CORP_CODE"))
            SQL &= " AND SECTYPE_CODE = " & CInt(row("SECTYPE_CODE"))
            SQL &= " AND SECTION_CODE = " & CInt(row("SECTION_CODE"))
            SQL &= " AND BUSINESS_DAY = " & CInt(row("BUSINESS_DAY"))
            SQL &= " AND TABLE_NO = " & CInt(row("TABLE_NO"))
            SQL &= " AND CHECK_NO = " & CInt(row("RESERVATION_NO"))
            SQL &= " ORDER BY LINE_NO"
            ' When the read returns -1, dtNewData already holds the new reservation, but the
            ' fields still show the previous one.
            If New InterfaceMulti().DataBaseRead(SQL, ds, "DataDetails", -1, False, 0) = -1 Then Exit Sub
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes dtNewData's row a new reservation: the store's codes, zeros and empty texts, and the
    ''' day chosen in the calendar as 予約日. The pre-ordered lines (ds DataDetails) are emptied.
    ''' </summary>
    Private Sub SelectClearDisplay()
        Try
            ' dtNewData must already hold a row. If it has none, Rows(0) throws and the catch ends
            ' the reset.
            Dim row As DataRow = dtNewData.Rows(0)
            For Each column As String In {"CORP_CODE", "SECTYPE_CODE", "SECTION_CODE"}
                ' The store codes are copied from the first row of DataUser.
                row(column) = ds.Tables("DataUser").Rows(0)(column)
            Next
            For Each column As String In {"BUSINESS_DAY", "TABLE_NO", "RESERVATION_NO", "GUEST_CODE", "GUEST_NUMBER", "CHILD_NUMBER", "MULTI_CODE", "BUDGET_AMOUNT"}
                row(column) = 0
            Next
            For Each column As String In {"TABLE_NAME", "GUEST_NAME", "MULTI_NAME", "ZIP", "ADDRESS", "PHONE_NO", "E_MAIL", "MEMO"}
                row(column) = ""
            Next
            '　ListDisplay は次の読込みでも今のセルから日を取るので、選んだセルを今のセルにしておく
            If DataGridViewDaily.SelectedCells.Count > 0 Then
                Dim cell As DataGridViewCell = DataGridViewDaily.SelectedCells(0)
                DataGridViewDaily.CurrentCell = cell
                ' CalendarList has three columns for each calendar grid column, and the date is
                ' the third of them. For example, grid column 2 reads table column 2*3+2 = 8. The
                ' date is stored as a yyyyMMdd integer.
                row("BUSINESS_DAY") = CInt(CDate(ds.Tables("CalendarList").Rows(cell.RowIndex)(cell.ColumnIndex * 3 + 2)).ToString("yyyyMMdd"))
            End If
            ' The details table is cleared only when the DataSet check passes for DataDetails.
            If fncDataSetCheck(ds, "DataDetails") Then ds.Tables("DataDetails").Clear()
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　dtNewData の予約を各項目に表示する
    Private Sub ReservationDisplay()
        ' There is no Try here, so errors surface in the calling handler's catch. Zero numbers and
        ' DBNull dates show as blank; Val on ToString turns DBNull into 0.
        Dim row As DataRow = dtNewData.Rows(0)
        Label27.Text = If(Val(row("RESERVATION_NO").ToString) = 0, "", row("RESERVATION_NO").ToString)
        Label28.Text = If(IsDBNull(row("RESERVATION_DATE")), "", CDate(row("RESERVATION_DATE")).ToString("yyyy/MM/dd"))
        Label29.Text = If(Val(row("BUSINESS_DAY").ToString) = 0, "", CInt(row("BUSINESS_DAY")).ToString("0000/00/00"))
        Label30.Text = row("TABLE_NAME").ToString
        Label31.Text = Val(row("GUEST_NUMBER").ToString).ToString("#,0")
        Label34.Text = Val(row("CHILD_NUMBER").ToString).ToString("#,0")
        Label6.Text = If(IsDBNull(row("START_TIME")), "", CDate(row("START_TIME")).ToString("MM/dd HH:mm"))
        Label5.Text = If(IsDBNull(row("END_TIME")), "", CDate(row("END_TIME")).ToString("MM/dd HH:mm"))
        Label4.Text = Val(row("BUDGET_AMOUNT").ToString).ToString("#,0")
        Label2.Text = row("MULTI_NAME").ToString
        TextBox2.Text = row("GUEST_NAME").ToString
        TextBox1.Text = row("ZIP").ToString
        TextBox3.Text = row("ADDRESS").ToString
        TextBox4.Text = row("PHONE_NO").ToString
        TextBox5.Text = row("E_MAIL").ToString
        TextBox6.Text = row("MEMO").ToString
    End Sub

    '　連絡日・予約日（クリアで未指定）
    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click, Button25.Click
        Try
            Dim row As DataRow = dtNewData.Rows(0)
            ' The default value is the business day from BUSINESS_TODAY. The integer is formatted
            ' with slashes so that CDate can parse it.
            Dim value As Date = CDate(BUSINESS_TODAY(ds).ToString("0000/00/00"))
            If sender Is Button24 Then
                If Not IsDBNull(row("RESERVATION_DATE")) Then value = CDate(row("RESERVATION_DATE"))
                If Not EntryDateValue("連絡日", value) Then Exit Sub
                ' A cleared date comes back as Date's default value and is stored as DBNull.
                row("RESERVATION_DATE") = If(value = Nothing, CObj(DBNull.Value), value)
            Else
                If Val(row("BUSINESS_DAY").ToString) > 0 Then value = CDate(CInt(row("BUSINESS_DAY")).ToString("0000/00/00"))
                If Not EntryDateValue("予約日", value) Then Exit Sub
                ' A cleared 予約日 is stored as 0, which ReservationDisplay shows as blank.
                row("BUSINESS_DAY") = If(value = Nothing, 0, CInt(value.ToString("yyyyMMdd")))
            End If
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　開始時間・終了時間（予約日のいまの時刻から選ぶ、クリアで未指定）
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click, Button5.Click
        Try
            Dim row As DataRow = dtNewData.Rows(0)
            Dim column As String = If(sender Is Button6, "START_TIME", "END_TIME")
            ' The default is the reservation day, or Today when none is set, plus the current
            ' clock time. An existing value on the next line overrides it.
            Dim value As Date = If(Val(row("BUSINESS_DAY").ToString) > 0, CDate(CInt(row("BUSINESS_DAY")).ToString("0000/00/00")), Today).Add(Now.TimeOfDay)
            If Not IsDBNull(row(column)) Then value = CDate(row(column))
            If Not EntryDateValue(CType(sender, Control).Text, value, True) Then Exit Sub
            row(column) = If(value = Nothing, CObj(DBNull.Value), value)
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　予約ﾃｰﾌﾞﾙ
    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        Try
            Using dialog As New TableSelectList With {.ListMode = 0}
                ' Cancelling leaves the row untouched.
                If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                dtNewData.Rows(0)("TABLE_NO") = dialog.TABLE_NO
                ' A Nothing name is stored as an empty string so that ReservationDisplay can show
                ' it.
                dtNewData.Rows(0)("TABLE_NAME") = If(dialog.TABLE_NAME, "")
            End Using
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　予約人数・子供人数・予算
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click, Button29.Click, Button4.Click
        Try
            Dim column As String = If(sender Is Button27, "GUEST_NUMBER", If(sender Is Button29, "CHILD_NUMBER", "BUDGET_AMOUNT"))
            ' DBNull or an empty value reads as 0.
            Dim value As Double = Val(dtNewData.Rows(0)(column).ToString)
            If Not EntryNumValue(CType(sender, Control).Text, value) Then Exit Sub
            ' CInt rounds halves to even: 2.5 becomes 2 and 3.5 becomes 4.
            dtNewData.Rows(0)(column) = CInt(value)
            ReservationDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　予約名
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim value As String = TextBox2.Text
            If Not EntryStringValue("予約名", value) Then Exit Sub
            dtNewData.Rows(0)("GUEST_NAME") = value
            ' Only the text box is refreshed here; ReservationDisplay is not called.
            TextBox2.Text = value
        Catch ex As Exception

        End Try
    End Sub

    '　戻る
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        ' Setting DialogResult on a modal form closes it. Nothing is written from here.
        Me.DialogResult = DialogResult.OK
    End Sub

    '　項目が指定されていないときは知らせて True を返す
    Private Function FieldMissing(ByVal Missing As Boolean, ByVal Message As String) As Boolean
        If Missing Then
            ShowMessage(Message, 1)
        End If
        ' Returning the flag lets a caller show the message and stop in one test: If
        ' FieldMissing(...) Then Exit Sub.
        Return Missing
    End Function

End Class
