''' <summary>
''' The shared part of the settings category's master screens: it lists the store's rows of one
''' master table, and adds, changes and deletes them, with field entry through EntryString,
''' EntryNum and EntryDate. Each screen sets only its table, its columns and its rules in New.
''' </summary>
Public Class MasterMaintenance

    '　項目の入力方法
    Public Enum FieldKind
        Text = 0        'EntryString
        Number = 1      'EntryNum
        DateValue = 2   'EntryDate（クリアで空）
        Choice = 3      'ComboBox（"値:名称,値:名称"）
    End Enum

    ''' <summary>
    ''' Describes one editable column. A field's position in Fields is also the position of its
    ''' value control in FieldControls and the Tag of its heading, and ShowValue, FieldButton_Click
    ''' and MasterWrite rely on those three indexes matching.
    ''' </summary>
    Public Class MasterField
        Public ColumnName As String
        Public Caption As String
        Public Kind As FieldKind
        Public Choices As String
        ''' <summary>
        ''' InGrid adds the column to the list grid. The name column is shown there whether or not
        ''' it is flagged.
        ''' </summary>
        Public InGrid As Boolean
    End Class

    ''' <summary>
    ''' The master table name is also used as the DataTable name in dsMaster, in the entry row's
    ''' table and in the DataSet sent to DataBaseUpdate and ServerUp.
    ''' </summary>
    Protected MasterTable As String
    '　Nothing: 店舗に1行だけの表（追加・削除なし）
    Protected CodeColumn As String
    ''' <summary>
    ''' The name column is the one EntryCheck requires on add and change, and the grid column that
    ''' takes the remaining width. EntryCheck looks up its caption among Fields, so it must also be
    ''' added with AddField.
    ''' </summary>
    Protected NameColumn As String
    '　一覧の追加条件（プログラムが持つ整数だけ）
    Protected ListFilter As String = ""
    '　0 以外: 新しい番号はこの値未満で採番する
    Protected CodeLimit As Integer = 0
    '　会社単位の表（CORP_CODE だけで絞る）
    Protected CorpOnly As Boolean = False
    '　追加の行で この列にも新しい番号を入れる
    Protected SameCodeColumn As String
    Protected ReadOnly Fields As New List(Of MasterField)
    ''' <summary>
    ''' Maps a column name to a default value. SelectClearDisplay writes these into every blank
    ''' entry row, so an added row keeps them unless the user changes them. Every key must be a
    ''' column of the master table.
    ''' </summary>
    Protected ReadOnly NewRowValues As New Dictionary(Of String, Object)

    Dim originalSize As Size
    Dim dsMaster As New DataSet
    ''' <summary>
    ''' A one-row table with the master table's schema that holds the row being edited. Selecting a
    ''' list row copies into it, the entry dialogs write into it, and MasterWrite sends a copy of
    ''' it.
    ''' </summary>
    Dim dtNewData As DataTable
    ''' <summary>
    ''' Set while the grid is being rebound, so the SelectionChanged events raised by that rebinding
    ''' do not copy a row into the entry row.
    ''' </summary>
    Dim isBinding As Boolean = False
    Dim FieldControls As New List(Of Control)

    ''' <summary>
    ''' Subclasses pass the title, table, code column (Nothing for a table with one row per store)
    ''' and name column. They then set the flags and call AddField in their own New, which must
    ''' happen before Load because Load builds the controls from Fields.
    ''' </summary>
    Protected Sub New(ByVal Title As String, ByVal TableName As String, ByVal Code As String, ByVal Name As String)
        InitializeComponent()
        Me.Text = Title
        MasterTable = TableName
        CodeColumn = Code
        NameColumn = Name
    End Sub

    ''' <summary>
    ''' The order of AddField calls is the screen order. Load places twelve fields per column, top
    ''' to bottom, then starts the next column to the right.
    ''' </summary>
    Protected Sub AddField(ByVal ColumnName As String, ByVal Caption As String, ByVal Kind As FieldKind, Optional ByVal Choices As String = "", Optional ByVal InGrid As Boolean = False)
        Fields.Add(New MasterField With {.ColumnName = ColumnName, .Caption = Caption, .Kind = Kind, .Choices = Choices, .InGrid = InGrid})
    End Sub

    '　別のマスタの行から選択肢を作る（先頭に first）
    Protected Function ChoicesFrom(ByVal TableName As String, ByVal Code As String, ByVal Name As String, ByVal First As String) As String
        Dim dsChoice As New DataSet
        Dim Choices As String = First
        ' The filter uses this screen's CorpOnly as it stands when ChoicesFrom is called, so a
        ' subclass sets CorpOnly first. Only First is returned when the read finds no rows or
        ' fails.
        If New InterfaceMulti().DataBaseRead("SELECT * FROM " & TableName & SectionWhere(CorpOnly) & " ORDER BY " & Code, dsChoice, TableName, -1, False, 0) > 0 Then
            For Each dr As DataRow In dsChoice.Tables(TableName).Rows
                ' Codes go through CInt, so Code must hold integers. Commas and colons in names
                ' become full-width marks so Load's split still works. For example, rows (1,
                ' "A,B") and (2, "C") with First "0:なし" give "0:なし,1:A、B,2:C".
                Choices &= "," & CInt(dr(Code)) & ":" & Replace(Replace(CStr(dr(Name)), ",", "、"), ":", "：")
            Next
        End If
        Return Choices
    End Function

    '　追加・変更・削除のあと（各画面の規則）
    Protected Overridable Sub AfterWrite(ByVal Mode As Integer, ByVal Row As DataRow)
    End Sub

    Private Sub MasterMaintenance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        originalSize = ClientSize
        Try
            If CodeColumn Is Nothing Then
                Button201.Visible = False
                Button203.Visible = False
            End If
            '　項目ごとに 見出し（ボタン／ラベル）と 値（ラベル／コンボ）を 2 列に並べる
            '　（自動スケール後の Panel3 に合わせる）
            Dim fx As Single = Panel3.Width / 690.0F
            ' The layout was designed for a 690 by 470 panel; fx and fy rescale it to the panel's
            ' size after auto-scaling.
            Dim fy As Single = Panel3.Height / 470.0F
            For i As Integer = 0 To Fields.Count - 1
                ' For example, field 13 goes to column 13 \ 12 = 1 and row 13 Mod 12 = 1, which is
                ' (352, 52) before scaling.
                Dim pos As New Point(CInt((16 + (i \ 12) * 336) * fx), CInt((16 + (i Mod 12) * 36) * fy))
                Dim head As Control
                ' A Choice field is edited in its combo, so its heading is a plain label. Every
                ' other kind gets a button that opens the entry dialog.
                If Fields(i).Kind = FieldKind.Choice Then
                    head = New Label With {.BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleCenter, .BackColor = Color.Transparent}
                Else
                    head = New Insiders.Windows.Forms.Button With {.Angle = 20}
                    AddHandler head.Click, AddressOf FieldButton_Click
                End If
                head.Location = pos
                head.Size = New Size(CInt(120 * fx), CInt(30 * fy))
                head.Text = Fields(i).Caption
                ' FieldButton_Click reads this Tag back to find the field.
                head.Tag = i
                Panel3.Controls.Add(head)

                Dim value As Control
                If Fields(i).Kind = FieldKind.Choice Then
                    ' DropDownList limits the value to the listed choices.
                    Dim cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .FlatStyle = FlatStyle.Popup}
                    Panel3.Controls.Add(cmb)
                    Dim dt As New DataTable
                    dt.Columns.Add("ID", GetType(Integer))
                    dt.Columns.Add("NAME", GetType(String))
                    For Each item As String In Fields(i).Choices.Split(","c)
                        ' Each item is "value:name" with an integer value, for example "1:対象".
                        dt.Rows.Add(CInt(item.Split(":"c)(0)), item.Split(":"c)(1))
                    Next
                    cmb.DataSource = dt
                    cmb.DisplayMember = "NAME"
                    cmb.ValueMember = "ID"
                    value = cmb
                Else
                    value = New Label With {.BorderStyle = BorderStyle.FixedSingle, .BackColor = Color.Transparent,
                        .TextAlign = If(Fields(i).Kind = FieldKind.Number, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)}
                    Panel3.Controls.Add(value)
                End If
                ' The value control sits 126 scaled units to the right of the heading (120 for the
                ' heading plus a 6-unit gap), on the same row.
                value.Location = New Point(pos.X + CInt(126 * fx), pos.Y)
                value.Size = New Size(CInt(190 * fx), CInt(30 * fy))
                value.Font = New Font(ControlDefaultFont, ControlDefaultFontSize)
                FieldControls.Add(value)
            Next

            ' The list is loaded only after FieldControls is filled, because SelectClearDisplay
            ' writes into those controls.
            ListDisplay()
        Catch ex As Exception

        End Try
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    Private Sub MasterMaintenance_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' originalSize was captured at Load before any resize, so each rescale starts from the
        ' first size.
        ScaleControls(Me, originalSize)
    End Sub

    '　一行を指す SQL（番号のない表は店舗の行）
    Private Function KeySql(ByVal Row As DataRow) As String
        ' With no code column, the statement points at the store's (or, with CorpOnly, the
        ' company's) row. Otherwise it adds the row's code; for example, code 5 in INDUSTRY_CODE
        ' adds " AND INDUSTRY_CODE = 5". The code appends AND directly after SectionWhere, so that
        ' result must already be a WHERE condition.
        Dim strSQL As String = "SELECT * FROM " & MasterTable & SectionWhere(CorpOnly)
        If CodeColumn IsNot Nothing Then strSQL &= " AND " & CodeColumn & " = " & CInt(Row(CodeColumn))
        Return strSQL
    End Function

    Private Sub ListDisplay()
        Dim inf As New InterfaceMulti
        Try
            ' ListFilter comes straight after the section condition, so it must start with " AND".
            Dim strSQL As String = "SELECT * FROM " & MasterTable & SectionWhere(CorpOnly) & ListFilter
            If CodeColumn IsNot Nothing Then strSQL &= " ORDER BY " & CodeColumn
            ' Drops the previous read of the table before reading it again.
            If fncDataSetCheck(dsMaster, MasterTable) Then dsMaster.Tables.Remove(MasterTable)
            ' If the read fails, the grid and the entry row are left as they were.
            If inf.DataBaseRead(strSQL, dsMaster, MasterTable, -1, False, 0) = -1 Then Exit Sub

            subDataGridView(DataGridViewList, dsMaster.Tables(MasterTable))
            ' Makes a fresh blank entry row from the table just read.
            SelectClearDisplay()
            '　店舗に1行だけの表は その行を選んで開く
            If CodeColumn Is Nothing AndAlso DataGridViewList.Rows.Count > 0 Then DataGridViewList.Rows(0).Selected = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub subDataGridView(DGV As DataGridView, dt As DataTable)
        isBinding = True
        Try
            With DGV
                .Columns.Clear()
                ' Only the columns built below are shown.
                .AutoGenerateColumns = False
                .RowTemplate.Height = 30
                .DataSource = dt

                Dim shown As New List(Of MasterField)
                If CodeColumn IsNot Nothing Then shown.Add(New MasterField With {.ColumnName = CodeColumn, .Caption = "番号", .Kind = FieldKind.Text})
                ' Shown columns are 番号 first, then the flagged fields and the name field in Fields
                ' order; ItemMaintenance, for example, shows 番号, 名称 and 単価.
                shown.AddRange(Fields.Where(Function(f) f.InGrid OrElse f.ColumnName = NameColumn))
                For Each f As MasterField In shown
                    Dim column As New DataGridViewTextBoxColumn With {.DataPropertyName = f.ColumnName, .Name = f.ColumnName, .HeaderText = f.Caption}
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                    column.DefaultCellStyle.Font = New System.Drawing.Font(GridDefaultFont, GridDefaultFontSize)
                    column.DefaultCellStyle.Alignment = If(f.Kind = FieldKind.Number, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft)
                    ' Numbers use "#,0.##", so 1234.5 shows as "1,234.5" and 1200 as "1,200".
                    column.DefaultCellStyle.Format = If(f.Kind = FieldKind.Number, "#,0.##", If(f.Kind = FieldKind.DateValue, "yyyy/MM/dd", ""))
                    ' The width of 90 is temporary for the name column; the resize handler sets
                    ' it.
                    column.Width = If(f.ColumnName = CodeColumn, 60, 90)
                    .Columns.Add(column)
                Next

                GridLook(DGV)
                .Cursor = Cursors.Hand

                '初めからあるデータから行を選択状態にするとエラーになるので
                .ClearSelection()
                .CurrentCell = Nothing
            End With
            ' Called once here so the name column gets its width as soon as the columns exist.
            DataGridViewList_Resize(DGV, EventArgs.Empty)
        Catch ex As Exception
            ShowMessage(ex.Message, 0)
        End Try
        ' This runs after the catch as well, so a failed binding does not leave selection handling
        ' switched off.
        isBinding = False
    End Sub

    '　名称の列は 一覧の幅からほかの列（とスクロールバー）を除いた残り
    Private Sub DataGridViewList_Resize(sender As Object, e As EventArgs) Handles DataGridViewList.Resize
        ' Before the first binding the name column does not exist yet.
        If Not DataGridViewList.Columns.Contains(NameColumn) Then Exit Sub
        Dim others As Integer = 0
        For Each column As DataGridViewColumn In DataGridViewList.Columns
            If column.Name <> NameColumn Then others += column.Width
        Next
        ' For example, a 600-wide grid with the code column (60) and a price column (90) gives 600
        ' − 150 − 22 = 428; the width never drops below 80.
        DataGridViewList.Columns(NameColumn).Width = Math.Max(80, DataGridViewList.ClientSize.Width - others - 22)
    End Sub

    Private Sub DataGridViewList_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewList.SelectionChanged
        Try
            If isBinding OrElse DataGridViewList.SelectedRows.Count = 0 Then Exit Sub
            '　一覧は並べ替えできないので、行番号は表の行番号と同じ
            dtNewData.Rows(0).ItemArray = dsMaster.Tables(MasterTable).Rows(DataGridViewList.SelectedRows(0).Index).ItemArray
            ShowValues()
        Catch ex As Exception

        End Try
    End Sub

    '　入力中の行を空にする（新しい行の既定値を入れる）
    Private Sub SelectClearDisplay()
        ' Clone copies only the schema, so every column starts as DBNull except those set from
        ' NewRowValues.
        dtNewData = dsMaster.Tables(MasterTable).Clone
        Dim dr As DataRow = dtNewData.NewRow
        For Each kv As KeyValuePair(Of String, Object) In NewRowValues
            dr(kv.Key) = kv.Value
        Next
        dtNewData.Rows.Add(dr)
        ShowValues()
    End Sub

    Private Sub ShowValues()
        For i As Integer = 0 To Fields.Count - 1
            ShowValue(i)
        Next
    End Sub

    Private Sub ShowValue(ByVal i As Integer)
        Dim v As Object = dtNewData.Rows(0)(Fields(i).ColumnName)
        Select Case Fields(i).Kind
            Case FieldKind.Choice
                ' DBNull is shown as -1.
                DirectCast(FieldControls(i), ComboBox).SelectedValue = If(IsDBNull(v), -1, CInt(v))
            Case FieldKind.Number
                ' Rounding to two decimals affects only the display; the stored value is
                ' unchanged.
                FieldControls(i).Text = If(IsDBNull(v), "", CDbl(v).ToString("#,0.##"))
            Case FieldKind.DateValue
                FieldControls(i).Text = If(IsDBNull(v), "", CDate(v).ToString("yyyy/MM/dd"))
            Case Else
                FieldControls(i).Text = If(IsDBNull(v), "", CStr(v))
        End Select
    End Sub

    ''' <summary>
    ''' Only button headings have this handler; Choice values are taken from their combos in
    ''' MasterWrite.
    ''' </summary>
    Private Sub FieldButton_Click(sender As Object, e As EventArgs)
        Try
            Dim i As Integer = CInt(DirectCast(sender, Control).Tag)
            Dim f As MasterField = Fields(i)
            Dim v As Object = dtNewData.Rows(0)(f.ColumnName)
            Select Case f.Kind
                Case FieldKind.Text
                    Dim text As String = If(IsDBNull(v), "", CStr(v))
                    ' The row changes only when the dialog returns True; a cancel keeps the old
                    ' value.
                    If EntryStringValue(f.Caption, text) Then dtNewData.Rows(0)(f.ColumnName) = text
                Case FieldKind.Number
                    ' A blank number opens the dialog at 0, and a blank date (below) opens at
                    ' today.
                    Dim number As Double = If(IsDBNull(v), 0, CDbl(v))
                    If EntryNumValue(f.Caption, number) Then dtNewData.Rows(0)(f.ColumnName) = number
                Case FieldKind.DateValue
                    Dim day As Date = If(IsDBNull(v), Today, CDate(v))
                    '　クリア（Abort）は日付なし
                    If EntryDateValue(f.Caption, day) Then dtNewData.Rows(0)(f.ColumnName) = If(day = Nothing, DBNull.Value, CObj(day))
            End Select
            ' Redraws only the edited field.
            ShowValue(i)
        Catch ex As Exception

        End Try
    End Sub

    '　選択なし・名称なしは書かない
    Private Function EntryCheck(ByVal NeedSelect As Boolean, ByVal NeedName As Boolean) As Boolean
        If NeedSelect AndAlso DataGridViewList.SelectedRows.Count = 0 Then
            ShowMessage("選択されていません", 1)
            Return False
        End If
        ' The name is read even when NeedName is False.
        Dim v As Object = dtNewData.Rows(0)(NameColumn)
        If NeedName AndAlso (IsDBNull(v) OrElse Trim(CStr(v)) = "") Then
            ShowMessage(Fields.First(Function(f) f.ColumnName = NameColumn).Caption & "が入力されていません", 1)
            Return False
        End If
        Return True
    End Function

    '　ACTION_MODE 1:追加 2:変更 3:削除。成功したら本部へも送る
    Private Sub MasterWrite(ByVal Mode As Integer)
        Dim inf As New InterfaceMulti
        Try
            ' dr is the entry row itself, so the changes below also alter dtNewData.
            Dim dr As DataRow = dtNewData.Rows(0)
            If Mode = 3 Then
                ' A delete sends the selected list row as it was read, so unsaved entries never
                ' reach it.
                dr.ItemArray = dsMaster.Tables(MasterTable).Rows(DataGridViewList.SelectedRows(0).Index).ItemArray
            Else
                For i As Integer = 0 To Fields.Count - 1
                    ' Combo selections reach the row only here. A combo with nothing selected
                    ' leaves its column unchanged.
                    If Fields(i).Kind = FieldKind.Choice AndAlso DirectCast(FieldControls(i), ComboBox).SelectedValue IsNot Nothing Then
                        dr(Fields(i).ColumnName) = DirectCast(FieldControls(i), ComboBox).SelectedValue
                    End If
                Next
                dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
            End If
            If Mode = 1 Then
                '　新しい番号は店舗（会社）の最大番号＋1、数値の空欄は 0、文字の空欄は ""
                Dim dsCode As New DataSet
                ' Reads all of the store's (or company's) rows to find the highest code; if the
                ' read fails, nothing is added.
                If inf.DataBaseRead("SELECT * FROM " & MasterTable & SectionWhere(CorpOnly), dsCode, MasterTable, -1, False, 0) = -1 Then Exit Sub
                Dim maxCode As Object = DBNull.Value
                ' For example, with codes 1, 2, 5 and 900 and a CodeLimit of 900, the filter "<
                ' 900" gives a maximum of 5, so the new code is 6; with no limit it would be 901.
                ' With no rows the result is DBNull, so the new code is 1.
                If dsCode.Tables.Contains(MasterTable) Then maxCode = dsCode.Tables(MasterTable).Compute("MAX(" & CodeColumn & ")", If(CodeLimit > 0, CodeColumn & " < " & CodeLimit, ""))
                dr(CodeColumn) = If(IsDBNull(maxCode), 0, CInt(maxCode)) + 1
                If SameCodeColumn IsNot Nothing Then dr(SameCodeColumn) = dr(CodeColumn)
                ' The store keys come from the signed-in user's DataUser row.
                For Each col As String In {"CORP_CODE", "SECTYPE_CODE", "SECTION_CODE"}
                    dr(col) = ds.Tables("DataUser").Rows(0)(col)
                Next
                For Each dc As DataColumn In dtNewData.Columns
                    ' Blank strings become "" and other blanks become 0, except dates, which stay
                    ' DBNull, and ROW_ID, which is left alone.
                    If IsDBNull(dr(dc)) AndAlso dc.ColumnName <> "ROW_ID" Then
                        If dc.DataType Is GetType(String) Then
                            dr(dc) = ""
                        ElseIf dc.DataType IsNot GetType(DateTime) Then
                            dr(dc) = 0
                        End If
                    End If
                Next
            End If

            dtNewData.TableName = MasterTable
            Dim dsNewData As New DataSet
            ' A DataTable can belong to only one DataSet, so a copy is added and dtNewData stays
            ' separate.
            dsNewData.Tables.Add(dtNewData.Copy)
            Dim strSQL As String = KeySql(dr)
            ' When the local write fails, nothing is sent to the head office and AfterWrite is not
            ' called.
            If inf.DataBaseUpdate(strSQL, dsNewData, MasterTable, Mode, -1, False, 0) = False Then Exit Sub
            ServerUp(strSQL, dsNewData, MasterTable, Mode)
            ' AfterWrite receives the row as written, including a newly assigned code.
            AfterWrite(Mode, dsNewData.Tables(MasterTable).Rows(0))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonWrite_Click(sender As Object, e As EventArgs) Handles Button201.Click, Button202.Click, Button203.Click
        '追加（Button201 → 1）・変更（Button202 → 2）・削除（Button203 → 3）
        Try
            ' The mode is taken from the last character of the button name, so Button203 gives 3.
            Dim Mode As Integer = CInt(Strings.Right(DirectCast(sender, Control).Name, 1))
            ' An add needs no selection, and a delete needs no name.
            If Not EntryCheck(Mode <> 1, Mode <> 3) Then Exit Sub
            MasterWrite(Mode)
            ' Runs after every attempt, which reloads the list and clears the entry row.
            ListDisplay()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        '戻る
        Me.DialogResult = DialogResult.OK
    End Sub

End Class

''' <summary>
''' The MasterItem screens (メニュー, セット, 指名): items of one kind, with the targets the order
''' and receipt code reads.
''' </summary>
Public Class ItemMaintenance
    Inherits MasterMaintenance

    Protected Sub New(ByVal Title As String, ByVal Filter As String, ByVal SetFlg As Integer, ByVal DisplayKbn As Integer)
        MyBase.New(Title, "MasterItem", "ITEM_CODE", "ITEM_NAME")
        ' Filter is placed right after the section condition, so it must start with " AND". Rows
        ' with an ITEM_CODE of 0 or less never appear in the list.
        ListFilter = Filter & " AND ITEM_CODE > 0"
        ' These defaults go into every new entry row, so an added item gets this screen's SET_FLG
        ' and DISPLAY_KBN.
        NewRowValues("SET_FLG") = SetFlg
        NewRowValues("DISPLAY_KBN") = DisplayKbn
        NewRowValues("ITEM_FLG") = 0
        AddField("ITEM_NAME", "名称", FieldKind.Text)
        AddField("PRICE", "単価", FieldKind.Number, InGrid:=True)
    End Sub

    '　サービス料・消費税・軽減税率・値割引の対象とサブスク（新しい行の既定値つき）
    Protected Sub AddTargets()
        ' Each entry holds the column, the caption and the default: SERVICE_TARGET, CTAX_TARGET
        ' and DISCOUNT_TARGET default to 1 (対象), and RTAX_TARGET defaults to 0.
        For Each target As String() In {New String() {"SERVICE_TARGET", "サービス料", "1"}, New String() {"CTAX_TARGET", "消費税", "1"}, New String() {"RTAX_TARGET", "軽減税率", "0"}, New String() {"DISCOUNT_TARGET", "値割引", "1"}}
            NewRowValues(target(0)) = CInt(target(2))
            AddField(target(0), target(1), FieldKind.Choice, "1:対象,0:対象外")
        Next
        '　この番号以上のサブスクの会員に その割引率（ModuleGlobalAccount.SubscriptionSetting）
        NewRowValues("SUBSCRIPTION_CODE") = 0
        ' The subscription choices are read once, when the screen is constructed.
        AddField("SUBSCRIPTION_CODE", "サブスク", FieldKind.Choice, ChoicesFrom("MasterSubscription", "SUBSCRIPTION_CODE", "SUBSCRIPTION_NAME", "0:なし"))
    End Sub

End Class
