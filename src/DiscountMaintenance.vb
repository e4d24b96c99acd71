''' <summary>
''' 値割引マスタ: MasterDiscount as DiscountSelectList reads it (DISCOUNT_FLG 1 割引率 with
''' DISCOUNT_RATE, 2 値引額 with DISCOUNT_AMOUNT).
''' </summary>
Public Class DiscountMaintenance
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　値割引マスタ", "MasterDiscount", "DISCOUNT_CODE", "DISCOUNT_NAME")
        NewRowValues("DISCOUNT_FLG") = 1
        AddField("DISCOUNT_NAME", "名称", FieldKind.Text)
        AddField("DISCOUNT_FLG", "区分", FieldKind.Choice, "1:割引率,2:値引額")
        AddField("DISCOUNT_RATE", "割引率(%)", FieldKind.Number, InGrid:=True)
        AddField("DISCOUNT_AMOUNT", "値引額", FieldKind.Number, InGrid:=True)
    End Sub

End Class
