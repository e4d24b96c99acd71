' Moves a party's order from one table number to another and saves a table's edited order together
' with its reservation visit. Changes are made on ds as DataTable work areas through
' InterfaceMulti, and each successful write is passed to ServerUp with the same query, table name
' and a mode code. Every query is scoped by the CORP_CODE, SECTYPE_CODE and SECTION_CODE of the
' first DataUser row, and usually by the BUSINESS_DAY of the first DataControl row. Both of those
' tables must therefore already hold a row before either method runs. A category button click
' refills the 25 item buttons on Panel4 from MasterItemPosition.
Imports System.Data.SqlServerCe
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.Math
Imports ClosedXML.Excel
Imports System.Net.NetworkInformation
Imports ZXing
Partial Public Class Account
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when both the header and the detail rows were carried from FromTable to
    ''' ToTable. The header is handled first. A missing header returns False before any detail is
    ''' touched. Missing details return False after the header has already been written under
    ''' ToTable.
    ''' </summary>
    Private Function TABLE_TO_TABLE(ByVal FromTable As Integer, ByVal ToTable As Integer, ByVal ToTableName As String) As Boolean
        Dim SQLString As String, ReturnValue As Integer, SenderInterface As InterfaceMulti = New InterfaceMulti()

        Try
            SQLString = "SELECT *"
            SQLString = SQLString & " FROM DataHeader"
            SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            SQLString = SQLString & " AND TABLE_NO = " & FromTable
            ' DataBaseRead results of -1 and 0 both end the move. Any other value means rows were
            ' loaded into the DataHeaderChange work table.
            ReturnValue = SenderInterface.DataBaseRead(SQLString, ds, "DataHeaderChange", -1, False, 0)
            Select Case ReturnValue
                Case -1
                    Return False
                Case 0
                    Return False
                Case Else
                    ' Only the first header row is renumbered and renamed. The name is stored
                    ' alongside the new number.
                    ds.Tables("DataHeaderChange").Rows(0)("TABLE_NO") = ToTable
                    ds.Tables("DataHeaderChange").Rows(0)("TABLE_NAME") = ToTableName
                    SQLString = "SELECT *"
                    SQLString = SQLString & " FROM DataHeader"
                    SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                    ' The key is read back from the edited row, so this query selects ToTable
                    ' rows. The mode 1 write below goes against those rows.
                    SQLString = SQLString & " AND TABLE_NO = " & ds.Tables("DataHeaderChange").Rows(0)("TABLE_NO")
                    If Not SenderInterface.DataBaseUpdate(SQLString, ds, "DataHeaderChange", 1, -1, False, 0) Then Return False
                    ServerUp(SQLString, ds, "DataHeaderChange", 1)
                    ' Clears the work table so the next write, with mode 3 against the FromTable
                    ' query, starts from an empty DataHeaderChange.
                    ds.Tables("DataHeaderChange").Clear()
                    SQLString = "SELECT *"
                    SQLString = SQLString & " FROM DataHeader"
                    SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                    SQLString = SQLString & " AND TABLE_NO = " & FromTable
                    If Not SenderInterface.DataBaseUpdate(SQLString, ds, "DataHeaderChange", 3, -1, False, 0) Then Return False
                    ServerUp(SQLString, ds, "DataHeaderChange", 3)
            End Select
            SQLString = "SELECT *"
            SQLString = SQLString & " FROM DataDetails"
            SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            SQLString = SQLString & " AND TABLE_NO = " & FromTable
            ReturnValue = SenderInterface.DataBaseRead(SQLString, ds, "DataDetailsChange", -1, False, 0)
            Select Case ReturnValue
                Case -1
                    Return False
                Case 0
                    Return False
                Case Else
                    ' Unlike the header, every detail row is renumbered. For example, five lines
                    ' read for table 3 all become ToTable before the write.
                    For Each r As Object In ds.Tables("DataDetailsChange").Rows
                        r("TABLE_NO") = ToTable
                    Next
                    SQLString = "SELECT *"
                    SQLString = SQLString & " FROM DataDetails"
                    SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                    ' Row 0 already carries ToTable after the loop. This gives the same key as the
                    ' header step.
                    SQLString = SQLString & " AND TABLE_NO = " & ds.Tables("DataDetailsChange").Rows(0)("TABLE_NO")
                    If Not SenderInterface.DataBaseUpdate(SQLString, ds, "DataDetailsChange", 1, -1, False, 0) Then Return False
                    ServerUp(SQLString, ds, "DataDetailsChange", 1)
                    ds.Tables("DataDetailsChange").Clear()
                    SQLString = "SELECT *"
                    SQLString = SQLString & " FROM DataDetails"
                    SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                    SQLString = SQLString & " AND TABLE_NO = " & FromTable
                    ' Mirrors the header sequence: mode 1 under the new number, clear the work
                    ' table, then mode 3 under the old number. Each step is reported to ServerUp
                    ' with the same code.
                    If Not SenderInterface.DataBaseUpdate(SQLString, ds, "DataDetailsChange", 3, -1, False, 0) Then Return False
                    ServerUp(SQLString, ds, "DataDetailsChange", 3)
            End Select
            ' Reached only when neither Select returned early.
            TABLE_TO_TABLE = True
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort during the move is reported as success. Any other exception returns
            ' False, with no message shown.
            TABLE_TO_TABLE = True
        Catch ex As Exception
            TABLE_TO_TABLE = False
        End Try
    End Function

    ''' <summary>
    ''' Every exception is swallowed, so a bad sender name or a missing button leaves the panel
    ''' partly filled.
    ''' </summary>
    Private Sub ButtonXXXX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Blanks Button01 to Button25 first, so positions the selected category does not use
            ' show no text.
            For n As Integer = 1 To 25
                Panel4.Controls("Button" & n.ToString("00")).Text = ""
            Next
            Dim NameString As String = CType(sender, Button).Name
            ' The last four characters of the clicked control's name are the category position. A
            ' name ending in "0007" gives 7, and a shorter or non-numeric ending throws.
            CategoryPosition = CInt(Microsoft.VisualBasic.Right(NameString, 4))

            ' CategoryPosition is also kept in the field, alongside the current CategoryPage, for
            ' use outside this handler.
            For Each row As DataRow In ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition, Nothing)
                Select Case row("ITEM_POSITION")
                    ' Item positions outside 1 to 25 are skipped, since only 25 item buttons
                    ' exist.
                    Case 1 To 25
                        Panel4.Controls("Button" & CInt(row("ITEM_POSITION")).ToString("00")).Text = row("ITEM_NAME")
                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes back the current TABLE_NO's details and header from ds. It then stamps the linked
    ''' reservation's visit. Any failed read or write ends the method silently, and later steps do
    ''' not run. Only exceptions are shown to the user.
    ''' </summary>
    Private Sub subDataUpdate()
        Dim ReturnValue As Boolean, SQLString As String, SenderInterface As InterfaceMulti = New InterfaceMulti()

        Try
            SQLString = "SELECT *"
            SQLString = SQLString & " FROM DataDetails"
            SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            SQLString = SQLString & " AND TABLE_NO = " & TABLE_NO
            ' Details are written with mode 3 and then mode 1 on the same query. That pair is
            ' reported to ServerUp as mode 4, as for the header and the moved reservation below.
            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataDetails", 3, -1, False, 0)
            If Not ReturnValue Then Exit Sub
            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataDetails", 1, -1, False, 0)
            If Not ReturnValue Then Exit Sub
            ServerUp(SQLString, ds, "DataDetails", 4)

            SQLString = "SELECT *"
            SQLString = SQLString & " FROM DataHeader"
            SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQLString = SQLString & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            SQLString = SQLString & " AND TABLE_NO = " & TABLE_NO
            ' The header goes after the details. Both use the same scope and TABLE_NO.
            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataHeader", 3, -1, False, 0)
            If Not ReturnValue Then Exit Sub
            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataHeader", 1, -1, False, 0)
            If Not ReturnValue Then Exit Sub
            ServerUp(SQLString, ds, "DataHeader", 4)

            SQLString = "SELECT *"
            SQLString = SQLString & " FROM DataReservation"
            SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            SQLString = SQLString & " AND TABLE_NO = " & TABLE_NO
            ' The reservation number comes from the first in-memory DataHeader row. DataHeader
            ' must therefore hold a row here, or the indexer throws into the message box.
            SQLString = SQLString & " AND RESERVATION_NO = " & ds.Tables("DataHeader").Rows(0)("RESERVATION_NO")
            Select Case SenderInterface.DataBaseRead(SQLString, ds, "DataReservation", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                    Exit Sub
                Case Else
                    ' Only a reservation with no VISIT_DATE yet is touched. A second save for the
                    ' same table leaves an already stamped reservation and its details unchanged.
                    If IsDBNull(ds.Tables("DataReservation").Rows(0)("VISIT_DATE")) Then
                        ' Same business day: only VISIT_DATE changes, so a single mode 2 write and
                        ' ServerUp mode 2 suffice.
                        If ds.Tables("DataReservation").Rows(0)("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") Then
                            ds.Tables("DataReservation").Rows(0)("VISIT_DATE") = Now
                            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataReservation", 2, -1, False, 0)
                            If Not ReturnValue Then Exit Sub
                            ServerUp(SQLString, ds, "DataReservation", 2)
                        Else
                            ' Different business day: the row is stamped and moved to the current
                            ' BUSINESS_DAY. It is then written with the mode 3 and mode 1 pair
                            ' used for details and header.
                            ds.Tables("DataReservation").Rows(0)("VISIT_DATE") = Now
                            ds.Tables("DataReservation").Rows(0)("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataReservation", 3, -1, False, 0)
                            If Not ReturnValue Then Exit Sub
                            ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataReservation", 1, -1, False, 0)
                            If Not ReturnValue Then Exit Sub
                            ServerUp(SQLString, ds, "DataReservation", 4)
                        End If

                        SQLString = "SELECT *"
                        SQLString = SQLString & " FROM DataReservationDetails"
                        SQLString = SQLString & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                        SQLString = SQLString & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                        SQLString = SQLString & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                        SQLString = SQLString & " AND TABLE_NO = " & TABLE_NO
                        ' Reservation details are matched by CHECK_NO against the reservation
                        ' number, not by a RESERVATION_NO column.
                        SQLString = SQLString & " AND CHECK_NO = " & ds.Tables("DataHeader").Rows(0)("RESERVATION_NO")
                        ' Only -1 and 0 stop here. Any other count falls through to the mode 3
                        ' write below.
                        Select Case SenderInterface.DataBaseRead(SQLString, ds, "DataReservationDetails", -1, False, 0)
                            Case -1
                                Exit Sub
                            Case 0
                                Exit Sub
                        End Select
                        ReturnValue = SenderInterface.DataBaseUpdate(SQLString, ds, "DataReservationDetails", 3, -1, False, 0)
                        If Not ReturnValue Then Exit Sub
                        ServerUp(SQLString, ds, "DataReservationDetails", 3)
                    End If
            End Select
        Catch ex As Exception
            ' Exceptions are shown as a message box, and the method ends without retrying.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
