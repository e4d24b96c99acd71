Imports System.Data.DataRelation
Imports System.Data.DataTable
Imports System.Runtime.InteropServices.ComTypes
Partial Public Class DataConvert

#Region "Public Declare Field (module level variable)"

#End Region

#Region "Private Declare Sub Mothod (enum)"
    Private Enum DB_ACTION_MODE As Integer
        READ = 0
        INSERT = 1
        UPDATE = 2
        Delete = 3
    End Enum
    Private Enum BUSINESS As Integer
        TODAY = 0
        PASTDAY = 1
    End Enum

#End Region

#Region "Public Function method"
    ''' <summary>
    ''' ฟังก์ชันอัพเดทตาราง Data User
    ''' -2146233087 คือไม่พบข้อมูลหรือ DataTable ว่าง
    ''' </summary>
    Public Function DataTableDownloadDataUser() As Integer

        Dim pubInterface As New InterfaceMulti
        Dim pubDs As New DataSet
        Dim SQL As String
        Dim Result As Integer

        ' Return codes are -1 when every step succeeds, 0 when a step reports failure or another
        ' exception occurs, and the exception's HResult when it equals -2146233087.
        Try

            SQL = "SELECT *"
            SQL = SQL & " FROM DataUser"
            ' The filter takes USER_ID from the first row of the DataUser table in ds, so that
            ' table needs at least one row. If it has none, Rows(0) throws and the Catch picks the
            ' return code. The value is joined in without quotes.
            SQL = SQL & " WHERE USER_ID = " & ds.Tables("DataUser").Rows(0).Item("USER_ID")


            ' This read fills pubDs under the name DataUser, and both update calls below reuse
            ' that DataSet, so the read must run first.
            Result = pubInterface.DataBaseLocalRead(SQL, pubDs, "DataUser", 1, False, 0)
            ' A result of -1 ends the method with 0, while 0 and any other value go on to the
            ' updates.
            Select Case Result
                Case -1
                    Return 0
                Case 0
            End Select

            SQL = "SELECT *"
            ' This second statement has no WHERE clause and is passed with 3, whereas the third
            ' statement repeats the USER_ID filter and is passed with 1.
            SQL = SQL & " FROM DataUser"


            'บันทึกข้อมูลจาก DataSet ลงฐานข้อมูล
            Result = pubInterface.DataBaseLocalUpdate(SQL, pubDs, "DataUser", 3, 0, False, 0)
            ' Result is an Integer, so comparing it with False tests for 0, and any nonzero result
            ' continues.
            If Result = False Then Return 0

            SQL = "SELECT *"
            SQL = SQL & " FROM DataUser"
            SQL = SQL & " WHERE USER_ID = " & ds.Tables("DataUser").Rows(0).Item("USER_ID")
            'บันทึกข้อมูลจาก DataSet ลงฐานข้อมูล
            Result = pubInterface.DataBaseLocalUpdate(SQL, pubDs, "DataUser", 1, 0, False, 0)
            If Result = False Then Return 0
            Return -1

        Catch ex As System.Exception
            ' This is the code the summary names, and it is passed back unchanged so callers can
            ' tell it apart from the generic 0.
            If ex.HResult = -2146233087 Then Return ex.HResult
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' This runs the same read-then-two-updates sequence with the same return codes as
    ''' DataTableDownloadDataUser, but for the table named by TABLE_NAME. It filters by the first
    ''' DataUser row's CORP_CODE, SECTYPE_CODE and SECTION_CODE and calls DataBaseRead and
    ''' DataBaseUpdate rather than the Local variants.
    ''' </summary>
    Public Function DataTableDownload(ByVal TABLE_NAME As String) As Integer

        Dim pubInterface As New InterfaceMulti
        Dim pubDs As New DataSet
        Dim SQL As String
        Dim Result As Integer

        Try

            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")

            ' TABLE_NAME is also the name pubDs gives the filled table, so the read and both
            ' updates use the same DataTable.
            Result = pubInterface.DataBaseRead(SQL, pubDs, TABLE_NAME, 1, False, 0)
            Select Case Result
                Case -1
                    Return 0
                Case 0
            End Select

            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME


            'บันทึกข้อมูลจาก DataSet ลงฐานข้อมูล
            Result = pubInterface.DataBaseUpdate(SQL, pubDs, TABLE_NAME, 3, 0, False, 0)
            If Result = False Then Return 0

            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME

            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            'บันทึกข้อมูลจาก DataSet ลงฐานข้อมูล
            Result = pubInterface.DataBaseUpdate(SQL, pubDs, TABLE_NAME, 1, 0, False, 0)
            ' Because Result = False tests for 0, any nonzero result from the second update leads
            ' to Return -1.
            If Result = False Then Return 0
            Return -1

        Catch ex As System.Exception
            If ex.HResult = -2146233087 Then Return ex.HResult
            Return 0
        End Try

    End Function

#End Region

#Region "Private Sub Method"

#End Region


End Class
