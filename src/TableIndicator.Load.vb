''' <summary>
''' Screen set-up and the members the other parts call: loading, redrawing the floor, the end of a
''' drag or click on a shape, the grid repaint, and the editor's save and shrink buttons.
''' </summary>
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    '　開く時は Menu が決めた DISPLAY_MODE で作る
    Private Sub TableIndicator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormTableImage_ReLoad()
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole screen for DISPLAY_MODE: 0 the floor with its figures and the 20-second
    ''' refresh, 1 the layout editor with the grid and the refresh stopped. Unsaved layout changes
    ''' are dropped, since the shapes are read again from DataIndicator.
    ''' </summary>
    Private Sub FormTableImage_ReLoad()
        Dim conMulti As New InterfaceMulti
        Try
            TimerInfoInternal.Enabled = False

            '　全フロアの図形を読む（CONTROL_ID は全フロアで続き番号）
            Dim strSQL As String = "SELECT * FROM DataIndicator" & SectionWhere()
            If conMulti.DataBaseRead(strSQL, GlobalInformation.ds, "DataIndicator") = -1 Then
                Exit Sub
            End If

            '　フロア選択は図形のあるフロア（無ければ 1F）、編集ではその次のフロアも。初回だけ結び付け、以後は今のフロアを選び直す
            If IsNothing(ComboBox0.DataSource) Then
                Dim dtFloor As DataTable = New DataView(GlobalInformation.ds.Tables("DataIndicator"), "", "FLOOR_NO", DataViewRowState.CurrentRows).ToTable(True, "FLOOR_NO")
                If dtFloor.Rows.Count = 0 Then
                    dtFloor.Rows.Add(1)
                End If
                dtFloor.Columns.Add("FLOOR_NAME", GetType(String), "CONVERT(FLOOR_NO, 'System.String') + 'F'")
                For Each objCombo As ComboBox In {ComboBox0, ComboBox1}
                    objCombo.DisplayMember = "FLOOR_NAME"
                    objCombo.ValueMember = "FLOOR_NO"
                    objCombo.DataSource = dtFloor.Copy
                Next
                Dim dtEdit As DataTable = CType(ComboBox1.DataSource, DataTable)
                dtEdit.Rows.Add(CInt(dtEdit.Compute("MAX(FLOOR_NO)", "")) + 1)
            End If
            ComboBox0.SelectedValue = FLOOR_NO
            ComboBox1.SelectedValue = FLOOR_NO

            PanelTable.Visible = (DISPLAY_MODE = 0)
            PanelMente.Visible = (DISPLAY_MODE = 1)
            Call subControlDisplay()
            CONTROLCHANGED = 0

            If DISPLAY_MODE = 0 Then
                Label4.Text = Now.ToString("HH:mm")
                Call ListDisplay()
                TimerInfoInternal.Interval = 20000
                TimerInfoInternal.Enabled = True
            Else
                TimerInfoInternal.Enabled = False
            End If
        Catch ex As Exception
            Call ShowMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the shapes of the current FLOOR_NO again from DataIndicator, with nothing selected;
    ''' the panel repaint draws the editor's grid.
    ''' </summary>
    Private Sub subControlDisplay()
        Call subControlSet()
        objSelectControlLabelSelect = Nothing
        objSelectControlLabel2 = Nothing
        CURSORSMODE = 0
        PanelIndicator.Invalidate()
    End Sub

    '　CreateGraphics の罫線は再描画で消えるので、編集中は描くたびに引き直す
    Private Sub PanelIndicator_Paint(sender As Object, e As PaintEventArgs) Handles PanelIndicator.Paint
        If DISPLAY_MODE = 1 Then
            Call subControlKeisen()
        End If
    End Sub

    ''' <summary>
    ''' Ends what Label_MouseDown and Label_MouseMove began. In the editor the shape becomes the
    ''' selected one and its new place and size are kept for the save. On the floor a sticky note
    ''' becomes the selected one and is saved when it was moved; a left click on a table opens its
    ''' check, and the floor is drawn again when the check closes.
    ''' </summary>
    Private Sub Label_MouseUp(sender As Object, e As MouseEventArgs)
        Try
            Dim objLabel As Label = DirectCast(sender, Label)
            Dim intDragMode As Integer = CURSORSMODE
            CURSORSMODE = 0
            If DISPLAY_MODE = 1 Then
                If objLabel.Tag.Rows(0).Item("CONTROL_FLG") <> 1 Then
                    Call subControlGet()
                End If
            ElseIf objLabel.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                Call subControlGet()
                If intDragMode <> 0 Then
                    Call fncDataPut()
                End If
            ElseIf e.Button = MouseButtons.Left Then
                TimerInfoInternal.Enabled = False
                Using objAccount As New Account With {
                        .RESERVATION_NO = 0,
                        .ACT_MODE = 0,
                        .BUSINESS_DAY = BUSINESS_TODAY(GlobalInformation.ds),
                        .CHECK_NO = 0,
                        .TABLE_NO = CInt(objLabel.Name),
                        .TABLE_NAME = objLabel.Tag.Rows(0).Item("CONTROL_LABEL"),
                        .SERVICE_RATE = objLabel.Tag.Rows(0).Item("SERVICE_RATE")}
                    objAccount.ShowDialog()
                End Using
                Call subControlDisplay()
                Call ListDisplay()
                TimerInfoInternal.Enabled = True
            End If
        Catch ex As Exception
            TimerInfoInternal.Enabled = (DISPLAY_MODE = 0)
            Call ShowMessage(ex.Message, 0)
        End Try
    End Sub

    '　保存：このフロアのテーブルを DataIndicator に書く
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Try
            If fncDataPut() Then
                Call subControlDisplay()
                CONTROLCHANGED = 0
                Call ShowMessage("登録しました", 1)
            End If
        Catch ex As Exception
            Call ShowMessage(ex.Message, 0)
        End Try
    End Sub

    '　縮小：拡大（Button8）の逆。20 px 縮めてから拡大の処理で 10 px 戻し、形を整え直す
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If IsNothing(objSelectControlLabelSelect) Then
            Exit Sub
        End If
        objSelectControlLabelSelect.Height -= 20
        objSelectControlLabelSelect.Width -= 20
        Call Button8_Click_1(sender, e)
    End Sub

End Class
