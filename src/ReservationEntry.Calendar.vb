' ReservationEntry is a Windows Forms form, and this part of it turns a DataGridView into a
' read-only week calendar bound to a DataTable. Each grid row is one week, and each of the seven
' columns shows a day's "<Day>DisplayValue" text, from Sunday through Saturday. After binding,
' each row is walked and the DataTable's matching "<Day>" date columns set text colours. The
' colour comes first from the result of OfficeClosed and then from whether the date lies between
' the dates shown on ButtonFrom and ButtonTo. Any failure is caught and shown in a modal
' MessageFormBox instead of being rethrown.
Partial Public Class ReservationEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 曜日の見出しを作成
    ''' </summary>
    ''' <param name="DGV">データグリッドビュー</param>
    ''' <param name="dt">データテーブル</param>
    ''' <remarks>サブルーチン</remarks>
    Private Sub subDataGridViewDaily(ByVal DGV As DataGridView, ByVal dt As DataTable)

        ' Everything runs inside one Try, so an exception stops the setup where it happens and
        ' leaves the grid partly configured. Examples are a date column that dt lacks, or
        ' ButtonFrom or ButtonTo text that cannot be parsed. The error is then shown to the user.
        Try
            ' One variable is reused for all seven columns, and each Add call stores a fresh
            ' instance created just before it.
            Dim column As New DataGridViewTextBoxColumn
            With DGV
                ' Clearing first keeps repeated calls from piling up duplicate columns. Turning
                ' off AutoGenerateColumns before setting DataSource stops the grid from adding a
                ' column for every DataTable column, including the raw Sunday..Saturday date
                ' columns that are only read for colouring.
                .Columns.Clear()
                .AutoGenerateColumns = False
                ' dt must have the seven "<Day>DisplayValue" columns for binding and the seven
                ' "<Day>" columns, holding a date or DBNull, that the colouring loop reads.
                .DataSource = dt

                ' The order of the Add calls fixes the left-to-right order, Sunday first. Name is
                ' the key used later by Columns(...) and Cells(...), so renaming a column means
                ' changing every lookup as well.
                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "SundayDisplayValue"
                column.Name = "SundayDisplayValue"
                column.HeaderText = "日"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "MondayDisplayValue"
                column.Name = "MondayDisplayValue"
                column.HeaderText = "月"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "TuesdayDisplayValue"
                column.Name = "TuesdayDisplayValue"
                column.HeaderText = "火"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "WednesdayDisplayValue"
                column.Name = "WednesdayDisplayValue"
                column.HeaderText = "水"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "ThursdayDisplayValue"
                column.Name = "ThursdayDisplayValue"
                column.HeaderText = "木"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "FridayDisplayValue"
                column.Name = "FridayDisplayValue"
                column.HeaderText = "金"
                .Columns.Add(column)

                column = New DataGridViewTextBoxColumn
                column.DataPropertyName = "SaturdayDisplayValue"
                column.Name = "SaturdayDisplayValue"
                column.HeaderText = "土"
                .Columns.Add(column)

                ' The background uses the same colour as DefaultCellStyle.BackColor, so the area
                ' below or beside the last cell blends with the cells.
                .BackgroundColor = Color.FromArgb(13, 23, 74)

                ' With header visual styles left on, the header BackColor and ForeColor set below
                ' would be ignored.
                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True
                ' Height sizing is enabled while the header height is set to 30. It is switched to
                ' DisableResizing a few steps later so the user cannot drag it.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                ' With a black selection back colour, the header looks the same whether or not its
                ' column holds the current cell.
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing


                ' Cell text defaults to white on the dark background, and a selected cell turns
                ' green. The colour checks later override ForeColor only for single cells.
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' The grid is display-only. With no new-row line, Rows.Count equals dt.Rows.Count,
                ' which the loop below relies on when it uses the grid row index r to read
                ' dt.Rows(r).
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                ' Seven columns of width 100 add up to more than 700 pixels, so horizontal
                ' scrolling appears when the control is narrower than that.
                .ScrollBars = ScrollBars.Both

                ' Only one cell can be selected at a time.
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                ' Every column is 100 wide and not sortable. Keeping sorting off also keeps grid
                ' row r in step with dt.Rows(r) for the colouring loop.
                .Columns("SundayDisplayValue").Width = 100
                .Columns("SundayDisplayValue").Visible = True
                .Columns("SundayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable

                .Columns("SundayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SundayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The Sunday header text is red and the Saturday header is blue. The five weekday
                ' headers are WhiteSmoke, the same as the header default.
                .Columns("SundayDisplayValue").HeaderCell.Style.ForeColor = Color.Red
                .Columns("SundayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SundayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Wrapping lets multi-line display text fill the 100 by 100 cells, since each
                ' row's height is set to 100 in the loop.
                .Columns("SundayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("MondayDisplayValue").Width = 100
                .Columns("MondayDisplayValue").Visible = True
                .Columns("MondayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("MondayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MondayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MondayDisplayValue").HeaderCell.Style.ForeColor = Color.WhiteSmoke
                .Columns("MondayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("MondayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MondayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("TuesdayDisplayValue").Width = 100
                .Columns("TuesdayDisplayValue").Visible = True
                .Columns("TuesdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("TuesdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("TuesdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TuesdayDisplayValue").HeaderCell.Style.ForeColor = Color.WhiteSmoke
                .Columns("TuesdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("TuesdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TuesdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("WednesdayDisplayValue").Width = 100
                .Columns("WednesdayDisplayValue").Visible = True
                .Columns("WednesdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("WednesdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("WednesdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("WednesdayDisplayValue").HeaderCell.Style.ForeColor = Color.WhiteSmoke
                .Columns("WednesdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("WednesdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("WednesdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("ThursdayDisplayValue").Width = 100
                .Columns("ThursdayDisplayValue").Visible = True
                .Columns("ThursdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ThursdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("ThursdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ThursdayDisplayValue").HeaderCell.Style.ForeColor = Color.WhiteSmoke
                .Columns("ThursdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("ThursdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ThursdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("FridayDisplayValue").Width = 100
                .Columns("FridayDisplayValue").Visible = True
                .Columns("FridayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("FridayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("FridayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("FridayDisplayValue").HeaderCell.Style.ForeColor = Color.WhiteSmoke
                .Columns("FridayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("FridayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("FridayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                .Columns("SaturdayDisplayValue").Width = 100
                .Columns("SaturdayDisplayValue").Visible = True
                .Columns("SaturdayDisplayValue").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("SaturdayDisplayValue").HeaderCell.Style.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SaturdayDisplayValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SaturdayDisplayValue").HeaderCell.Style.ForeColor = Color.Blue
                .Columns("SaturdayDisplayValue").DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
                .Columns("SaturdayDisplayValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SaturdayDisplayValue").DefaultCellStyle.WrapMode = DataGridViewTriState.True


                ' 文字色変更
                If .Rows.Count <> 0 Then
                    ' The loop runs once per week row. It does nothing on an empty table because
                    ' of the Rows.Count check just above.
                    For r As Integer = 0 To .Rows.Count - 1
                        .Rows(r).Height = 100
                        ' Days with no date (DBNull) are skipped and keep the default white text.
                        ' The same null guard comes before each day's check below.
                        If Not IsDBNull(dt.Rows(r)("Sunday")) Then
                            ' OfficeClosed gets the cell's date and 0. A result of 2 makes the
                            ' text blue and 3 makes it red, while any other result leaves the
                            ' default white.
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Sunday")), 0)
                                Case 2
                                    .Rows(r).Cells("SundayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("SundayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        ' Monday through Saturday repeat the Sunday pattern, each reading its own
                        ' "<Day>" date column and colouring its own "<Day>DisplayValue" cell.
                        If Not IsDBNull(dt.Rows(r)("Monday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Monday")), 0)
                                Case 2
                                    .Rows(r).Cells("MondayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("MondayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        If Not IsDBNull(dt.Rows(r)("Tuesday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Tuesday")), 0)
                                Case 2
                                    .Rows(r).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        If Not IsDBNull(dt.Rows(r)("Wednesday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Wednesday")), 0)
                                Case 2
                                    .Rows(r).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        If Not IsDBNull(dt.Rows(r)("Thursday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Thursday")), 0)
                                Case 2
                                    .Rows(r).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        If Not IsDBNull(dt.Rows(r)("Friday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Friday")), 0)
                                Case 2
                                    .Rows(r).Cells("FridayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("FridayDisplayValue").Style.ForeColor = Color.Red
                            End Select
                        End If

                        If Not IsDBNull(dt.Rows(r)("Saturday")) Then
                            Select Case OfficeClosed(CDate(dt.Rows(r)("Saturday")), 0)
                                Case 2
                                    .Rows(r).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Blue
                                Case 3
                                    .Rows(r).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Red
                            End Select

                        End If

                        '表示期間外なら文字を灰色にする
                        If Not IsDBNull(dt.Rows(r)("Sunday")) Then
                            ' The range check runs after the OfficeClosed colouring, so grey
                            ' overrides blue or red for dates outside the range. Each bound is
                            ' rebuilt from the button text for every cell: the slashes are
                            ' removed, the digits become an Integer, and the custom numeric format
                            ' "0000/00/00" puts the slashes back as literals. So yyyy/MM/dd text
                            ' ends up as the same yyyy/MM/dd string before CDate. Text with fewer
                            ' than eight digits is zero-padded on the left. Text that is not
                            ' numeric throws and ends the method in the Catch.
                            If CDate(dt.Rows(r)("Sunday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Sunday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("SundayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        ' The same grey check is repeated for Monday through Saturday, and each
                        ' bound is parsed again from the button text.
                        If Not IsDBNull(dt.Rows(r)("Monday")) Then
                            If CDate(dt.Rows(r)("Monday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Monday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("MondayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If Not IsDBNull(dt.Rows(r)("Tuesday")) Then
                            If CDate(dt.Rows(r)("Tuesday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Tuesday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("TuesdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If Not IsDBNull(dt.Rows(r)("Wednesday")) Then
                            If CDate(dt.Rows(r)("Wednesday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Wednesday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("WednesdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If Not IsDBNull(dt.Rows(r)("Thursday")) Then
                            If CDate(dt.Rows(r)("Thursday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Thursday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("ThursdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If Not IsDBNull(dt.Rows(r)("Friday")) Then
                            If CDate(dt.Rows(r)("Friday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Friday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("FridayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If

                        If Not IsDBNull(dt.Rows(r)("Saturday")) Then
                            If CDate(dt.Rows(r)("Saturday")) < CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")) _
                               Or CDate(dt.Rows(r)("Saturday")) > CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")) Then
                                .Rows(r).Cells("SaturdayDisplayValue").Style.ForeColor = Color.Gray
                            End If
                        End If
                    Next
                End If
                ' Binding normally makes the first cell current and selected. Clearing both leaves
                ' no cell highlighted in green when the calendar first appears.
                .ClearSelection()
                .CurrentCell = Nothing
            End With
        Catch ex As Exception

            ' ErrorToString with no argument returns the message of the most recent run-time
            ' error, which the Catch has just set from ex.
            Dim MessageText As String = ErrorToString()
            ' The message form is shown modally. MessageMode 0 is passed through unchanged.
            Dim NewMessageBoxForm As New MessageFormBox With {
                .MessageText = MessageText,
                .MessageMode = 0
            }
            NewMessageBoxForm.ShowDialog()
            ' A form shown with ShowDialog is only hidden when it closes, not disposed. Calling
            ' Close and Dispose after it returns releases it.
            NewMessageBoxForm.Close()
            NewMessageBoxForm.Dispose()

        End Try

    End Sub

End Class
