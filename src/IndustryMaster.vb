''' <summary>
''' 集計用業態マスタ: MasterIndustry, the business types the head office totals by, kept per
''' company (DataConvert syncs it by CORP_CODE alone).
''' </summary>
Public Class IndustryMaster
    Inherits MasterMaintenance

    Public Sub New()
        MyBase.New("　集計用業態マスタ", "MasterIndustry", "INDUSTRY_CODE", "INDUSTRY_NAME")
        CorpOnly = True
        AddField("INDUSTRY_NAME", "業態名", FieldKind.Text)
    End Sub

End Class
