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
        '　ITEM_FLG は明細の MULTI_FLG（1 ボトルバック・2 ドリンクバック）、FB_FLG は売上順位表の FOOD～OTHER
        AddField("ITEM_FLG", "品目区分", FieldKind.Choice, "0:通常,1:ボトル,2:ドリンク")
        NewRowValues("FB_FLG") = 100
        AddField("FB_FLG", "FB区分", FieldKind.Choice, "10:FOOD,20:BEV,30:MISC,100:OTHER")
        '　延長は同じ品目で
        SameCodeColumn = "NEXT_CODE"
    End Sub

End Class
