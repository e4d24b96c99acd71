''' <summary>
''' The period list the report screens 営業日報 (DailyReportList) and 勤務実績
''' (DailyWorkRecordReportList) share: From/To buttons, the period buttons, a grid of lines over a
''' grid of totals, Excel output and 戻る. Each report fills both grids in ListDisplay, through
''' ShowList, for the range on the date buttons.
''' </summary>
Public Class DailyPeriodList
    ''' <summary>
    ''' Set by the caller before the form is shown, as yyyyMMdd integers. Only Load reads them;
    ''' the range in use lives in the button text.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer

    '　Excel のシート名・ファイル名（画面名）
    Private ExcelName As String = ""

    Private Sub DailyPeriodList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ExcelName = Me.Text.Trim(" "c, "　"c)
            PeriodSet(BUSINESS_DAY_FROM, BUSINESS_DAY_TO)
            ListDisplay()
            Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grids for the range on ButtonFrom/ButtonTo. Each report overrides it.
    ''' </summary>
    Protected Overridable Sub ListDisplay()
    End Sub

    '　表示中の期間（yyyyMMdd）
    Protected ReadOnly Property DayFrom As Integer
        Get
            Return CInt(Replace(ButtonFrom.Text, "/", ""))
        End Get
    End Property

    Protected ReadOnly Property DayTo As Integer
        Get
            Return CInt(Replace(ButtonTo.Text, "/", ""))
        End Get
    End Property

    ''' <summary>
    ''' Shows the range on the date buttons and paints its period button green: one day 今日, an
    ''' end on the 15th 前期, a start on the 16th 後期, anything else 全期.
    ''' </summary>
    Private Sub PeriodSet(ByVal DAY_FROM As Integer, ByVal DAY_TO As Integer)
        ButtonFrom.Text = DAY_FROM.ToString("0000/00/00")
        ButtonTo.Text = DAY_TO.ToString("0000/00/00")
        PeriodColor(PeriodOf(DAY_FROM, DAY_TO), ButtonPeriod0, ButtonPeriod1, ButtonPeriod2, ButtonPeriod3)
    End Sub

    Private Sub ButtonPeriod_Click(sender As Object, e As EventArgs) Handles ButtonPeriod0.Click, ButtonPeriod1.Click, ButtonPeriod2.Click, ButtonPeriod3.Click
        Try
            ' 前期・後期・全期は ButtonFrom の年月で決める。今日は DataControl の営業日
            Dim YM As Integer = DayFrom \ 100
            Dim LastDay As Integer = Date.DaysInMonth(YM \ 100, YM Mod 100)
            If sender Is ButtonPeriod0 Then
                Dim BUSINESS_DAY As Integer = GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                PeriodSet(BUSINESS_DAY, BUSINESS_DAY)
            ElseIf sender Is ButtonPeriod2 Then
                PeriodSet(YM * 100 + 1, YM * 100 + 15)
            ElseIf sender Is ButtonPeriod3 Then
                PeriodSet(YM * 100 + 16, YM * 100 + LastDay)
            Else
                PeriodSet(YM * 100 + 1, YM * 100 + LastDay)
            End If
            ListDisplay()
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub ButtonDate_Click(sender As Object, e As EventArgs) Handles ButtonFrom.Click, ButtonTo.Click
        Try
            Dim Target As Button = CType(sender, Button)
            Dim day As Date = CDate(Target.Text)
            If EntryDateValue(If(Target Is ButtonFrom, "開始日", "終了日"), day) AndAlso day <> Nothing Then
                Target.Text = day.ToString("yyyy/MM/dd")
                PeriodSet(DayFrom, DayTo)
                ListDisplay()
            End If
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Binds dt to the line grid and one totals row to the grid below it, both with the columns
    ''' Columns names: "COLUMN|見出し|書式" each. The totals row sums every numeric column and
    ''' shows 合計 in the first; it is returned so that a report can set its ratios.
    ''' </summary>
    Protected Function ShowList(ByVal dt As DataTable, ByVal Columns() As String) As DataRow
        Dim dtTotal As New DataTable(dt.TableName & "Total")
        For Each spec As String In Columns
            dtTotal.Columns.Add(spec.Split("|"c)(0), If(dtTotal.Columns.Count = 0, GetType(String), GetType(Double)))
        Next
        Dim drTotal As DataRow = dtTotal.NewRow
        drTotal(0) = "合計"
        For i As Integer = 1 To dtTotal.Columns.Count - 1
            Dim Sum As Object = If(dt.Rows.Count = 0, 0, dt.Compute("SUM(" & dtTotal.Columns(i).ColumnName & ")", Nothing))
            drTotal(i) = If(IsDBNull(Sum), 0, Sum)
        Next
        dtTotal.Rows.Add(drTotal)
        GridSet(DataGridViewDaily, dt, Columns)
        GridSet(DataGridViewTotal, dtTotal, Columns)
        Return drTotal
    End Function

    Private Sub GridSet(ByVal DGV As DataGridView, ByVal dt As DataTable, ByVal Columns() As String)
        With DGV
            .Columns.Clear()
            .AutoGenerateColumns = False
            .DataSource = dt
            For Each spec As String In Columns
                Dim part() As String = spec.Split("|"c)
                ListGridColumn(DGV, part(0), part(1), If(.Columns.Count = 0, 120, 90), part(2),
                               If(.Columns.Count = 0, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleRight))
            Next
            .Columns(0).Frozen = True
            .ClearSelection()
        End With
    End Sub

    Private Sub DataGridViewDaily_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridViewDaily.Scroll
        '　合計欄を明細と同じ位置にスクロールする
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then DataGridViewTotal.HorizontalScrollingOffset = e.NewValue
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button200_Click(sender As Object, e As EventArgs) Handles Button200.Click
        Try
            '　明細と合計をドキュメントの <ExcelName>_<開始日>_<終了日>.xlsx に書く
            Dim EXCEL As New ExcelOutput
            If EXCEL.MakeExcelDailyList(DataGridViewDaily, DataGridViewTotal, ExcelName, ExcelName & "_" & DayFrom & "_" & DayTo) Then
                ShowMessage("ドキュメントに" & ExcelName & "として作成しました", 1)
            Else
                ShowMessage("Excel出力できませんでした", 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
