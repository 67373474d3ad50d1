' Sends one email through SmtpClient, filling E_mail from the arguments, picking the host from the
' sender's domain, and showing a message box without sending when the address or domain is
' rejected.
Imports System.Net.Mail
Public Class Class_Email
    Public Property SmtpServer As New SmtpClient
    Public Property E_mail As New MailMessage()
    Public Sub SendEmail(ByRef Email_From As String, ByRef Email_Pswd As String, ByRef Email_To As String, Email_Subject As String, ByRef Email_Body As String, IsBodyHtml As Boolean)
        Dim arrFROM = Split(Email_From, "@")
        ' With no "@", Split returns one element, so arrFROM(1) would not exist.
        If Not arrFROM.Length > 1 Then MsgBox("Invalid email!") : Exit Sub
        With E_mail()
            .From = New MailAddress(Email_From)
            ' Clearing first means repeated calls on one instance send only to the latest
            ' recipient.
            .To.Clear()
            .To.Add(Email_To)
            .Subject = Email_Subject
            .IsBodyHtml = IsBodyHtml
            .Body = Email_Body
        End With
        With SmtpServer()
            .UseDefaultCredentials = False
            .Credentials = New System.Net.NetworkCredential(Email_From, Email_Pswd)

            If arrFROM(1).ToLower = "hotmail.com" Then
                .Port = 587
                .EnableSsl = True
                .Host = "smtp-mail.outlook.com"
            ElseIf arrFROM(1).ToLower = "gmail.com" Then
                .Port = 587
                .EnableSsl = True
                .Host = "smtp.gmail.com"
            Else
                MsgBox("Email not supported! Please use Gmail or Hotmail!")
                Exit Sub
            End If
        End With
        SmtpServer.Send(E_mail)
    End Sub
End Class
