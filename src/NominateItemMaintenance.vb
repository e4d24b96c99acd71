''' <summary>
''' 指名マスタ: the nomination items (MasterItem, DISPLAY_KBN 2; SET_FLG 10 同伴, 11 本指名,
''' 13 場内指名) with price and the back paid to the cast (BACK_PRICE → INCENTIVE_AMOUNT).
''' </summary>
Public Class NominateItemMaintenance
    Inherits ItemMaintenance

    Public Sub New()
        MyBase.New("　指名マスタ", " AND DISPLAY_KBN = 2", 11, 2)
        AddField("SET_FLG", "指名区分", FieldKind.Choice, "10:同伴,11:本指名,13:場内指名")
        AddField("BACK_PRICE", "バック", FieldKind.Number, InGrid:=True)
        AddField("TIME_UNIT", "時間(分)", FieldKind.Number)
        AddField("EXTENSION_PRICE", "延長料金", FieldKind.Number)
        AddField("EXTENSION_PRICE_HALF", "ハーフ料金", FieldKind.Number)
        AddField("POINT_RATE", "ポイント", FieldKind.Number)
        AddTargets()
        '　延長は同じ指名の延長料金で
        SameCodeColumn = "NEXT_CODE"
    End Sub

End Class
