' Sends one email through SMTP and reports success as a Boolean instead of throwing. The caller
' passes subject, body, sender, recipient and whether the body is HTML. Host and port come from
' application settings. A blind copy goes to a fixed address unless that address is already the
' recipient.
Imports System.Net.Mail
Imports System.Net

Public Class ClassMail

    Public Function fncSendMail(ByVal strSubject As String, _
                                ByVal strBody As String, _
                                ByVal strFromAdress As String, _
                                ByVal strToAdress As String, _
                                Optional ByVal ByHTML As Boolean = False) As Boolean
        Try

            If IsDBNull(strFromAdress) = True Then
                Return False
            End If
            ' In VB a Nothing string compares equal to an empty one, so this test also rejects a
            ' missing sender, and the recipient test below does the same.
            If strFromAdress = "" Then
                Return False
            End If

            If IsDBNull(strToAdress) = True Then
                Return False
            End If
            If strToAdress = "" Then
                Return False
            End If
            Using mail As New MailMessage()
                mail.From = New MailAddress(strFromAdress)
                mail.To.Add(New MailAddress(strToAdress))
                ' The Bcc is skipped when the recipient is the fixed address itself, so that
                ' mailbox does not get the same message twice.
                If strToAdress <> "pos-system@mailhost.example" Then
                    mail.Bcc.Add(New MailAddress("pos-system@mailhost.example"))
                End If
                mail.Subject = strSubject
                mail.IsBodyHtml = ByHTML
                mail.Body = strBody
                Using smtp As SmtpClient = New SmtpClient()
                    smtp.Host = My.MySettings.Default.SmtpHost
                    smtp.Port = My.MySettings.Default.SmtpPort
                    smtp.Credentials = New Net.NetworkCredential("YOUR_SMTP_USER", "YOUR_SMTP_PASSWORD")
                    ' SmtpClient.Timeout is in milliseconds, so Send waits up to 100 seconds.
                    smtp.Timeout = 100000
                    smtp.Send(mail)
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' Any failure ends here as False, such as a malformed address or a send error, so the
            ' caller cannot tell the causes apart.
            Return False
        End Try

    End Function

End Class
