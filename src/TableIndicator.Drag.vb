' Builds one floor's indicator labels inside PanelIndicator and lets the user move and resize them
' with the mouse. subControlSet disposes the panel's old labels and creates one label per
' DataIndicator row for the current floor. Each label gets a one-row property table in its Tag, a
' clip shape chosen by CONTROL_KIND, and the mouse handlers. Label_MouseDown stores the press
' offset and size in intX, intY, intWidth and intHeight and marks the label in
' objSelectControlLabel and objSelectControlLabel2. Label_MouseMove reads those fields and
' CURSORSMODE to resize or snap-move the selected label. Button6_Click adds a new label through an
' entry dialog.
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    'コントロール移動用

    Private Sub subControlSet()
        Try
            ' Both selection fields are cleared first so they do not keep pointing at labels that
            ' are disposed below.
            Me.typIndicatorLabel = Nothing
            Me.objSelectControlLabel = Nothing

            ' The controls are copied to an array before Clear because the live collection changes
            ' as controls are removed. With zero controls the upper bound is -1, so the array is
            ' empty and the loop does nothing.
            Dim objOldControls(Me.PanelIndicator.Controls.Count - 1) As Control
            Me.PanelIndicator.Controls.CopyTo(objOldControls, 0)
            Me.PanelIndicator.Controls.Clear()
            For Each objOld As Control In objOldControls
                ' Font and Region are read before Dispose because the label is gone afterwards.
                ' Each label gets its own New Font at creation, so only fonts that are not the
                ' shared default or the panel font are disposed.
                Dim objOldFont As Font = objOld.Font
                Dim objOldRegion As Region = objOld.Region
                objOld.Dispose()
                If objOldFont IsNot Control.DefaultFont AndAlso objOldFont IsNot Me.PanelIndicator.Font Then objOldFont.Dispose()
                If Not IsNothing(objOldRegion) Then objOldRegion.Dispose()
            Next


            Dim strGridName As String = "DataIndicator"
            ' FLOOR_NO is joined into the filter text unquoted, so it must form a valid numeric
            ' expression. Rows are sorted by CONTROL_FLG descending, so flagged rows are added
            ' first, and in WinForms earlier-added controls sit higher in the z-order.
            Dim Row() As DataRow = GlobalInformation.ds.Tables(strGridName).Select("FLOOR_NO = " & FLOOR_NO, "CONTROL_FLG DESC")
            Dim rw As DataRow
            For Each rw In Row
                Dim objLabel As New System.Windows.Forms.Label

                ' The label is added to the panel before its size and position are set from the
                ' row.
                Me.PanelIndicator.Controls.Add(objLabel)
                objLabel.TextAlign = ContentAlignment.MiddleCenter
                objLabel.Font = New Font(GlobalInformation.ControlDefaultFont, GlobalInformation.ControlDefaultFontSize)
                objLabel.Name = rw.Item("CONTROL_ID")
                objLabel.Height = rw.Item("CONTROL_HEIGHT")
                objLabel.Width = rw.Item("CONTROL_WIDTH")

                ' The handlers read this table back from Tag late-bound as Tag.Rows(0).Item(...).
                ' So every label made here has exactly one row holding CONTROL_FLG, CONTROL_KIND,
                ' CONTROL_LABEL and SERVICE_RATE.
                Dim dtPropety As New DataTable
                dtPropety.Columns.Add("CONTROL_FLG", GetType(Integer))
                dtPropety.Columns.Add("CONTROL_KIND", GetType(Integer))
                dtPropety.Columns.Add("CONTROL_LABEL", GetType(String))
                dtPropety.Columns.Add("SERVICE_RATE", GetType(Integer))
                Dim dr As DataRow
                dr = dtPropety.NewRow
                dr.Item("CONTROL_FLG") = rw.Item("CONTROL_FLG")
                dr.Item("CONTROL_KIND") = rw.Item("CONTROL_KIND")
                dr.Item("CONTROL_LABEL") = rw.Item("CONTROL_LABEL")
                dr.Item("SERVICE_RATE") = rw.Item("SERVICE_RATE")
                dtPropety.Rows.Add(dr)
                objLabel.Tag = dtPropety.Copy
                objLabel.Top = rw.Item("CONTROL_TOP")
                objLabel.Left = rw.Item("CONTROL_LEFT")
                objLabel.Text = rw.Item("CONTROL_LABEL")
                ' Flag 1 gives green with WhiteSmoke text, any other value gives RoyalBlue with
                ' black text. Label_MouseDown restores these background colours when a label loses
                ' its highlight.
                If rw.Item("CONTROL_FLG") = 1 Then
                    objLabel.ForeColor = Color.WhiteSmoke
                    objLabel.BackColor = Color.Green
                Else
                    objLabel.ForeColor = Color.Black
                    objLabel.BackColor = Color.RoyalBlue
                End If
                ' Kinds 1 and 2 align text top-left and kinds 3 to 5 centre it. Any other kind
                ' keeps the MiddleCenter set when the label was created.
                Select Case objLabel.Tag.Rows(0).Item("CONTROL_KIND")
                    Case 1
                        objLabel.TextAlign = ContentAlignment.TopLeft
                    Case 2
                        objLabel.TextAlign = ContentAlignment.TopLeft
                    Case 3
                        objLabel.TextAlign = ContentAlignment.MiddleCenter
                    Case 4
                        objLabel.TextAlign = ContentAlignment.MiddleCenter
                    Case 5
                        objLabel.TextAlign = ContentAlignment.MiddleCenter
                End Select
                ' After the loop both fields refer to the last label created. They stay empty when
                ' the floor has no rows.
                Me.objSelectControlLabel = objLabel
                Me.objSelectControlLabelSelect = objLabel

                'フロアテーブル設定
                Select Case Me.objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                    ' Kinds 1 and 2 keep the full rectangular label with no clip region.
                    Case 1
                    Case 2
                    Case 3
                        ' Kind 3 is clipped to an ellipse inset by 2 pixels. For example, a 100x60
                        ' label gets an ellipse at (2,2) sized 94x54. The temporary region is
                        ' disposed only after the new one replaces it.
                        Me.objSelectControlLabelSelect.Region = New Region
                        Dim aPath4 As New System.Drawing.Drawing2D.GraphicsPath
                        aPath4.AddEllipse(New Rectangle(2, 2, Me.objSelectControlLabelSelect.Width - 6, Me.objSelectControlLabelSelect.Height - 6))
                        Dim objBlankRegion As Region = Me.objSelectControlLabelSelect.Region
                        Me.objSelectControlLabelSelect.Region = New Region(aPath4)
                        objBlankRegion.Dispose()
                        aPath4.Dispose()
                    Case 4
                        ' Kind 4 stretches the ellipse to 1.4 times the shorter side and centres
                        ' it, so the label edges cut off its ends. For example, a 40x100 label
                        ' gives x = 20 - 28 = -8 and width 56. The visible part is bounded by flat
                        ' sides at 0 and 40.
                        If Me.objSelectControlLabelSelect.Height > Me.objSelectControlLabelSelect.Width Then
                            Me.objSelectControlLabelSelect.Region = New Region
                            Dim aPath4 As New System.Drawing.Drawing2D.GraphicsPath
                            aPath4.AddEllipse(New Rectangle(CInt(Me.objSelectControlLabelSelect.Width / 2) - CInt((Me.objSelectControlLabelSelect.Width * 1.4) / 2), 2, (Me.objSelectControlLabelSelect.Width * 1.4), Me.objSelectControlLabelSelect.Height - 6))
                            Dim objBlankRegion As Region = Me.objSelectControlLabelSelect.Region
                            Me.objSelectControlLabelSelect.Region = New Region(aPath4)
                            objBlankRegion.Dispose()
                            aPath4.Dispose()
                        Else
                            Me.objSelectControlLabelSelect.Region = New Region
                            Dim aPath4 As New System.Drawing.Drawing2D.GraphicsPath
                            ' For a 100x40 label, y = 20 - 28 = -8 and the height is 56, so the
                            ' top and bottom are cut flat instead.
                            aPath4.AddEllipse(New Rectangle(2, CInt(Me.objSelectControlLabelSelect.Height / 2) - CInt((Me.objSelectControlLabelSelect.Height * 1.4) / 2), Me.objSelectControlLabelSelect.Width - 6, (Me.objSelectControlLabelSelect.Height * 1.4)))
                            Dim objBlankRegion As Region = Me.objSelectControlLabelSelect.Region
                            Me.objSelectControlLabelSelect.Region = New Region(aPath4)
                            objBlankRegion.Dispose()
                            aPath4.Dispose()
                        End If
                    Case 5
                        Me.objSelectControlLabelSelect.Region = New Region
                        ' Kind 5 uses the midpoints of the four sides, inset 2 pixels, as the
                        ' points of a diamond. Tension 0 in AddClosedCurve joins them with
                        ' straight lines. For example, an 80x60 label gives (40,2), (2,30),
                        ' (40,58) and (78,30).
                        Dim points As Point() = _
                             {New Point(Me.objSelectControlLabelSelect.Width / 2, 2), _
                              New Point(2, Me.objSelectControlLabelSelect.Height / 2), _
                              New Point(Me.objSelectControlLabelSelect.Width / 2, Me.objSelectControlLabelSelect.Height - 2), _
                              New Point(Me.objSelectControlLabelSelect.Width - 2, Me.objSelectControlLabelSelect.Height / 2)}
                        Dim curvePath As New System.Drawing.Drawing2D.GraphicsPath()
                        curvePath.AddClosedCurve(points, 0)
                        Dim objBlankRegion As Region = Me.objSelectControlLabelSelect.Region
                        Me.objSelectControlLabelSelect.Region = New Region(curvePath)
                        objBlankRegion.Dispose()
                        curvePath.Dispose()
                End Select

                AddHandler objLabel.MouseDown, AddressOf Label_MouseDown
                AddHandler objLabel.MouseMove, AddressOf Label_MouseMove
                AddHandler objLabel.MouseUp, AddressOf Label_MouseUp

            Next
            Call subControlGet()

        Catch ex As Exception
            ' Any exception is shown in a modal MessageFormBox, which is then disposed. The other
            ' handlers here follow the same pattern.
            Dim objForm As New MessageFormBox
            objForm.MessageText = ex.Message
            objForm.MessageMode = OPERATION_MODE.None
            objForm.ShowDialog()
            objForm.Close()
            objForm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Opens TableInfoEntry in add mode with the service rate of the first MasterPreset row as its
    ''' default. An empty MasterPreset table throws here, and the catch below reports it.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            Dim objForm As New TableInfoEntry
            objForm.intMode = ENTRY_MODE.Add
            objForm.strTitle = "名称"
            objForm.intService = GlobalInformation.ds.Tables("MasterPreset").Rows(0).Item("SERVICE_RATE")
            Dim intRes As DialogResult = objForm.ShowDialog()
            Select Case intRes
                Case Windows.Forms.DialogResult.OK
                    Dim strTable As String = objForm.strTable
                    ' The new control ID is fncControlGet() + 1 as text. If it returns 7, the new
                    ' label is created with ID "8", the name entered in the dialog and the kind
                    ' KIND_FLG.Table.
                    Call fncCreateLabelControl((fncControlGet() + 1).ToString, strTable.ToString, KIND_FLG.Table, 1, 0, 0, objForm.intService)
            End Select
        Catch ex As Exception
            Dim objForm As New MessageFormBox
            objForm.MessageText = ex.Message
            objForm.MessageMode = OPERATION_MODE.None
            objForm.ShowDialog()
            objForm.Close()
            objForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every move over a label. It picks a drag mode from where the pointer is on the
    ''' label, then applies that mode to objSelectControlLabel using the press values that
    ''' Label_MouseDown stored.
    ''' </summary>
    Private Sub Label_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim intX1 As Integer
            Dim intY1 As Integer
            ' In designer mode (DISPLAY_MODE 1), labels whose CONTROL_FLG is 1 can be neither
            ' resized nor moved.
            If Me.DISPLAY_MODE = 1 Then 'Designer
                If DirectCast(sender, Label).Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                    Exit Sub
                End If
                ' The cursor only changes while no drag mode is set. Each edge band is 0 to 3
                ' pixels wide, and left and top are tested first, so a corner resolves to them.
                ' For example, e.X = 98 on a 100-wide label falls in the right band.
                If Me.CURSORSMODE = 0 Then
                    '範囲内

                    If 0 <= e.X And 3 >= e.X Then
                        DirectCast(sender, Label).Cursor = Cursors.SizeWE 'カーソルの設定
                    ElseIf 0 <= e.Y And 3 >= e.Y Then
                        DirectCast(sender, Label).Cursor = Cursors.SizeNS 'カーソルの設定
                    ElseIf DirectCast(sender, Label).Width - 3 <= e.X And DirectCast(sender, Label).Width >= e.X Then
                        DirectCast(sender, Label).Cursor = Cursors.SizeWE 'カーソルの設定
                    ElseIf DirectCast(sender, Label).Height - 3 <= e.Y And DirectCast(sender, Label).Height >= e.Y Then
                        DirectCast(sender, Label).Cursor = Cursors.SizeNS 'カーソルの設定
                    Else
                        DirectCast(sender, Label).Cursor = Cursors.SizeAll 'カーソルの設定
                    End If
                End If
                ' Without the left button the label only gets a cursor hint and CURSORSMODE stays
                ' 0.
                If e.Button <> Windows.Forms.MouseButtons.Left Then
                    Exit Sub
                End If
                ' The mode is fixed at the first move with the button held. Later moves keep it
                ' even when the pointer leaves the edge band.
                If Me.CURSORSMODE = 0 Then
                    '範囲内
                    If 0 <= e.X And 3 >= e.X Then
                        Me.CURSORSMODE = 1
                    ElseIf 0 <= e.Y And 3 >= e.Y Then
                        Me.CURSORSMODE = 2
                    ElseIf DirectCast(sender, Label).Width - 3 <= e.X And DirectCast(sender, Label).Width >= e.X Then
                        Me.CURSORSMODE = 3
                    ElseIf DirectCast(sender, Label).Height - 3 <= e.Y And DirectCast(sender, Label).Height >= e.Y Then
                        Me.CURSORSMODE = 4
                    Else
                        Me.CURSORSMODE = 9
                    End If
                End If
                If IsNothing(Me.objSelectControlLabel) Then
                    Exit Sub
                End If

                Select Case Me.CURSORSMODE
                    Case 1
                        ' e.X is measured from the label, and the label itself moves, so each step
                        ' applies only the new offset from intX. Left moves by the delta and Width
                        ' changes by the opposite amount, which keeps the right edge fixed. For
                        ' example, intX = 2 and e.X = -3 move Left by -5 and add 5 to Width.
                        intX1 = Me.objSelectControlLabel.Left + e.X - intX
                        Me.objSelectControlLabel.Left = intX1
                        Me.objSelectControlLabel.Width += (e.X - intX) * -1
                    Case 2
                        intY1 = Me.objSelectControlLabel.Top + e.Y - intY
                        Me.objSelectControlLabel.Top = intY1
                        Me.objSelectControlLabel.Height += (e.Y - intY) * -1
                    Case 3
                        ' The label's origin stays put here, so e.X is the full distance. Pressing
                        ' at X = 98 on a 100-wide label and moving to 120 gives a width of 122.
                        Me.objSelectControlLabel.Width = intWidth + (e.X - intX)
                    Case 4
                        Me.objSelectControlLabel.Height = intHeight + (e.Y - intY)
                    Case 9
                        ' The new position is rounded to a 10-pixel grid with CInt, which rounds
                        ' halves to even. Left 53, e.X 30 and intX 20 give 6.3, so Left becomes
                        ' 60. A value of 6.5 also becomes 60.
                        Me.objSelectControlLabel.Left = CInt((Me.objSelectControlLabel.Left + e.X - intX) / 10) * 10
                        Me.objSelectControlLabel.Top = CInt((Me.objSelectControlLabel.Top + e.Y - intY) / 10) * 10
                End Select
            Else 'フロア人物
                ' Outside designer mode only labels with CONTROL_FLG 1 react to dragging. Other
                ' labels just get a hand cursor.
                If DirectCast(sender, Label).Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                    If Me.CURSORSMODE = 0 Then
                        '範囲内
                        If 0 <= e.X And 3 >= e.X Then
                            DirectCast(sender, Label).Cursor = Cursors.SizeWE 'カーソルの設定
                        ElseIf 0 <= e.Y And 3 >= e.Y Then
                            DirectCast(sender, Label).Cursor = Cursors.SizeNS 'カーソルの設定
                        ElseIf DirectCast(sender, Label).Width - 3 <= e.X And DirectCast(sender, Label).Width >= e.X Then
                            DirectCast(sender, Label).Cursor = Cursors.SizeWE 'カーソルの設定
                        ElseIf DirectCast(sender, Label).Height - 3 <= e.Y And DirectCast(sender, Label).Height >= e.Y Then
                            DirectCast(sender, Label).Cursor = Cursors.SizeNS 'カーソルの設定
                        Else
                            DirectCast(sender, Label).Cursor = Cursors.SizeAll 'カーソルの設定
                        End If
                    End If
                    DirectCast(sender, Label).Cursor = Cursors.SizeAll 'カーソルの設定
                    If e.Button <> Windows.Forms.MouseButtons.Left Then
                        Exit Sub
                    End If
                    If Me.CURSORSMODE = 0 Then
                        '範囲内
                        If 0 <= e.X And 3 >= e.X Then
                            Me.CURSORSMODE = 1
                        ElseIf 0 <= e.Y And 3 >= e.Y Then
                            Me.CURSORSMODE = 2
                        ElseIf DirectCast(sender, Label).Width - 3 <= e.X And DirectCast(sender, Label).Width >= e.X Then
                            Me.CURSORSMODE = 3
                        ElseIf DirectCast(sender, Label).Height - 3 <= e.Y And DirectCast(sender, Label).Height >= e.Y Then
                            Me.CURSORSMODE = 4
                        Else
                            Me.CURSORSMODE = 9
                        End If
                    End If
                    ' The mode is forced to 9 here, so in this branch every left-button drag moves
                    ' the label with grid snapping and never resizes it.
                    Me.CURSORSMODE = 9
                    If IsNothing(Me.objSelectControlLabel) Then
                        Exit Sub
                    End If
                    '移動
                    Select Case Me.CURSORSMODE
                        Case 1
                            intX1 = Me.objSelectControlLabel.Left + e.X - intX
                            Me.objSelectControlLabel.Left = intX1
                            Me.objSelectControlLabel.Width += (e.X - intX) * -1
                        Case 2
                            intY1 = Me.objSelectControlLabel.Top + e.Y - intY
                            Me.objSelectControlLabel.Top = intY1
                            Me.objSelectControlLabel.Height += (e.Y - intY) * -1
                        Case 3
                            Me.objSelectControlLabel.Width = intWidth + (e.X - intX)
                        Case 4
                            Me.objSelectControlLabel.Height = intHeight + (e.Y - intY)
                        Case 9
                            Me.objSelectControlLabel.Left = CInt((Me.objSelectControlLabel.Left + e.X - intX) / 10) * 10
                            Me.objSelectControlLabel.Top = CInt((Me.objSelectControlLabel.Top + e.Y - intY) / 10) * 10

                    End Select
                Else
                    DirectCast(sender, Label).Cursor = Cursors.Hand 'カーソルの設定
                End If
            End If

        Catch ex As Exception
            Dim objForm As New MessageFormBox
            objForm.MessageText = ex.Message
            objForm.MessageMode = OPERATION_MODE.None
            objForm.ShowDialog()
            objForm.Close()
            objForm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Selects the label under the pointer, moves the DimGray highlight to it, and restores the
    ''' colour of the previously highlighted label.
    ''' </summary>
    Private Sub Label_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If Me.DISPLAY_MODE = 1 Then 'Designer
                If DirectCast(sender, Label).Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                    Exit Sub
                End If
                ' The left button records the press offset and the label's size for
                ' Label_MouseMove. The right button only changes the selection.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    intX = e.X
                    intY = e.Y
                    intWidth = DirectCast(sender, Label).Width
                    intHeight = DirectCast(sender, Label).Height
                    Me.objSelectControlLabel = sender
                    If Not (IsNothing(Me.objSelectControlLabel2)) Then
                        Me.objSelectControlLabel2.BackColor = Color.RoyalBlue
                    End If
                    Me.objSelectControlLabel2 = sender
                    Me.objSelectControlLabel2.BackColor = Color.DimGray
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    Me.objSelectControlLabel = sender
                    If Not (IsNothing(Me.objSelectControlLabel2)) Then
                        '覚醒色を設定
                        If Me.objSelectControlLabel2.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                            Me.objSelectControlLabel2.BackColor = Color.Black
                        Else
                            Me.objSelectControlLabel2.BackColor = Color.RoyalBlue
                        End If

                    End If
                    Me.objSelectControlLabel2 = sender
                    Me.objSelectControlLabel2.BackColor = Color.DimGray
                End If
            Else 'フロア人物
                ' Outside designer mode any label can be selected. The colour restored to the old
                ' selection matches what subControlSet assigns for its flag.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    intX = e.X
                    intY = e.Y
                    intWidth = DirectCast(sender, Label).Width
                    intHeight = DirectCast(sender, Label).Height
                    Me.objSelectControlLabel = sender
                    If Not (IsNothing(Me.objSelectControlLabel2)) Then
                        '覚醒色を設定
                        If Me.objSelectControlLabel2.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                            Me.objSelectControlLabel2.BackColor = Color.Green
                        Else
                            Me.objSelectControlLabel2.BackColor = Color.RoyalBlue
                        End If
                    End If
                    Me.objSelectControlLabel2 = sender
                    Me.objSelectControlLabel2.BackColor = Color.DimGray
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    ' A right click here updates objSelectControlLabel but not
                    ' objSelectControlLabel2. The old highlighted label stays highlighted and, if
                    ' its flag is 1, turns DimGray.
                    Me.objSelectControlLabel = sender
                    If Not (IsNothing(Me.objSelectControlLabel2)) Then
                        '覚醒色を設定
                        If Me.objSelectControlLabel2.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                            Me.objSelectControlLabel2.BackColor = Color.DimGray
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Dim objForm As New MessageFormBox
            objForm.MessageText = ex.Message
            objForm.MessageMode = OPERATION_MODE.None
            objForm.ShowDialog()
            objForm.Close()
            objForm.Dispose()
        End Try
    End Sub
End Class
