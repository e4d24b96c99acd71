Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    '　勤務状況（DataStaffGrade.WORK_CONDITION）の名称、ModuleGlobalAttendance の区分のとおり
    Dim WorkConditions As DataTable

    '-----------------------------
    'フォームロード処理
    '-----------------------------
    Private Sub AttendanceEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The client size at load is kept as the reference size that ScaleControls receives on
        ' every later resize.
        originalSize = Me.ClientSize
        Try
            ' The yyyymmdd integer is shown with slashes after its fourth and sixth digits;
            ' ListDisplay strips the slashes again to read the range back.
            ButtonFrom.Text = BUSINESS_DAY_FROM.ToString("0000/00/00")
            ButtonTo.Text = BUSINESS_DAY_TO.ToString("0000/00/00")
            PeriodColor(PeriodOf(BUSINESS_DAY_FROM, BUSINESS_DAY_TO), ButtonPeriod0, ButtonPeriod1, ButtonPeriod2, ButtonPeriod3)

            WorkConditions = New DataTable("WORK_CONDITION")
            WorkConditions.Columns.Add("VALUE", GetType(Integer))
            WorkConditions.Columns.Add("NAME", GetType(String))
            ' Each item is split at its single space into code and name, so names must contain no
            ' space or comma. The codes skip 6 to 9, and the same table maps codes to names in the
            ' grid's CellFormatting.
            For Each item As String In Split("0 休,1 出勤予定,2 欠席,3 出勤(通常),4 出勤(休日出勤),5 出勤(深夜残業),10 所定曜日,11 法定外曜日,12 法定休日,13 忌引,14 遅刻,15 早退,16 出勤(就業時間計算),17 有給休暇", ",")
                WorkConditions.Rows.Add(CInt(Split(item, " ")(0)), Split(item, " ")(1))
            Next
            ComboBox01.DisplayMember = "NAME"
            ComboBox01.ValueMember = "VALUE"
            ' With VALUE as the value member, SelectedValue gives the integer code that
            ' Button201_Click writes into WORK_CONDITION.
            ComboBox01.DataSource = WorkConditions

            '　再計算（0:しない＝入力した実績のまま　1:する＝売上から集計し直す）
            Dim recalculation As New DataTable("RECALCULATION")
            recalculation.Columns.Add("VALUE", GetType(Integer))
            recalculation.Columns.Add("NAME", GetType(String))
            recalculation.Rows.Add(0, "再計算しない")
            recalculation.Rows.Add(1, "再計算する")
            ComboBox1.DisplayMember = "NAME"
            ComboBox1.ValueMember = "VALUE"
            ' SelectedValue here is 0 or 1, and Button201_Click stores it as RECALCULATION.
            ComboBox1.DataSource = recalculation

            '　従業員（予定作成は ds の MasterStaff を使う）
            Dim SQL As String = "SELECT *"
            SQL &= " FROM MasterStaff"
            SQL &= SectionWhere()
            SQL &= " ORDER BY STAFF_CODE"
            ' On a failed read, Load stops here, so ComboBox2 stays unbound, no list is shown and
            ' the title is not updated.
            If New InterfaceMulti().DataBaseRead(SQL, ds, "MasterStaff", -1, False, 0) = -1 Then Exit Sub
            '　先頭の空欄は全員（-1）：選択解除で位置が先頭に戻っても全員の一覧になる
            Dim staffList As DataTable = ds.Tables("MasterStaff").Copy
            Dim allStaff As DataRow = staffList.NewRow
            ' Choosing this first row passes -1 to ListDisplay, which then adds no staff filter.
            allStaff("STAFF_CODE") = -1
            allStaff("STAFF_NAME") = ""
            staffList.Rows.InsertAt(allStaff, 0)
            ComboBox2.DisplayMember = "STAFF_NAME"
            ComboBox2.ValueMember = "STAFF_CODE"
            ComboBox2.DataSource = staffList

            ListDisplay(-1)
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
        Catch ex As Exception

        End Try
    End Sub

    '--------------------------------------
    '画面の描画時にDPIを取得する
    '--------------------------------------
    Private Sub AttendanceEntry_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        FirstPaintDpi(e.Graphics, graphicsDpi, dpiPercent, isIgnoreEvent)
    End Sub

    '----------------------------------------------------
    '画面のサイズ変更コントロールのフォントサイズを自動調整する
    '----------------------------------------------------
    Private Sub AttendanceEntry_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged, Me.ResizeEnd
        ScaleControls(Me, originalSize)
    End Sub

    '　前期（1日～15日）・後期（16日～月末）
    Private Sub ButtonPeriod2_Click(sender As Object, e As EventArgs) Handles ButtonPeriod2.Click, ButtonPeriod3.Click
        Try
            PeriodSelect(sender, ButtonFrom, ButtonTo, ButtonPeriod0, ButtonPeriod1, ButtonPeriod2, ButtonPeriod3)
            ' The staff combo's change handler is called directly so that its work is redone after
            ' ButtonFrom and ButtonTo have changed.
            ComboBox2_SelectedIndexChanged(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    '------------------------------
    'シフト一覧（STAFF_CODE -1 は全員）
    '------------------------------
    Private Sub ListDisplay(ByVal STAFF_CODE As Integer)
        Try
            Dim SQL As String = "SELECT *"
            SQL &= " FROM DataStaffGrade"
            SQL &= SectionWhere()
            ' A button text that is not all digits once the slashes are removed makes CInt throw.
            ' The empty Catch then leaves the grid as it was.
            SQL &= " AND BUSINESS_DAY >= " & CInt(Replace(ButtonFrom.Text, "/", ""))
            SQL &= " AND BUSINESS_DAY <= " & CInt(Replace(ButtonTo.Text, "/", ""))
            ' Any negative code, including the -1 from the blank combo row, lists every staff
            ' member.
            If STAFF_CODE > -1 Then SQL &= " AND STAFF_CODE = " & CInt(STAFF_CODE)
            SQL &= " ORDER BY BUSINESS_DAY, STAFF_CODE"
            ' A read result of -1 leaves the previous grid contents and selection in place.
            If New InterfaceMulti().DataBaseRead(SQL, ds, "DataStaffGrade", -1, False, 0) = -1 Then Exit Sub

            '　SelectDataDisplay はグリッドの行番号で DataStaffGrade の行を読むので、並べ替えはさせない
            ListGridStyle(DataGridViewAttendance, ds.Tables("DataStaffGrade"))
            ListGridColumn(DataGridViewAttendance, "BUSINESS_DAY", "営業日", 100, "0000/00/00", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DataGridViewAttendance, "STAFF_NAME", "名前", 130)
            ListGridColumn(DataGridViewAttendance, "START_TIME_PLAN", "出勤予定", 70, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DataGridViewAttendance, "END_TIME_PLAN", "退勤予定", 70, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DataGridViewAttendance, "START_TIME", "出勤", 70, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DataGridViewAttendance, "END_TIME", "退勤", 70, "HH:mm", DataGridViewContentAlignment.MiddleCenter)
            ListGridColumn(DataGridViewAttendance, "WORKING_TIME", "勤務時間", 80, "", DataGridViewContentAlignment.MiddleRight)
            ListGridColumn(DataGridViewAttendance, "WORK_CONDITION", "勤務状況", 140)
            ' With no row selected, SelectedRows.Count is 0, so every value editor in this class
            ' exits until the user picks a row.
            DataGridViewAttendance.ClearSelection()
            DataGridViewAttendance.CurrentCell = Nothing

            SelectClearDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '　勤務時間は休憩を引いた時間（退勤前は空白）、勤務状況は名称で見せる
    Private Sub DataGridViewAttendance_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridViewAttendance.CellFormatting
        Try
            If e.RowIndex < 0 OrElse IsDBNull(e.Value) Then Exit Sub
            ' The grid row index is used directly as the table row index.
            Dim row As DataRow = ds.Tables("DataStaffGrade").Rows(e.RowIndex)
            Select Case DataGridViewAttendance.Columns(e.ColumnIndex).Name
                Case "WORKING_TIME"
                    e.Value = ""
                    If Not IsDBNull(row("END_TIME")) Then
                        ' Both columns are treated as minutes. For example, WORKING_TIME 500 and
                        ' BREAK_TIME 45 give 455, shown as "7:35". A larger break is clamped to
                        ' "0:00", and the hours are not zero-padded.
                        Dim minutes As Integer = Math.Max(0, CInt(row("WORKING_TIME")) - CInt(row("BREAK_TIME")))
                        e.Value = (minutes \ 60).ToString("#0") & ":" & (minutes Mod 60).ToString("00")
                    End If
                    e.FormattingApplied = True
                Case "WORK_CONDITION"
                    ' A code missing from the table, such as 6, keeps its raw number, but it is
                    ' still marked as formatted.
                    Dim found() As DataRow = WorkConditions.Select("VALUE = " & CInt(e.Value))
                    If found.Length > 0 Then e.Value = found(0)("NAME")
                    e.FormattingApplied = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    '実績送信：本日の勤怠実績を売上から集計し直し（再計算する行のみ）、本部と同期する
    '-----------------------------------------------------------
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        Try
            TextBoxRun.Visible = True
            TextBoxRun2.Visible = True
            ' Wait blocks this handler until AttendanceUpdate finishes, so the server sync starts
            ' only after the local recalculation. If either step throws, the Catch skips hiding
            ' the indicators and reloading the list.
            Call Task.Run(Function() ModuleGlobalAttendance.AttendanceUpdate()).Wait()
            GlobalInformation.ServerAttendanceUpdate(GlobalInformation.ds)
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
            ComboBox2_SelectedIndexChanged(sender, e)
        Catch ex As Exception

        End Try
    End Sub

End Class
