Imports System.Text
Imports dalvaTec

''' <summary>
''' 開店 mails its opening report (ClassMail) through the SMTP server the settings name
''' (127.0.0.1), received here by Python's smtpd as the start command runs it.
''' </summary>
Public Class MailTests

    <Fact>
    Public Sub StoreOpeningMailsTheOpeningReport()
        MenuDriver.NewStore()
        Dim received As New StringBuilder
        Dim info As New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:18725") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using sink As Process = Process.Start(info)
            AddHandler sink.OutputDataReceived, Sub(s, e)
                                                    SyncLock received
                                                        received.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
            sink.BeginOutputReadLine()
            Try
                For i As Integer = 1 To 50
                    Try
                        Using client As New Net.Sockets.TcpClient("127.0.0.1", 18725)
                        End Using
                        Exit For
                    Catch ex As Net.Sockets.SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
                MenuDriver.MenuClick(1, 1)
                Dim deadline As Date = Now.AddSeconds(10)
                Do Until received.ToString.Contains("To: system@pos-mail.example") OrElse Now > deadline
                    Threading.Thread.Sleep(100)
                Loop
                Assert.Contains("From: report@pos-mail.example", received.ToString)
                Assert.Contains("To: system@pos-mail.example", received.ToString)
            Finally
                sink.Kill()
            End Try
        End Using
    End Sub

End Class
