''' <summary>
''' Sends one mail through System.Net.Mail in a single call. The arguments fill a MailMessage, and
''' an SmtpClient built from the server, port, SSL flag and optional credentials sends it. The
''' Boolean result and the shared Class_h.error_description tell the caller how it went. To and CC
''' are split at semicolons with blank entries dropped, while BCC and reply-to go to Add unsplit.
''' Any exception, from a malformed address or an unreadable attachment to a refused connection,
''' ends in the Catch.
''' </summary>
Public Class Class_h_internet

    ''' <summary>
    ''' Sendet ein Mail über den angegebenen SMTP-Server. Mehrere Empfänger (to, cc) werden mit ;
    ''' getrennt. Bei einem Fehler False, der Grund steht in Class_h.error_description.
    ''' </summary>
    Public Shared Function eMail_send(ByVal xfrom As String, ByVal xfrom_name As String, ByVal xto As String, ByVal xcc As String, ByVal xbcc As String,
                                      ByVal xsubject As String, ByVal xhtml As Boolean, ByVal xbody As String, ByVal xattachment As String, ByVal ximportance As Boolean,
                                      ByVal xsmtp_server As String, ByVal xsmtp_port As String, ByVal xssl As Boolean, ByVal xuser As String, ByVal xpwd As String,
                                      ByVal xreply_to As String, ByVal xdomain As String) As Boolean
        Try
            Dim mail As New System.Net.Mail.MailMessage
            mail.From = New System.Net.Mail.MailAddress(xfrom, xfrom_name)
            For Each adresse As String In Split(xto, ";")
                If Trim(adresse) <> "" Then mail.To.Add(Trim(adresse))
            Next
            For Each adresse As String In Split(xcc, ";")
                If Trim(adresse) <> "" Then mail.CC.Add(Trim(adresse))
            Next
            If xbcc <> "" Then mail.Bcc.Add(xbcc)
            If xreply_to <> "" Then mail.ReplyToList.Add(xreply_to)
            If xattachment <> "" Then mail.Attachments.Add(New System.Net.Mail.Attachment(xattachment))
            If ximportance Then mail.Priority = System.Net.Mail.MailPriority.High
            mail.Subject = xsubject
            mail.IsBodyHtml = xhtml
            mail.Body = xbody

            ' CInt of the port text throws for a non-number such as an empty field, so the call
            ' returns False, just as it would for a server error.
            Dim smtp As New System.Net.Mail.SmtpClient(xsmtp_server, CInt(xsmtp_port))
            smtp.EnableSsl = xssl
            ' Without a user name no credentials are set, and the mail is sent unauthenticated.
            If xuser <> "" Then smtp.Credentials = New System.Net.NetworkCredential(xuser, xpwd, xdomain)
            smtp.Send(mail)
            Return True
        Catch ex As Exception
            Class_h.error_description = ex.Message
            Return False
        End Try
    End Function

End Class
