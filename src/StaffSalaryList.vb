'　スタッフ給与一覧：キャスト報酬一覧（HostessRewardList）の期間ボタン・明細書出力・戻るを継承し、
'　一覧の読込と列だけを DataStaffSalary に置き換える
Public Class StaffSalaryList

    '　表示列（DataStaffSalary の列名, 見出し）。時間の列は分なので hh:mm で表示する
    Private Shared ReadOnly ListColumns As String(,) = {
        {"STAFF_NAME", "氏名"}, {"実勤務日数", "勤務日数"}, {"実欠勤日数", "欠勤日数"}, {"実遅刻数", "遅刻数"}, {"実早退数", "早退数"},
        {"実有給休暇", "有給休暇"}, {"実勤務時間", "勤務時間"}, {"実残業時間", "残業時間"}, {"実深夜残業時間", "深夜残業時間"},
        {"実休日出勤日数", "休日出勤日数"}, {"実休日出勤時間", "休日出勤時間"},
        {"基本給", "基本給"}, {"役職手当", "役職手当"}, {"皆勤手当", "皆勤手当"}, {"住宅手当", "住宅手当"}, {"家族手当", "家族手当"},
        {"特別手当", "特別手当"}, {"その他手当", "その他手当"}, {"実時間外金額", "時間外手当"}, {"実休日出勤金額", "休日出勤手当"},
        {"大入手当", "大入手当"}, {"その他増額", "その他増額"}, {"通勤課税", "課税通勤費"}, {"課税支給額", "課税支給額"},
        {"通勤非課税", "通勤費"}, {"非課税支給額", "非課税支給額"}, {"支給合計", "支給合計"},
        {"健康保険", "健康保険"}, {"厚生年金", "厚生年金"}, {"雇用保険", "雇用保険"}, {"介護保険", "介護保険"}, {"住民税", "住民税"},
        {"課税対象額", "課税対象額"}, {"所得税", "所得税"}, {"その他控除", "その他控除"}, {"店舗使用料", "店舗使用料"}, {"罰金", "罰金"},
        {"仮払金", "仮払金"}, {"その他減額", "その他減額"}, {"控除合計", "控除合計"}, {"差引支給額", "差引支給額"}}
    ''' <summary>
    ''' Holds display headers, not data column names, because CellFormatting compares them with the
    ''' grid column Name, which is set from the second entry of ListColumns.
    ''' </summary>
    Private Shared ReadOnly TimeColumns As String() = {"勤務時間", "残業時間", "深夜残業時間", "休日出勤時間"}

    '　期間（ボタンの日付）の DataStaffSalary を読み、合計行を付けて一覧にする
    Protected Overrides Sub ListDisplay()
        Dim CT As New InterfaceMulti
        Dim dsWork As New DataSet

        Try
            Dim CMD_TEXT As String
            CMD_TEXT = "SELECT *"
            CMD_TEXT &= " FROM DataStaffSalary"
            CMD_TEXT &= SectionWhere()
            CMD_TEXT &= " ORDER BY STAFF_CODE"
            ' Only a read failure (-1) stops here; zero rows give an empty table, so the grid is
            ' rebuilt with no rows.
            If CT.DataBaseRead(CMD_TEXT, dsWork, "DataStaffSalaryBase", -1, False, 0) = -1 Then Exit Sub

            '開始日・終了日がボタンの日付と一致する期間の行（StaffSalaryEntry の一覧と同じ）
            Dim dt As DataTable = dsWork.Tables("DataStaffSalaryBase").Clone
            ' Rows with a null start or end date are skipped; the rest are kept only when both
            ' dates, taken as dates alone, equal the period button dates.
            For Each Row As DataRow In dsWork.Tables("DataStaffSalaryBase").Rows
                If IsDBNull(Row("TARGET_START_DATE")) OrElse IsDBNull(Row("TARGET_END_DATE")) Then Continue For
                If CDate(Row("TARGET_START_DATE")).Date = CDate(ButtonFrom.Text) AndAlso CDate(Row("TARGET_END_DATE")).Date = CDate(ButtonTo.Text) Then dt.ImportRow(Row)
            Next

            '合計行
            If dt.Rows.Count > 0 Then
                ' The total row is built only when some period rows exist, and its key columns are
                ' set to 0.
                Dim newRow As DataRow = dt.NewRow
                For Each KEY_NAME In {"CORP_CODE", "SECTYPE_CODE", "SECTION_CODE", "TARGET_MONTH", "TARGET_PERIOD", "STAFF_CODE"}
                    newRow(KEY_NAME) = 0
                Next
                newRow("STAFF_NAME") = "合計"
                ' Starts at index 1 so STAFF_NAME is skipped; every other listed column gets its
                ' SUM over the period rows.
                For i As Integer = 1 To ListColumns.GetLength(0) - 1
                    newRow(ListColumns(i, 0)) = dt.Compute("SUM([" & ListColumns(i, 0) & "])", Nothing)
                Next
                ' Added only after all sums are taken, so Compute never counts the total row
                ' itself.
                dt.Rows.Add(newRow)
            End If

            With DataGridViewList
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt
                For i As Integer = 0 To ListColumns.GetLength(0) - 1
                    ' Name (index 0) and money columns (index 11 onward) are 100 wide; the day and
                    ' time columns 1 to 10 are 80.
                    Dim Col As New DataGridViewTextBoxColumn With {.DataPropertyName = ListColumns(i, 0), .Name = ListColumns(i, 1), .HeaderText = ListColumns(i, 1),
                        .Width = If(i = 0 OrElse i >= 11, 100, 80), .SortMode = DataGridViewColumnSortMode.NotSortable}
                    Col.DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                    Col.DefaultCellStyle.Alignment = If(i = 0, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleRight)
                    ' Index 11 is the first money column, so columns before it show plain grouped
                    ' numbers and the rest use the culture's currency format.
                    Col.DefaultCellStyle.Format = If(i < 11, "#,0", "C") '日数・時間の後は金額
                    .Columns.Add(Col)
                Next

                GridStyle(DataGridViewList)
                ' Freezing the name column keeps it in view while the wide list scrolls sideways.
                .Columns(0).Frozen = True
                For Each GridRow As DataGridViewRow In .Rows
                    GridRow.Height = 26
                    If GridRow.Cells(0).Value = "合計" Then GridRow.DefaultCellStyle.BackColor = Color.LightPink
                Next
                ' Clearing selection and current cell leaves no highlighted cell when the list
                ' first appears.
                .ClearSelection()
                .CurrentCell = Nothing
            End With

        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    '　時間の列（分）を hh:mm で表示する
    Private Sub DataGridViewList_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridViewList.CellFormatting
        ' Non-time columns and empty values return untouched and keep their column format.
        If Not TimeColumns.Contains(DataGridViewList.Columns(e.ColumnIndex).Name) OrElse IsDBNull(e.Value) OrElse IsNothing(e.Value) Then Return
        Dim MINUTES As Integer = CInt(e.Value)
        ' Hours are not wrapped at 24, e.g. 135 gives 02:15 and 1500 gives 25:00.
        e.Value = (MINUTES \ 60).ToString("00") & ":" & (MINUTES Mod 60).ToString("00")
        ' Marking formatting as applied makes the grid show this text instead of applying the #,0
        ' format to it.
        e.FormattingApplied = True
    End Sub

    ''' <summary>
    ''' Only the statement output is swapped; the period values are passed on unchanged.
    ''' </summary>
    Protected Overrides Function StatementExcel(ByVal EXCEL As ExcelOutput, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return EXCEL.StaffSalaryExcel(FROM_DATE, TO_DATE)
    End Function

End Class
