' Event handlers for the indicator form's buttons, floor combo boxes and refresh timer, sharing
' the form's state: the selected control objSelectControlLabelSelect, FLOOR_NO, the flags
' DISPLAY_MODE, CHANGEPROCMODE and CONTROLCHANGED, and TimerInfoInternal. Adding a control
' (Button20) or removing a flagged one (Button14) follows one path: change PanelIndicator's
' controls, rebuild with subControlGet or fncCreateLabelControl, save with fncDataPut, redraw with
' subControlDisplay, then refresh the list and restart the 20-second timer when DISPLAY_MODE is 0.
' Handlers that open another dialog stop the timer first and turn it back on afterwards, on the
' error path as well. Each method with a body catches its own exceptions and shows the message in
' a modal MessageFormBox, which is closed and disposed straight after.
Imports System.Drawing.Drawing2D
Imports System.Media
Imports Microsoft.VisualBasic

Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grows the selected control by 10 pixels and then calls the shape routine for its
    ''' CONTROL_KIND. The handler does nothing when no control is selected. A kind outside 1 to 5 is
    ''' still enlarged, but no shape routine runs.
    ''' </summary>
    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            If IsNothing(objSelectControlLabelSelect) = True Then
                Exit Sub
            End If
            ' Both sides grow by 10 first. Kinds 2 and 4 below undo the height step and decide
            ' again from the control's proportions.
            objSelectControlLabelSelect.Height = objSelectControlLabelSelect.Height + 10
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Width + 10
            ' Tag is read late-bound, so it must hold a table-like object whose first row has
            ' CONTROL_KIND (and CONTROL_FLG, used by Button14).
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    Call subSeihoukei()
                Case 2
                    ' Worked example for kinds 2 and 4. At 50 wide by 100 high, width goes to 60
                    ' and height goes back to 100. Because 100 > 60, width becomes 70, giving +20
                    ' wide and +0 high. At 100 by 40, height returns to 40, which is not above
                    ' 110, so height goes back up to 50.
                    objSelectControlLabelSelect.Height = objSelectControlLabelSelect.Height - 10
                    If objSelectControlLabelSelect.Height > objSelectControlLabelSelect.Width Then
                        objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Width + 10
                        Call subChouhoukeiTate()
                    Else
                        objSelectControlLabelSelect.Height = objSelectControlLabelSelect.Height + 10
                        Call subChouhoukeiYoko()
                    End If
                Case 3
                    Call subMaru()
                Case 4
                    objSelectControlLabelSelect.Height = objSelectControlLabelSelect.Height - 10
                    If objSelectControlLabelSelect.Height > objSelectControlLabelSelect.Width Then
                        objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Width + 10
                        Call subDaenTate()
                    Else
                        objSelectControlLabelSelect.Height = objSelectControlLabelSelect.Height + 10
                        Call subDaenYoko()
                    End If
                Case 5
                    Call subHishigata()
            End Select
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Leaves the mode entered by Button17. It resets CHANGEPROCMODE and DISPLAY_MODE to 0 and
    ''' reloads the layout.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If CHANGEPROCMODE = 1 Then
                CHANGEPROCMODE = 0
                DISPLAY_MODE = 0
                Call FormTableImage_ReLoad()
            Else
                ' Outside that mode the button closes the form instead. Setting DialogResult on a
                ' form shown with ShowDialog ends the dialog, and the caller receives Abort.
                DialogResult = DialogResult.Abort
            End If
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected control from the panel, but only when fncDataCheck reports no data
    ''' stored under the control's Name. Otherwise it shows the refusal message. Unlike Button14, it
    ''' does not call fncDataPut or subControlDisplay after removing.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Try
            If IsNothing(objSelectControlLabelSelect) = True Then
                Exit Sub
            End If

            If fncDataCheck(objSelectControlLabelSelect.Name.ToString) = True Then
                Dim objMessageForm As New MessageFormBox
                objMessageForm.MessageText = "データが登録されていますので削除できません"
                objMessageForm.MessageMode = 1

                objMessageForm.ShowDialog()
                objMessageForm.Close()
                objMessageForm.Dispose()
            Else
                Me.PanelIndicator.Controls.Remove(objSelectControlLabelSelect)
                ' Re-reads the panel's controls so later steps no longer see the removed one.
                Call subControlGet()
            End If
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Floor selection button. The floor number comes from the last two characters of the button's
    ''' Name, and the pressed button is highlighted in DimGray.
    ''' </summary>
    Private Sub ButtonXX_Click(sender As Object, e As EventArgs)
        Try
            ' Right returns text that VB converts to Integer implicitly. A name whose last two
            ' characters are not digits throws, and the error lands in the Catch.
            Dim intFloor As Integer = Microsoft.VisualBasic.Right(CType(sender, Button).Name, 2)
            ' conButton holds the previously pressed floor button, and its colours are restored
            ' here. It must already be set before the first click. Otherwise this line throws.
            conButton.UseVisualStyleBackColor = True
            conButton.BackColor = Color.RoyalBlue
            CType(sender, Button).BackColor = Color.DimGray
            ' Worked example: a button named with the suffix 41 gives intFloor 41 and FLOOR_NO 1.
            FLOOR_NO = intFloor - 40
            Call subControlSet()
            ' conButton is updated last. If subControlSet throws, the old button stays recorded
            ' even though the sender has already turned gray.
            conButton = CType(sender, Button)
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs)
        Try
            DialogResult = DialogResult.Abort
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    Private Sub PanelIndicator_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelIndicator.MouseMove

    End Sub

    ''' <summary>
    ''' Closes the form with DialogResult Abort, in the same way as Button10 outside CHANGEPROCMODE.
    ''' </summary>
    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click
        Try
            DialogResult = DialogResult.Abort
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Asks TableInfoEntry (mode 1, titled "付箋") for a new label. On OK, it creates the label, then
    ''' saves and redraws the layout.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Try
            Dim objListForm As New TableInfoEntry
            objListForm.intMode = 1
            objListForm.strTitle = "付箋"
            Dim intReturn As DialogResult = objListForm.ShowDialog()
            If intReturn = DialogResult.OK Then
                Dim strTable As String = objListForm.strTable
                Select Case objListForm.intSize
                    Case 1
                        ' The new control's id is one more than fncControlGet returns, passed as a
                        ' string. intSize picks 210, 170 or 110 for this argument, and any other
                        ' size falls back to 170.
                        Call fncCreateLabelControl((fncControlGet() + 1).ToString, strTable.ToString, 1, 2, 210, 40, 0)
                    Case 2
                        Call fncCreateLabelControl((fncControlGet() + 1).ToString, strTable.ToString, 1, 2, 170, 40, 0)
                    Case 3
                        Call fncCreateLabelControl((fncControlGet() + 1).ToString, strTable.ToString, 1, 2, 110, 40, 0)
                    Case Else
                        Call fncCreateLabelControl((fncControlGet() + 1).ToString, strTable.ToString, 1, 2, 170, 40, 0)
                End Select

                ' Saves the layout before redrawing, so subControlDisplay draws what was just
                ' stored.
                Call fncDataPut()
                Call subControlDisplay()
                ' Only DISPLAY_MODE 0 refreshes the list and runs the timer, every 20000 ms, that
                ' is every 20 seconds. In the other mode the timer is left off.
                If DISPLAY_MODE = 0 Then
                    Call ListDisplay()
                    TimerInfoInternal.Interval = 20000
                    TimerInfoInternal.Enabled = True
                Else
                    TimerInfoInternal.Interval = 20000
                    TimerInfoInternal.Enabled = False
                End If
            End If
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected control only when its Tag row has CONTROL_FLG = 1, then saves and
    ''' redraws as Button20 does. Other controls are ignored without any message.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Try
            If IsNothing(objSelectControlLabelSelect) = True Then
                Exit Sub
            End If
            If objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                Me.PanelIndicator.Controls.Remove(objSelectControlLabelSelect)
                Call subControlGet()
                Call fncDataPut()
                Call subControlDisplay()
                If DISPLAY_MODE = 0 Then
                    Call ListDisplay()
                    TimerInfoInternal.Interval = 20000
                    TimerInfoInternal.Enabled = True
                Else
                    TimerInfoInternal.Interval = 20000
                    TimerInfoInternal.Enabled = False
                End If
            End If
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clips the given button to a rounded rectangle inset 3 pixels from each edge, with corners
    ''' intSize pixels across. The ByRef parameter conButton hides the form field of the same name
    ''' inside this method.
    ''' </summary>
    Private Sub subRegionChange(intChangeMode As Integer, ByRef conButton As Button, Optional ByVal intSize As Integer = 20)
        Try
            Select Case intChangeMode
                Case 1
                    ' Each replaced Region is disposed only after the new one is assigned, so the
                    ' button never points at a disposed region.
                    Dim rgnOld As Region = conButton.Region
                    conButton.Region = New Region
                    If rgnOld IsNot Nothing Then rgnOld.Dispose()
                    Dim Anchor As New Size(intSize, intSize)
                    Dim RC As New Drawing2D.GraphicsPath()
                    ' The four arcs run clockwise from the top-right corner at 270 degrees, and
                    ' GraphicsPath joins them with straight edges. For a 100 by 40 button with
                    ' intSize 20, the right arcs start at x = 77 and the bottom arcs at y = 17.
                    RC.AddArc(conButton.Width - (intSize + 3), 3, Anchor.Width, Anchor.Height, 270, 90)
                    RC.AddArc(conButton.Width - (intSize + 3), conButton.Height - (intSize + 3), Anchor.Width, Anchor.Height, 0, 90)
                    RC.AddArc(3, conButton.Height - (intSize + 3), Anchor.Width, Anchor.Height, 90, 90)
                    RC.AddArc(3, 3, Anchor.Width, Anchor.Height, 180, 90)
                    rgnOld = conButton.Region
                    conButton.Region = New Region(RC)
                    If rgnOld IsNot Nothing Then rgnOld.Dispose()
                    ' The Region keeps its own copy of the path's shape, so the path can be
                    ' disposed right after use.
                    RC.Dispose()
                Case 2

            End Select

        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Every tick updates the HH:mm clock in Label4, runs AutoExtensionSet and then redraws the
    ''' list.
    ''' </summary>
    Private Sub TimerInfoInternal_Tick(sender As Object, e As EventArgs) Handles TimerInfoInternal.Tick
        Try
            Label4.Text = DateAndTime.Now.ToString("HH:mm")
            ' AutoExtensionSet runs on a thread-pool thread, and Wait blocks until it finishes, so
            ' ListDisplay sees its results. Any exception it throws arrives wrapped in an
            ' AggregateException.
            Task.Run(Sub()
                         Call AutoExtensionSet()
                     End Sub).Wait()
            Call ListDisplay()

        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens AttendanceEntry for the current business day with the timer paused, then refreshes the
    ''' list.
    ''' </summary>
    Private Sub Button12_Click_1(sender As Object, e As EventArgs) Handles Button12.Click
        Dim objEntry As AttendanceEntry
        Try
            TimerInfoInternal.Enabled = False
            objEntry = New AttendanceEntry
            ' FROM and TO both take BUSINESS_DAY from the first DataControl row, so the entry
            ' opens on a one-day range.
            objEntry.BUSINESS_DAY_FROM = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            objEntry.BUSINESS_DAY_TO = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")

            objEntry.ShowDialog()
            objEntry.Close()
            objEntry.Dispose()
            Call ListDisplay()
            TimerInfoInternal.Enabled = True
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
            ' The timer is turned back on here as well, after the error message is shown.
            TimerInfoInternal.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Switches the displayed floor and refreshes the list, with the timer paused while it redraws.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox0.SelectedIndexChanged
        Try
            If IsNothing(ComboBox0.SelectedValue) = True Then
                Exit Sub
            End If
            ' While the combo box is still being bound, SelectedValue can be the row object
            ' itself, and its ToString gives this type name. That value is skipped.
            If ComboBox0.SelectedValue.ToString = "System.Data.DataRowView" Then
                Exit Sub
            End If
            TimerInfoInternal.Enabled = False
            ' Only a real floor change redraws. Re-selecting the current floor just pauses and
            ' resumes the timer.
            If FLOOR_NO <> CInt(ComboBox0.SelectedValue.ToString) Then
                FLOOR_NO = ComboBox0.SelectedValue.ToString
                Call subControlDisplay()
                Call ListDisplay()
            End If
            TimerInfoInternal.Enabled = True
        Catch ex As Exception
            TimerInfoInternal.Enabled = True
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Floor switch used while editing. CONTROLCHANGED = 1 marks unsaved layout edits, so the user
    ''' must confirm before they are discarded.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            If IsNothing(ComboBox1.SelectedValue) = True Then
                Exit Sub
            End If
            If ComboBox1.SelectedValue.ToString = "System.Data.DataRowView" Then
                Exit Sub
            End If
            If CONTROLCHANGED = 1 Then
                If FLOOR_NO <> CInt(ComboBox1.SelectedValue.ToString) Then
                    ' The dialog defaults to No (Button2), so pressing Enter keeps the edits.
                    Select Case MessageBox.Show("変更が取り消されます。よろしいですか？", "警告",
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        Case Windows.Forms.DialogResult.Yes
                            FLOOR_NO = ComboBox1.SelectedValue.ToString
                            Call subControlDisplay()
                            CONTROLCHANGED = 0
                        Case Windows.Forms.DialogResult.No
                            ' Setting SelectedValue back raises this handler again. At that point
                            ' FLOOR_NO equals the value, so the inner test is false and no second
                            ' prompt appears.
                            ComboBox1.SelectedValue = FLOOR_NO
                    End Select
                End If
            Else
                If FLOOR_NO <> CInt(ComboBox1.SelectedValue.ToString) Then
                    FLOOR_NO = ComboBox1.SelectedValue.ToString
                    Call subControlDisplay()
                    CONTROLCHANGED = 0
                End If
            End If
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shows SectionSalesFlashReport modally, with the timer paused while it is open.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim objEntry As SectionSalesFlashReport
        Try
            TimerInfoInternal.Enabled = False
            objEntry = New SectionSalesFlashReport

            objEntry.ShowDialog()
            objEntry.Close()
            objEntry.Dispose()
            TimerInfoInternal.Enabled = True
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
            TimerInfoInternal.Enabled = True

        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Try

        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Enters the mode that Button10 leaves. It sets CHANGEPROCMODE and DISPLAY_MODE to 1 and
    ''' reloads, which keeps Button20 and Button14 from starting the timer.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Try
            CHANGEPROCMODE = 1
            DISPLAY_MODE = 1
            Call FormTableImage_ReLoad()
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens CustomerHistoryList with ListMode 0 while the timer is paused. The timer is turned
    ''' back on after the dialog closes or on error.
    ''' </summary>
    Private Sub NoneButton1_Click(sender As Object, e As EventArgs) Handles NoneButton1.Click
        Try
            TimerInfoInternal.Enabled = False

            Dim objFormForm As New CustomerHistoryList With {
                    .ListMode = 0
            }

            objFormForm.ShowDialog()
            objFormForm.Close()
            objFormForm.Dispose()
            TimerInfoInternal.Enabled = True
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
            TimerInfoInternal.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens CustomerBottle modally with the same timer pause and restart as the other dialog
    ''' buttons.
    ''' </summary>
    Private Sub NoneButton2_Click(sender As Object, e As EventArgs) Handles NoneButton2.Click
        Try
            TimerInfoInternal.Enabled = False

            Dim objFormForm As New CustomerBottle
            objFormForm.ShowDialog()
            objFormForm.Close()
            objFormForm.Dispose()
            TimerInfoInternal.Enabled = True
        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
            TimerInfoInternal.Enabled = True
        End Try
    End Sub

    Private Sub NoneButton3_Click(sender As Object, e As EventArgs)
        Try

        Catch ex As Exception
            Dim objMessageForm As New MessageFormBox
            objMessageForm.MessageText = ex.Message
            objMessageForm.MessageMode = 0

            objMessageForm.ShowDialog()
            objMessageForm.Close()
            objMessageForm.Dispose()
        End Try
    End Sub

End Class
