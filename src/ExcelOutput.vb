Imports ClosedXML.Excel

Partial Public Class ExcelOutput


    ''' <summary>
    ''' Writes grd1's rows, one blank row, then grd2's rows to a single sheet named sheetname. Any
    ''' exception is swallowed and reported only as False.
    ''' </summary>
    Public Function MakeExcelDailyList(ByVal grd1 As DataGridView, grd2 As DataGridView, sheetname As String, ByVal filename As String) As Boolean
        Try
            Dim dt As DataTable = New DataTable(sheetname)

            For Each col In grd1.Columns
                If col.HeaderText = "" Then Continue For
                dt.Columns.Add(col.HeaderText)
            Next

            For Each row In grd1.Rows
                dt.Rows.Add()
                For i As Integer = 0 To row.Cells.Count - 1
                    dt.Rows(dt.Rows.Count - 1)(i) = row.Cells(i).Value
                Next
            Next

            ' This row of empty strings is the blank separator between the two grids.
            dt.Rows.Add()
            For i As Integer = 0 To grd1.Columns.Count - 1
                dt.Rows(dt.Rows.Count - 1)(i) = ""
            Next

            For Each row In grd2.Rows
                dt.Rows.Add()
                For i As Integer = 0 To row.Cells.Count - 1
                    dt.Rows(dt.Rows.Count - 1)(i) = row.Cells(i).Value
                Next
            Next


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

End Class
