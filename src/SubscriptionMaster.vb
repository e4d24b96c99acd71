''' <summary>
''' サブスクマスタ: MasterSubscription, the plans a customer holds (MasterCustomer.SUBSCRIPTION_CODE)
''' and the discount rate ModuleGlobalAccount.SubscriptionSetting applies to their check.
''' </summary>
Public Class SubscriptionMaster
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　サブスクマスタ", "MasterSubscription", "SUBSCRIPTION_CODE", "SUBSCRIPTION_NAME")
        AddField("SUBSCRIPTION_NAME", "名称", FieldKind.Text)
        AddField("DISCOUNT_RATE", "割引率(%)", FieldKind.Number, InGrid:=True)
    End Sub

End Class
