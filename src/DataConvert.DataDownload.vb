' Reads the current user's rows from a fixed sequence of tables through one InterfaceMulti
' instance and hands each table's rows to DataBaseUpdate. Each query filters on the CORP_CODE,
' SECTYPE_CODE and SECTION_CODE held in row 0 of the shared ds DataUser table. When a read returns
' neither -1 nor 0, the rows just read go to DataBaseUpdate twice: first with mode 3, then with
' mode 1. MasterLineChannel is read into ds itself, and the CHANNEL_ID in its first row then
' filters the last two tables, which are skipped when that read produced no rows. Processing stops
' at the first failed read or update, and this method does not undo updates already made for
' earlier tables.
Imports System.Web.Services.Description
Imports dalvaTec.GlobalInformation
Imports System.Drawing.Text

Partial Public Class DataConvert

    ''' <summary>
    ''' The Integer result is -1 when every step finishes and 0 on a failed read or update. Return
    ''' False and Return 0 produce the same value because False converts to 0 in an Integer
    ''' function. The Catch can also return one particular exception HResult.
    ''' </summary>
    Public Function ServerDataDownload() As Integer
        ' rtn is assigned only in the Catch block and is the value returned after an exception.
        Dim rtn As Integer
        ' A new InterfaceMulti is created on each call, and every read and update below goes
        ' through it.
        Dim T As New InterfaceMulti
        ' dsWork is replaced by a new DataSet before each table, so each pair of update calls sees
        ' only the rows from its own read.
        Dim dsWork As DataSet
        Dim SQL As String
        ' Res holds the DataBaseRead result: -1 aborts the method, 0 skips the table's updates,
        ' and any other value runs them.
        Dim Res As Integer
        ' Ret holds each DataBaseUpdate result; False aborts the method.
        Dim Ret As Boolean

        Try
            'MasterLineChannel
            SQL = "SELECT *"
            SQL += " FROM MasterLineChannel"
            ' The three codes come from row 0 of ds.Tables("DataUser"), so that table must exist
            ' and hold at least one row; otherwise the exception goes to the Catch. The codes are
            ' appended without quotes, so CORP_CODE 12, SECTYPE_CODE 3 and SECTION_CODE 5 give
            ' "SELECT * FROM MasterLineChannel WHERE CORP_CODE = 12 AND SECTYPE_CODE = 3 AND
            ' SECTION_CODE = 5".
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' This read fills the shared ds rather than dsWork, so the table is still there for
            ' the two CHANNEL_ID sections at the end of the method.
            Res = T.DataBaseRead(SQL, ds, "MasterLineChannel", 1, False, 0)
            ' Only -1 stops the method here; every other result falls through, and no update is
            ' made for MasterLineChannel.
            Select Case Res
                Case -1
                    ' Returns 0, since False converts to 0 in this Integer function.
                    Return False
                Case Else
            End Select

            'DataControl
            dsWork = New DataSet
            ' From here on every table uses the same three-code filter as MasterLineChannel, but
            ' reads into the fresh dsWork.
            SQL = "SELECT *"
            SQL += " FROM DataControl"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' dsWork is the target DataSet, and "DataControl" is the name under which the rows are
            ' read and later updated.
            Res = T.DataBaseRead(SQL, dsWork, "DataControl", 1, False, 0)
            ' With a result of 0 nothing is updated for this table, and processing moves on to the
            ' next table.
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    ' The first update uses mode 3 with the same SQL and dsWork as the read. It
                    ' must return True before the mode 1 call runs.
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataControl", 3, 0, False, 0)
                    If Not Ret Then
                        ' Returning here leaves every later table unprocessed. Updates already
                        ' made for earlier tables remain.
                        Return 0
                    End If
                    ' The second update uses mode 1 on the same SQL and dsWork. It runs only after
                    ' the mode 3 call has succeeded.
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataControl", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataAttendance
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataAttendance"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataAttendance follows the same read, mode 3, mode 1 sequence. Any failure returns 0
            ' before the second DataControl pass.
            Res = T.DataBaseRead(SQL, dsWork, "DataAttendance", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataAttendance", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataAttendance", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataControl
            dsWork = New DataSet
            ' DataControl is handled a second time with an identical query and the same two
            ' updates, now after DataAttendance. An edit to either DataControl block leaves the
            ' two passes different unless both are changed.
            SQL = "SELECT *"
            SQL += " FROM DataControl"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' The read goes into the new DataSet created just above, so none of the first pass's
            ' rows are carried into this pass.
            Res = T.DataBaseRead(SQL, dsWork, "DataControl", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataControl", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataControl", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataCustomerBottle
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataCustomerBottle"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataCustomerBottle follows the same pattern. A read result of 0 simply continues to
            ' DataDandW.
            Res = T.DataBaseRead(SQL, dsWork, "DataCustomerBottle", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataCustomerBottle", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataCustomerBottle", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataDandW
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataDandW"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataDandW is filtered by the same three codes from DataUser row 0.
            Res = T.DataBaseRead(SQL, dsWork, "DataDandW", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataDandW", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataDandW", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataDetails
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataDetails"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataDetails is processed before DataHeader, because the tables run strictly in the
            ' order written here.
            Res = T.DataBaseRead(SQL, dsWork, "DataDetails", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataDetails", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataDetails", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataExpenses
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataExpenses"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataExpenses follows the same pattern. A failed update returns 0, and DataHeader and
            ' every later table are skipped.
            Res = T.DataBaseRead(SQL, dsWork, "DataExpenses", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataExpenses", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataExpenses", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataHeader
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataHeader"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataHeader follows the same read, mode 3, mode 1 sequence.
            Res = T.DataBaseRead(SQL, dsWork, "DataHeader", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataHeader", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataHeader", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataHostessReward
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataHostessReward"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataHostessReward uses the same code filter and the same update modes.
            Res = T.DataBaseRead(SQL, dsWork, "DataHostessReward", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataHostessReward", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataHostessReward", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataIndicator
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataIndicator"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataIndicator follows the same pattern. A read result of -1 returns 0 immediately.
            Res = T.DataBaseRead(SQL, dsWork, "DataIndicator", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataIndicator", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataIndicator", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataReservation
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataReservation"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataReservation runs before DataReservationDetails in this fixed order.
            Res = T.DataBaseRead(SQL, dsWork, "DataReservation", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataReservation", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataReservation", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataReservationDetails
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataReservationDetails"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataReservationDetails follows the same pattern on its own new dsWork.
            Res = T.DataBaseRead(SQL, dsWork, "DataReservationDetails", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataReservationDetails", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataReservationDetails", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataSalesDetails
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataSalesDetails"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataSalesDetails runs before DataSalesHeader in this fixed order.
            Res = T.DataBaseRead(SQL, dsWork, "DataSalesDetails", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesDetails", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesDetails", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataSalesHeader
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataSalesHeader"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataSalesHeader follows the same read, mode 3, mode 1 sequence.
            Res = T.DataBaseRead(SQL, dsWork, "DataSalesHeader", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesHeader", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesHeader", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataSalesSummary
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataSalesSummary"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataSalesSummary follows the same pattern.
            Res = T.DataBaseRead(SQL, dsWork, "DataSalesSummary", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesSummary", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataSalesSummary", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataStaffGrade
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataStaffGrade"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataStaffGrade follows the same pattern. A failure here leaves DataStaffSalary and
            ' the two CHANNEL_ID tables unprocessed.
            Res = T.DataBaseRead(SQL, dsWork, "DataStaffGrade", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataStaffGrade", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataStaffGrade", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataStaffSalary
            dsWork = New DataSet
            SQL = "SELECT *"
            SQL += " FROM DataStaffSalary"
            SQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' DataStaffSalary is the last table filtered by the three codes. The remaining tables
            ' filter on CHANNEL_ID instead.
            Res = T.DataBaseRead(SQL, dsWork, "DataStaffSalary", 1, False, 0)
            Select Case Res
                Case -1
                    Return False
                Case 0
                Case Else
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataStaffSalary", 3, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
                    Ret = T.DataBaseUpdate(SQL, dsWork, "DataStaffSalary", 1, 0, False, 0)
                    If Not Ret Then
                        Return 0
                    End If
            End Select

            'DataLinePointHistory
            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                ' This block runs only when the earlier MasterLineChannel read put at least one
                ' row into ds. With no rows, both CHANNEL_ID sections are skipped and the method
                ' can still return -1.
                dsWork = New DataSet
                SQL = "SELECT *"
                SQL += " FROM DataLinePointHistory"
                ' Only the CHANNEL_ID of row 0 is used, even if several channel rows were read.
                ' The value is wrapped in single quotes, and any quote inside it is doubled, so
                ' ab'c becomes 'ab''c'. A DBNull value makes CStr throw, which sends control to
                ' the Catch.
                SQL &= " WHERE CHANNEL_ID = '" & Replace(CStr(ds.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID")), "'", "''") & "'"
                ' This read targets the new dsWork, leaving the MasterLineChannel rows in ds
                ' untouched.
                Res = T.DataBaseRead(SQL, dsWork, "DataLinePointHistory", 1, False, 0)
                Select Case Res
                    Case -1
                        Return False
                    Case 0
                    Case Else
                        Ret = T.DataBaseUpdate(SQL, dsWork, "DataLinePointHistory", 3, 0, False, 0)
                        If Not Ret Then
                            ' Return False here yields 0, the same value that Return 0 gives in
                            ' the other sections.
                            Return False
                        End If
                        Ret = T.DataBaseUpdate(SQL, dsWork, "DataLinePointHistory", 1, 0, False, 0)
                        If Not Ret Then
                            Return False
                        End If
                End Select
            End If

            'DataLineDeliveryMessage
            If ds.Tables("MasterLineChannel").Rows.Count > 0 Then
                ' This repeats the row-count check independently, so both CHANNEL_ID sections
                ' depend only on the MasterLineChannel read and not on each other.
                dsWork = New DataSet
                SQL = "SELECT *"
                SQL += " FROM DataLineDeliveryMessage"
                ' The filter is the same quoted, escaped CHANNEL_ID taken from row 0 as in the
                ' DataLinePointHistory query.
                SQL &= " WHERE CHANNEL_ID = '" & Replace(CStr(ds.Tables("MasterLineChannel").Rows(0)("CHANNEL_ID")), "'", "''") & "'"
                Res = T.DataBaseRead(SQL, dsWork, "DataLineDeliveryMessage", 1, False, 0)
                Select Case Res
                    Case -1
                        Return False
                    Case 0
                    Case Else
                        ' The same mode 3 then mode 1 sequence is applied to
                        ' DataLineDeliveryMessage.
                        Ret = T.DataBaseUpdate(SQL, dsWork, "DataLineDeliveryMessage", 3, 0, False, 0)
                        If Not Ret Then
                            Return 0
                        End If
                        Ret = T.DataBaseUpdate(SQL, dsWork, "DataLineDeliveryMessage", 1, 0, False, 0)
                        If Not Ret Then
                            Return 0
                        End If
                End Select
            End If

            ' This line is reached only if every read returned something other than -1 and every
            ' update returned True. -1 is also the value True converts to in VB.
            Return -1
        Catch ex As Exception
            ' Any exception thrown above, including a missing DataUser row or a DBNull CHANNEL_ID,
            ' lands here. When the HResult equals this value, the HResult itself is returned. It
            ' is negative and differs from both -1 and 0, so the caller can tell it apart from
            ' success and ordinary failure.
            If ex.HResult = -2146233087 Then
                rtn = ex.HResult
            Else
                ' Every other exception yields 0, because False converts to 0. The caller cannot
                ' distinguish it from a failed read or update.
                rtn = False
            End If
        End Try
        ' This line is reached only through the Catch, since every path inside the Try returns
        ' directly.
        Return rtn
    End Function

End Class
