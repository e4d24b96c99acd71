' The form's methods here check whether a header row exists for a table number, write one floor's
' indicator controls back to the DataIndicator table, and reshape the selected label as a diamond
' or a circle. fncDataCheck and fncDataPut build their SQL filters from the first row of
' GlobalInformation's DataUser table, so that row must be loaded before either is called.
' fncDataPut rebuilds the shared DataIndicator table from typIndicatorLabel, and each control's
' Tag is read as a table whose first row carries CONTROL_FLG, CONTROL_LABEL, CONTROL_KIND and
' SERVICE_RATE. The two button handlers act only when objSelectControlLabelSelect is set; the
' shape routine then clips its Region, stores a CONTROL_KIND code in its Tag and calls
' subControlGet.
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when DataHeader has at least one row for the user's corporation, section type
    ''' and section codes and the given table number. Returns False when no row is found, when the
    ''' read returns -1, or after an exception has been shown in a message box.
    ''' </summary>
    Private Function fncDataCheck(intTable As Integer) As Boolean

        Dim conMulti As New InterfaceMulti

        Try
            Dim ds As New DataSet
            Dim strSQL As String
            Dim intRtn As Integer

            ' Creates the table that the row count check below reads; DataBaseRead is given the
            ' same table name.
            ds.Tables.Add("DataHeader")

            strSQL = "SELECT *"
            strSQL += " FROM DataHeader"
            ' The codes are appended as they stand, without quotes, so for CORP_CODE 10 and table
            ' 3 the filter reads "CORP_CODE = 10 ... AND TABLE_NO = 3".
            strSQL += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            strSQL += " AND TABLE_NO = " & intTable


            intRtn = conMulti.DataBaseRead(strSQL, ds, "DataHeader")

            ' Only -1 leaves early; 0 and positive results fall through to the row count check,
            ' where an empty table gives False.
            Select Case intRtn
                'Error
                Case -1
                    GoTo ERR_PROC
                    'No record
                Case 0

                Case Else

            End Select

            If ds.Tables("DataHeader").Rows.Count > 0 Then

                fncDataCheck = True

            Else

                fncDataCheck = False

            End If

            ' Leaving here keeps the result from reaching ERR_PROC, which would overwrite it with
            ' False.
            Exit Function

        Catch ex As Exception

            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try

' Reached by the GoTo on a read error and by falling out of the Catch after the message box
' closes, so both paths return False.
ERR_PROC:

        fncDataCheck = False

        Exit Function

    End Function

    ''' <summary>
    ''' Rebuilds DataIndicator from the controls of one flag, writes this floor's rows back, then
    ''' reloads the rows of every floor. True only when both update calls succeed and the reload does not return -1.
    ''' </summary>
    Private Function fncDataPut() As Boolean

        ' The same connection object serves both update calls and the reload that follows them.
        Dim conMulti As New InterfaceMulti

        Try

            Dim strTABLE_NAME As String
            Dim strSQL As String
            Dim dtbSOURCE As DataTable
            Dim intCONTROL_COUNT As Integer
            Dim intLOOP As Integer
            Dim drwNEW As DataRow
            Dim bolRtn As Boolean
            Dim intRtn As Integer
            Dim bolRTN_B As Boolean

            ' DISPLAY_MODE 1 selects controls whose CONTROL_FLG is 0; any other mode selects
            ' CONTROL_FLG 1. Apart from that flag the two branches are the same, so a change to
            ' the columns or queries in one needs the same change in the other.
            If DISPLAY_MODE = 1 Then
                strTABLE_NAME = "DataIndicator"
                ' Clearing the shared table drops the rows loaded for every floor, so until the
                ' reload below it holds only this floor's controls of one flag.
                GlobalInformation.ds.Tables(strTABLE_NAME).Clear()
                ' UBound gives the last index, but the loop stops at the first slot with no
                ' control, so controls stored after a gap are not written.
                intCONTROL_COUNT = UBound(typIndicatorLabel)
                For intLOOP = 0 To intCONTROL_COUNT
                    If IsNothing(typIndicatorLabel(intLOOP).objControl) Then
                        Exit For
                    End If
                    'Get control type.
                    If typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_FLG") = 0 Then
                        drwNEW = GlobalInformation.ds.Tables(strTABLE_NAME).NewRow
                        drwNEW.Item("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        drwNEW.Item("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        drwNEW.Item("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        drwNEW.Item("CONTROL_FLG") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_FLG")
                        ' CONTROL_ID comes from the control's Name, so each name must parse as an
                        ' integer; a Name of "12" gives 12, and a name that does not parse throws
                        ' into the Catch.
                        drwNEW.Item("CONTROL_ID") = CInt(typIndicatorLabel(intLOOP).objControl.Name)
                        ' Position and size are read from the live control, so moves and resizes
                        ' made on the form are what get saved.
                        drwNEW.Item("CONTROL_TOP") = typIndicatorLabel(intLOOP).objControl.Top
                        drwNEW.Item("CONTROL_LEFT") = typIndicatorLabel(intLOOP).objControl.Left
                        drwNEW.Item("CONTROL_WIDTH") = typIndicatorLabel(intLOOP).objControl.Width
                        drwNEW.Item("CONTROL_HEIGHT") = typIndicatorLabel(intLOOP).objControl.Height
                        drwNEW.Item("CONTROL_LABEL") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_LABEL")
                        drwNEW.Item("CONTROL_KIND") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_KIND")
                        ' Every row gets the current FLOOR_NO; the update query below selects
                        ' by CONTROL_FLG and this floor.
                        drwNEW.Item("FLOOR_NO") = FLOOR_NO
                        drwNEW.Item("SERVICE_RATE") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("SERVICE_RATE")
                        GlobalInformation.ds.Tables(strTABLE_NAME).Rows.Add(drwNEW)
                    End If
                Next
                ' This query limits the update to the user's codes, this flag and this floor; for
                ' FLOOR_NO 2 it ends "AND CONTROL_FLG = 0 AND FLOOR_NO = 2".
                strSQL = "SELECT * FROM DataIndicator"
                strSQL += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                strSQL += " AND CONTROL_FLG = 0"
                strSQL += " AND FLOOR_NO = " & FLOOR_NO
                Dim dsUP As New DataSet
                dtbSOURCE = GlobalInformation.ds.Tables(strTABLE_NAME).Clone
                dtbSOURCE.TableName = strTABLE_NAME
                dsUP.Tables.Add(dtbSOURCE)
                ' DataBaseUpdate is called with mode 3 and then mode 1, with the same query and
                ' table; a False from either jumps to ERR_PROC and the function returns False.
                bolRtn = conMulti.DataBaseUpdate(strSQL, GlobalInformation.ds, strTABLE_NAME, 3)
                If Not bolRtn Then
                    GoTo ERR_PROC
                End If
                bolRTN_B = conMulti.DataBaseUpdate(strSQL, GlobalInformation.ds, strTABLE_NAME, 1)
                If Not bolRTN_B Then
                    GoTo ERR_PROC
                End If
                ' ServerUp is called with mode 4 and its result is not checked, so it does not
                ' change the return value.
                Call ServerUp(strSQL, GlobalInformation.ds, strTABLE_NAME, 4)
                strSQL = "SELECT * FROM DataIndicator"
                strSQL += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' This reload reads every floor and both kinds of control, as the form's Load does.
                intRtn = conMulti.DataBaseRead(strSQL, GlobalInformation.ds, strTABLE_NAME)
                ' After the reload only -1 counts as failure; a result of 0 still lets the
                ' function return True.
                Select Case intRtn
                    'Error
                    Case -1
                        GoTo ERR_PROC
                        'No record
                    Case 0
                    Case Else

                End Select
            Else
                ' Same steps as the DISPLAY_MODE 1 branch, with CONTROL_FLG 1 in place of 0.
                strTABLE_NAME = "DataIndicator"
                GlobalInformation.ds.Tables(strTABLE_NAME).Clear()
                intCONTROL_COUNT = UBound(typIndicatorLabel)
                For intLOOP = 0 To intCONTROL_COUNT
                    If IsNothing(typIndicatorLabel(intLOOP).objControl) Then
                        Exit For
                    End If
                    'Get control type.
                    If typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_FLG") = 1 Then
                        drwNEW = GlobalInformation.ds.Tables(strTABLE_NAME).NewRow
                        drwNEW.Item("CORP_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        drwNEW.Item("SECTYPE_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        drwNEW.Item("SECTION_CODE") = GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        drwNEW.Item("CONTROL_FLG") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_FLG")
                        drwNEW.Item("CONTROL_ID") = CInt(typIndicatorLabel(intLOOP).objControl.Name)
                        drwNEW.Item("CONTROL_TOP") = typIndicatorLabel(intLOOP).objControl.Top
                        drwNEW.Item("CONTROL_LEFT") = typIndicatorLabel(intLOOP).objControl.Left
                        drwNEW.Item("CONTROL_WIDTH") = typIndicatorLabel(intLOOP).objControl.Width
                        drwNEW.Item("CONTROL_HEIGHT") = typIndicatorLabel(intLOOP).objControl.Height
                        drwNEW.Item("CONTROL_LABEL") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_LABEL")
                        drwNEW.Item("CONTROL_KIND") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("CONTROL_KIND")
                        drwNEW.Item("FLOOR_NO") = FLOOR_NO
                        drwNEW.Item("SERVICE_RATE") = typIndicatorLabel(intLOOP).objControl.Tag.Rows(0).Item("SERVICE_RATE")
                        GlobalInformation.ds.Tables(strTABLE_NAME).Rows.Add(drwNEW)
                    End If
                Next
                strSQL = "SELECT * FROM DataIndicator"
                strSQL += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' For FLOOR_NO 2 this filter ends "AND CONTROL_FLG = 1 AND FLOOR_NO = 2", so only
                ' this floor's flag-1 rows are covered by the update.
                strSQL += " AND CONTROL_FLG = 1"
                strSQL += " AND FLOOR_NO = " & FLOOR_NO
                Dim dsUP As New DataSet
                dtbSOURCE = GlobalInformation.ds.Tables(strTABLE_NAME).Clone
                dtbSOURCE.TableName = strTABLE_NAME
                dsUP.Tables.Add(dtbSOURCE)
                ' Both update results in this branch go through bolRTN_B, and either False sends
                ' control to ERR_PROC.
                bolRTN_B = conMulti.DataBaseUpdate(strSQL, GlobalInformation.ds, strTABLE_NAME, 3)
                If Not bolRTN_B Then
                    GoTo ERR_PROC
                End If
                bolRTN_B = conMulti.DataBaseUpdate(strSQL, GlobalInformation.ds, strTABLE_NAME, 1)
                If Not bolRTN_B Then
                    GoTo ERR_PROC
                End If
                Call ServerUp(strSQL, GlobalInformation.ds, strTABLE_NAME, 4)
                strSQL = "SELECT * FROM DataIndicator"
                strSQL += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' Like the reload in the other branch, this query has no CONTROL_FLG or FLOOR_NO
                ' filter, so every floor's rows of both flags come back into the shared table.
                intRtn = conMulti.DataBaseRead(strSQL, GlobalInformation.ds, strTABLE_NAME)
                Select Case intRtn
                    'Error
                    Case -1
                        GoTo ERR_PROC
                        'No record
                    Case 0

                    Case Else

                End Select

            End If


            ' Reached only when no GoTo fired; the Exit Function that follows skips ERR_PROC.
            fncDataPut = True


            Exit Function

        Catch ex As Exception

            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()

        End Try

ERR_PROC:

        fncDataPut = False

        Exit Function

    End Function

    ''' <summary>
    ''' Clips the selected label to a diamond. Width is set equal to height, and the four points are
    ''' the top, left, bottom and right midpoints inset 2 pixels; for a height of 40 they are
    ''' (20,2), (2,20), (20,38) and (38,20). Kind 5 is then stored in the Tag, and any exception is
    ''' shown in a message box.
    ''' </summary>
    Private Sub subHishigata()

        Try

            ' The region is reset to an unclipped one before the width changes and the new shape
            ' is built.
            objSelectControlLabelSelect.Region = New Region
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Height
            Dim objP() As Point = {New Point(CInt(objSelectControlLabelSelect.Width / 2), 2), New Point(2, CInt(objSelectControlLabelSelect.Height / 2)), New Point(CInt(objSelectControlLabelSelect.Width / 2), objSelectControlLabelSelect.Height - 2), New Point(objSelectControlLabelSelect.Width - 2, CInt(objSelectControlLabelSelect.Height / 2))}
            Dim objGP As New Drawing2D.GraphicsPath
            ' A tension of 0.0 joins the four points with straight edges, which gives the diamond
            ' its corners.
            objGP.AddClosedCurve(objP, 0.0)
            objSelectControlLabelSelect.Region = New Region(objGP)
            ' Because kind 5 is set just above, the Select below always takes Case 5 and centres
            ' the text; fncDataPut later copies this CONTROL_KIND into DataIndicator.
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 5
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            ' subControlGet runs only after the shape, size and kind have all been set.
            Call subControlGet()
            Exit Sub
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try
ERR_PROC:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does nothing when no label is selected; otherwise turns the selected label into a diamond.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try

            If IsNothing(objSelectControlLabelSelect) = True Then
                Exit Sub
            End If
            Call subHishigata()

        Catch ex As Exception
            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the selected label square and clips it to a circle, storing kind 3 in its Tag. The
    ''' ellipse starts at (2,2) and is 6 pixels smaller than the label; for a height of 40 it spans
    ''' (2,2) to (36,36), leaving 2 pixels at the top and left and 4 at the bottom and right.
    ''' </summary>
    Private Sub subMaru()

        Try
            Dim objGP As Drawing2D.GraphicsPath
            objSelectControlLabelSelect.Region = New Region
            objSelectControlLabelSelect.Width = objSelectControlLabelSelect.Height
            objGP = New Drawing2D.GraphicsPath
            objGP.AddEllipse(New Rectangle(2, 2, objSelectControlLabelSelect.Width - 6, objSelectControlLabelSelect.Height - 6))
            ' Because kind 3 is set just above, the Select below always takes Case 3 and centres
            ' the text.
            objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND") = 3
            Select Case objSelectControlLabelSelect.Tag.Rows(0).Item("CONTROL_KIND")
                Case 1
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 2
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.TopLeft
                Case 3
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 4
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
                Case 5
                    objSelectControlLabelSelect.TextAlign = ContentAlignment.MiddleCenter
            End Select
            ' The circular region is applied only after the alignment is set, so the label stays
            ' unclipped until this line.
            objSelectControlLabelSelect.Region = New Region(objGP)
            Call subControlGet()
            Exit Sub
        Catch ex As Exception
            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try
ERR_PROC:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does nothing when no label is selected; otherwise turns the selected label into a circle.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Try

            If IsNothing(objSelectControlLabelSelect) = True Then
                Exit Sub
            End If
            Call subMaru()

        Catch ex As Exception
            Dim frmMessage As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            frmMessage.ShowDialog()
            frmMessage.Close()
            frmMessage.Dispose()
        End Try
    End Sub
End Class
