' Switches between two pages of category buttons, adds an item to the current table when an item
' button is pressed, and applies extensions to guests. Both page buttons flip CategoryPage between
' 1 and 2 and relabel the ten category buttons from MasterCategoryPosition. An item click uses
' CategoryPage, CategoryPosition and the button's position to find an item code in
' MasterItemPosition, loads that item from MasterItem, and then either calls MenuAdd or opens the
' staff selection dialog. After either path, subDataTableCreate, subHeaderUpdate and HeaderDisplay
' run in that order. The extension helpers call ExtensionSet for one guest or for each distinct
' guest in DataDetails.
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices


Partial Public Class Account
    Inherits System.Windows.Forms.Form

#Region "Category Position"
    Private Sub Button2000_Click(sender As Object, e As EventArgs) Handles Button2000.Click
        Try
            ' Every category label is blanked first, so a position with no row on the new page
            ' shows empty instead of keeping the old page's text; for example, 1001 formats as
            ' Button1001.
            For i As Integer = 1001 To 1010
                Panel6.Controls("Button" & i.ToString("0000")).Text = ""
            Next
            ' Any value other than 1 becomes 1, so a CategoryPage of 0 moves to page 1, not page
            ' 2.
            If CategoryPage = 1 Then CategoryPage = 2 Else CategoryPage = 1
            For Each dr1 As DataRow In ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
                ' CATEGORY_POSITION is appended as is, so it must hold the full four-digit suffix,
                ' such as 1003. If no control has that name, the lookup returns Nothing, and the
                ' Text assignment throws into the handler below.
                Panel6.Controls("Button" & dr1.Item("CATEGORY_POSITION")).Text = dr1.Item("CATEGORY_NAME")
            Next
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox()
            MessageForm.MessageText = ex.Message
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same toggle as Button2000, so either button flips the page.
    ''' </summary>
    Private Sub Button1000_Click(sender As Object, e As EventArgs) Handles Button1000.Click
        Try
            For i As Integer = 1001 To 1010
                Panel6.Controls("Button" & i.ToString("0000")).Text = ""
            Next
            If CategoryPage = 1 Then CategoryPage = 2 Else CategoryPage = 1
            For Each dr1 As DataRow In ds.Tables("MasterCategoryPosition").Select("CATEGORY_PAGE = " & CategoryPage)
                Panel6.Controls("Button" & dr1.Item("CATEGORY_POSITION")).Text = dr1.Item("CATEGORY_NAME")
            Next
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox()
            MessageForm.MessageText = ex.Message
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
        End Try
    End Sub
#End Region

#Region "Item Click"
    Private Sub ButtonXX_Click(sender As Object, e As EventArgs)
        Dim cn As New InterfaceMulti()
        Try
            Dim btn As Button = sender
            ' The last two characters of the name give the item position, e.g. Button0107 gives 7.
            ' A non-numeric suffix throws, and the error is shown in the message box.
            Dim num As Integer = Strings.Right(btn.Name, 2)
            ' Positions outside 1 to 25 do nothing; for example, a name ending in 30 is ignored
            ' without a message.
            If num >= 1 AndAlso num <= 25 Then
                ' Only the first matching row is used. If no row matches, the click does nothing.
                Dim drs() As DataRow = ds.Tables("MasterItemPosition").Select("CATEGORY_PAGE = " & CategoryPage & " AND CATEGORY_POSITION = " & CategoryPosition & " AND ITEM_POSITION = " & CInt(Strings.Right(btn.Name, 2)))
                If drs.Length > 0 Then
                    Dim dtsql As String = "SELECT * FROM MasterItem"
                    ' The corporation, section type and section all come from the first DataUser
                    ' row.
                    dtsql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    dtsql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    dtsql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    dtsql &= " AND ITEM_CODE = " & drs(0).Item("ITEM_CODE")
                    ' A result of -1 (no record) or 0 (error) ends the click without a message.
                    ' Any other result continues and assumes MasterItem holds at least one row.
                    Select Case cn.DataBaseRead(dtsql, ds, "MasterItem", -1, False, 0)
                        Case -1
                            'No Record
                            Exit Sub
                        Case 0
                            'Error
                            Exit Sub
                    End Select
                    ' A zero BACK_PRICE skips staff selection and adds the item at once.
                    If ds.Tables("MasterItem").Rows(0).Item("BACK_PRICE") = 0 Then
                        MenuAdd(TABLE_NO, ENTRY_TIME, 0, -1, 1.0, 0, 1, 1)
                        Call subDataTableCreate()
                        Call subHeaderUpdate()
                        Call HeaderDisplay()
                    Else
                        ' A nonzero BACK_PRICE opens staff selection only while at least one staff
                        ' member is on shift; otherwise the item is added directly, as in the
                        ' zero-price case.
                        If StaffTodayWorkCheck() > 0 Then
                            Dim StaffSelectListDialog As New StaffSelectList()
                            StaffSelectListDialog.TABLE_NO = TABLE_NO
                            StaffSelectListDialog.ENTRY_TIME = ENTRY_TIME
                            StaffSelectListDialog.LINE_NO = -1
                            Dim dialogResult As DialogResult = StaffSelectListDialog.ShowDialog()
                            StaffSelectListDialog.Close()
                            StaffSelectListDialog.Dispose()
                            ' Only OK refreshes the table and header. Cancel and Abort leave the
                            ' display as it was.
                            Select Case dialogResult
                                Case Windows.Forms.DialogResult.Cancel
                                Case Windows.Forms.DialogResult.Abort
                                Case Windows.Forms.DialogResult.OK
                                    Call subDataTableCreate()
                                    Call subHeaderUpdate()
                                    Call HeaderDisplay()
                            End Select
                        Else
                            MenuAdd(TABLE_NO, ENTRY_TIME, 0, -1, 1.0, 0, 1, 1)
                            Call subDataTableCreate()
                            Call subHeaderUpdate()
                            Call HeaderDisplay()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Dim MessageForm As New MessageFormBox()
            MessageForm.MessageText = ex.Message
            MessageForm.MessageMode = 0
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' Counts active staff (STAFF_FLG 1, no EXT_DAY) whose shift on the current business day has a
    ''' start and no end. An empty result, a read error and an exception all return 0, so the caller
    ''' treats them alike.
    ''' </summary>
    Private Function StaffTodayWorkCheck() As Integer
        Dim cn As New InterfaceMulti()
        Try
            Dim dsS As New DataSet
            Dim SQLSelect As String = "SELECT MasterStaff.*"
            SQLSelect &= " FROM MasterStaff INNER JOIN"
            SQLSelect &= " DataStaffGrade ON MasterStaff.CORP_CODE = DataStaffGrade.CORP_CODE AND MasterStaff.SECTYPE_CODE = DataStaffGrade.SECTYPE_CODE AND MasterStaff.SECTION_CODE = DataStaffGrade.SECTION_CODE AND MasterStaff.STAFF_CODE = DataStaffGrade.STAFF_CODE"
            SQLSelect &= " WHERE MasterStaff.CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQLSelect &= " AND MasterStaff.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQLSelect &= " AND MasterStaff.SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' A row with START_TIME set and END_TIME still null counts as being on shift.
            SQLSelect &= " AND (NOT (DataStaffGrade.START_TIME IS NULL)) AND (DataStaffGrade.END_TIME IS NULL)"
            SQLSelect &= " AND DataStaffGrade.BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            SQLSelect &= " AND MasterStaff.STAFF_FLG = 1"
            SQLSelect &= " AND MasterStaff.EXT_DAY IS NULL"
            SQLSelect &= " ORDER BY STAFF_NAME ASC"
            Select Case cn.DataBaseRead(SQLSelect, dsS, "MasterStaff", -1, False, 0)
                Case -1
                    'Empty
                    Return 0
                Case 0
                    'Error
                    Return 0
            End Select
            Return dsS.Tables("MasterStaff").Rows.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region
#Region "Extension Process"
    ''' <summary>
    ''' Applies ExtensionSet to one guest on the current TABLE_NO. Any exception is dropped without
    ''' a message.
    ''' </summary>
    Private Sub ExtensionIndividual(GUEST_CODE As Integer, GUEST_NAME As String, Qty As Double)
        Try
            ExtensionSet(TABLE_NO, GUEST_CODE, GUEST_NAME, Qty)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ExtensionTask(Qty As Double)
        Try
            Dim dv = New DataView(ds.Tables("DataDetails"))
            Dim distinct As Boolean = True
            Dim filterFields() As String = {"GUEST_CODE", "GUEST_NAME"}
            ' The distinct projection gives one row for each GUEST_CODE and GUEST_NAME pair. For
            ' example, three detail lines for guest 5 produce a single ExtensionSet call.
            Dim dt As DataTable = dv.ToTable(distinct, filterFields)
            For Each row In dt.Rows
                ' A DBNull code or name throws here and stops the loop; guests already processed
                ' keep their extension.
                ExtensionSet(TABLE_NO, CInt(row("GUEST_CODE")), CStr(row("GUEST_NAME")), Qty)
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
