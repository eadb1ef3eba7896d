''' <summary>
''' Thin shared wrappers over the framework: a file name without its extension, the machine name,
''' and sending one mail through System.Net.Mail, which reports a failure through a ByRef text
''' rather than an exception. The classes share no state and need no call order.
''' </summary>
Public Class class_h_file

    Public Shared Function filename_without_extension_get(xpath As String) As String
        ' Only the last path segment is kept, and only its final extension is removed, so a.b.log
        ' gives a.b.
        Return IO.Path.GetFileNameWithoutExtension(xpath)
    End Function

End Class

Public Class Class_h_environment

    ''' <summary>
    ''' This machine's name.
    ''' </summary>
    Public Shared Function computer() As String
        Return System.Environment.MachineName
    End Function

End Class

Public Class Class_h_internet

    ''' <summary>
    ''' Sends one mail through the given server. To and CC take several addresses split on ";".
    ''' On failure it returns False with the reason in xfehler.
    ''' </summary>
    Public Shared Function eMail_send(xfrom As String, xfrom_name As String, xto As String, xcc As String, xbcc As String,
                                      xsubject As String, xhtml As Boolean, xbody As String, xattachment As String, ximportance As Boolean,
                                      xhost As String, xport As Integer, xssl As Boolean, xuser As String, xpwd As String,
                                      xreply_to As String, xdomain As String, ByRef xfehler As String) As Boolean
        Try
            ' Using disposes the client and the message, which also releases an attached file, on
            ' success and on failure alike.
            Using sp As New System.Net.Mail.SmtpClient(xhost, xport), mp As New System.Net.Mail.MailMessage
                mp.From = New System.Net.Mail.MailAddress(xfrom, xfrom_name)
                ' Empty pieces from a trailing or doubled ";" are skipped, so "a; b;" yields two
                ' recipients.
                For Each xaddress As String In Split(xto, ";")
                    If Trim(xaddress) <> "" Then mp.To.Add(Trim(xaddress))
                Next
                For Each xaddress As String In Split(xcc, ";")
                    If Trim(xaddress) <> "" Then mp.CC.Add(Trim(xaddress))
                Next
                ' Bcc and reply-to are each added as one address and are not split on ";".
                If xbcc <> "" Then mp.Bcc.Add(xbcc)
                If xreply_to <> "" Then mp.ReplyToList.Add(xreply_to)
                If xattachment <> "" Then mp.Attachments.Add(New System.Net.Mail.Attachment(xattachment))
                If ximportance Then mp.Priority = System.Net.Mail.MailPriority.High

                sp.EnableSsl = xssl
                ' Credentials are set only when both user and password are given; otherwise the
                ' client keeps its defaults.
                If xuser <> "" And xpwd <> "" Then
                    sp.UseDefaultCredentials = False
                    sp.Credentials = New System.Net.NetworkCredential(xuser, xpwd, xdomain)
                End If

                mp.Subject = xsubject
                mp.IsBodyHtml = xhtml
                mp.Body = xbody
                sp.Send(mp)
            End Using
            Return True
        Catch ex As Exception
            ' Any failure lands here with its text and is not rethrown, from a malformed address
            ' to a refused send.
            xfehler = Err.Description
            Return False
        End Try
    End Function

End Class

' Bases of Class_h's nested classes that no caller asks anything of.
Public Class Class_h_print
End Class

Public Class h_datum
End Class

Public Class class_h_directory
End Class

Public Class Class_h_log
End Class
