''' <summary>
''' This form lets staff pair an item with one or more staff members: on load it reads staff grades,
''' items and staff into the shared dataset ds, then binds the item list to DataGridView1 and the
''' staff list to DataGridView2. Unless ACT_MODE is 1, the staff query is narrowed to people whose
''' grade row shows them as started and not yet ended. Clicking a staff row turns it green, and that
''' colour is the state Button1 reads when it calls NominateAdd for each pairing of the selected
''' item with a green staff row. Load stores the client size in originalSize, and SizeChanged then
''' scales controls and fonts against it. Paint records the screen DPI only once.
''' </summary>
Public Class NominateSelectList
    ''' <summary>
    ''' Baseline client size for rescaling. SizeChanged divides the current size by it and then
    ''' replaces it, so each resize is relative to the previous size, not to the design size.
    ''' </summary>
    Dim originalSize As Size

    '  スクリーン系
    Private graphicsDpi As Integer
    ''' <summary>
    ''' Set from graphicsDpi in Paint. For any DPI other than 96, 120, 144 or 192 it keeps its
    ''' default of 0.
    ''' </summary>
    Private dpiPercent As Integer

    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String

    ''' <summary>
    ''' Holds height divided by width, despite the name. For example, 1920x1080 gives 0.5625 here
    ''' and 1.777… in aspectHeightFirst.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' Becomes True after the first Paint. It is never reset, so DPI is captured once per form
    ''' instance.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' 1 lists every staff member with STAFF_FLG = 1. Any other value limits the list to staff with
    ''' an open shift in DataStaffGrade.
    ''' </summary>
    Public ACT_MODE As Integer = 0

    ''' <summary>
    ''' TABLE_NO through QUANTITY are passed unchanged to every NominateAdd call in Button1, so the
    ''' caller must set them before showing the form.
    ''' </summary>
    Public TABLE_NO As Integer
    Public ENTRY_TIME As Date
    Public CUSTOMER_CODE As Integer
    Public CUSTOMER_NAME As String
    Public DEFAULT_MINUTE As Integer
    Public QUANTITY As Double
    '
    '   モニタの実解像度を取得
    '
    Private Sub prc_Get_MonitorResolution()
        ' Uses the primary screen's pixel bounds, not the screen the form is on.
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        Me.aspectWidthFirst = monitorHeight / monitorWidth
        Me.aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    '
    '   解像度によるアスペクト比を算出
    '
    Private Sub prc_Get_AspectRatio()
        Dim aspectW As Single

        ' Integer division here yields a Double that is rounded to Single. For example, 1080/1920
        ' gives 0.5625 and becomes "16 : 9", while 768/1366 matches no case and falls to Case
        ' Else.
        aspectW = monitorHeight / monitorWidth

        ' The cases compare for exact equality. Only resolutions whose rounded ratio equals a
        ' listed constant get a named ratio, and every other ratio becomes its numeric text.
        Select Case aspectW
            Case 0.75
                aspectRatio = "4 : 3"

            Case 0.8F
                aspectRatio = "5 : 4"

            Case 0.5625
                aspectRatio = "16 : 9"

            Case 0.625
                aspectRatio = "16 : 10"

            Case Else
                aspectRatio = aspectW.ToString
        End Select
    End Sub
    ''' <summary>
    ''' Screen values are gathered first, and the baseline size is captured before any data loading,
    ''' so SizeChanged always has a non-zero originalSize to divide by.
    ''' </summary>
    Private Sub NominateSelectList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '''''''''''''''''''''''''''''''''''''''''
        '   スクリーン
        '''''''''''''''''''''''''''''''''''''''''
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        Me.originalSize = Me.ClientSize
        '''''''''''''''''''''''''''''''''''''''''

        Dim DB As New InterfaceMulti
        Dim SQL As String = ""
        Dim WHR As String = ""
        Dim RetCode As Integer

        ' Any exception here is shown to staff, leaving the dialog open with whatever grids were
        ' already bound.
        Try
            SQL = "SELECT *"
            SQL += " FROM DataStaffGrade"
            ' The DataUser and DataControl tables in ds must already hold a row 0. If one is
            ' missing, the exception lands in the Catch below before any grid is bound.
            SQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQL += " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            ' A return of -1 leaves Load quietly with the grids unbound. Return codes other than 0
            ' and -1 fall through and loading continues.
            RetCode = DB.DataBaseRead(SQL, ds, "DataStaffGrade", -1, False, 0)
            Select Case RetCode
                Case = 0

                Case = -1
                    Exit Sub
            End Select

            ' " AND (" works as a sentinel, so the loop can tell whether any staff code has been
            ' appended yet.
            WHR = " AND ("

            Select Case ACT_MODE
                Case 1
                    WHR = ""

                Case Else

                    ' A staff member counts when STAFF_FLG is 1, START_TIME is set and END_TIME is
                    ' null. For example, if codes 3 and 7 qualify, WHR becomes " AND ( STAFF_CODE
                    ' = 3 OR STAFF_CODE = 7 )".
                    For Each r As DataRow In ds.Tables("DataStaffGrade").Rows
                        If r("STAFF_FLG") = 1 Then
                            If Not IsDBNull(r("START_TIME")) Then
                                If IsDBNull(r("END_TIME")) Then
                                    If WHR = " AND (" Then
                                        WHR = WHR & " STAFF_CODE = " & r("STAFF_CODE")
                                    Else
                                        WHR = WHR & " OR STAFF_CODE = " & r("STAFF_CODE")
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' When no one qualifies, the STAFF_CODE = 0 condition keeps the query
                    ' well-formed. The list is then empty unless a staff row with code 0 exists.
                    If WHR = " AND (" Then
                        WHR = " AND STAFF_CODE = 0"
                    Else
                        WHR = WHR & " )"
                    End If
            End Select


            SQL = "SELECT * FROM MasterItem"
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQL = SQL & " AND DISPLAY_KBN = 2"
            SQL = SQL & " ORDER BY ITEM_CODE"
            RetCode = DB.DataBaseRead(SQL, ds, "MasterItem", -1, False, 0)
            Select Case RetCode
                Case = 0

                Case = -1
                    Exit Sub
            End Select

            SQL = "SELECT * FROM MasterStaff"
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQL = SQL & " AND STAFF_FLG = 1"
            ' WHR is empty in mode 1, so every staff row with STAFF_FLG = 1 for the section is
            ' returned.
            SQL = SQL & WHR
            SQL = SQL & " ORDER BY STAFF_CODE"
            RetCode = DB.DataBaseRead(SQL, ds, "MasterStaff", -1, False, 0)
            Select Case RetCode
                Case = 0

                Case = -1
                    Exit Sub
            End Select

            ' Both grids are bound only after all three reads return without an early exit.
            subDataGridViewItemList(Me.DataGridView1, ds.Tables("MasterItem"))
            subDataGridViewStaffList(Me.DataGridView2, ds.Tables("MasterStaff"))

        Catch ex As Exception

            ' The modal message box blocks until it is dismissed and is then disposed. The form
            ' stays open afterwards.
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0

                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub
    Private Sub NominateSelectList_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Paintの中でPaintGraphicsのDPIを取得すると
        '   書き込みの範囲が標準(96dpi)ならば、書き込み処理は１度だけ行われるが
        '   書き込みの範囲が標準以外ならば複数回(＊)呼び出されるので注意が必要です。
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '   複数回呼び出された場合は、初回のみ処理する。２回目以降は無視する。
        If Me.isIgnoreEvent Then Exit Sub

        '   PaintGraphicsからDPIを取得します
        Me.graphicsDpi = e.Graphics.DpiX

        ' Maps the Graphics DPI to a scale percentage, where 96 dpi is 100%.
        Select Case Me.graphicsDpi

            Case 96
                '   標準
                Me.dpiPercent = 100
            Case 120
                '   大
                Me.dpiPercent = 125
            Case 144
                '   特大
                Me.dpiPercent = 150
            Case 192
                '   最大
                Me.dpiPercent = 200

            Case Else
                '   未定義の値は設定しない
        End Select

        '   ここで複数回の呼応出しを抑止します。
        Me.isIgnoreEvent = True

    End Sub

    Private Sub NominateSelectList_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        '''
        '''     フォームコントロールの表示サイズを適正に再設定するための処理
        '''
        '''     フォームコントロールの表示レイアウトが初動作成時と変わらないように
        '''     最大⇒通常、通常⇒最大、のループで試してください。
        '''
        '''     Textプロパティのフォント名に "MS UI Gothic" を使う場合は
        '''     フォームのSizeGripStyleプロパティは "Show" に設定必須です。
        '''     " MS Pゴシック "で、SizeGripStyleプロパティは "hide" でも動作します。
        '''
        '''     96  FontFamilyプロパティに指定されたフォントファミリの全てのフォントスタイルで
        '''         文字の高さの標準値を返す。通常は 96dpi が設定されます。
        '''
        '''     PaintEventArgs.Graphicsの中では、DpiXプロパティ と DpiYプロパティは同じ値です。
        '''
        '''     フォームコントロールに設定しているフォントサイズは、最大化以外は変化しないが
        '''     Graphicsのフォントサイズは、Windowsのスクリーン設定に応じた値に変化する。
        '''     例として下の値は環境にて異なる可能性があります。
        '''
        Me.SuspendLayout()

        Dim rx As Single
        Dim ry As Single
        Dim r As SizeF

        ' A minimized form has a zero client size. Scaling by that would shrink every control to
        ' nothing and store a zero baseline, and the next ratio would then divide by zero.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Ratio against the last recorded size. For example, going from 800x600 to 1000x750
            ' gives rx = ry = 1.25.
            rx = CSng(Me.ClientSize.Width / Me.originalSize.Width)
            ry = CSng(Me.ClientSize.Height / Me.originalSize.Height)

            r = New SizeF(rx, ry)

            ' Only direct children of the form are visited. Control.Scale also scales each child's
            ' own child controls.
            For Each c As Control In Me.Controls

                If TypeOf c Is ListBox Then
                    ' Turning IntegralHeight off lets list and combo boxes take the exact scaled
                    ' height instead of snapping to whole item rows.
                    CType(c, ListBox).IntegralHeight = False
                End If

                If TypeOf c Is ComboBox Then
                    CType(c, ComboBox).IntegralHeight = False
                End If

                '   フォントサイズの再計算
                Dim iFontSize As Single = c.Font.Size * r.Height
                c.Font = New System.Drawing.Font(c.Font.FontFamily, iFontSize, c.Font.Style, c.Font.Unit)

                c.Scale(r)
            Next

            ' The new size becomes the next baseline, so ratios from successive resizes compound,
            ' and Single rounding can build up over many resizes.
            Me.originalSize = Me.ClientSize
        End If

        Me.ResumeLayout()
    End Sub

    Private Sub NominateSelectList_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    ''' <summary>
    ''' Binds the staff table with a single STAFF_NAME column. The Try block reports any failure in
    ''' a message box instead of stopping the caller's load.
    ''' </summary>
    Private Sub subDataGridViewStaffList(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim ColumnHeader As New DataGridViewTextBoxColumn

            With DGV
                ' Clearing columns and turning off auto-generation before binding keeps only the
                ' hand-built column and prevents duplicates if this method runs again.
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                '''''''''''''''''''''''''''''
                '   ヘッダー設定
                '''''''''''''''''''''''''''''
                '   キャスト名
                ColumnHeader = New DataGridViewTextBoxColumn
                ColumnHeader.DataPropertyName = "STAFF_NAME"
                ColumnHeader.Name = "STAFF_NAME"
                ColumnHeader.HeaderText = "キャスト"
                .Columns.Add(ColumnHeader)

                '''''''''''''''''''''''''''''
                '   ヘッダー
                '''''''''''''''''''''''''''''
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                ' ColumnHeadersHeight is applied while the mode is not AutoSize, and
                ' DisableResizing below then locks it at 30.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                '''''''''''''''''''''''''''''
                '   内容
                '''''''''''''''''''''''''''''
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False

                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Multiple selection is allowed here, but Button1 reads the green row colour set
                ' in DataGridView2_CellClick, not SelectedRows.
                .MultiSelect = True
                .Cursor = Windows.Forms.Cursors.Hand


                .Columns("STAFF_NAME").Width = 148
                .Columns("STAFF_NAME").Visible = True
                .Columns("STAFF_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("STAFF_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("STAFF_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("STAFF_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("STAFF_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("STAFF_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' Row heights are set once, after binding, so rows added to the table later keep
                ' the grid's default height.
                If .Rows.Count <> 0 Then
                    For ii As Integer = 0 To .Rows.Count - 1
                        .Rows(ii).Height = 30
                    Next
                End If

                ' Clears the selection the grid applies on binding. This starts no staff row as
                ' selected, though row colours are untouched.
                .ClearSelection()

            End With

        Catch ex As Exception

            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0

                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Same layout as the staff grid, bound to ITEM_NAME, except that only one row can be selected.
    ''' </summary>
    Private Sub subDataGridViewItemList(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim ColumnHeader As New DataGridViewTextBoxColumn

            With DGV
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                '''''''''''''''''''''''''''''
                '   ヘッダー設定
                '''''''''''''''''''''''''''''
                '   指名名
                ColumnHeader = New DataGridViewTextBoxColumn
                ColumnHeader.DataPropertyName = "ITEM_NAME"
                ColumnHeader.Name = "ITEM_NAME"
                ColumnHeader.HeaderText = "指名"
                .Columns.Add(ColumnHeader)

                '''''''''''''''''''''''''''''
                '   ヘッダー
                '''''''''''''''''''''''''''''
                .BackgroundColor = Color.FromArgb(13, 23, 74)
                .EnableHeadersVisualStyles = True
                .ColumnHeadersVisible = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                '''''''''''''''''''''''''''''
                '   内容
                '''''''''''''''''''''''''''''
                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False

                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' With single selection, Button1's outer loop runs at most once.
                .MultiSelect = False
                .Cursor = Windows.Forms.Cursors.Hand


                .Columns("ITEM_NAME").Width = 148
                .Columns("ITEM_NAME").Visible = True
                .Columns("ITEM_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ITEM_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ITEM_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("ITEM_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count <> 0 Then
                    For ii As Integer = 0 To .Rows.Count - 1
                        .Rows(ii).Height = 30
                    Next
                End If

                ' No item starts selected, so pressing Button1 before clicking an item makes no
                ' NominateAdd calls and still returns OK.
                .ClearSelection()

            End With

        Catch ex As Exception

            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0

                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Every selected item row is paired with every green staff row. For example, item row
            ' 2 with staff rows 0 and 4 green gives two calls, (2, 0) and (2, 4).
            For Each SelectRow As DataGridViewRow In DataGridView1.SelectedRows
                For iRow As Integer = 0 To DataGridView2.Rows.Count - 1
                    If DataGridView2.Rows(iRow).DefaultCellStyle.BackColor = Color.Green Then
                        ' Grid row indices are passed, not codes. Because the columns are not
                        ' sortable and the grids are bound straight to the tables, these indices
                        ' follow the table row order.
                        NominateAdd(TABLE_NO, ENTRY_TIME, SelectRow.Index, iRow, CUSTOMER_CODE, CUSTOMER_NAME, DEFAULT_MINUTE, QUANTITY)
                    End If
                Next
            Next
        Catch ex As Exception

            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0

                .ShowDialog()
                .Close()
                .Dispose()
            End With
            ' Leaving here skips setting DialogResult, so the form stays open. Any NominateAdd
            ' calls made before the exception have already run.
            Exit Sub
        End Try

        ' Setting DialogResult on a form shown modally closes it and returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            Dim r As Integer = e.RowIndex
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each click on a data row toggles its green marking and selection together. A header click
    ''' gives RowIndex -1 and is ignored.
    ''' </summary>
    Private Sub DataGridView2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellClick
        Try
            Dim r As Integer = e.RowIndex

            If r = -1 Then
                Exit Sub
            End If

            With CType(sender, DataGridView)
                If .Rows(r).DefaultCellStyle.BackColor = Color.Green Then
                    ' Color.Empty removes the row-level colour, so the row falls back to the
                    ' grid's default navy background.
                    .Rows(r).DefaultCellStyle.BackColor = Color.Empty
                    .Rows(r).Selected = False
                Else
                    ' Green is the marker Button1 checks, so this colour has to stay in step with
                    ' the comparison there.
                    .Rows(r).DefaultCellStyle.BackColor = Color.Green
                    .Rows(r).Selected = True
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub
End Class
