' Sends e-mail through SMTP, using the server, port, SSL flag and login stored in
' `selectedProfile`. `SendErrormail` sends a plain-text message to the profile's fixed recipient
' with up to two attachments, and shows a dialog and returns False if it fails. `Sendmail` takes
' the caller's sender, recipients, subject, body and file list. It can send HTML with embedded PNG
' images, checks each recipient, and asks the user whether to retry after each failure. It also
' sets the process-wide `ServicePointManager.SecurityProtocol`.
Imports System.IO
Imports System.Net

Public Class sendmail

    Public Shared Function SendErrormail(body As String) As Boolean
        ' Empty paths fail `File.Exists`, so this overload sends the body with no attachment.
        Return SendErrormail("", "", body)
    End Function
    ''' <summary>
    ''' Sender, recipient and subject come only from `selectedProfile`. Any exception, such as a
    ''' malformed address or a refused login, is caught, shown once and returned as False, with no
    ''' retry.
    ''' </summary>
    Public Shared Function SendErrormail(file1 As String, file2 As String, Optional body As String = "Fehler bei Dateiimport, genaue Details befinden sich in der Log- und Importdatei im Anhang") As Boolean
        Try
            Using mail As New Mail.MailMessage
            Dim SMTPUserInfo As New NetworkCredential
            SMTPUserInfo.UserName = selectedProfile.mail_smtpuser
            SMTPUserInfo.Password = selectedProfile.mail_smtppass
            mail.IsBodyHtml = False
            Using SmtpMail As New Mail.SmtpClient


            SmtpMail.EnableSsl = selectedProfile.mail_chkSSL
            SmtpMail.Host = selectedProfile.mail_smtpserver
            SmtpMail.Port = selectedProfile.mail_smtpport
            ' The 0 converts to False, so the SMTP login uses the profile's user name and password
            ' instead of the Windows account.
            SmtpMail.UseDefaultCredentials = 0
            SmtpMail.Credentials = SMTPUserInfo

            mail.From = New Mail.MailAddress(selectedProfile.mail_Mailfrom)
            ' `To.Add` parses its string as an address list, so `mail_Mailto` may hold several
            ' comma-separated addresses.
            mail.To.Add(selectedProfile.mail_Mailto)
            mail.Subject = selectedProfile.mail_MailBetreff
            mail.Body = body
            ' A missing or empty path is skipped without any error, so a failed log export still
            ' lets the mail go out.
            If File.Exists(file1) = True Then
                Dim attachment As System.Net.Mail.Attachment
                attachment = New System.Net.Mail.Attachment(file1)
                mail.Attachments.Add(attachment)
            End If

            If File.Exists(file2) = True Then
                Dim attachment As System.Net.Mail.Attachment
                attachment = New System.Net.Mail.Attachment(file2)
                mail.Attachments.Add(attachment)
            End If
            SmtpMail.Send(mail)
            End Using
            End Using

        Catch ex As Exception
            MessageBox.Show("es ist ein Fehler beim Versenden der Email aufgetreten:" & Chr(13) & Chr(10) & ex.Message, "Fehler Emailversand", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Wraps the single path in a list. A missing or empty path is later skipped by the
    ''' `File.Exists` check.
    ''' </summary>
    Public Shared Function Sendmail(mailfrom As String, mailto As String, file As String, head As String, body As String) As Boolean
        Dim files As New List(Of String)
        files.Add(file)
        Sendmail = Sendmail(mailfrom, mailto, files, head, body)
    End Function

    Public Shared Function Sendmail(mailfrom As String, mailto As String, files As List(Of String), head As String, body As String) As Boolean

        ' Each pass builds a new message and client from scratch. The loop ends only through `Exit
        ' Do` after a successful send, or through a Return.
        Do
            Try
                Dim smtpprotokoll As Net.SecurityProtocolType
                ' This replaces the process-wide protocol setting with TLS 1.2 alone, on every
                ' attempt, for everything that reads `ServicePointManager` afterwards.
                smtpprotokoll = Net.SecurityProtocolType.Tls12
                Net.ServicePointManager.SecurityProtocol = smtpprotokoll


                Using mail As New Mail.MailMessage
                Dim SMTPUserInfo As New System.Net.NetworkCredential
                SMTPUserInfo.UserName = selectedProfile.mail_smtpuser
                SMTPUserInfo.Password = selectedProfile.mail_smtppass
                ' The check is case-sensitive, so a body that starts with "<HTML" is sent as plain
                ' text.
                If body.Contains("<html") Then
                    mail.IsBodyHtml = True
                    If File.Exists(selectedProfile.mail_Mailhtm) Then
                        ' Bilder suche und einbetten
                        For Each file2 In Directory.GetFiles(Path.GetDirectoryName(selectedProfile.mail_Mailhtm), "*.png", SearchOption.AllDirectories)
                            Dim attachment As System.Net.Mail.Attachment
                            attachment = New System.Net.Mail.Attachment(file2)
                            attachment.ContentId = Path.GetFileNameWithoutExtension(file2)
                            mail.Attachments.Add(attachment)
                        Next
                    End If
                Else
                    mail.IsBodyHtml = False
                End If
                Using SmtpMail As New System.Net.Mail.SmtpClient
                SmtpMail.EnableSsl = selectedProfile.mail_chkSSL
                SmtpMail.Host = selectedProfile.mail_smtpserver
                SmtpMail.Port = selectedProfile.mail_smtpport
                ' The timeout is 5000 ms, so a server that takes longer than 5 seconds raises an
                ' exception and leads to the retry dialog.
                SmtpMail.Timeout = 5000
                SmtpMail.Credentials = SMTPUserInfo
                mail.From = New System.Net.Mail.MailAddress(mailfrom.Trim)
                If mailto.Contains(";") Or mailto.Contains(",") Then
                    For Each s In Split(mailto.Replace(",", ";"), ";")
                        If RegexUtilities.IsValidEmail(s) Then
                            mail.To.Add(s.Trim)
                        End If
                    Next
                ElseIf RegexUtilities.IsValidEmail(mailto) Then
                    mail.To.Add(mailto.Trim)
                Else
                    ' A single invalid address returns False at once, with no dialog and no retry.
                    ' The Using blocks still dispose the message.
                    Return False
                End If
                If selectedProfile.v_AbsenderEMail_isBCC Then
                    mail.Bcc.Add(selectedProfile.v_AbsenderEMail)
                End If

                mail.Subject = head
                mail.Body = body
                ' add ZUGFE-Rd Dateien Info_LS_send
                If selectedProfile.Info_LS_send = False Then
                    For Each f In files
                        If File.Exists(f) = True Then
                            Dim attachment As System.Net.Mail.Attachment
                            attachment = New System.Net.Mail.Attachment(f)
                            mail.Attachments.Add(attachment)
                        End If
                    Next
                End If
                If selectedProfile.mail_MailFiles IsNot Nothing Then
                    For Each f In selectedProfile.mail_MailFiles
                        If File.Exists(f) = True Then
                            Dim attachment As System.Net.Mail.Attachment
                            attachment = New System.Net.Mail.Attachment(f)
                            mail.Attachments.Add(attachment)
                        End If
                    Next
                End If
                SmtpMail.Send(mail)
                End Using
                End Using
                Exit Do
            Catch ex As Exception

                ' Yes starts a completely new attempt, and No returns False. The message names the
                ' raw `mailto` string exactly as the caller passed it.
                If MessageBox.Show("es ist ein Fehler beim Versenden der Email an '" & mailto & "' aufgetreten:" & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Möchten Sie es noch einmal versuchen?", "Fehler Emailversand", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    Continue Do
                Else
                    Return False
                End If
            End Try
        Loop

        Return True
    End Function

End Class
