''' <summary>
''' 摘要マスタ: MasterDescription, the descriptions 入出金 (DataDandW) and 経費 (DataExpenses) use.
''' </summary>
Public Class DescriptionMaster
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　摘要マスタ", "MasterDescription", "DESCRIPTION_CODE", "DESCRIPTION_NAME")
        AddField("DESCRIPTION_NAME", "摘要", FieldKind.Text)
    End Sub

End Class
