Imports System.Web.Script.Serialization

''' <summary>
''' The call to the mail web service, with the test's own listener playing the service.
''' </summary>
Public Class MailerTests
    ''' <summary>
    ''' An empty recipient list must give empty succeeded and failed lists without any request,
    ''' since a request to the closed port would throw.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyRecipientListGetsAnEmptyReplyWithoutACall()
        ' Nothing listens at this address, so a call would throw.
        Environment.SetEnvironmentVariable("FTPSEND_MAILER_URL", "http://127.0.0.1:" & FreePort() & "/api/sendmail")

        Dim reply As FTPSend.Mailer.SuccessTrackerResponse = FTPSend.Mailer.SendDKIMSMTPMail(New FTPSend.Mailer.MailRequest(), New List(Of String))

        Assert.Empty(reply.succeeded)
        Assert.Empty(reply.failed)
    End Sub

    <Fact>
    Public Sub PostsTheRequestAndMapsWhatTheServiceAnswers()
        ' The double answers every post with this fixed reply, so a succeeded and b failed can
        ' only come from mapping the reply.
        Using service As New MailServiceDouble("{""succeeded"":[""a@example.com""],""failed"":[""b@example.com""]}")
            Environment.SetEnvironmentVariable("FTPSEND_MAILER_URL", service.Address)
            Dim request As New FTPSend.Mailer.MailRequest With {.SubjectOverride = "Your scan", .HTMLMessageString = "<p>The link</p>"}

            Dim reply As FTPSend.Mailer.SuccessTrackerResponse = FTPSend.Mailer.SendDKIMSMTPMail(request, New List(Of String) From {"a@example.com", "b@example.com"})

            Assert.Equal({"a@example.com"}, reply.succeeded)
            Assert.Equal({"b@example.com"}, reply.failed)
            ' Single proves that both recipients travel in one post. JavaScriptSerializer turns
            ' the Recipients array into an ArrayList, hence the cast below.
            Dim post As Dictionary(Of String, Object) = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(service.Posts.Single())
            Assert.Equal("Your scan", post("SubjectOverride"))
            Assert.Equal("<p>The link</p>", post("HTMLMessageString"))
            Assert.Equal({"a@example.com", "b@example.com"}, CType(post("Recipients"), ArrayList).Cast(Of String)())
        End Using
    End Sub
End Class
