' Stand-in for the mail web service that FTPSend's Mailer posts to; that service can't be had here.
' It listens on a loopback port, reads each posted request (the JSON of Post_SendMail), and mails
' HTMLMessageString as HTML, with SubjectOverride or else Subject, from Username to each of
' Recipients through the SMTP server named on its command line. It answers
' {"succeeded":[...],"failed":[...]} from what each send did. It does not sign with DKIM, nor use
' the Host, Port, Password and TLS setting of the request.
'
' Usage: mailer.exe <listen port> <SMTP host> <SMTP port>
Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Web.Script.Serialization

Module MailService
    Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Dim smtp As New SmtpClient(args(1), CInt(args(2)))
        Console.WriteLine("Mail service on http://127.0.0.1:" & args(0) & "/api/sendmail, sending through " & args(1) & ":" & args(2))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim js As New JavaScriptSerializer()
            Dim post As Dictionary(Of String, Object)
            Using reader As New StreamReader(context.Request.InputStream)
                post = js.Deserialize(Of Dictionary(Of String, Object))(reader.ReadToEnd())
            End Using
            Dim succeeded As New List(Of String), failed As New List(Of String)
            For Each recipient As String In post("Recipients")
                Try
                    Using mail As New MailMessage(post("Username"), recipient)
                        mail.Subject = If(post("SubjectOverride"), post("Subject"))
                        mail.Body = post("HTMLMessageString")
                        mail.IsBodyHtml = True
                        smtp.Send(mail)
                    End Using
                    succeeded.Add(recipient)
                Catch ex As Exception
                    Console.WriteLine("Sending to " & recipient & " failed: " & ex.Message)
                    failed.Add(recipient)
                End Try
            Next
            Dim reply As Byte() = Text.Encoding.UTF8.GetBytes(js.Serialize(New With {.succeeded = succeeded, .failed = failed}))
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(reply, 0, reply.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
