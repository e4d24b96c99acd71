''' <summary>
''' 従業員マスタ: MasterStaff (STAFF_FLG 1 cast, 2 staff, 3 manager; EXT_DAY the leaving day). A
''' new cast or staff member gets the reward and salary master rows as the salary screens make them.
''' </summary>
Public Class StaffMaintenance
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　従業員マスタ", "MasterStaff", "STAFF_CODE", "STAFF_NAME")
        NewRowValues("STAFF_FLG") = 1
        AddField("STAFF_NAME", "氏名", FieldKind.Text)
        AddField("STAFF_FLG", "区分", FieldKind.Choice, "1:キャスト,2:スタッフ,3:管理者")
        AddField("E_MAIL", "E-Mail", FieldKind.Text)
        AddField("EXT_DAY", "退職日", FieldKind.DateValue, InGrid:=True)
        AddField("USAGE_FEE", "店舗使用料", FieldKind.Number)
        AddField("BACK_07", "給与振込", FieldKind.Choice, "0:しない,1:する")
    End Sub

    Protected Overrides Sub AfterWrite(ByVal Mode As Integer, ByVal Row As DataRow)
        If Mode = 3 Then Exit Sub
        StaffSalaryMasterInit()
        ServerStaffSalaryMasterInit(ds)
        HostessRewardMasterInit()
        ServerHostessRewardMasterInit(ds)
    End Sub

End Class
