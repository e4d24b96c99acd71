''' <summary>
''' セットマスタ: the time-charged sets (MasterItem, SET_FLG 1, DISPLAY_KBN 1) chosen in
''' CustomerSelectList, with their minutes, extension prices and the set that follows.
''' </summary>
Public Class SetItemMaintenance
    Inherits ItemMaintenance

    Public Sub New()
        MyBase.New("　セットマスタ", " AND SET_FLG = 1", 1, 1)
        NewRowValues("TIME_UNIT") = 60
        AddField("TIME_UNIT", "時間(分)", FieldKind.Number, InGrid:=True)
        AddField("EXTENSION_PRICE", "延長料金", FieldKind.Number)
        AddField("EXTENSION_TIME_UNIT", "延長(分)", FieldKind.Number)
        AddField("EXTENSION_PRICE_HALF", "ハーフ料金", FieldKind.Number)
        AddField("EXTENSION_TIME_UNIT_HALF", "ハーフ(分)", FieldKind.Number)
        AddField("NEXT_CODE", "次のセット", FieldKind.Number)
        AddField("POINT_RATE", "ポイント", FieldKind.Number)
        AddTargets()
    End Sub

End Class
