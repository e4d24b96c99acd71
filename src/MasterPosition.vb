' Lets a user lay out ten category buttons per page across two pages and twenty-five item buttons
' per category, then saves that layout. On load it reads category, item-slot and item-list tables
' filtered by CORP_CODE, SECTYPE_CODE and SECTION_CODE from the first DataUser row. It then fills
' the Panel6 category captions, the Panel4 item captions and a grid of candidate items. Button
' clicks set the shared CategoryPage, CategoryPosition and ItemPosition fields, which the lookups
' and edits use as the slot key. btnCATEGORY, btnITEM and Button3 change only the in-memory
' tables; Button1 passes them to PositionUpdate and reloads the grid. The form also rescales its
' controls on resize and records screen and DPI figures.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class MasterPosition
    ' 元となる解像度の幅・高さ
    Dim originalSize As Size

    ' ブラウザーのズーム％を取得するためのもの
    Dim graphicsDpi As Integer
    ''' <summary>
    ''' Filled by the first Paint from the DPI cases listed there; it stays 0 when the first painted
    ''' DPI is none of them.
    ''' </summary>
    Dim dpiPercent As Integer

    ''' <summary>
    ''' Primary screen size in pixels, read once during Load by prc_Get_MonitorResolution and used
    ''' for the aspect figures below.
    ''' </summary>
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' Holds a label such as "16 : 9", or the raw height-to-width Single as text when it matches
    ''' none of the four listed ratios.
    ''' </summary>
    Dim aspectRatio As String

    ''' <summary>
    ''' Height divided by width, and width divided by height, of the primary screen; for 1920x1080
    ''' these are 0.5625 and about 1.778.
    ''' </summary>
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single

    ''' <summary>
    ''' Set True by the first Paint so the DPI is read once rather than on every repaint.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False
    ' 画面情報
    Private CategoryPage As Integer = 1
    ''' <summary>
    ''' Current category slot, 1001 to 1010, equal to the four-digit suffix of a Panel6 button name;
    ''' with CategoryPage (1 or 2) it keys rows in MasterCategoryPosition and MasterItemPosition.
    ''' </summary>
    Private CategoryPosition As Integer = 1001

    ''' <summary>
    ''' Current item slot, 1 to 25, the two-digit suffix of a Panel4 button name; btnITEM_Click and
    ''' Button3_Click combine it with the category keys to find the slot row.
    ''' </summary>
    Private ItemPosition As Integer = 1

    ''' <summary>
    ''' Index into the MasterItemPositionNotExist table, set by DataGridViewItem_CellClick.
    ''' btnITEM_Click reads Rows(SelectrdItemRow), so an item must be picked in the grid first.
    ''' While it is -1 that read throws and the empty Catch drops the click. Rebinding the grid
    ''' resets it to -1.
    ''' </summary>
    Private SelectrdItemRow As Integer = -1
    ''' <summary>
    ''' Reads the primary screen's bounds, not those of the screen the form is on, so with several
    ''' monitors the figures describe the primary display only.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' PCのモニターサイズ(幅)の値を取得
        Me.monitorWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width

        ' PCのモニターサイズ(高さ)の値を取得
        Me.monitorHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ' Both values come from the same pair, so each is the reciprocal of the other; 1280x1024
        ' gives 0.8 and 1.25.
        Me.aspectWidthFirst = monitorHeight / monitorWidth
        Me.aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
    ''' <summary>
    ''' Must run after prc_Get_MonitorResolution because it divides the two fields that method sets.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        ' The / operator on two Integers yields a Double, narrowed here to Single so it compares
        ' against the Single literals below; 1080 / 1920 gives exactly 0.5625.
        Dim val As Single = CSng(monitorHeight / monitorWidth)
        ' Cases match by exact equality, so only ratios equal to those Single values hit; 1366x768
        ' gives about 0.5622 and falls to Case Else.
        Select Case val
            Case 0.75F
                Me.aspectRatio = "4 : 3"
            Case 0.8F
                Me.aspectRatio = "5 : 4"
            Case 0.5625F
                Me.aspectRatio = "16 : 9"
            Case 0.625F
                Me.aspectRatio = "16 : 10"
            Case Else
                ' The number itself is kept as text, formatted by the current culture.
                Me.aspectRatio = val.ToString()
        End Select
    End Sub
    ''' <summary>
    ''' Order matters: screen figures first, then the client-size baseline for SizeChanged, then
    ''' button wiring, then CategoryButtonSetting, which loads the tables the Select calls below
    ''' read.
    ''' </summary>
    Private Sub MasterPosition_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        ' 元となる解像度を取得 しておく
        Me.originalSize = Me.ClientSize

        ' Any exception in the rest of Load is caught and dropped, so a missing button or table
        ' leaves the form partly filled with no message.
        Try
            ' Button01 to Button25 are found by name inside Panel4; the "00" format pads 7 to "07"
            ' so the name matches. A name not found returns Nothing and the AddHandler then
            ' throws.
            For W_Index As Integer = 1 To 25
                AddHandler Panel4.Controls.Item("Button" & W_Index.ToString("00")).Click, AddressOf ButtonXX_Click
            Next
            ' Panel6 holds Button1001 to Button1010, so each button's four-digit suffix doubles as
            ' its CATEGORY_POSITION value.
            For W_Index As Integer = 1001 To 1010
                AddHandler Panel6.Controls.Item("Button" & W_Index.ToString("0000")).Click, AddressOf ButtonXXXX_Click
            Next

            ' Loads MasterCategoryPosition, MasterItemPosition and the item list, sets the
            ' category captions for CategoryPage and binds the grid.
            CategoryButtonSetting()

            ' The first category slot starts highlighted, as though it had been clicked.
            Dim selectButton As Insiders.Windows.Forms.Button = Button1001
            selectButton.BackColor = Color.DimGray
            Dim buttonName As String = selectButton.Name
            ' Right returns "1001", which Visual Basic converts implicitly to the Integer field.
            CategoryPosition = Microsoft.VisualBasic.Right(buttonName, 4)

            ' The numbers are concatenated into the filter, e.g. "CATEGORY_PAGE = 1 AND
            ' CATEGORY_POSITION = 1001"; with no match the name box is blanked.
            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition)
            If drs1.Length > 0 Then
                txtCATEGORY_NAME.Text = drs1(0)("CATEGORY_NAME")
            Else
                txtCATEGORY_NAME.Text = ""
            End If

            ' Fills the item captions for the selected category; positions outside 1 to 25 are
            ' skipped by the Case below, so no nonexistent Panel4 button is looked up.
            Dim drs2 As DataRow() = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition)
            For Each dr As DataRow In drs2
                Select Case dr("ITEM_POSITION")
                    Case 1 To 25
                        Panel4.Controls("Button" & CInt(dr("ITEM_POSITION")).ToString("00")).Text = dr("ITEM_NAME")
                End Select
            Next
            ' Item slot 1 becomes current and its stored name is shown, the same result
            ' ButtonXX_Click gives for Button01.
            selectButton = Button01
            selectButton.BackColor = Color.DimGray
            buttonName = selectButton.Name
            ItemPosition = Microsoft.VisualBasic.Right(buttonName, 2)

            Select Case CInt(Microsoft.VisualBasic.Right(buttonName, 2))
                Case 1 To 25
                    drs2 = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & CInt(Microsoft.VisualBasic.Right(buttonName, 2)))
                    If drs2.Length > 0 Then
                        txtITEM_NAME.Text = drs2(0)("ITEM_NAME")
                    Else
                        txtITEM_NAME.Text = ""
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads horizontal DPI from the paint Graphics once; 120 DPI maps to 125 percent, and a DPI
    ''' not listed leaves dpiPercent at its prior value.
    ''' </summary>
    Private Sub MasterPosition_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If Not Me.isIgnoreEvent Then
            Me.graphicsDpi = CInt(e.Graphics.DpiX)
            Select Case Me.graphicsDpi
                Case 96
                    Me.dpiPercent = 100
                Case 120
                    Me.dpiPercent = 125
                Case 144
                    Me.dpiPercent = 150
                Case 192
                    Me.dpiPercent = 200
            End Select
            ' Set even when no case matched, so an unlisted DPI is not retried on later paints.
            Me.isIgnoreEvent = True
        End If

    End Sub
    ''' <summary>
    ''' Scales each control by the ratio of the new client size to the previous one, then makes the
    ''' current size the new baseline. Resizes therefore compound: 800x600 to 1000x750 scales by
    ''' 1.25, and going back to 800x600 scales by 0.8.
    ''' </summary>
    Private Sub MasterPosition_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' レイアウトを中断
        Me.SuspendLayout()

        ' 変更後のクライアント領域の幅・高さ を取得
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Skipping the minimized state keeps a zero client size out of these ratios and out of
            ' originalSize, so restoring the window does not scale from zero.
            Dim scaleWidth As Single = CSng(Me.ClientSize.Width / Me.originalSize.Width)
            Dim scaleHeight As Single = CSng(Me.ClientSize.Height / Me.originalSize.Height)

            ' Control.Scale takes separate X and Y factors, so widening alone stretches controls
            ' horizontally without making them taller.
            Dim scale As New SizeF(scaleWidth, scaleHeight)

            ' Only the form's direct children are visited; Control.Scale also moves and sizes
            ' their child controls, and children whose Font is not set explicitly take the new
            ' font from their parent.
            For Each cntrl As Control In Me.Controls

                If TypeOf cntrl Is ListBox Then
                    ' With IntegralHeight on, the height snaps to whole items and would not follow
                    ' the scale factor.
                    CType(cntrl, ListBox).IntegralHeight = False
                End If
                If TypeOf cntrl Is ComboBox Then
                    CType(cntrl, ComboBox).IntegralHeight = False
                End If

                ' フォントも変更
                Dim newFontSize As Single = cntrl.Font.Size * scale.Height
                ' Font size follows the height factor only; 9 pt with a 1.25 height scale becomes
                ' 11.25 pt. A new Font is built because a Font's size cannot be changed in place.
                cntrl.Font = New Font(cntrl.Font.FontFamily, newFontSize, cntrl.Font.Style, cntrl.Font.Unit)


                ' スケールを設定
                cntrl.Scale(scale)
            Next

            ' 元となるサイズを更新
            Me.originalSize = Me.ClientSize
        End If
        ' Pairs with SuspendLayout at the top so layout runs once after every child has been
        ' scaled.
        Me.ResumeLayout()

    End Sub
    Private Sub MasterPosition_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
    End Sub

    ''' <summary>
    ''' Switches the category page between 1 and 2 and relabels the ten Panel6 buttons from
    ''' MasterCategoryPosition; CategoryPosition, the highlight colours and the item captions are
    ''' left as they were.
    ''' </summary>
    Private Sub Button2000_Click(sender As Object, e As EventArgs) Handles Button2000.Click
        Try

            '-------------------------------------------------------------------------------
            '  ボタングループのボタンの詳細をクリア
            '-------------------------------------------------------------------------------
            For W_Index As Integer = 1001 To 1010
                ' Every caption is blanked first so a slot with no row on the new page shows empty
                ' instead of keeping the previous page's name.
                Panel6.Controls.Item("Button" & W_Index.ToString("0000")).Text = ""
            Next

            'ページ制御
            If CategoryPage = 1 Then
                CategoryPage = 2
            Else
                CategoryPage = 1
            End If

            ' The position value is used as is in the button name, so a CATEGORY_POSITION of 1003
            ' addresses Button1003.
            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
            For Each dr As DataRow In drs1
                Panel6.Controls("Button" & dr("CATEGORY_POSITION")).Text = dr("CATEGORY_NAME")
            Next
        Catch ex As Exception
            ' Errors appear in a modal MessageFormBox with MessageMode 0, which is then closed and
            ' disposed; the same pattern is used throughout the form.
            Dim msgfrm As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same page switch as Button2000_Click, so a click on either button moves to the
    ''' other page.
    ''' </summary>
    Private Sub Button1000_Click(sender As Object, e As EventArgs) Handles Button1000.Click
        Try
            '-------------------------------------------------------------------------------
            '  ボタングループのボタンの詳細をクリア
            '-------------------------------------------------------------------------------
            For W_Index As Integer = 1001 To 1010
                Panel6.Controls.Item("Button" & W_Index.ToString("0000")).Text = ""
            Next

            'ページ制御
            If CategoryPage = 1 Then
                CategoryPage = 2
            Else
                CategoryPage = 1
            End If

            ' Only rows for the new page are read; a page with no rows leaves all ten captions
            ' blank.
            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
            For Each dr As DataRow In drs1
                Panel6.Controls("Button" & dr("CATEGORY_POSITION")).Text = dr("CATEGORY_NAME")
            Next
        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Shared handler for the 25 item buttons wired in Load; it makes the clicked slot current and
    ''' shows that slot's stored name for the current page and category.
    ''' </summary>
    Private Sub ButtonXX_Click(sender As Object, e As EventArgs)
        Try

            '-------------------------------------------------------------------------------
            '  ボタングループのボタンの詳細をクリア
            '-------------------------------------------------------------------------------
            For W_Index As Integer = 1 To 25
                ' Every item button goes back to black before the clicked one is highlighted, so
                ' one slot at a time appears selected.
                Panel4.Controls.Item("Button" & W_Index.ToString("00")).BackColor = Color.Black
            Next
            Dim selectButton As Button = CType(sender, Button)
            selectButton.BackColor = Color.DimGray
            Dim buttonName As String = selectButton.Name
            ' "Button07" yields "07", stored implicitly as 7.
            ItemPosition = Microsoft.VisualBasic.Right(buttonName, 2)

            Select Case CInt(Microsoft.VisualBasic.Right(buttonName, 2))
                Case 1 To 25
                    ' For page 1, category 1002 and slot 7 the filter is "CATEGORY_PAGE = 1 AND
                    ' CATEGORY_POSITION = 1002 AND ITEM_POSITION = 7"; the first match supplies
                    ' the name, and no match clears the box.
                    Dim drs1 As DataRow() = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & CInt(Microsoft.VisualBasic.Right(buttonName, 2)))
                    If drs1.Length > 0 Then
                        txtITEM_NAME.Text = drs1(0)("ITEM_NAME")
                    Else
                        txtITEM_NAME.Text = ""
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared handler for the ten category buttons: clears the item buttons, makes the clicked
    ''' category current, shows its name, refills the 25 item captions and selects slot 1, repeating
    ''' the steps Load runs for Button1001.
    ''' </summary>
    Private Sub ButtonXXXX_Click(sender As Object, e As EventArgs)
        Try
            '-------------------------------------------------------------------------------
            '  ボタングループのボタンの詳細をクリア
            '-------------------------------------------------------------------------------
            For W_Index As Integer = 1001 To 1010
                ' Category highlights are reset before the clicked button is marked.
                Panel6.Controls.Item("Button" & W_Index.ToString("0000")).BackColor = Color.Black
            Next
            For W_Index As Integer = 1 To 25
                ' Item captions are cleared before refilling so slots with no row in the new
                ' category show empty.
                Panel4.Controls.Item("Button" & W_Index.ToString("00")).Text = ""
                ' Nothing sets Color.Empty, so these buttons take their parent's background, not
                ' the black ButtonXX_Click uses.
                Panel4.Controls.Item("Button" & W_Index.ToString("00")).BackColor = Nothing
            Next
            Dim selectButton As Button = CType(sender, Button)
            selectButton.BackColor = Color.DimGray
            Dim buttonName As String = selectButton.Name
            ' "Button1004" yields 1004; it must be set before the two Select calls below, which
            ' filter on it.
            CategoryPosition = Microsoft.VisualBasic.Right(buttonName, 4)

            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition)
            If drs1.Length > 0 Then
                txtCATEGORY_NAME.Text = drs1(0)("CATEGORY_NAME")
            Else
                txtCATEGORY_NAME.Text = ""
            End If

            ' Same caption fill as in Load; positions outside 1 to 25 are ignored.
            Dim drs2 As DataRow() = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition)
            For Each dr As DataRow In drs2
                Select Case dr("ITEM_POSITION")
                    Case 1 To 25
                        Panel4.Controls("Button" & CInt(dr("ITEM_POSITION")).ToString("00")).Text = dr("ITEM_NAME")
                End Select
            Next
            ' Slot 1 becomes current again, so btnITEM_Click and Button3_Click act on position 1
            ' until another item button is clicked.
            selectButton = Button01
            selectButton.BackColor = Color.DimGray
            buttonName = selectButton.Name
            ItemPosition = Microsoft.VisualBasic.Right(buttonName, 2)

            Select Case CInt(Microsoft.VisualBasic.Right(buttonName, 2))
                Case 1 To 25
                    drs2 = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & CInt(Microsoft.VisualBasic.Right(buttonName, 2)))
                    If drs2.Length > 0 Then
                        txtITEM_NAME.Text = drs2(0)("ITEM_NAME")
                    Else
                        txtITEM_NAME.Text = ""
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads three tables for the first DataUser row's codes, rebuilds MasterItemPositionNotExist
    ''' as a full copy of the item list, sets the category captions for CategoryPage and rebinds the
    ''' grid. Load calls it before any lookup.
    ''' </summary>
    Private Sub CategoryButtonSetting()
        Dim clsIF As New InterfaceMulti
        Try
            '-------------------------------------------------------------------------------
            '　マスターカテゴリーポジションデータセットを行う
            '-------------------------------------------------------------------------------
            'SQL文の作成
            Dim strSQL As String = ""
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterCategoryPosition"
            ' All three keys come from row 0 of DataUser; an empty DataUser table makes Rows(0)
            ' throw, and the Catch then reports it in a message box.
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " ORDER BY CATEGORY_PAGE, CATEGORY_POSITION"
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterCategoryPosition", -1, False, 0)
                ' A result of -1 ends the method at once, so later tables, the captions and the
                ' grid are not refreshed; 0 and any other result continue.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select

            '-------------------------------------------------------------------------------
            '　マスターアイテムポジションデータセットを行う
            '-------------------------------------------------------------------------------
            'SQL文の作成
            strSQL = ""
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterItemPosition"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterItemPosition", -1, False, 0)
                ' Same early exit, here before the item list is read.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select

            '-------------------------------------------------------------------------------
            '　マスターアイテムデータセットを行う
            '-------------------------------------------------------------------------------
            'SQL文の作成
            strSQL = "Select MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            ' The LEFT JOIN keeps every qualifying MasterItem row; an item with no
            ' MasterItemPosition row gets a null ITEM_POSITION, which the grid colouring and the
            ' unplaced-only filter test for.
            strSQL = strSQL & " FROM MasterItem LEFT JOIN"
            strSQL = strSQL & " MasterItemPosition ON"
            strSQL = strSQL & " MasterItem.CORP_CODE = MasterItemPosition.CORP_CODE"
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = MasterItemPosition.SECTYPE_CODE"
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = MasterItemPosition.SECTION_CODE"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE = MasterItemPosition.ITEM_CODE"
            strSQL = strSQL & " WHERE MasterItem.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Only items with SET_FLG 0 and an ITEM_CODE above 0 are listed.
            strSQL = strSQL & " AND MasterItem.SET_FLG = 0"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE > 0"
            ' GROUP BY collapses duplicate join rows: an item at slot 4 in two categories appears
            ' once with ITEM_POSITION 4, while one at slots 4 and 9 appears twice.
            strSQL = strSQL & " GROUP BY MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterItemPositionNotExistBase", -1, False, 0)
                ' A -1 here stops before MasterItemPositionNotExist is rebuilt, so any earlier
                ' copy and grid binding stay in place.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select

            'ポジション登録されていない
            Dim dt As DataTable = ds.Tables("MasterItemPositionNotExistBase").Copy
            dt.TableName = "MasterItemPositionNotExist"

            ' DataTableCollection.Add throws when a table with the same name is already present,
            ' so the old copy is removed first.
            If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                ds.Tables.Remove("MasterItemPositionNotExist")
            End If
            ds.Tables.Add(dt)

            '-------------------------------------------------------------------------------
            '　カテゴリーボタンデータセットを行う
            '-------------------------------------------------------------------------------
            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
            ' Captions are set only for rows on CategoryPage; slots without a row keep whatever
            ' text they already had.
            For W_Index As Integer = 0 To drs1.Length - 1
                With drs1(W_Index)

                    ' The position is padded to four digits, so 1003 becomes Button1003.
                    Panel6.Controls("Button" & CInt(.Item("CATEGORY_POSITION")).ToString("0000")).Text = .Item("CATEGORY_NAME")
                End With
            Next
            ' Binding through subDataGridViewItem also resets SelectrdItemRow to -1.
            subDataGridViewItem(DataGridViewItem, ds.Tables("MasterItemPositionNotExist"))
        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Saves the layout in a fixed order: the mode 3 pass for categories, then items, then the mode
    ''' 1 pass for categories, then items. Each table is written locally before ServerUp. If a local
    ''' DataBaseUpdate returns False, the remaining steps are skipped, but server writes already
    ''' made stay in place. ServerUp's result is not checked. Returns True only when every step ran.
    ''' </summary>
    Private Function PositionUpdate() As Boolean

        Dim clsIF As New InterfaceMulti
        Dim dsUp As New DataSet
        Dim dtUp As DataTable

        '-------------------------------------------------------------------------------
        '　キーの設定が収まっているデーターセットのExcuteSQLを作成する
        '-------------------------------------------------------------------------------
        Try
            '-------------------------------------------------------------------------------
            '　カテゴリーボタンデータセットを作成する
            '-------------------------------------------------------------------------------
            dtUp = ds.Tables("MasterCategoryPosition").Clone
            dtUp.TableName = "MasterCategoryPosition"
            ' Clone copies only the columns, so dtUp is an empty table with the
            ' MasterCategoryPosition schema.
            dsUp.Tables.Add(dtUp)

            Dim strSQL As String
            '-------------------------------------------------------------------------------
            '　カテゴリーポジションdtUpデータセットの更新(CSV出力 取消線=追加)
            '-------------------------------------------------------------------------------
            'SQL文の作成
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterCategoryPosition"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' The SELECT passed here uses the same three DataUser key filters as the read in
            ' CategoryButtonSetting.
            If clsIF.DataBaseUpdate(strSQL, ds, "MasterCategoryPosition", 3, -1, False, 0) = False Then
                Return False
            End If
            'サーバー更新
            GlobalInformation.ServerUp(strSQL, ds, "MasterCategoryPosition", 3)

            '-------------------------------------------------------------------------------
            '　アイテムカテゴリーポジションdtUpデータセットの更新(CSV出力 取消線=追加)
            '-------------------------------------------------------------------------------
            dtUp = ds.Tables("MasterItemPosition").Clone
            dtUp.TableName = "MasterItemPosition"
            ' The second clone has a different table name, so adding it beside the first does not
            ' collide.
            dsUp.Tables.Add(dtUp)

            'SQL文の作成
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterItemPosition"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            If clsIF.DataBaseUpdate(strSQL, ds, "MasterItemPosition", 3, -1, False, 0) = False Then
                Return False
            End If
            'サーバー更新
            GlobalInformation.ServerUp(strSQL, ds, "MasterItemPosition", 3)

            '-------------------------------------------------------------------------------
            '　カテゴリーポジションds削除条件を付加して追加    DLT_FLG=1
            '-------------------------------------------------------------------------------
            'SQL文の作成
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterCategoryPosition"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' The mode 1 passes begin only after both mode 3 passes have returned something other
            ' than False.
            If clsIF.DataBaseUpdate(strSQL, ds, "MasterCategoryPosition", 1, -1, False, 0) = False Then
                Return False
            End If
            'サーバー更新
            GlobalInformation.ServerUp(strSQL, ds, "MasterCategoryPosition", 1)

            '-------------------------------------------------------------------------------
            '　アイテムポジションデータセットを作成する    DLT_FLG=1
            '-------------------------------------------------------------------------------
            'SQL文の作成
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM MasterItemPosition"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            If clsIF.DataBaseUpdate(strSQL, ds, "MasterItemPosition", 1, -1, False, 0) = False Then
                Return False
            End If
            'サーバー更新
            GlobalInformation.ServerUp(strSQL, ds, "MasterItemPosition", 1)
            Return True

        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
        ' Reached after an exception has been shown; Button1_Click then skips its confirmation and
        ' reload.
        Return False
    End Function

    ''' <summary>
    ''' Stores txtCATEGORY_NAME for the current page and slot, renaming the existing row or adding
    ''' one with blank alternate names, zero colour components and the date from BUSINESS_TODAY.
    ''' This handler does not write to the database; Button1_Click passes the table to
    ''' DataBaseUpdate through PositionUpdate.
    ''' </summary>
    Private Sub btnCATEGORY_Click(sender As Object, e As EventArgs) Handles btnCATEGORY.Click
        Try
            ' A slot with no row, such as page 2 position 1005 on first use, takes the Else branch
            ' and gets a new row.
            Dim drs1 As DataRow() = ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition)
            If drs1.Length > 0 Then
                ' Only the first match is renamed; a second row with the same page and position
                ' keeps its old name.
                drs1(0).Item("CATEGORY_NAME") = txtCATEGORY_NAME.Text
            Else
                Dim dr As DataRow = ds.Tables("MasterCategoryPosition").NewRow()
                dr.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                dr.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                dr.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                dr.Item("CATEGORY_PAGE") = CategoryPage
                dr.Item("CATEGORY_POSITION") = CategoryPosition
                dr.Item("CATEGORY_NAME") = txtCATEGORY_NAME.Text
                dr.Item("CATEGORY_NAME1") = ""
                dr.Item("CATEGORY_NAME2") = ""
                dr.Item("CATEGORY_NAME3") = ""
                dr.Item("COLOR_A") = 0
                dr.Item("COLOR_R") = 0
                dr.Item("COLOR_G") = 0
                dr.Item("COLOR_B") = 0
                dr.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                '往来データの追加
                ds.Tables("MasterCategoryPosition").Rows.Add(dr)
            End If

            ' The caption updates at once from the text box, so the button shows the new name
            ' before it is saved.
            Panel6.Controls("Button" & CategoryPosition.ToString("0000")).Text = txtCATEGORY_NAME.Text

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Places the grid's selected item in the current slot, refusing an item already used in the
    ''' same page and category, otherwise overwriting the slot's row or adding one. ITEM_NAME is
    ''' taken from txtITEM_NAME, which a grid click fills but the user may edit; ITEM_CODE always
    ''' comes from the grid's table row.
    ''' </summary>
    Private Sub btnITEM_Click(sender As Object, e As EventArgs) Handles btnITEM.Click
        Try
            '--既存チェック
            If ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_CODE = " & ds.Tables("MasterItemPositionNotExist").Rows(SelectrdItemRow).Item("ITEM_CODE")).Count > 0 Then
                '--既に登録されてます
                Dim msgfrm As New MessageFormBox With {.MessageText = "すでに登録されています", .MessageMode = 1}
                ' メッセージフォームを表示する

                msgfrm.ShowDialog()
                ' Close and Dispose follow ShowDialog, which returns only after the message box is
                ' dismissed.
                msgfrm.Close()
                msgfrm.Dispose()
                Exit Sub
            End If
            ' Reached only when the chosen item is absent from this page and category: with code
            ' 12 already at slot 3 of category 1002 on page 1, a second placement at slot 5 there
            ' stops with the message, while category 1003 accepts it.
            Dim drs2 As DataRow() = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & ItemPosition)
            If drs2.Length > 0 Then
                ' Overwriting keeps the slot's other columns, such as the colour components and
                ' LAST_UPDATE_DAY, from the existing row.
                drs2(0).Item("ITEM_CODE") = ds.Tables("MasterItemPositionNotExist").Rows(SelectrdItemRow).Item("ITEM_CODE")
                drs2(0).Item("ITEM_NAME") = txtITEM_NAME.Text
            Else
                Dim dr As DataRow = ds.Tables("MasterItemPosition").NewRow()
                dr.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                dr.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                dr.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                dr.Item("CATEGORY_PAGE") = CategoryPage
                dr.Item("CATEGORY_POSITION") = CategoryPosition
                ' SelectrdItemRow indexes MasterItemPositionNotExist directly, which lines up with
                ' the grid because the grid is bound to that table and cannot be sorted.
                dr.Item("ITEM_CODE") = ds.Tables("MasterItemPositionNotExist").Rows(SelectrdItemRow).Item("ITEM_CODE")
                dr.Item("ITEM_POSITION") = ItemPosition
                dr.Item("ITEM_NAME") = txtITEM_NAME.Text
                dr.Item("COLOR_A") = 0
                dr.Item("COLOR_R") = 0
                dr.Item("COLOR_G") = 0
                dr.Item("COLOR_B") = 0
                dr.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                '往来データの追加
                ds.Tables("MasterItemPosition").Rows.Add(dr)
            End If
            ' The caption shows the typed name at once; the grid's green marking changes only when
            ' subDataGridViewItem runs again.
            Panel4.Controls("Button" & ItemPosition.ToString("00")).Text = txtITEM_NAME.Text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds DGV to dt with one read-only ITEM_NAME column, styles it, marks rows with a non-null
    ''' ITEM_POSITION in green and clears the selection. Each of its four callers rebuilds
    ''' MasterItemPositionNotExist just before calling it.
    ''' </summary>
    Private Sub subDataGridViewItem(ByVal DGV As DataGridView, ByVal dt As DataTable)
        Try
            Dim txtColumn As New DataGridViewTextBoxColumn()
            Dim btnColumn As New DataGridViewButtonColumn()

            With DGV
                ' Columns are cleared and AutoGenerateColumns turned off before DataSource is set,
                ' so ITEM_CODE, ITEM_FLG and ITEM_POSITION from dt do not appear as columns.
                .Columns.Clear()
                .AutoGenerateColumns = False
                .DataSource = dt

                txtColumn = New DataGridViewTextBoxColumn
                txtColumn.DataPropertyName = "ITEM_NAME"
                txtColumn.Name = "ITEM_NAME"
                txtColumn.HeaderText = "品 名"
                .Columns.Add(txtColumn)

                .BackgroundColor = Color.FromArgb(13, 23, 74)

                .EnableHeadersVisualStyles = False
                .ColumnHeadersVisible = True

                ' The header height is set while resizing is enabled and is then fixed by
                ' DisableResizing below, so users cannot drag it.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 30
                .ColumnHeadersDefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.WhiteSmoke
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .DefaultCellStyle.SelectionBackColor = Color.Green
                .DefaultCellStyle.ForeColor = Color.White
                .DefaultCellStyle.BackColor = Color.FromArgb(13, 23, 74)

                ' Read-only with no user-added rows keeps grid rows one-to-one with dt rows, which
                ' the colouring loop and SelectrdItemRow rely on.
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ScrollBars = ScrollBars.Both

                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False

                .Cursor = Cursors.Hand

                .Columns("ITEM_NAME").Width = 228
                .Columns("ITEM_NAME").Visible = True
                ' Sorting is off so grid row n stays table row n.
                .Columns("ITEM_NAME").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("ITEM_NAME").HeaderCell.Style.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("ITEM_NAME").DefaultCellStyle.Font = New Font(GlobalInformation.GridDefaultFont, GlobalInformation.GridDefaultFontSize)
                .Columns("ITEM_NAME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("ITEM_NAME").DefaultCellStyle.WrapMode = DataGridViewTriState.True

                If .Rows.Count = 0 Then
                Else
                    ' If table row 2 has ITEM_POSITION 4, grid row 2 turns green; a null position
                    ' keeps the default background.
                    For W_ROW As Integer = 0 To .Rows.Count - 1
                        .Rows(W_ROW).Height = 30
                        If Not IsDBNull(dt.Rows(W_ROW).Item("ITEM_POSITION")) Then
                            .Rows(W_ROW).DefaultCellStyle.BackColor = Color.Green
                        End If
                    Next
                End If
                ' No row appears picked after rebinding, and SelectrdItemRow is reset to match.
                .ClearSelection()
                .CurrentCell = Nothing
                SelectrdItemRow = -1
            End With

        Catch ex As Exception
            Dim msgfrm As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The row is recorded before anything else, so a header click (row -1) also clears the
    ''' selection that btnITEM_Click reads. A click in column 0, the only column, copies that row's
    ''' ITEM_NAME into txtITEM_NAME for btnITEM_Click to save.
    ''' </summary>
    Private Sub DataGridViewItem_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewItem.CellClick
        Try
            SelectrdItemRow = e.RowIndex

            If e.RowIndex = -1 Then
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case 0
                    txtITEM_NAME.Text = ds.Tables("MasterItemPositionNotExist").Rows(e.RowIndex).Item("ITEM_NAME")
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves through PositionUpdate, confirms, then reloads the item list so newly placed items
    ''' show green; a False result from PositionUpdate ends the handler with no confirmation.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            If Not PositionUpdate() Then
                Exit Sub
            End If
            Dim msgfrm As New MessageFormBox With {.MessageText = "登録しました", .MessageMode = 1}
            msgfrm.ShowDialog()
            msgfrm.Close()
            msgfrm.Dispose()
            ' The reload below reads txtSearch, so clearing it here drops any name filter from the
            ' new list.
            txtSearch.Text = ""

            '-------------------------------------------------------------------------------
            '　マスターアイテムデータセットを行う
            '-------------------------------------------------------------------------------

            'SQL文の作成
            Dim clsIF As New InterfaceMulti
            Dim strSQL As String = "Select MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            strSQL = strSQL & " FROM MasterItem LEFT JOIN"
            strSQL = strSQL & " MasterItemPosition ON"
            strSQL = strSQL & " MasterItem.CORP_CODE = MasterItemPosition.CORP_CODE"
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = MasterItemPosition.SECTYPE_CODE"
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = MasterItemPosition.SECTION_CODE"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE = MasterItemPosition.ITEM_CODE"
            strSQL = strSQL & " WHERE MasterItem.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND MasterItem.SET_FLG = 0"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE > 0"
            strSQL = strSQL & " GROUP BY MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterItemPositionNotExistBase", -1, False, 0)
                ' -1 ends the reload, leaving the previous list bound to the grid.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select
            'ポジション登録されていない
            Dim dt As DataTable = ds.Tables("MasterItemPositionNotExistBase").Copy
            dt.TableName = "MasterItemPositionNotExist"

            If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                ds.Tables.Remove("MasterItemPositionNotExist")
            End If
            ds.Tables.Add(dt)
            ' Button2's BackColor being Green is the unplaced-only state. With text and the toggle
            ' on, rows must have a null ITEM_POSITION and a name containing the text; with text
            ' only, a matching name is enough.
            If txtSearch.Text <> "" Then
                If Button2.BackColor = Color.Green Then
                    ' In DataTable.Select, LIKE '*text*' matches the text anywhere in the name;
                    ' the text passes through fncEscapeLikeText before being placed inside the
                    ' quoted pattern.
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        ' CopyToDataTable throws on an empty sequence, which is why the Count
                        ' check runs first and the Else clears the table instead.
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ' Clearing keeps the columns but drops the rows, so the grid binds with no
                        ' rows.
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                Else
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            Else
                ' With no search text and the toggle off, the full copy added above is kept
                ' unchanged.
                If Button2.BackColor = Color.Green Then
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            End If
            subDataGridViewItem(DataGridViewItem, ds.Tables("MasterItemPositionNotExist"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the caller;
    ''' this handler writes nothing to the database.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            DialogResult = DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the current slot's row from MasterItemPosition and blanks the slot's caption and the
    ''' name box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try

            Dim drs2 As DataRow() = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & ItemPosition)
            If drs2.Length > 0 Then
                ' AcceptChanges right after Delete removes the row from the table outright instead
                ' of leaving it marked Deleted.
                drs2(0).Delete()
                drs2(0).AcceptChanges()
            End If
            txtITEM_NAME.Text = ""

            ' The caption takes the just-cleared text box, so the button ends up empty.
            Panel4.Controls("Button" & ItemPosition.ToString("00")).Text = txtITEM_NAME.Text

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reloads the item list, applies the search text and the unplaced-only toggle, then rebinds
    ''' the grid. The same filter steps appear in Button1_Click and Button2_Click, so a rule change
    ''' must be made in all three.
    ''' </summary>
    Private Sub ButtonSearch_Click(sender As Object, e As EventArgs) Handles ButtonSearch.Click
        Dim clsIF As New InterfaceMulti
        Dim strSQL As String
        '-------------------------------------------------------------------------------
        '　マスターアイテムデータセットを行う
        '-------------------------------------------------------------------------------
        Try
            'SQL文の作成
            strSQL = "Select MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            strSQL = strSQL & " FROM MasterItem LEFT JOIN"
            strSQL = strSQL & " MasterItemPosition ON"
            strSQL = strSQL & " MasterItem.CORP_CODE = MasterItemPosition.CORP_CODE"
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = MasterItemPosition.SECTYPE_CODE"
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = MasterItemPosition.SECTION_CODE"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE = MasterItemPosition.ITEM_CODE"
            strSQL = strSQL & " WHERE MasterItem.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND MasterItem.SET_FLG = 0"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE > 0"
            strSQL = strSQL & " GROUP BY MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterItemPositionNotExistBase", -1, False, 0)
                ' -1 ends the search before the working table is rebuilt, leaving the previous
                ' list on screen.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select

            'ポジション登録されていない
            Dim dt As DataTable = ds.Tables("MasterItemPositionNotExistBase").Copy
            dt.TableName = "MasterItemPositionNotExist"

            If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                ds.Tables.Remove("MasterItemPositionNotExist")
            End If
            ds.Tables.Add(dt)
            ' Example with text "tea" and the toggle on: base rows green tea (null position), iced
            ' tea (position 4) and coffee (null position) leave only green tea.
            If txtSearch.Text <> "" Then
                If Button2.BackColor = Color.Green Then
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ' No match leaves an empty table with the full schema, so the grid shows
                        ' no rows.
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                Else
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            Else
                ' No search text and the toggle off leaves the full copy in place.
                If Button2.BackColor = Color.Green Then
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            End If
            ' Rebinding also resets SelectrdItemRow, so an item must be picked again before
            ' btnITEM_Click.
            subDataGridViewItem(DataGridViewItem, ds.Tables("MasterItemPositionNotExist"))
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Toggles the unplaced-only mode, whose state is the button's own BackColor, Green meaning on,
    ''' then reloads and filters the list the same way ButtonSearch_Click does.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim clsIF As New InterfaceMulti
        Dim strSQL As String
        '-------------------------------------------------------------------------------
        '　マスターアイテムデータセットを行う
        '-------------------------------------------------------------------------------
        Try
            ' The flip happens before the reload so the filter below sees the new state.
            If Button2.BackColor = Color.Green Then
                Button2.Text = "未設定分表示"
                Button2.BackColor = Nothing
            Else
                Button2.Text = "未設定分表示中"
                Button2.BackColor = Color.Green
            End If

            'SQL文の作成
            strSQL = "Select MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            strSQL = strSQL & " FROM MasterItem LEFT JOIN"
            strSQL = strSQL & " MasterItemPosition ON"
            strSQL = strSQL & " MasterItem.CORP_CODE = MasterItemPosition.CORP_CODE"
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = MasterItemPosition.SECTYPE_CODE"
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = MasterItemPosition.SECTION_CODE"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE = MasterItemPosition.ITEM_CODE"
            strSQL = strSQL & " WHERE MasterItem.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND MasterItem.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND MasterItem.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND MasterItem.SET_FLG = 0"
            strSQL = strSQL & " AND MasterItem.ITEM_CODE > 0"
            strSQL = strSQL & " GROUP BY MasterItem.ITEM_CODE, MasterItem.ITEM_NAME, MasterItem.ITEM_FLG, MasterItemPosition.ITEM_POSITION"
            '
            Select Case clsIF.DataBaseRead(strSQL, ds, "MasterItemPositionNotExistBase", -1, False, 0)
                ' A -1 stops after the toggle has flipped, so the button shows the new mode while
                ' the grid keeps the old list.
                Case -1
                    '排他処理
                    Exit Sub
                Case 0
            End Select

            'ポジション登録されていない
            Dim dt As DataTable = ds.Tables("MasterItemPositionNotExistBase").Copy
            dt.TableName = "MasterItemPositionNotExist"

            If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                ds.Tables.Remove("MasterItemPositionNotExist")
            End If
            ds.Tables.Add(dt)
            ' Same four filter cases as in ButtonSearch_Click, now using the state just set above.
            If txtSearch.Text <> "" Then
                If Button2.BackColor = Color.Green Then
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL AND ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                Else
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_NAME LIKE '*" & fncEscapeLikeText(txtSearch.Text) & "*'").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            Else
                ' With the toggle just switched off and no search text, the full copy added above
                ' stays bound.
                If Button2.BackColor = Color.Green Then
                    If ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").Count > 0 Then
                        dt = ds.Tables("MasterItemPositionNotExistBase").Select("ITEM_POSITION IS NULL").CopyToDataTable
                        dt.TableName = "MasterItemPositionNotExist"

                        If fncDataSetCheck(ds, "MasterItemPositionNotExist") Then
                            ds.Tables.Remove("MasterItemPositionNotExist")
                        End If
                        ds.Tables.Add(dt)
                    Else
                        ds.Tables("MasterItemPositionNotExist").Clear()
                    End If
                End If
            End If
            ' The grid rows turn green where ITEM_POSITION is set; in unplaced-only mode every row
            ' has a null position, so none turn green.
            subDataGridViewItem(DataGridViewItem, ds.Tables("MasterItemPositionNotExist"))
        Catch ex As Exception

        End Try
    End Sub
End Class
