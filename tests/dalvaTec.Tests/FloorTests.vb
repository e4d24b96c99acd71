Imports System.Reflection
Imports dalvaTec

Public Class FloorTests

    '　開店中の店。1F に names のテーブル（卓番 1, 2, …、100×100、横に 150 ずつ）を置く
    Private Shared Sub CreateStore(ParamArray ByVal names() As String)
        ' The database is rebuilt on every call, so a test sees only the tables passed here; with
        ' no names the floor starts empty.
        TestDatabase.Create()
        Dim sql As String = "UPDATE DataControl SET PROCMODE = 1;"
        For i As Integer = 0 To names.Length - 1
            ' Each name becomes one row with CONTROL_ID i + 1, width and height 100, service rate
            ' 0, and a left edge 150 further right per table. For example, the second name (i = 1)
            ' gets left 100 + 150 = 250. Shapes reads this back as "2|0|B|100|250|100|100|0".
            sql &= "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, " & (i + 1) & ", 0, 1, '" & names(i) & "', 100, " & (100 + 150 * i) & ", 100, 100, 0);"
        Next
        ' All statements are sent in a single call, after the PROCMODE update that marks the store
        ' as open.
        TestDatabase.Sqlite(sql)
        ' Reloads the program's globals so the form reads the rows just written rather than state
        ' from an earlier test.
        TestDatabase.LoadGlobals()
    End Sub

    '　Menu と同じく DISPLAY_MODE を決めて開き、action の後に閉じる
    Friend Shared Sub ShowFloor(ByVal mode As Integer, ByVal action As Action(Of TableIndicator))
        ' The handler must be registered before ShowDialog, because ShowDialog blocks until the
        ' form closes. After action, the two clicks (Button13, then Button10) make up the closing
        ' sequence this helper depends on.
        TestDatabase.WhenShown(Of TableIndicator)(Sub(f)
                                                      action(f)
                                                      f.Button13.PerformClick()
                                                      f.Button10.PerformClick()
                                                  End Sub)
        ' Mode 1 opens on the editor (PanelMente visible, refresh timer off). Mode 0 opens on the
        ' floor (PanelTable visible, timer on), as the tests below assert.
        Using form As New TableIndicator
            form.DISPLAY_MODE = mode
            form.ShowDialog()
        End Using
    End Sub

    '　図形へのマウス操作（押す・動かす・離す）を利用者と同じイベントで送る
    Friend Shared Sub Mouse(ByVal target As Control, ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        ' Control.OnMouseDown, OnMouseMove and OnMouseUp are protected, so they are reached by
        ' reflection. kind must complete one of those names, otherwise GetMethod returns Nothing
        ' and Invoke throws. x and y are in the target's own client coordinates, sent as a single
        ' left-button click.
        GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Sends press, a move at the press point, a move displaced by (dx, dy), then release there. A
    ''' dy of 300 moves CONTROL_TOP by 300 (110 becomes 410 in the sticky-note test), so y maps to
    ''' top and x to left.
    ''' </summary>
    Private Shared Sub Drag(ByVal target As Control, ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer)
        Mouse(target, "Down", x, y)
        Mouse(target, "Move", x, y)
        Mouse(target, "Move", x + dx, y + dy)
        Mouse(target, "Up", x + dx, y + dy)
    End Sub

    ''' <summary>
    ''' Only wraps WhenShown; call it before the click that opens the T dialog.
    ''' </summary>
    Private Shared Sub Answer(Of T As Form)(ByVal action As Action(Of T))
        TestDatabase.WhenShown(Of T)(action)
    End Sub

    Private Shared Function Shapes() As String
        ' Rows come back with columns joined by "|" and rows by line breaks. The CRs are dropped
        ' so the expected strings can use vbLf alone.
        Return TestDatabase.Sqlite("SELECT CONTROL_ID, CONTROL_FLG, CONTROL_LABEL, CONTROL_TOP, CONTROL_LEFT, CONTROL_WIDTH, CONTROL_HEIGHT, SERVICE_RATE FROM DataIndicator ORDER BY CONTROL_ID;").Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub FloorMasterAddsMovesResizesAndSavesTablesWhereTheyReopen()
        CreateStore()
        ShowFloor(1, Sub(f)
                         Assert.True(f.PanelMente.Visible)
                         Assert.False(f.TimerInfoInternal.Enabled)
                         ' The first add is cancelled; the assertion after the click checks that
                         ' cancelling leaves the panel empty.
                         Answer(Of TableInfoEntry)(Sub(d) d.ButtonCancel.PerformClick())
                         f.Button6.PerformClick()
                         Assert.Equal(0, f.PanelIndicator.Controls.Count)
                         Answer(Of TableInfoEntry)(Sub(d)
                                                       ' A new table's service field starts at 10, which
                                                       ' becomes A's saved SERVICE_RATE because A never
                                                       ' changes it.
                                                       Assert.Equal("10", d.txtService.Text)
                                                       d.txtInput.Text = "A"
                                                       d.ButtonEntry.PerformClick()
                                                   End Sub)
                         f.Button6.PerformClick()
                         Answer(Of TableInfoEntry)(Sub(d)
                                                       d.txtInput.Text = "B"
                                                       d.txtService.Text = "20"
                                                       d.ButtonEntry.PerformClick()
                                                   End Sub)
                         f.Button6.PerformClick()
                         ' B is expected back unmoved at 110,110 but 160 wide. A press at x 98
                         ' therefore starts a resize of the right edge, and the 60 px drag widens
                         ' it.
                         Drag(f.PanelIndicator.Controls("2"), 98, 50, 60, 0)
                         Drag(f.PanelIndicator.Controls("1"), 50, 50, 200, 100)
                         ' The expected A row after saving (top 200, left 300, 90×90) reflects
                         ' both this drag and Button9.
                         f.Button9.PerformClick()
                         ' Button7 saves and raises a MessageFormBox, so its answer is queued
                         ' first.
                         Answer(Of MessageFormBox)(Sub(m) m.Button101.PerformClick())
                         f.Button7.PerformClick()
                         '　保存のあとは フロアを替えても 変更取り消しの警告が出ない
                         Assert.Equal(0, GetType(TableIndicator).GetField("CONTROLCHANGED", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                     End Sub)
        ' Each row reads CONTROL_ID|CONTROL_FLG|label|top|left|width|height|SERVICE_RATE, with 0
        ' in the flag column for a table.
        Assert.Equal("1|0|A|200|300|90|90|10" & vbLf & "2|0|B|110|110|160|100|20", Shapes())
        '　1 フロアの店でも編集は 2F を選べ、2F に置いたテーブルは 1F の保存で消えない
        ShowFloor(1, Sub(f)
                         Dim b As Control = f.PanelIndicator.Controls("2")
                         ' Rectangle takes (left, top, width, height), so B's saved row
                         ' 110|110|160|100 must reappear as these bounds after reopening.
                         Assert.Equal(New Rectangle(110, 110, 160, 100), b.Bounds)
                         ' Floor 2 can be selected although every seeded table is on floor 1.
                         f.ComboBox1.SelectedValue = 2
                         Answer(Of TableInfoEntry)(Sub(d)
                                                       d.txtInput.Text = "C"
                                                       d.ButtonEntry.PerformClick()
                                                   End Sub)
                         f.Button6.PerformClick()
                         ' Saving on floor 2 and then again on floor 1 checks that the floor-1
                         ' save leaves floor 2's rows in place. Every save is confirmed through
                         ' its own MessageFormBox.
                         For Each floor As Integer In {2, 1}
                             f.ComboBox1.SelectedValue = floor
                             Answer(Of MessageFormBox)(Sub(m) m.Button101.PerformClick())
                             f.Button7.PerformClick()
                         Next
                         f.ComboBox1.SelectedValue = 2
                         ' C becomes control "3" because CONTROL_ID continues after 1 and 2 across
                         ' floors. Its Tag carries the row data the label is read from.
                         Assert.Equal("C", f.PanelIndicator.Controls("3").Tag.Rows(0).Item("CONTROL_LABEL"))
                     End Sub)
        Assert.Equal("C", TestDatabase.Sqlite("SELECT CONTROL_LABEL FROM DataIndicator WHERE FLOOR_NO = 2;"))
    End Sub

    <Fact>
    Public Sub DeletingATableWorksOnlyWhileItHasNoCheck()
        CreateStore("A", "B")
        ' A DataHeader row with CHECK_NO 0 for table 1 gives that table a check, which is what
        ' blocks its deletion.
        TestDatabase.Sqlite("INSERT INTO DataHeader (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, CHECK_NO) VALUES (1, 1, 1, 20261214, 1, 0);")
        Dim message As String = ""
        ShowFloor(1, Sub(f)
                         ' In editor mode, a press and release on a shape selects it for Button11.
                         Mouse(f.PanelIndicator.Controls("1"), "Down", 5, 5)
                         Mouse(f.PanelIndicator.Controls("1"), "Up", 5, 5)
                         ' Only the first deletion is expected to raise a message, so its text is
                         ' captured and dismissed.
                         Answer(Of MessageFormBox)(Sub(m)
                                                       message = m.MessageText
                                                       m.Button101.PerformClick()
                                                   End Sub)
                         f.Button11.PerformClick()
                         ' Table 2 has no check, so Button11 deletes it without a dialog. The
                         ' queued answer is then left for the save confirmation.
                         Mouse(f.PanelIndicator.Controls("2"), "Down", 5, 5)
                         Mouse(f.PanelIndicator.Controls("2"), "Up", 5, 5)
                         f.Button11.PerformClick()
                         Answer(Of MessageFormBox)(Sub(m) m.Button101.PerformClick())
                         f.Button7.PerformClick()
                     End Sub)
        Assert.Equal("データが登録されていますので削除できません", message)
        ' Only A remains, with its seeded geometry unchanged.
        Assert.Equal("1|0|A|100|100|100|100|0", Shapes())
    End Sub

    <Fact>
    Public Sub FloorShowsEachTablesCheckAndSwitchesToTheEditorAndBack()
        CreateStore("A", "B")
        ' Table 2 gets an open check for 2 guests totalling 6600 with no adjustments; table 1 has
        ' none.
        TestDatabase.Sqlite("INSERT INTO DataHeader (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, CHECK_NO, GUEST_NUMBER, TOTAL_AMOUNT, ADJUST_AMOUNT, AUTO_ADJUST_AMOUNT, AUTO_EXTEND_FLG) VALUES (1, 1, 1, 20261214, 2, 0, 2, 6600, 0, 0, 0);")
        ShowFloor(0, Sub(f)
                         Assert.True(f.PanelTable.Visible)
                         Assert.Equal("A", f.PanelIndicator.Controls("1").Text.Trim())
                         ' A table without a check is drawn in RoyalBlue.
                         Assert.Equal(Color.RoyalBlue, f.PanelIndicator.Controls("1").BackColor)
                         ' A table with a check shows its label, a line break, then the guest
                         ' count and the amount grouped by thousands (6600 becomes 6,600).
                         Assert.Equal("B" & vbCrLf & "2名　6,600円", f.PanelIndicator.Controls("2").Text)
                         Assert.Equal("12/14", f.Label2.Text)
                         Assert.True(f.TimerInfoInternal.Enabled)
                         ' The floor refreshes every 20000 ms, i.e. 20 seconds.
                         Assert.Equal(20000, f.TimerInfoInternal.Interval)
                         ' Button17 switches to the editor and stops the timer; Button10 switches
                         ' back and restarts it.
                         f.Button17.PerformClick()
                         Assert.True(f.PanelMente.Visible)
                         Assert.False(f.TimerInfoInternal.Enabled)
                         f.Button10.PerformClick()
                         Assert.True(f.PanelTable.Visible)
                         Assert.True(f.TimerInfoInternal.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub ClickingATableOpensItsCheckAndTheFloorIsDrawnAgainAfterIt()
        CreateStore("A", "B")
        TestDatabase.Sqlite("UPDATE DataIndicator SET SERVICE_RATE = 20 WHERE CONTROL_ID = 2;")
        Dim opened As String = ""
        ' Starts as True so the assertion at the end proves the value was actually captured, and
        ' captured as False, while Account was open.
        Dim timerWhileOpen As Boolean = True
        ShowFloor(0, Sub(f)
                         Answer(Of Account)(Sub(a)
                                                ' Records what the floor hands to Account: the table
                                                ' number, label, the SERVICE_RATE of 20 set above,
                                                ' check 0, ACT_MODE 0 and the business day.
                                                opened = a.TABLE_NO & "|" & a.TABLE_NAME & "|" & a.SERVICE_RATE & "|" & a.CHECK_NO & "|" & a.ACT_MODE & "|" & a.BUSINESS_DAY
                                                timerWhileOpen = f.TimerInfoInternal.Enabled
                                                ' The check is written while Account is open. The 3
                                                ' guests and 9,000 shown afterwards must therefore
                                                ' come from a redraw after Account closes, not from
                                                ' the 20-second timer.
                                                TestDatabase.Sqlite("INSERT INTO DataHeader (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, CHECK_NO, GUEST_NUMBER, TOTAL_AMOUNT, ADJUST_AMOUNT, AUTO_ADJUST_AMOUNT, AUTO_EXTEND_FLG) VALUES (1, 1, 1, 20261214, 2, 0, 3, 9000, 0, 0, 0);")
                                                a.Button204.PerformClick()
                                            End Sub)
                         Mouse(f.PanelIndicator.Controls("2"), "Down", 5, 5)
                         Mouse(f.PanelIndicator.Controls("2"), "Up", 5, 5)
                         Assert.Equal("B" & vbCrLf & "3名　9,000円", f.PanelIndicator.Controls("2").Text)
                         Assert.True(f.TimerInfoInternal.Enabled)
                     End Sub)
        Assert.Equal("2|B|20|0|0|20261214", opened)
        Assert.False(timerWhileOpen)
    End Sub

    <Fact>
    Public Sub StickyNoteIsAddedMovedAndDeletedOnTheFloor()
        CreateStore("A")
        ShowFloor(0, Sub(f)
                         Answer(Of TableInfoEntry)(Sub(d)
                                                       ' For a sticky note the service field is hidden.
                                                       Assert.False(d.txtService.Visible)
                                                       d.txtInput.Text = "VIP 20:00"
                                                       ' ButtonSize3 gives the note 110 wide by 40 high, as
                                                       ' the expected row shows.
                                                       d.ButtonSize3.PerformClick()
                                                       d.ButtonEntry.PerformClick()
                                                   End Sub)
                         ' Button20 opens the note dialog. The note row is written at once, with
                         ' no save click, since Shapes reads it inside the action.
                         f.Button20.PerformClick()
                         ' A note is CONTROL_FLG 1 (a table is 0) and is placed at 110,110 like a
                         ' new table.
                         Assert.Equal("1|0|A|100|100|100|100|0" & vbLf & "2|1|VIP 20:00|110|110|110|40|0", Shapes())
                         Drag(f.PanelIndicator.Controls("2"), 20, 20, 0, 300)
                         Assert.Equal("2|1|VIP 20:00|410|110|110|40|0", Shapes().Split(CChar(vbLf))(1))
                         ' Button14 deletes the note just dragged; the assertion after closing
                         ' shows only table A left.
                         f.Button14.PerformClick()
                     End Sub)
        Assert.Equal("1|0|A|100|100|100|100|0", Shapes())
    End Sub

End Class
