''' <summary>
''' プリセットマスタ: the store's single MasterPreset row, saved to the database and to ds; the Menu
''' rebuilds its captions from it when this screen closes (Menu.MenuButtons.vb).
''' </summary>
Public Class PresetMaintenance
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　プリセットマスタ", "MasterPreset", Nothing, "SECTION_NAME")
        ' SECTION_NAME through SECTION_TEL and MESSAGE1 to MESSAGE5 are among the columns the
        ' receipt code prints from row 0 of MasterPreset.
        AddField("SECTION_NAME", "店舗名", FieldKind.Text)
        AddField("SECTION_ADD1", "住所1", FieldKind.Text)
        AddField("SECTION_ADD2", "住所2", FieldKind.Text)
        AddField("SECTION_ADD3", "住所3", FieldKind.Text)
        AddField("SECTION_TEL", "電話番号", FieldKind.Text)
        AddField("ACCOUNT_MODE", "会計方式", FieldKind.Choice, "1:セット料金,2:フリー会計")
        AddField("SERVICE_RATE", "サービス料", FieldKind.Number)
        AddField("CTAX_RATE", "消費税", FieldKind.Number)
        AddField("RTAX_RATE", "軽減税率", FieldKind.Number)
        AddField("AUTO_ADJUST_MODE", "端数処理", FieldKind.Number)
        AddField("AUTO_EXTEND_FLG", "自動延長", FieldKind.Choice, "0:しない,1:する")
        AddField("ASSUMED_HOURLY_WAGE", "想定時給", FieldKind.Number)
        AddField("RECEIPT_PRINTER", "プリンタ", FieldKind.Text)
        AddField("MESSAGE1", "メッセージ1", FieldKind.Text)
        AddField("MESSAGE2", "メッセージ2", FieldKind.Text)
        AddField("MESSAGE3", "メッセージ3", FieldKind.Text)
        AddField("MESSAGE4", "メッセージ4", FieldKind.Text)
        AddField("MESSAGE5", "メッセージ5", FieldKind.Text)
    End Sub

    ''' <summary>
    ''' Each column of the saved row is copied by name into row 0 of ds's MasterPreset table,
    ''' whatever Mode is. Screens and receipts reading that row then see the new values without a
    ''' database read. Every column of Row must also exist in that table, or the assignment throws.
    ''' </summary>
    Protected Overrides Sub AfterWrite(ByVal Mode As Integer, ByVal Row As DataRow)
        For Each dc As DataColumn In Row.Table.Columns
            ds.Tables("MasterPreset").Rows(0)(dc.ColumnName) = Row(dc)
        Next
    End Sub

End Class
