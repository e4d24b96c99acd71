''' <summary>
''' 顧客マスタ: MasterCustomer, the customers CustomerSelectList lists (codes 1 to 89999). Code 0,
''' the walk-in row, and the guests of 90000 and above are not shown, so they stay.
''' </summary>
Public Class CustomerMaintenance
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　顧客マスタ", "MasterCustomer", "CUSTOMER_CODE", "CUSTOMER_NAME")
        ListFilter = " AND CUSTOMER_CODE > 0 AND CUSTOMER_CODE < 90000"
        CodeLimit = 90000
        NewRowValues("SUBSCRIPTION_CODE") = 0
        AddField("CUSTOMER_NAME", "顧客名", FieldKind.Text)
        AddField("SUBSCRIPTION_CODE", "サブスク", FieldKind.Choice, ChoicesFrom("MasterSubscription", "SUBSCRIPTION_CODE", "SUBSCRIPTION_NAME", "0:なし"))
        AddField("ZIP", "郵便番号", FieldKind.Text)
        AddField("ADDRESS1", "住所1", FieldKind.Text)
        AddField("ADDRESS2", "住所2", FieldKind.Text)
        AddField("ADDRESS3", "住所3", FieldKind.Text)
        AddField("PHONE_NO1", "電話番号", FieldKind.Text, InGrid:=True)
        AddField("E_MAIL", "E-Mail", FieldKind.Text)
        AddField("MEMO", "メモ", FieldKind.Text)
    End Sub

End Class
