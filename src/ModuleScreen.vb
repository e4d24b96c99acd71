''' <summary>
''' Pieces that the list screens share: scaling on resize, the period buttons (今日・全期・前期・後期),
''' the entry dialogs for a field, the look of a list grid, the message box and the store filter.
''' </summary>
Public Module ModuleScreen

    '　最初の描画時だけ DPI とその百分率（96・120・144・192 以外は今の値のまま）を取る
    Public Sub FirstPaintDpi(ByVal g As Graphics, ByRef GraphicsDpi As Integer, ByRef DpiPercent As Integer, ByRef IsIgnoreEvent As Boolean)
        ' The flag is passed by reference and set at the end, so only the first call reads the DPI
        ' and every later paint returns here at once.
        If IsIgnoreEvent Then Exit Sub
        GraphicsDpi = CInt(g.DpiX)
        ' There is no Case Else. An unlisted DPI such as 110 still updates GraphicsDpi but leaves
        ' DpiPercent at the value the caller already held.
        Select Case GraphicsDpi
            Case 96 : DpiPercent = 100
            Case 120 : DpiPercent = 125
            Case 144 : DpiPercent = 150
            Case 192 : DpiPercent = 200
        End Select
        ' The flag is set even when the DPI matched none of the four cases, so an unlisted DPI is
        ' never read a second time.
        IsIgnoreEvent = True
    End Sub

    '　前回の大きさとの比で直下のコントロールとフォントを拡大縮小し、基準を今の大きさにする
    '　（Load が基準を決めるまでは何もしない：Load 前の自動スケーリングはコントロールも縮めている）
    Public Sub ScaleControls(ByVal f As Form, ByRef OriginalSize As Size)
        ' An empty OriginalSize means Load has not set the base yet, and it would also make both
        ' ratios divide by zero. A minimized form is skipped so the size it has while minimized
        ' never becomes the base.
        If f.WindowState = FormWindowState.Minimized OrElse OriginalSize.IsEmpty Then Exit Sub
        f.SuspendLayout()
        ' Width and height get separate ratios. Growing an 800×600 base to 1000×750 gives 1.25 on
        ' both axes, while 1000×600 gives 1.25 and 1.0.
        Dim scale As New SizeF(CSng(f.ClientSize.Width / OriginalSize.Width), CSng(f.ClientSize.Height / OriginalSize.Height))
        ' Only the form's direct children are visited. Control.Scale also moves and sizes each
        ' child's own children, but their fonts change only where they inherit the parent's font.
        For Each ctrl As Control In f.Controls
            '　ListBox・ComboBox は IntegralHeight を切らないと文字が欠ける
            If TypeOf ctrl Is ListBox Then CType(ctrl, ListBox).IntegralHeight = False
            If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).IntegralHeight = False
            ' The font follows the height ratio alone, so widening a form without making it taller
            ' leaves the text as it was. A 12-point font times 1.25 becomes 15, and family, style
            ' and unit are kept.
            ctrl.Font = New Font(ctrl.Font.FontFamily, ctrl.Font.Size * scale.Height, ctrl.Font.Style, ctrl.Font.Unit)
            ctrl.Scale(scale)
        Next
        ' Re-basing after each call makes the next ratio relative to this size. Going from 800 to
        ' 1000 scales by 1.25, and going back to 800 then scales by 0.8.
        OriginalSize = f.ClientSize
        f.ResumeLayout()
    End Sub

    '　期間の区分（0:今日 1:全期 2:前期 3:後期）を開始日・終了日（yyyyMMdd）から決める
    Public Function PeriodOf(ByVal DayFrom As Integer, ByVal DayTo As Integer) As Integer
        ' The tests run in order, so a single day is 0 even when it falls on day 15 or 16. A range
        ' ending on day 15 gives 2, one starting on day 16 gives 3, and anything else, such as a
        ' whole month, gives 1.
        If DayFrom = DayTo Then Return 0
        If DayTo Mod 100 = 15 Then Return 2
        If DayFrom Mod 100 = 16 Then Return 3
        Return 1
    End Function

    '　押された期間ボタンを緑にし、ほかを元の色に戻す（Buttons は今日・全期・前期・後期の順）
    Public Sub PeriodColor(ByVal Period As Integer, ByVal ParamArray Buttons() As Control)
        For i As Integer = 0 To Buttons.Length - 1
            ' Assigning Nothing gives Color.Empty, so the button takes its default back colour
            ' again. A Period of -1, or one past the last button, leaves every button uncoloured.
            Buttons(i).BackColor = If(i = Period, Color.Green, Nothing)
        Next
    End Sub

    '　期間ボタンが押されたとき：色を変え、From ボタンの年月から開始日・終了日を書く（今日は営業日）
    Public Sub PeriodSelect(ByVal Pressed As Object, ByVal ButtonFrom As Control, ByVal ButtonTo As Control, ByVal ParamArray Buttons() As Control)
        ' IndexOf compares by reference, so Pressed must be one of the Buttons themselves. When it
        ' is not found, period is -1: no button is coloured and the whole month is written, as for
        ' 1.
        Dim period As Integer = Array.IndexOf(Buttons, Pressed)
        PeriodColor(period, Buttons)
        ' Removing the slashes from yyyy/MM/dd text and keeping six characters leaves the year and
        ' month. Appending 01 and formatting as 0000/00/00 gives CDate the first of that month.
        ' Text that does not start with a year and month makes CInt or CDate throw.
        Dim first As Date = CDate(CInt(Mid(Replace(ButtonFrom.Text, "/", ""), 1, 6) & "01").ToString("0000/00/00"))
        Dim dayFrom As Date = first
        ' One month ahead, less one day, gives the month's last day whatever its length, so 全期
        ' covers 28 to 31 days.
        Dim dayTo As Date = first.AddMonths(1).AddDays(-1)
        Select Case period
            Case 0
                ' 今日 ignores the month shown on ButtonFrom and uses the business day, formatted
                ' the same way as a yyyyMMdd number.
                dayFrom = CDate(BUSINESS_TODAY(ds).ToString("0000/00/00"))
                dayTo = dayFrom
            Case 2
                ' Day 1 plus 14 is day 15, and plus 15 (below) is day 16. These are the days
                ' PeriodOf tests, so PeriodOf on the written dates returns the pressed period.
                dayTo = first.AddDays(14)
            Case 3
                dayFrom = first.AddDays(15)
        End Select
        ' Writing back in yyyy/MM/dd keeps the text in the form the parse above expects on the
        ' next press.
        ButtonFrom.Text = dayFrom.ToString("yyyy/MM/dd")
        ButtonTo.Text = dayTo.ToString("yyyy/MM/dd")
    End Sub

    '　日付（WithTime で日時）入力：確定で True、クリアで Value = Nothing と True、それ以外は False
    Public Function EntryDateValue(ByVal Label As String, ByRef Value As Date, Optional ByVal WithTime As Boolean = False) As Boolean
        ' The dialog is held as Object so that either form's ENTRY_LABEL and ENTRY_DATE are
        ' reached by late binding. The CType to Form gives If a common type.
        Dim dialog As Object = If(WithTime, CType(New EntryTime, Form), New EntryDate)
        dialog.ENTRY_LABEL = Label
        dialog.ENTRY_DATE = Value
        Using CType(dialog, Form)
            Select Case CType(dialog, Form).ShowDialog()
                Case DialogResult.OK
                    Value = dialog.ENTRY_DATE
                    ' A date with time goes through DateTimeRound with 2. A date alone keeps only
                    ' its Date part, which drops any time the dialog held.
                    If WithTime Then DateTimeRound(2, Value) Else Value = Value.Date
                    Return True
                Case DialogResult.Abort
                    ' Nothing sets a Date to Date.MinValue. Clearing and confirming both return
                    ' True, so this value is how callers tell them apart.
                    Value = Nothing
                    Return True
            End Select
        End Using
        ' Cancel or any other result leaves Value as it was passed in.
        Return False
    End Function

    '　数値入力（確定のときだけ True）
    Public Function EntryNumValue(ByVal Label As String, ByRef Value As Double) As Boolean
        ' Value is written back only on OK. A cancelled dialog leaves the caller's number
        ' unchanged.
        Using dialog As New EntryNum With {.ENTRY_LABEL = Label, .ENTRY_NUM = Value}
            If dialog.ShowDialog() <> DialogResult.OK Then Return False
            Value = dialog.ENTRY_NUM
            Return True
        End Using
    End Function

    '　文字入力（確定のときだけ True）
    Public Function EntryStringValue(ByVal Label As String, ByRef Value As String) As Boolean
        Using dialog As New EntryString With {.ENTRY_LABEL = Label, .ENTRY_STRING = Value}
            If dialog.ShowDialog() <> DialogResult.OK Then Return False
            Value = dialog.ENTRY_STRING
            Return True
        End Using
    End Function

    '　一覧グリッドの共通の見た目（読取専用・行選択・並べ替えなし）で dt を表示する
    Public Sub ListGridStyle(ByVal DGV As DataGridView, ByVal dt As DataTable)
        With DGV
            ' With the columns cleared and auto-generation off, the grid shows no columns until
            ' the caller adds them with ListGridColumn.
            .Columns.Clear()
            .AutoGenerateColumns = False
            .DataSource = dt
            ' GridLookHand applies GridLook first, so its border, scrollbar, resizing and cursor
            ' settings sit on top of the shared look.
            GridLookHand(DGV)
            .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
            .RowTemplate.Height = 30
        End With
    End Sub

    '　一覧グリッドの色・見出し・選択（どの一覧も同じ）
    Public Sub GridLook(ByVal DGV As DataGridView)
        With DGV
            .BackgroundColor = Color.FromArgb(13, 23, 74)
            ' Header visual styles must be off, or the header colours set below are not drawn.
            .EnableHeadersVisualStyles = False
            .ColumnHeadersVisible = True
            .ColumnHeadersHeight = 30
            .ColumnHeadersDefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .DefaultCellStyle.SelectionBackColor = Color.Green
            .DefaultCellStyle.ForeColor = Color.White
            ' The cell back colour matches BackgroundColor, so the area below the last row blends
            ' with the rows.
            .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
            .ReadOnly = True
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
        End With
    End Sub

    '　GridLook に 見出しの罫線・折り返しなし・列幅の変更・スクロールバー・手のカーソルを加える
    Public Sub GridLookHand(ByVal DGV As DataGridView)
        GridLook(DGV)
        With DGV
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AllowUserToResizeColumns = True
            .ScrollBars = ScrollBars.Both
            .Cursor = Cursors.Hand
        End With
    End Sub

    '　一覧グリッドに列を足す（並べ替えなし：行の位置が表の行の位置のまま）
    Public Sub ListGridColumn(ByVal DGV As DataGridView, ByVal Name As String, ByVal Header As String, ByVal Width As Integer,
                              Optional ByVal Format As String = "", Optional ByVal Align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim column As New DataGridViewTextBoxColumn With {.DataPropertyName = Name, .Name = Name, .HeaderText = Header, .Width = Width,
                                                          .SortMode = DataGridViewColumnSortMode.NotSortable}
        column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        column.DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
        ' An empty Format leaves values in their default text form, while #,0 adds thousands
        ' separators.
        column.DefaultCellStyle.Format = Format
        column.DefaultCellStyle.Alignment = Align
        DGV.Columns.Add(column)
    End Sub

    '　列 "COLUMN|見出し|幅" または "COLUMN|見出し|幅|書式" の一覧に dt を表示する（顧客ボトル・会員の画面）
    Public Sub ListBind(ByVal DGV As DataGridView, ByVal dt As DataTable, ByVal ParamArray columns() As String)
        With DGV
            ' The old binding is dropped before the columns are cleared, and the table is bound
            ' only after the new columns exist, so each column takes its field by name.
            .DataSource = Nothing
            .Columns.Clear()
            .AutoGenerateColumns = False
            For Each column As String In columns
                ' A spec such as NAME|見出し|120|#,0 splits into name, header, width and format.
                ' Fewer than three parts throws on part(2), and a width that is not a number
                ' throws in CInt.
                Dim part() As String = column.Split("|"c)
                ListGridColumn(DGV, part(0), part(1), CInt(part(2)), If(part.Length > 3, part(3), ""))
            Next
            GridLook(DGV)
            .DefaultCellStyle.Font = New Font(GridDefaultFont, GridDefaultFontSize)
            .RowTemplate.Height = 30
            .DataSource = dt
            ' Binding selects the first row, and ClearSelection leaves nothing highlighted.
            .ClearSelection()
        End With
    End Sub

    '　メッセージを表示する（MessageMode 0:エラー 1:確認のみ 2:はい／いいえ）
    Public Function ShowMessage(ByVal Text As String, ByVal Mode As Integer) As DialogResult
        Using MessageForm As New MessageFormBox With {.MessageText = Text, .MessageMode = Mode}
            Return MessageForm.ShowDialog()
        End Using
    End Function

    '　表の条件（DataUser の会社・業態・店舗。CorpOnly は会社だけ）
    Public Function SectionWhere(Optional ByVal CorpOnly As Boolean = False) As String
        With GlobalInformation.ds.Tables("DataUser").Rows(0)
            ' Each code goes through CInt, so only an integer enters the SQL text and a
            ' non-numeric value throws. The leading space lets callers place the result right
            ' after a table name.
            If CorpOnly Then Return " WHERE CORP_CODE = " & CInt(.Item("CORP_CODE"))
            ' With codes 1, 2 and 3 this gives WHERE CORP_CODE = 1 AND SECTYPE_CODE = 2 AND
            ' SECTION_CODE = 3, and callers append further AND terms to it.
            Return " WHERE CORP_CODE = " & CInt(.Item("CORP_CODE")) & " AND SECTYPE_CODE = " & CInt(.Item("SECTYPE_CODE")) &
                " AND SECTION_CODE = " & CInt(.Item("SECTION_CODE"))
        End With
    End Function

End Module
