Imports System.IO
Imports System.Net
Imports System.Net.Mail

Module ModEmail

    ''' <summary>
    ''' Sends one mail through the SMTP server strSMTP, with strAttachment attached when that file
    ''' exists. True when sent; otherwise strErrorMessage holds the error's message.
    ''' </summary>
    Public Function SendMail(ByVal strUsername As String, ByVal strPassword As String, ByVal strFrom As String, ByVal strSMTP As String, _
                             ByVal strTo As String, ByVal strCc As String, ByVal strSubject As String, ByVal strBody As String, _
                             ByVal strAttachment As String, ByRef strErrorMessage As String) As Boolean
        Try
            Using msg As New MailMessage(strFrom, strTo, strSubject, strBody)
                If strCc <> "" Then msg.CC.Add(strCc)
                ' A copy in memory, so the log file stays free for the entries written meanwhile.
                If strAttachment <> "" AndAlso File.Exists(strAttachment) Then
                    msg.Attachments.Add(New Attachment(New MemoryStream(File.ReadAllBytes(strAttachment)), Path.GetFileName(strAttachment)))
                End If
                Using smtp As New SmtpClient(strSMTP)
                    smtp.Credentials = New NetworkCredential(strUsername, strPassword)
                    smtp.Send(msg)
                End Using
            End Using
            Return True
        Catch ex As Exception
            strErrorMessage = ex.Message
            Return False
        End Try
    End Function

End Module
