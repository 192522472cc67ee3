Imports System.Net.Mail

''' <summary>
''' Sends a mail with attachments through an SMTP server.
''' </summary>
Public Class Cls_Email

    ''' <summary>
    ''' Attachments holds file paths; CC, BCC and Reply_To may be empty or comma-separated
    ''' addresses. A failure is thrown to the caller, which reports it.
    ''' </summary>
    Public Sub Send_Email(ByVal Smtp_Host As String, ByVal Smtp_Port As Integer, ByVal User_Name As String, ByVal Password As String, ByVal From_Id As String, ByVal To_Id As String, ByVal Subject As String, ByVal Body As String, ByVal Attachments As ArrayList, ByVal CC_Id As String, ByVal BCC_Id As String, ByVal Reply_To As String)
        Using Mail As New MailMessage()
            Mail.From = New MailAddress(From_Id)
            Mail.To.Add(To_Id)
            If CC_Id <> "" Then Mail.CC.Add(CC_Id)
            If BCC_Id <> "" Then Mail.Bcc.Add(BCC_Id)
            If Reply_To <> "" Then Mail.ReplyToList.Add(Reply_To)
            Mail.Subject = Subject
            Mail.Body = Body
            If Attachments IsNot Nothing Then
                For Each File_Name As String In Attachments
                    Mail.Attachments.Add(New Attachment(File_Name))
                Next
            End If
            Using Smtp As New SmtpClient(Smtp_Host, Smtp_Port)
                If User_Name <> "" Then Smtp.Credentials = New System.Net.NetworkCredential(User_Name, Password)
                Smtp.EnableSsl = (Smtp_Port = 465 Or Smtp_Port = 587)
                Smtp.Send(Mail)
            End Using
        End Using
    End Sub

End Class
