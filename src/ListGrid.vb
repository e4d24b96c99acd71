''' <summary>
''' The grid look of the lists (CustomerSelectList's colours and fonts), shared by the bottle and
''' member screens. Each column is "COLUMN|見出し|幅" or "COLUMN|見出し|幅|書式".
''' </summary>
Module ListGrid

    Public Sub ListBind(ByVal DGV As DataGridView, ByVal dt As DataTable, ByVal ParamArray columns() As String)
        With DGV
            .DataSource = Nothing
            .Columns.Clear()
            .AutoGenerateColumns = False
            For Each column As String In columns
                Dim part() As String = column.Split("|"c)
                Dim TextColumn As New DataGridViewTextBoxColumn With {.DataPropertyName = part(0), .Name = part(0),
                    .HeaderText = part(1), .Width = CInt(part(2)), .SortMode = DataGridViewColumnSortMode.NotSortable}
                If part.Length > 3 Then TextColumn.DefaultCellStyle.Format = part(3)
                .Columns.Add(TextColumn)
            Next

            .BackgroundColor = Color.FromArgb(13, 23, 74)
            .ColumnHeadersHeight = 30
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
            .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
            .DefaultCellStyle.SelectionBackColor = Color.Green
            .DefaultCellStyle.ForeColor = Color.White
            .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
            .RowTemplate.Height = 30
            .ReadOnly = True
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DataSource = dt
            .ClearSelection()
        End With
    End Sub

    '　メッセージを表示する（MessageMode 1:確認のみ 2:はい／いいえ）
    Public Function ShowMessage(ByVal Text As String, ByVal Mode As Integer) As DialogResult
        Using MessageForm As New MessageFormBox With {.MessageText = Text, .MessageMode = Mode}
            Return MessageForm.ShowDialog()
        End Using
    End Function

    '　表の条件（DataUser の会社・業態・店舗）
    Public Function SectionWhere() As String
        With GlobalInformation.ds.Tables("DataUser").Rows(0)
            Return " WHERE CORP_CODE = " & CInt(.Item("CORP_CODE")) & " AND SECTYPE_CODE = " & CInt(.Item("SECTYPE_CODE")) &
                " AND SECTION_CODE = " & CInt(.Item("SECTION_CODE"))
        End With
    End Function

End Module
