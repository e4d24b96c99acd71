''' <summary>
''' 速報: the running business day's sales figures, computed and shown as SectionInspection does
''' them. Its button prints the 売上速報 slip instead of writing an inspection summary.
''' </summary>
Partial Class SectionSalesFlashReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        '　集計は書かずに売上速報を印刷する
        FlashMode = True
    End Sub

End Class
