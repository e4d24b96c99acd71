Imports dalvaTec

''' <summary>
''' 開店 mails its opening report (ClassMail) through the SMTP server the settings name
''' (127.0.0.1), received here by Python's smtpd as the start command runs it.
''' </summary>
Public Class MailTests

    <Fact>
    Public Sub StoreOpeningMailsTheOpeningReport()
        MenuDriver.NewStore()
        Dim received As String = PrintTests.MailSink(Sub()
                                                         TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
                                                         MenuDriver.MenuClick(1, 1)
                                                     End Sub, "system@pos-mail.example")
        Assert.Contains("From: report@pos-mail.example", received)
        Assert.Contains("To: system@pos-mail.example", received)
    End Sub

End Class
