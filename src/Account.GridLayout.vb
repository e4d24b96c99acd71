' Sets up the Account form's screen layout. The form is rescaled in proportion to its window size.
' subDataGridViewMenu rebuilds a DataGridView over a DataTable of slip lines: it adds unbound
' button and label columns and bound text columns, then fills each row from that row's flags. On
' each resize, SizeChanged divides the new client size by the stored originalSize and then
' overwrites originalSize, so the scaling is applied step by step rather than from one fixed
' design size. Any error while building the grid is shown in a modal MessageFormBox instead of
' being thrown to the caller.
Option Strict Off
Imports System.Runtime.InteropServices
Imports System.IO.Ports      'シリアル通信ライブラリー
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports ClosedXML
Imports ClosedXML.Excel
Imports System.Data.SqlServerCe
Imports ZXing

Partial Public Class Account
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Scales every top-level control and its font by the change in client size since the last
    ''' resize. For example, going from 800x600 to 1000x750 gives ratios of 1.25 each way, so a 10
    ''' pt font becomes 12.5 pt. Control.Scale also moves and resizes each control's children.
    ''' </summary>
    Private Sub Account_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged


        ' Layout is suspended so the controls are not laid out again after each single control is
        ' rescaled; ResumeLayout below applies everything in one pass.
        Me.SuspendLayout()

        ' A minimized window has an empty client area, which would give a zero ratio and shrink
        ' every control to nothing, so scaling is skipped until the window is restored.
        If WindowState <> FormWindowState.Minimized Then
            Dim widthRatio As Single = CSng(ClientSize.Width / originalSize.Width)
            Dim heightRatio As Single = CSng(ClientSize.Height / originalSize.Height)
            Dim scaleRatio As SizeF = New SizeF(widthRatio, heightRatio)

            For Each cnt As Control In Controls
                ' With IntegralHeight on, list and combo boxes snap to a whole number of items, so
                ' the scaled height would drift from the form's ratio; turning it off keeps the
                ' exact scaled size.
                If TypeOf cnt Is ListBox Then TryCast(cnt, ListBox).IntegralHeight = False
                If TypeOf cnt Is ComboBox Then TryCast(cnt, ComboBox).IntegralHeight = False
                ' Font size follows only the height ratio, so a window stretched just sideways
                ' keeps its text size while the controls get wider.
                Dim fontSize As Single = cnt.Font.Size * scaleRatio.Height
                cnt.Font = New Font(cnt.Font.FontFamily, fontSize, cnt.Font.Style, cnt.Font.Unit)
                cnt.Scale(scaleRatio)
            Next

            ' The current size becomes the new base, so the next resize is measured against this
            ' one; skipping this line would apply the full ratio again on top of the scale already
            ' applied.
            originalSize = ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub Account_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd


    End Sub

    '----------------------------------------------------------------------------------------
    '   データグリッドリセット
    '
    '
    '
    '----------------------------------------------------------------------------------------
    Private Sub subDataGridViewMenu(DGV As DataGridView, dt As DataTable)

        ' Clears and rebuilds the grid's columns, binds dt, styles the grid, and fills each row's
        ' unbound cells from the same-index DataRow. dt must contain RTAX_TARGET, TO_TARGET,
        ' DISPLAY_KBN, ACTIVATION_FLG, SET_FLG, GROUP_NO, GUEST_NAME and STAFF_NAME, besides the
        ' bound MULTI_NAME, QUANTITY, AMOUNT and END_TIME.
        Try

            Dim colTX As New DataGridViewTextBoxColumn
            Dim colBT As New DataGridViewButtonColumn

            With DGV


                '　■□データグリッド☆彡

                '　列を消す前に表を外す（Mono では、セルを押した後に列だけ消すと消えた列のセルが描かれて画面が落ちる）
                .DataSource = Nothing
                .Columns.Clear()
                ' With automatic generation off, only the columns added below appear; the table's
                ' other fields stay hidden even though the row loop still reads them.
                .AutoGenerateColumns = False
                ' The table is bound before the columns exist; bound columns added later pick up
                ' their values through DataPropertyName, and unbound columns keep the values
                ' written into them in the row loop.
                .DataSource = dt

                '細長い小さなダミーのボタンを作る
                colBT = New DataGridViewButtonColumn
                ' Each button shows its own cell value, not the column text, so the row loop can
                ' give each row a different caption or a blank one.
                colBT.UseColumnTextForButtonValue = False
                colBT.Name = "BUTTON"
                colBT.HeaderText = ""
                .Columns.Add(colBT)

                '細長い小さなダミーのボタンを作る
                colBT = New DataGridViewButtonColumn
                colBT.UseColumnTextForButtonValue = False
                colBT.Name = "BUTTON_ACT1"
                colBT.HeaderText = ""
                .Columns.Add(colBT)

                '細長い小さなダミーのボタンを作る
                colBT = New DataGridViewButtonColumn
                colBT.UseColumnTextForButtonValue = False
                colBT.Name = "BUTTON_ACT2"
                colBT.HeaderText = ""
                .Columns.Add(colBT)

                '細長い小さなダミーのボタンを作る
                colBT = New DataGridViewButtonColumn
                colBT.UseColumnTextForButtonValue = False
                colBT.Name = "BUTTON_ACT3"
                colBT.HeaderText = ""
                .Columns.Add(colBT)

                '細長い小さなダミーのボタンを作る
                colBT = New DataGridViewButtonColumn
                colBT.UseColumnTextForButtonValue = False
                colBT.Name = "BUTTON_TO"
                ' Unlike the other button columns, this one has a header caption.
                colBT.HeaderText = "T/O"
                .Columns.Add(colBT)

                '軽減税率
                colTX = New DataGridViewTextBoxColumn
                colTX.Name = "TAX"
                colTX.HeaderText = "税"
                .Columns.Add(colTX)

                ' Unbound column filled per row with the guest name, the staff name or both,
                ' depending on DISPLAY_KBN.
                colTX = New DataGridViewTextBoxColumn
                colTX.Name = "GUEST_STAFF"
                colTX.HeaderText = "会員/担当"
                .Columns.Add(colTX)

                '商品名（表示名）
                colTX = New DataGridViewTextBoxColumn
                ' DataPropertyName binds this column to the table field of the same name.
                colTX.DataPropertyName = "MULTI_NAME"
                colTX.Name = "MULTI_NAME"
                colTX.HeaderText = "品 名"
                .Columns.Add(colTX)

                '数量
                colTX = New DataGridViewTextBoxColumn
                colTX.DataPropertyName = "QUANTITY"
                colTX.Name = "QUANTITY"
                colTX.HeaderText = "数量"
                .Columns.Add(colTX)

                '金額
                colTX = New DataGridViewTextBoxColumn
                colTX.DataPropertyName = "AMOUNT"
                colTX.Name = "AMOUNT"
                colTX.HeaderText = "金 額"
                .Columns.Add(colTX)

                colTX = New DataGridViewTextBoxColumn
                colTX.DataPropertyName = "END_TIME"
                colTX.Name = "END_TIME"
                colTX.HeaderText = "終了"
                .Columns.Add(colTX)

                ' Same navy as the default cell background, so the empty space below the last row
                ' blends with the rows.
                .BackgroundColor = Color.FromArgb(13, 23, 74)

                ' Visual styles must be off for the custom header colors and fonts below to be
                ' drawn.
                .EnableHeadersVisualStyles = False

                .ColumnHeadersVisible = True
                ' The header height is only kept when the size mode is not automatic, so resizing
                ' is enabled while the 30 px height is set. It is then locked with DisableResizing
                ' further down.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30 'ヘッダーヒッダー高さ px

                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                ' The selection back color matches the normal header color so headers do not light
                ' up when a row is selected.
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' Read-only stops editing of the cells, but button cells can still be clicked.
                .ReadOnly = True
                .RowHeadersVisible = False '　行のヘッダー項目はいらん
                .AllowUserToAddRows = False '新規データ行の追加不可
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both
                ' Full-row, single selection means one click highlights one whole slip line in
                ' green.
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Cursor = Cursors.Hand

                ' #----------- .Columns("BUTTON") # ----------------------------------------------------

                .Columns("BUTTON").Width = 45
                .Columns("BUTTON").Visible = True
                ' Sorting is off for every column because the row loop and any later code pairs
                ' grid row i with dt.Rows(i); a user sort would break that pairing.
                .Columns("BUTTON").SortMode = DataGridViewColumnSortMode.NotSortable '　ソート不可能
                .Columns("BUTTON").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUTTON").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' #----------- .Columns("BUTTON_ACT1") # ----------------------------------------------------

                .Columns("BUTTON_ACT1").Width = 45
                .Columns("BUTTON_ACT1").Visible = True
                .Columns("BUTTON_ACT1").SortMode = DataGridViewColumnSortMode.NotSortable '　ソート不可能
                .Columns("BUTTON_ACT1").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT1").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUTTON_ACT1").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' #----------- .Columns("BUTTON_ACT2") # ----------------------------------------------------

                .Columns("BUTTON_ACT2").Width = 45
                .Columns("BUTTON_ACT2").Visible = True
                .Columns("BUTTON_ACT2").SortMode = DataGridViewColumnSortMode.NotSortable '　ソート不可能
                .Columns("BUTTON_ACT2").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT2").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUTTON_ACT2").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' #----------- .Columns("BUTTON_ACT3") # ----------------------------------------------------

                .Columns("BUTTON_ACT3").Width = 45
                .Columns("BUTTON_ACT3").Visible = True
                .Columns("BUTTON_ACT3").SortMode = DataGridViewColumnSortMode.NotSortable '　ソート不可能
                .Columns("BUTTON_ACT3").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT3").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUTTON_ACT3").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_ACT3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' #----------- .Columns("BUTTON_TO") # ----------------------------------------------------

                .Columns("BUTTON_TO").Width = 45
                .Columns("BUTTON_TO").Visible = True
                .Columns("BUTTON_TO").SortMode = DataGridViewColumnSortMode.NotSortable '　ソート不可能
                .Columns("BUTTON_TO").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_TO").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("BUTTON_TO").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("BUTTON_TO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' #----------- .Columns("TAX") # ----------------------------------------------------

                .Columns("TAX").Width = 30
                .Columns("TAX").Visible = True
                .Columns("TAX").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("TAX").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("TAX").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("TAX").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("TAX").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Wrapping lets longer text in this narrow column spill onto a second line instead
                ' of being cut off.
                .Columns("TAX").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' #----------- .Columns("GUEST_STAFF") # ----------------------------------------------------

                .Columns("GUEST_STAFF").Width = 250
                .Columns("GUEST_STAFF").Visible = True
                .Columns("GUEST_STAFF").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("GUEST_STAFF").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("GUEST_STAFF").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("GUEST_STAFF").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("GUEST_STAFF").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Lines of the form guest/staff can be long, so they wrap within the 250 px width.
                .Columns("GUEST_STAFF").DefaultCellStyle.WrapMode = DataGridViewTriState.True


                ' #----------- .Columns("MULTI_NAME") # ----------------------------------------------------

                .Columns("MULTI_NAME").Width = 205
                .Columns("MULTI_NAME").Visible = True
                .Columns("MULTI_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("MULTI_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("MULTI_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("MULTI_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("MULTI_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("MULTI_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True


                ' #----------- .Columns("QUANTITY") # ----------------------------------------------------

                .Columns("QUANTITY").Width = 50
                .Columns("QUANTITY").Visible = True
                .Columns("QUANTITY").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("QUANTITY").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("QUANTITY").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("QUANTITY").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                ' "F1" shows one decimal place, so a quantity of 2 shows as 2.0 and 1.5 as 1.5.
                .Columns("QUANTITY").DefaultCellStyle.Format = "F1"
                .Columns("QUANTITY").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                ' #----------- .Columns("AMOUNT") # ----------------------------------------------------

                .Columns("AMOUNT").Width = 90
                .Columns("AMOUNT").Visible = True
                .Columns("AMOUNT").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("AMOUNT").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("AMOUNT").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("AMOUNT").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                ' "C" formats with the current culture's currency symbol and grouping.
                .Columns("AMOUNT").DefaultCellStyle.Format = "C"
                .Columns("AMOUNT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' #----------- .Columns("END_TIME") # ----------------------------------------------------

                .Columns("END_TIME").Width = 55
                .Columns("END_TIME").Visible = True
                .Columns("END_TIME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("END_TIME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("END_TIME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("END_TIME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                ' "HH:mm" shows a 24-hour time, so an end time of 9:05 PM shows as 21:05.
                .Columns("END_TIME").DefaultCellStyle.Format = "HH:mm"
                .Columns("END_TIME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                'データグリッドにデータがある場合、各行の表示を設定する。
                If .Rows.Count <> 0 Then

                    ' Assumes the grid rows are in the same order as dt.Rows, which holds because
                    ' columns cannot be sorted and no filter is applied here.
                    For i = 0 To .Rows.Count - 1

                        '初期値
                        .Rows(i).Height = 30

                        .Rows(i).Cells("BUTTON").Value = "詳細"
                        ' With Option Strict Off these comparisons are late-bound, so the flag
                        ' fields may be any numeric type that compares equal to 1.
                        If dt.Rows(i)("RTAX_TARGET") = 1 Then
                            .Rows(i).Cells("TAX").Value = "軽"
                        Else
                            .Rows(i).Cells("TAX").Value = ""
                        End If

                        ' A T/O line is always marked as reduced-tax, overriding whatever
                        ' RTAX_TARGET set just above.
                        If dt.Rows(i)("TO_TARGET") = 1 Then
                            .Rows(i).Cells("BUTTON_TO").Value = "T"
                            .Rows(i).Cells("TAX").Value = "軽"
                        Else
                            .Rows(i).Cells("BUTTON_TO").Value = ""
                        End If

                        ' DISPLAY_KBN chooses which action buttons and which names a row gets. Any
                        ' value other than 1, 2 or 3 leaves those cells unset.
                        Select Case dt.Rows(i)("DISPLAY_KBN")

                            ' For example, a row with DISPLAY_KBN 1 gets the captions 延長, 半延 and
                            ' 指名 and shows only GUEST_NAME.
                            Case Is = 1 '会計の場合
                                .Rows(i).Cells("BUTTON_ACT1").Value = "延長"
                                .Rows(i).Cells("BUTTON_ACT2").Value = "半延"
                                .Rows(i).Cells("BUTTON_ACT3").Value = "指名"
                                .Rows(i).Cells("GUEST_STAFF").Value = dt.Rows(i)("GUEST_NAME")

                            Case Is = 2 '会員

                                .Rows(i).Cells("BUTTON_ACT1").Value = ""
                                .Rows(i).Cells("BUTTON_ACT2").Value = ""
                                .Rows(i).Cells("BUTTON_ACT3").Value = ""
                                ' Joined with a slash, so guest A and staff B show as "A/B".
                                .Rows(i).Cells("GUEST_STAFF").Value = dt.Rows(i)("GUEST_NAME") & "/" & dt.Rows(i)("STAFF_NAME")

                            Case Is = 3 'メニュー情報
                                'SET含む

                                If dt.Rows(i)("SET_FLG") = 1 Then
                                    'SETオプションの場合
                                    .Rows(i).Cells("BUTTON_ACT1").Value = ""
                                    .Rows(i).Cells("BUTTON_ACT2").Value = ""
                                    .Rows(i).Cells("BUTTON_ACT3").Value = ""
                                    .Rows(i).Cells("GUEST_STAFF").Value = dt.Rows(i)("GUEST_NAME")
                                ElseIf dt.Rows(i)("GROUP_NO") = 0 Then
                                    .Rows(i).Cells("BUTTON_ACT1").Value = "＋１"
                                    .Rows(i).Cells("BUTTON_ACT2").Value = ""
                                    .Rows(i).Cells("BUTTON_ACT3").Value = ""
                                    .Rows(i).Cells("GUEST_STAFF").Value = dt.Rows(i)("STAFF_NAME")
                                Else
                                    .Rows(i).Cells("BUTTON_ACT1").Value = ""
                                    .Rows(i).Cells("BUTTON_ACT2").Value = ""
                                    .Rows(i).Cells("BUTTON_ACT3").Value = ""
                                    .Rows(i).Cells("GUEST_STAFF").Value = dt.Rows(i)("STAFF_NAME")
                                End If
                        End Select

                        ' Active rows are drawn in royal blue. Both row-level voids (9) and
                        ' whole-slip voids (19) are drawn in red. Any other value keeps the navy
                        ' default.
                        Select Case dt.Rows(i)("ACTIVATION_FLG")
                            Case 1 '有効

                                .Rows(i).DefaultCellStyle.BackColor = Color.RoyalBlue

                            Case 9 '削除　取消済み'VOID
                                .Rows(i).DefaultCellStyle.BackColor = Color.Red

                            Case Is = 19  '伝票全体の取消（VOID)   9は行取消（VOID）
                                .Rows(i).DefaultCellStyle.BackColor = Color.Red

                        End Select

                    Next

                End If

                ' Once there are more than 17 rows, the grid scrolls so the newest rows are in
                ' view. For example, 20 rows gives a first index of 4, which shows rows 4 to 19.
                ' With 17 rows or fewer the scroll position is left alone.
                If .Rows.Count > 17 Then

                    .FirstDisplayedScrollingRowIndex = .Rows.Count - 16

                End If

                ' Binding selects the first row by default; clearing the selection and the current
                ' cell leaves no row highlighted until the user clicks one.
                .ClearSelection() '選択行なしとする
                .CurrentCell = Nothing

            End With
        Catch ex As Exception

            ' ErrorToString with no argument returns the message of the error most recently
            ' recorded by the Visual Basic runtime.
            Dim ErrorString = ErrorToString()

            Dim msgfrm As New MessageFormBox
            With msgfrm
                .MessageText = ErrorString
                .MessageMode = 0
                ' The dialog is modal, so the method does not return until the message is
                ' dismissed; it is then closed and disposed here because it was created here.
                .ShowDialog()
                .Close()
                .Dispose()
            End With

        End Try

    End Sub
End Class
