' Shape and layout operations for the labels on PanelIndicator, plus the routine that copies those
' labels into the shared DataIndicator table. Each label carries a one-row DataTable in its Tag
' holding CONTROL_FLG, CONTROL_KIND, CONTROL_LABEL and SERVICE_RATE. The button handlers act on
' objSelectControlLabelSelect: they resize it, set its Region, write a CONTROL_KIND into its Tag
' and pick the text alignment from that kind. Each reshape and each label creation ends in
' subControlGet, which rebuilds typIndicatorLabel from the panel and replaces the current floor's
' rows in DataIndicator with one row per label. fncCreateLabelControl passes a new label to
' subControlGet through objSelectControlLabel, and subControlGet promotes it to the selection.
' Every routine reports errors in a modal MessageFormBox instead of rethrowing them.
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices

Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the selected label back into a plain rectangle and records kind 2, then saves the
    ''' layout through subControlGet. Button3_Click calls it when the label is at least as wide as
    ''' it is tall.
    ''' </summary>
    Private Sub subChouhoukeiYoko()
        Try
            ' A new Region() is unbounded, so this removes any ellipse or curve clipping from an
            ' earlier shape and lets the whole label bounds show.
            objSelectControlLabelSelect.Region = New Region()
            ' The kind is written into the Tag's single row before the Select, so only the Case 2
            ' branch runs here. subControlGet later copies this value into CONTROL_KIND of
            ' DataIndicator.
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 2
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    'テーブル
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            ' Must follow the kind change: subControlGet reads Tag and size from every label, so
            ' without this call DataIndicator keeps the old shape.
            subControlGet()
        Catch ex As Exception
            ' Shows the exception text modally. Close and Dispose run only after the user
            ' dismisses it, and the error is not passed on to the caller.
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as subChouhoukeiYoko: clears the region, stores kind 2 and aligns text top-left.
    ''' Button3_Click calls it when the label is taller than it is wide.
    ''' </summary>
    Private Sub subChouhoukeiTate()
        Try
            objSelectControlLabelSelect.Region = New Region()
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 2
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    'テーブル
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            subControlGet()
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Rotates the selected label by swapping its width and height, then re-applies the rectangular
    ''' shape. Example: 200x100 becomes 100x200; Height 200 &gt; Width 100, so subChouhoukeiTate
    ''' runs. A square stays square and goes to subChouhoukeiYoko.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' With no label selected there is nothing to rotate. Without this check, reading Width
            ' would throw and show the error box.
            If IsNothing(objSelectControlLabelSelect) Then
                Exit Sub
            End If
            Dim intwk As Integer
            intwk = objSelectControlLabelSelect.Width
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Height
            objSelectControlLabelSelect.Height = intwk
            If Not objSelectControlLabelSelect.Height > objSelectControlLabelSelect.Width Then
                ' Both helpers catch their own exceptions, so failures inside them never reach
                ' this handler's Catch.
                subChouhoukeiYoko()
            Else
                subChouhoukeiTate()
            End If
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Clips the selected label to a closed curve through four fixed corner points, giving a
    ''' rounded outline. The points are absolute, so the outline is the same whatever the label's
    ''' size. This handler neither changes CONTROL_KIND nor calls subControlGet, so nothing is saved
    ''' to DataIndicator.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Try

            objSelectControlLabelSelect.Region = New Region()


            Dim points() As Point =
               {New Point(16, 12),
                New Point(16, 190),
                New Point(284, 190),
                New Point(284, 12)}
            Dim gp As New Drawing2D.GraphicsPath()
            ' AddClosedCurve draws a cardinal spline back to the first point. The low tension 0.2
            ' keeps the curve close to the straight edges and rounds only the corners.
            gp.AddClosedCurve(points, 0.2F)
            objSelectControlLabelSelect.Region = New Region(gp)

        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Clips the selected label to a horizontal ellipse and records kind 4. The ellipse spans the
    ''' width less a margin (x from 2, width Width-6) and is 1.4 times the height, centred
    ''' vertically. The region is cut to the label bounds, so the top and bottom of the ellipse are
    ''' lost and the sides stay curved.
    ''' </summary>
    Private Sub subDaenYoko()
        Try
            objSelectControlLabelSelect.Region = New Region()
            Using gp As New Drawing2D.GraphicsPath()
                ' Example: Height 100 gives top CInt(50) - CInt(70) = -20 and height 140, covering
                ' -20..120. Width 200 gives x 2..196.
                gp.AddEllipse(New Rectangle(2, CInt(objSelectControlLabelSelect.Height / 2) - CInt(objSelectControlLabelSelect.Height * 1.4 / 2), objSelectControlLabelSelect.Width - 6, objSelectControlLabelSelect.Height * 1.4))
                ' The current region is kept and disposed only after the new one is assigned, so
                ' the control never holds a disposed Region.
                Dim oldRegion As Region = objSelectControlLabelSelect.Region
                objSelectControlLabelSelect.Region = New Region(gp)
                If oldRegion IsNot Nothing Then oldRegion.Dispose()
            End Using
            ' Kind 4 selects MiddleCenter in the Select below, and subControlGet stores it in
            ' DataIndicator.
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 4
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    'テーブル
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            subControlGet()
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of subDaenYoko for a tall label. The ellipse is 1.4 times the width, centred
    ''' horizontally, and runs from y 2 with height Height-6, so its left and right sides fall
    ''' outside the label and are clipped off.
    ''' </summary>
    Private Sub subDaenTate()
        Try
            objSelectControlLabelSelect.Region = New Region()
            Using gp As New Drawing2D.GraphicsPath()
                ' Example: Width 100 gives x = CInt(50) - CInt(70) = -20 and width 140. Height 300
                ' gives y 2..296.
                gp.AddEllipse(New Rectangle(CInt(objSelectControlLabelSelect.Width / 2) - CInt(objSelectControlLabelSelect.Width * 1.4 / 2), 2, objSelectControlLabelSelect.Width * 1.4, objSelectControlLabelSelect.Height - 6))
                Dim oldRegion As Region = objSelectControlLabelSelect.Region
                objSelectControlLabelSelect.Region = New Region(gp)
                If oldRegion IsNot Nothing Then oldRegion.Dispose()
            End Using
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 4
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    'テーブル
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            subControlGet()
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Rotates the selected label by swapping width and height, then re-applies the ellipse shape
    ''' for the new orientation. Example: 300x120 becomes 120x300; Height &gt; Width, so subDaenTate
    ''' builds an ellipse 168 wide starting at x = 60 - 84 = -24.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            If IsNothing(objSelectControlLabelSelect) Then
                Exit Sub
            End If
            Dim intwk As Integer
            intwk = objSelectControlLabelSelect.Width
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Height
            objSelectControlLabelSelect.Height = intwk
            ' The region must be rebuilt after the swap because the old ellipse was sized to the
            ' old dimensions. Equal sides take the horizontal variant.
            If Not objSelectControlLabelSelect.Height > objSelectControlLabelSelect.Width Then
                subDaenYoko()
            Else
                subDaenTate()
            End If
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the selected label square by setting its width to its current height, removes clipping
    ''' and records kind 1 with top-left text. Example: a 200x100 label becomes 100x100.
    ''' </summary>
    Private Sub subSeihoukei()
        Try
            objSelectControlLabelSelect.Region = New Region()
            ' Only the width changes, so a tall label grows wider and a wide one shrinks.
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Height
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 1
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    'テーブル
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    '単価
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    '合計
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            subControlGet()
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for the square shape; it does nothing when no label is selected.
    ''' </summary>
    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            If IsNothing(objSelectControlLabelSelect) Then
                Exit Sub
            End If
            subSeihoukei()
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws a dotted grid every 10 pixels straight onto PanelIndicator's surface: horizontal lines
    ''' at y = 10..590 across x 0..900, and vertical lines at x = 10..890 down to y 600. Output from
    ''' CreateGraphics is not retained by Windows Forms, so the grid vanishes whenever the panel
    ''' repaints unless this runs again.
    ''' </summary>
    Private Sub subControlKeisen()
        Try
            'PanelIndicatorのDC(デバイスコンテキスト)を取得する
            Dim g As Graphics = PanelIndicator.CreateGraphics()

            '点線のペンを作成する
            Dim p As New Pen(Color.Black, 1)
            p.DashStyle = Drawing2D.DashStyle.Dot

            '横線の罫線を引く
            Dim i As Integer
            ' 59 lines, the last at y = 590, so none is drawn on the 600-pixel bottom edge.
            For i = 1 To 59
                g.DrawLine(p, 0, 10 * i, 900, 10 * i)
            Next i
            '縦線の罫線を引く
            Dim j As Integer
            ' 89 lines, the last at x = 890, stopping short of the 900-pixel right edge.
            For j = 1 To 89
                g.DrawLine(p, 10 * j, 0, 10 * j, 600)
            Next j

            '使ったリソースを解放する
            p.Dispose()
            g.Dispose()

        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Creates a label on PanelIndicator, stores its attributes in a one-row Tag table and places
    ''' it at the first free diagonal slot. It then makes the label the pending selection and saves
    ''' the layout. Returns True on success, or False after the error box.
    ''' </summary>
    Private Function fncCreateLabelControl(ByVal intControlId As Integer, ByVal sTableLabel As String, ByVal intFlg As Integer, ByVal intKind As Integer, ByVal intW As Integer, ByVal intH As Integer, ByVal iService As Integer) As Boolean
        Try
            Dim objLabel As New Label
            ''PanelIndicatorコントロールに追加する
            PanelIndicator.Controls.Add(objLabel)
            'Labelの位置と大きさを決定する
            objLabel.TextAlign = ContentAlignment.MiddleCenter
            objLabel.Font = New System.Drawing.Font(GlobalInformation.ControlDefaultFont, GlobalInformation.ControlDefaultFontSize)
            ' The integer id becomes the control name. subControlGet turns it back into CONTROL_ID
            ' with CInt, so it must stay numeric.
            objLabel.Name = intControlId
            ' When intFlg is 1 the given width and height are used with green colours. Any other
            ' flag gets a fixed 100x100 blue label, and intW and intH are ignored.
            If intFlg = 1 Then
                objLabel.Height = intH
                objLabel.Width = intW
                objLabel.ForeColor = Color.WhiteSmoke
                objLabel.BackColor = Color.Green
            Else
                objLabel.Height = 100
                objLabel.Width = 100
                objLabel.ForeColor = Color.Black
                objLabel.BackColor = Color.RoyalBlue
            End If

            objLabel.TextAlign = ContentAlignment.MiddleCenter

            'テーブル名 control
            Dim dt As DataTable = New DataTable()
            dt.Columns.Add("CONTROL_FLG", GetType(Integer))
            dt.Columns.Add("CONTROL_KIND", GetType(Integer))
            dt.Columns.Add("CONTROL_LABEL", GetType(String))
            dt.Columns.Add("SERVICE_RATE", GetType(Integer))
            Dim row As DataRow = dt.NewRow()
            row("CONTROL_FLG") = intFlg
            row("CONTROL_KIND") = intKind
            row("CONTROL_LABEL") = sTableLabel
            row("SERVICE_RATE") = iService
            dt.Rows.Add(row)
            ' A copy is stored, so the Tag table is separate from the local dt.
            objLabel.Tag = dt.Copy()
            objLabel.Text = sTableLabel
            objLabel.Top = 100
            objLabel.Left = 100
            '重なっていないかチェック
            Dim intCnt As Integer
            ' Tries (100,100), (110,110), … up to (1000,1000) and uses the first point where no
            ' DataIndicator row has exactly that top and left. The table also keeps rows from
            ' other floors, so those rows block slots too. Example: rows at (100,100) and
            ' (110,110) put the label at (120,120). If every slot is taken, it stays at (100,100).
            For intCnt = 100 To 1000 Step 10
                Dim rowsArr() As DataRow
                rowsArr = GlobalInformation.ds.Tables("DataIndicator").Select("CONTROL_TOP = " & intCnt & " AND CONTROL_LEFT = " & intCnt)
                If rowsArr.Length = 0 Then
                    objLabel.Top = intCnt
                    objLabel.Left = intCnt
                    Exit For
                End If
            Next intCnt
            ' subControlGet picks this up, makes the label the selected one and clears this field.
            objSelectControlLabel = objLabel
            ' The same three handlers are removed in subControlDel; any other caller that clears
            ' the panel must remove them as well.
            AddHandler objLabel.MouseDown, AddressOf Label_MouseDown
            AddHandler objLabel.MouseMove, AddressOf Label_MouseMove
            AddHandler objLabel.MouseUp, AddressOf Label_MouseUp
            subControlGet()
            Return True
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the largest CONTROL_ID in DataIndicator over all floors. It returns 0 when the table
    ''' has no rows, because Compute then gives DBNull, and also returns 0 after an error is shown.
    ''' </summary>
    Private Function fncControlGet() As Integer
        Try
            If IsDBNull(GlobalInformation.ds.Tables("DataIndicator").Compute("MAX(CONTROL_ID)", Nothing)) Then
                Return 0
            Else
                Return GlobalInformation.ds.Tables("DataIndicator").Compute("MAX(CONTROL_ID)", Nothing)
            End If
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Brings the label index and the DataIndicator table in line with what is on the panel.
    ''' CONTROLCHANGED is set to 1, typIndicatorLabel is rebuilt from the panel's Label controls,
    ''' and a pending objSelectControlLabel is promoted to the selection. The current floor's rows
    ''' are then replaced with one fresh row per label, while other floors' rows are kept.
    ''' </summary>
    Private Sub subControlGet()
        Try
            Dim ictrl As Integer
            CONTROLCHANGED = 1
            ictrl = 0
            ' Starts with one empty slot. If the panel has no labels, slot 0 keeps a Nothing
            ' control and the write loop below stops at once.
            ReDim typIndicatorLabel(ictrl) 'type label
            For Each wkObj As Object In PanelIndicator.Controls
                ' Matches the exact type name, so controls derived from Label are left out of the
                ' index and out of DataIndicator.
                If wkObj.GetType.Name = "Label" Then
                    ' Grows the array one slot per label, so its upper bound ends up as label
                    ' count minus one.
                    ReDim Preserve typIndicatorLabel(ictrl)
                    typIndicatorLabel(ictrl).intControl = ictrl
                    typIndicatorLabel(ictrl).objControl = wkObj
                    ictrl = ictrl + 1
                End If
            Next

            If Not IsNothing(objSelectControlLabel) Then
                objSelectControlLabelSelect = objSelectControlLabel
                ' A newly created label becomes the target of the shape buttons, and the cursor
                ' mode and stored coordinates are reset to 0.
                CURSORSMODE = 0 : intX = 0 : intY = 0
                objSelectControlLabel = Nothing
            End If

            ' Example: FLOOR_NO 3 gives the filter "NOT FLOOR_NO = 3", which keeps only other
            ' floors. These rows are imported into a clone with the same schema so they survive
            ' the Clear below.
            Dim rowArray() As DataRow = GlobalInformation.ds.Tables("DataIndicator").Select("NOT FLOOR_NO = " & FLOOR_NO)
            Dim copyTable As DataTable = GlobalInformation.ds.Tables("DataIndicator").Clone()
            For Each wk As DataRow In rowArray
                copyTable.ImportRow(wk)
            Next
            GlobalInformation.ds.Tables("DataIndicator").Clear()

            For Each wration As Object In copyTable.Rows
                Dim objDataRow As DataRow = wration
                GlobalInformation.ds.Tables("DataIndicator").ImportRow(objDataRow)
            Next

            ' Writes one DataIndicator row per indexed label. Codes come from the first DataUser
            ' row, position and size from the control, and flag, label, kind and rate from its Tag
            ' row.
            For ictrl = 0 To UBound(typIndicatorLabel)

                If IsNothing(typIndicatorLabel(ictrl).objControl) Then
                    Exit For
                End If

                Dim dr As DataRow = GlobalInformation.ds.Tables("DataIndicator").NewRow()
                dr("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                dr("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                dr("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")

                dr("CONTROL_FLG") = typIndicatorLabel(ictrl).objControl.Tag.Rows(0).Item("CONTROL_FLG")
                ' Fails for a name that is not numeric, and the error box then leaves the table
                ' with only the rows added so far.
                dr("CONTROL_ID") = CInt(typIndicatorLabel(ictrl).objControl.Name)
                dr("CONTROL_TOP") = typIndicatorLabel(ictrl).objControl.Top
                dr("CONTROL_LEFT") = typIndicatorLabel(ictrl).objControl.Left
                dr("CONTROL_WIDTH") = typIndicatorLabel(ictrl).objControl.Width
                dr("CONTROL_HEIGHT") = typIndicatorLabel(ictrl).objControl.Height
                dr("CONTROL_LABEL") = typIndicatorLabel(ictrl).objControl.Tag.Rows(0).Item("CONTROL_LABEL")
                dr("CONTROL_KIND") = typIndicatorLabel(ictrl).objControl.Tag.Rows(0).Item("CONTROL_KIND")
                dr("FLOOR_NO") = FLOOR_NO
                dr("SERVICE_RATE") = typIndicatorLabel(ictrl).objControl.Tag.Rows(0).Item("SERVICE_RATE")


                GlobalInformation.ds.Tables("DataIndicator").Rows.Add(dr)

            Next
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Empties PanelIndicator: it drops the label index and the pending selection, then detaches
    ''' the mouse handlers from each control and disposes it.
    ''' </summary>
    Private Sub subControlDel()
        Try
            typIndicatorLabel = Nothing
            objSelectControlLabel = Nothing
            ' The controls are copied out first because Clear empties the collection that would
            ' otherwise be looped over. An empty panel gives a zero-length array and the loop does
            ' nothing.
            Dim wkCtrls(PanelIndicator.Controls.Count - 1) As Control
            PanelIndicator.Controls.CopyTo(wkCtrls, 0)
            PanelIndicator.Controls.Clear()
            For Each wkCtrl As Control In wkCtrls
                ' Detaching before Dispose matches the AddHandler calls in fncCreateLabelControl,
                ' so disposed labels keep no references to this form's handlers.
                RemoveHandler wkCtrl.MouseDown, AddressOf Label_MouseDown
                RemoveHandler wkCtrl.MouseMove, AddressOf Label_MouseMove
                RemoveHandler wkCtrl.MouseUp, AddressOf Label_MouseUp
                wkCtrl.Dispose()
            Next
        Catch ex As Exception
            Dim objMessageFormBox As New MessageFormBox With {
                .MessageText = ex.Message,
                .MessageMode = 0
            }
            objMessageFormBox.ShowDialog()
            objMessageFormBox.Close()
            objMessageFormBox.Dispose()
        End Try
    End Sub


End Class
