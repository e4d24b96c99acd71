''' <summary>
''' 従業員マスタ: MasterStaff (STAFF_FLG 1 cast, 2 staff, 3 manager; EXT_DAY the leaving day). A
''' new cast or staff member gets the reward and salary master rows as the salary screens make them;
''' a deleted one loses them, since the next new member takes the freed code.
''' </summary>
Public Class StaffMaintenance
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　従業員マスタ", "MasterStaff", "STAFF_CODE", "STAFF_NAME")
        NewRowValues("STAFF_FLG") = 1
        NewRowValues("BACK_07") = 0
        AddField("STAFF_NAME", "氏名", FieldKind.Text)
        AddField("STAFF_FLG", "区分", FieldKind.Choice, "1:キャスト,2:スタッフ,3:管理者")
        AddField("E_MAIL", "E-Mail", FieldKind.Text)
        AddField("EXT_DAY", "退職日", FieldKind.DateValue, InGrid:=True)
        AddField("USAGE_FEE", "店舗使用料", FieldKind.Number)
        AddField("BACK_07", "給与振込", FieldKind.Choice, "0:しない,1:する")
    End Sub

    Protected Overrides Sub AfterWrite(ByVal Mode As Integer, ByVal Row As DataRow)
        If Mode = 3 Then
            '　削除した人の給与・報酬マスタも消す（その番号は次に追加する人が使う）
            Dim inf As New InterfaceMulti
            For Each table As String In {"MasterStaffSalary", "MasterHostessReward"}
                Dim strSQL As String = "SELECT * FROM " & table & " WHERE CORP_CODE = " & CInt(Row("CORP_CODE")) & " AND SECTYPE_CODE = " & CInt(Row("SECTYPE_CODE")) & " AND SECTION_CODE = " & CInt(Row("SECTION_CODE")) & " AND STAFF_CODE = " & CInt(Row("STAFF_CODE"))
                Dim dsPay As New DataSet
                If inf.DataBaseRead(strSQL, dsPay, table, -1, False, 0) > 0 AndAlso inf.DataBaseUpdate(strSQL, dsPay, table, 3, -1, False, 0) Then ServerUp(strSQL, dsPay, table, 3)
            Next
            Exit Sub
        End If
        '　キャストは報酬マスタ、スタッフ・管理者は給与マスタ（無ければ作る）
        Select Case CInt(Row("STAFF_FLG"))
            Case 1
                HostessRewardMasterInit()
                ServerHostessRewardMasterInit(ds)
            Case 2, 3
                StaffSalaryMasterInit()
                ServerStaffSalaryMasterInit(ds)
        End Select
    End Sub

End Class
