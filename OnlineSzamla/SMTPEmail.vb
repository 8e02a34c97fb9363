Imports System.Net.Mail

''' <summary>A mail with attachments, sent through its own SMTP client.</summary>
Public Class SMTPEmail
    Inherits MailMessage

    Public Property smtp As New SmtpClient

    ''' <summary>With True the server, port, sender and recipient come from the settings.</summary>
    Public Sub New(ByVal fromSettings As Boolean)
        If fromSettings Then
            Dim s As AppSettings = AppSettings.Current
            smtp.Host = s.MailServer
            smtp.Port = s.MailPort
            From = New MailAddress(s.MailFrom)
            [To].Add(New MailAddress(s.MailTo))
            Subject = "OnlineSzamla követés"
            Body = "A csatolt fájlok a küldött kérés és a kapott válasz."
        End If
    End Sub

    Public Sub AddAttachments(ByVal files As List(Of String))
        For Each file As String In files
            Attachments.Add(New Attachment(file))
        Next
    End Sub

    Public Sub Send()
        smtp.Send(Me)
        ' The sent mail lets go of its attached files, so the program can write them again.
        Attachments.Dispose()
    End Sub
End Class
