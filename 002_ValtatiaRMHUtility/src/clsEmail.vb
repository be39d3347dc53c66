' Sends one email through SMTP, with optional CC, BCC and file attachments, from a single shared
' call. It first normalises the recipient lists, then builds the client, then the message. While
' sending, it checks the server certificate through the callback below. Errors from the send are
' wrapped twice, once by each Try, so callers get one ApplicationException carrying the original
' as its inner exception.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Public Class clsEmail

    Public Shared Sub SendEmail(strSMTPServer As String, intSMTPPort As Integer, blnSMTPUseSSL As Boolean,
                           strSMTPUser As String, strSMTPPassword As String,
                           strFrom As String, strTo As String,
                           strSubject As String, strBody As String,
                           Optional strEmailMethod As String = "Exchange",
                           Optional blnIsHTMLBody As Boolean = True,
                           Optional lstAttachments As List(Of String) = Nothing,
                           Optional strCCs As String = "",
                           Optional strBCCs As String = "")
        strTo = strTo.Replace(";", ",")
        strCCs = strCCs.Replace(";", ",")
        strBCCs = strBCCs.Replace(";", ",")
        ' This setting and the certificate callback set below are process-wide ServicePointManager
        ' state, so they affect every later connection in the process.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Try
            Using clientSmtp As New SmtpClient
                clientSmtp.Host = strSMTPServer
                clientSmtp.Port = intSMTPPort
                clientSmtp.EnableSsl = blnSMTPUseSSL
                ' If either the user or the password is empty, an empty credential is used instead
                ' of a half-filled one.
                If String.IsNullOrEmpty(strSMTPUser) Or String.IsNullOrEmpty(strSMTPPassword) Then
                    clientSmtp.Credentials = New Net.NetworkCredential
                Else
                    clientSmtp.Credentials = New Net.NetworkCredential(strSMTPUser, strSMTPPassword)
                End If

                Using mailMessage = New MailMessage()
                    mailMessage.From = New MailAddress(strFrom)
                    ' CC and BCC are added only when the text contains "@", so the default empty
                    ' strings are skipped; the To list is always added.
                    If InStr(strCCs, "@") > 0 Then
                        mailMessage.CC.Add(strCCs)
                    End If
                    If InStr(strBCCs, "@") > 0 Then
                        mailMessage.Bcc.Add(strBCCs)
                    End If
                    mailMessage.To.Add(strTo)
                    mailMessage.Subject = strSubject
                    mailMessage.Body = strBody
                    mailMessage.IsBodyHtml = blnIsHTMLBody

                    If lstAttachments IsNot Nothing Then
                        If lstAttachments.Count > 0 Then
                            For Each strAttachmentFile In lstAttachments
                                ' Each path is opened as a file attachment, and disposing the
                                ' message at the end of the Using releases it.
                                Dim attachmentOB As New Attachment(strAttachmentFile)
                                mailMessage.Attachments.Add(attachmentOB)
                            Next
                        End If
                    End If

                    ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)


                    Try
                        clientSmtp.Send(mailMessage)
                    Catch ex As Exception
                        ' A send failure shows up as "SendEmail error: SMTP CLient Send Email
                        ' error: <original>" after the outer Catch wraps it again.
                        Throw New ApplicationException("SMTP CLient Send Email error: " & ex.Message, ex)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("SendEmail error: " & ex.Message, ex)
        End Try
    End Sub

    Private Shared Function ValidateServerCertificate(sender As Object,
                                                  certificate As X509Certificate,
                                                  chain As X509Chain,
                                                  sslPolicyErrors As SslPolicyErrors) _
                                                  As Boolean
        ' The certificate is accepted only when the TLS check reported no policy errors.
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function
End Class
