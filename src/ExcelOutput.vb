Imports ClosedXML.Excel

Partial Public Class ExcelOutput


    ''' <summary>
    ''' Writes grd1's rows, one blank row, then grd2's rows to a single sheet named sheetname. Any
    ''' exception is swallowed and reported only as False.
    ''' </summary>
    Public Function MakeExcelDailyList(ByVal grd1 As DataGridView, grd2 As DataGridView, sheetname As String, ByVal filename As String) As Boolean
        ' Any exception in this method, including a grd2 row with more cells than grd1 has
        ' columns, ends in the Catch and returns False without a message.
        Try
            Dim dt As DataTable = New DataTable(sheetname)

            ' Counts blank headers so that each one gets a longer run of spaces than the one
            ' before it.
            Dim icol As Integer = 0

            For Each col In grd1.Columns
                If col.HeaderText = "" Then
                    icol += 1
                    dt.Columns.Add(Space(icol))
                Else
                    dt.Columns.Add(col.HeaderText)
                End If
            Next

            ' Each grid row is appended empty and then filled by cell index, so cell i lands in
            ' table column i.
            For Each row In grd1.Rows
                dt.Rows.Add()
                For i As Integer = 0 To row.Cells.Count - 1
                    dt.Rows(dt.Rows.Count - 1)(i) = row.Cells(i).Value
                Next
            Next

            ' This row of empty strings is the blank separator between the two grids.
            dt.Rows.Add()
            ' The separator spans grd1's column count because the table's columns come only from
            ' grd1.
            For i As Integer = 0 To grd1.Columns.Count - 1
                dt.Rows(dt.Rows.Count - 1)(i) = ""
            Next

            ' grd2's rows are written by position into grd1's columns, so grd2 must have no more
            ' cells per row than grd1 has columns.
            For Each row In grd2.Rows
                dt.Rows.Add()
                For i As Integer = 0 To row.Cells.Count - 1
                    dt.Rows(dt.Rows.Count - 1)(i) = row.Cells(i).Value
                Next
            Next


            ' The sheetname argument reaches the workbook only as the name of the DataTable built
            ' above.
            Using wb As New XLWorkbook
                wb.Worksheets.Add(dt)
                ' The file goes to the user's Documents folder as filename plus ".xlsx".
                wb.SaveAs(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & filename & ".xlsx")
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the given table unchanged to the Documents folder as filename plus ".xlsx", and
    ''' returns False on any exception.
    ''' </summary>
    Public Function NakeExcelDataTable(ByVal dt As DataTable, ByVal filename As String) As Boolean
        Try


            Using wb As New XLWorkbook
                wb.Worksheets.Add(dt)
                wb.SaveAs(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & filename & ".xlsx")
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Single-grid form of the daily list: the same header and row copy, but with no second grid
    ''' and no separator row.
    ''' </summary>
    Public Function MakeExcelDataGridView(ByVal grd As DataGridView, filename As String, sheetname As String) As Boolean
        Try

            Dim dt As DataTable = New DataTable(sheetname)

            Dim icol As Integer = 0

            For Each col In grd.Columns
                ' DataTable column names must be unique, so each blank header gets a longer run of
                ' spaces: the first becomes " ", the second "  ".
                If col.HeaderText = "" Then
                    icol += 1
                    dt.Columns.Add(Space(icol))
                Else
                    dt.Columns.Add(col.HeaderText)
                End If
              
            Next

            For Each row In grd.Rows
                dt.Rows.Add()
                For i As Integer = 0 To row.Cells.Count - 1
                    ' Cells are copied by position, so column order must match the grid's.
                    dt.Rows(dt.Rows.Count - 1)(i) = row.Cells(i).Value
                Next
            Next

            Using wb As New XLWorkbook
                wb.Worksheets.Add(dt)
                wb.SaveAs(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & filename & ".xlsx")
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' スタッフ給与明細書（DataStaffSalary）
    ''' </summary>
    Public Function StaffSalaryExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        ' KIND is used twice: it goes into the file name, and with "書" appended it becomes the
        ' title in cell A1.
        Return StatementExcel("DataStaffSalary", "給与明細", FROM_DATE, TO_DATE)
    End Function

    ''' <summary>
    ''' キャスト報酬明細書（DataHostessReward）
    ''' </summary>
    Public Function HostessRewardExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return StatementExcel("DataHostessReward", "報酬明細", FROM_DATE, TO_DATE)
    End Function

    ''' <summary>
    ''' 期間内（TARGET_START_DATE～TARGET_END_DATE が FROM～TO の中）の行を
    ''' スタッフごとに１シート、Ａ列に項目名、Ｂ列から期間ごとの値で
    ''' 年月日-年月日分.種類.店舗名.xlsx へ出力する（テンプレート不要）
    ''' 該当行がなければ作らずに知らせ、False を返す
    ''' </summary>
    Private Function StatementExcel(ByVal TABLE_NAME As String, ByVal KIND As String, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Dim iMulti As New InterfaceMulti
        Dim dsWork As New DataSet

        Try
            ' FROM_DATE and TO_DATE are eight-digit yyyyMMdd integers. The "0000/00/00" mask turns
            ' them into yyyy/MM/dd text before CDate parses them, and any other shape throws into
            ' the Catch below.
            Dim dtpfrom As Date = CDate(FROM_DATE.ToString("0000/00/00"))
            Dim dtpto As Date = CDate(TO_DATE.ToString("0000/00/00"))

            Dim sSQL As String
            sSQL = "SELECT *"
            sSQL &= " FROM " & TABLE_NAME
            sSQL &= SectionWhere()
            ' The query has no date condition. Its ordering decides the order of the sheets and of
            ' the period columns within each sheet.
            sSQL &= " ORDER BY STAFF_CODE, TARGET_MONTH, TARGET_PERIOD"
            ' A failed read returns False here without calling ShowMessage.
            If iMulti.DataBaseRead(sSQL, dsWork, TABLE_NAME, -1, False, 0) = -1 Then Return False

            Dim dt As DataTable = dsWork.Tables(TABLE_NAME)
            ' The period filter runs in memory. A row is kept only if both dates are present and
            ' its whole period lies inside FROM to TO, so a period that only overlaps the range is
            ' dropped.
            Dim rows = dt.AsEnumerable().Where(Function(r) Not IsDBNull(r("TARGET_START_DATE")) AndAlso Not IsDBNull(r("TARGET_END_DATE")) _
                AndAlso CDate(r("TARGET_START_DATE")).Date >= dtpfrom AndAlso CDate(r("TARGET_END_DATE")).Date <= dtpto).ToList()

            '該当データなし
            If rows.Count = 0 Then
                ShowMessage("登録データが見つかりません", 1)
                Return False
            End If

            ' The file name is built from both dates, KIND and the first MasterPreset row's
            ' SECTION_NAME. MyDocuments names the same folder as the Personal folder used by the
            ' methods above.
            Dim output As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & dtpfrom.ToString("yyyy年M月d日") & "-" & dtpto.ToString("yyyy年M月d日") & "分." & KIND & "." & GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & ".xlsx"
            ' If the old file cannot be deleted, for example because it is open, the exception is
            ' shown by the Catch and False is returned.
            If IO.File.Exists(output) Then
                IO.File.Delete(output)
            End If

            Using wb As New XLWorkbook
                ' GroupBy keeps the order in which keys first appear, so the sheets follow the
                ' STAFF_CODE ordering of the query.
                For Each staff In rows.GroupBy(Function(r) CInt(r("STAFF_CODE")))
                    'シート名：コード 氏名（31文字まで）
                    Dim ws = wb.Worksheets.Add(Left(staff.Key & " " & staff.First()("STAFF_NAME").ToString, 31))
                    ' Row 1 holds the title and section name, so the data fields start at row 2.
                    ws.Cell(1, 1).Value = KIND & "書"
                    ws.Cell(1, 2).Value = GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME")
                    ' Column A holds the field names, so each period of the staff member takes the
                    ' next column, starting at B.
                    Dim iCol As Integer = 2
                    For Each Row In staff
                        '会社・業種・店舗コードを除く全項目
                        For i As Integer = 3 To dt.Columns.Count - 1
                            ' Table column i goes to sheet row i - 1, so column 3 lands in row 2
                            ' and column 4 in row 3. The names are rewritten on every period with
                            ' the same values.
                            ws.Cell(i - 1, 1).Value = dt.Columns(i).ColumnName
                            ' Null values leave their cell empty.
                            If Not IsDBNull(Row(i)) Then ws.Cell(i - 1, iCol).Value = Row(i)
                        Next
                        iCol += 1
                    Next
                    ws.Column(1).Width = 24
                Next
                wb.SaveAs(output)
            End Using

            Return True

        Catch ex As Exception
            ' The exception text is shown to the user, and the method still returns False.
            ShowMessage(ex.Message, 0)
            Return False
        End Try
    End Function

End Class
