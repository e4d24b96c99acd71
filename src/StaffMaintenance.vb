''' <summary>
''' 従業員マスタ: MasterStaff (STAFF_FLG 1 cast, 2 staff, 3 manager; EXT_DAY the leaving day). A
''' new cast or staff member gets the reward and salary master rows as the salary screens make them;
''' those rows follow a change of name, and go with a deleted member, whose code the next one takes.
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
        '　給与・報酬マスタのその人の行は 削除なら消し（番号は次に追加する人が使う）、変更なら氏名を合わせる
        If Mode <> 1 Then
            Dim inf As New InterfaceMulti
            For Each table As String In {"MasterStaffSalary", "MasterHostessReward"}
                Dim strSQL As String = "SELECT * FROM " & table & " WHERE CORP_CODE = " & CInt(Row("CORP_CODE")) & " AND SECTYPE_CODE = " & CInt(Row("SECTYPE_CODE")) & " AND SECTION_CODE = " & CInt(Row("SECTION_CODE")) & " AND STAFF_CODE = " & CInt(Row("STAFF_CODE"))
                Dim dsPay As New DataSet
                If inf.DataBaseRead(strSQL, dsPay, table, -1, False, 0) < 1 Then Continue For
                dsPay.Tables(table).Rows(0)("STAFF_NAME") = Row("STAFF_NAME")
                dsPay.Tables(table).Rows(0)("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                If inf.DataBaseUpdate(strSQL, dsPay, table, Mode, -1, False, 0) Then ServerUp(strSQL, dsPay, table, Mode)
            Next
        End If
        If Mode = 3 Then Exit Sub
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
