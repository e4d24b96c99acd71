''' <summary>
''' メニューマスタ: the items the order screen sells (MasterItem, SET_FLG 0, DISPLAY_KBN 3 = order
''' lines), placed on buttons by MasterPosition and printed to KITCHEN_PRINTER.
''' </summary>
Public Class MenuItemMaintenance
    Inherits ItemMaintenance

    Public Sub New()
        MyBase.New("　メニューマスタ", " AND SET_FLG = 0", 0, 3)
        AddField("BACK_PRICE", "バック", FieldKind.Number)
        AddField("POINT_RATE", "ポイント", FieldKind.Number)
        AddTargets()
        AddField("KITCHEN_PRINTER", "プリンタ", FieldKind.Text)
        AddField("KITCHEN_PRINT_SHEET", "伝票枚数", FieldKind.Number)
        AddField("DISPLAY_KBN", "表示区分", FieldKind.Choice, "3:オーダー,1:ゲスト")
    End Sub

End Class
