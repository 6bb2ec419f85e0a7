''' <summary>
''' Sending a document, started through the stand-in host with the document's path as the host
''' gives it, against servers on loopback. A timer fills and sends the e-mail dialog.
''' </summary>
Public Class SendTests
    Private Const Recipient As String = "bob@example.com"
    ''' <summary>
    ''' Send fills this from the dialog's global footer box.
    ''' </summary>
    Private footer As String

    ''' <summary>
    ''' A bound of 50000 gives 50001 bytes, and the seed makes each run write the same content.
    ''' </summary>
    Private Function NewDocument() As String
        Dim document As String = Path.Combine(NewFolder(), "study.SOD")
        Dim content(50000) As Byte
        Call New Random(3).NextBytes(content)
        File.WriteAllBytes(document, content)
        Return document
    End Function

    ''' <summary>
    ''' The account user/secret matches what SettingsText writes, and -w allows uploads into root.
    ''' </summary>
    Private Function StartFtpServer(ByVal root As String, ByVal port As Integer) As Started
        Return StartServer("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -u user -P secret -d """ & root & """ -w", port)
    End Function

    ''' <summary>
    ''' Sends the document and returns Form1's status texts once the e-mail step has ended.
    ''' </summary>
    Private Function Send(ByVal document As String) As String()
        Dim status As String() = Nothing
        ' The path is passed with backslashes, the form the host gives it. The step runs on each
        ' timer tick until it returns True.
        RunHost(document.Replace("/", "\"),
            Function()
                ' The open e-mail dialog is filled and sent in one tick. Save runs before To is
                ' typed, since the recipient is never saved, and the copy box puts the sender
                ' among the recipients.
                Dim dialog As FTPSend.frmEmail = Live(Of FTPSend.frmEmail)()
                If dialog IsNot Nothing Then
                    footer = dialog.txtGlobalFooter.Text
                    dialog.txtFrom.Text = "alice@example.com"
                    dialog.btnSave.PerformClick()
                    dialog.txtTo.Text = Recipient
                    dialog.chkEmailCopy.Checked = True
                    dialog.btnSend.PerformClick()
                    Return False
                End If
                Dim sender As FTPSend.Form1 = Live(Of FTPSend.Form1)()
                ' A message box of the send is read and closed.
                Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box IsNot Nothing Then
                    ' Under Mono a MsgBox is a MessageBoxForm whose text sits in the private field
                    ' msgbox_text. That text becomes the only status entry, and the next tick
                    ' finds status set and ends the run.
                    status = {CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))}
                    box.Invoke(New MethodInvoker(AddressOf box.Close))
                    Return False
                End If
                If status IsNot Nothing Then Return True
                ' The e-mail step has ended only once lblEmail begins with "E-Mail ".
                If sender Is Nothing OrElse Not sender.lblEmail.Text.StartsWith("E-Mail ") Then Return False
                ' A failure counts only once txtFail holds its message, so a failed label with
                ' empty text waits for another tick.
                If sender.lblEmail.Text = "E-Mail Failed" AndAlso sender.txtFail.Text = "" Then Return False
                ' These are the progress label, the e-mail label and the failure text, for example
                ' "Complete: 100%", "E-Mail sent successfully" and "".
                status = {sender.lblPercent.Text, sender.lblEmail.Text, sender.txtFail.Text}
                Return True
            End Function)
        Return status
    End Function

    <Fact>
    Public Sub SendsOverFtpRenamesToSodAndMailsTheLinkBySmtp()
        Dim documents As String = NewSettings()
        Dim ftpRoot As String = NewFolder()
        Dim ftpPort As Integer = FreePort(), smtpPort As Integer = FreePort()
        Using ftp As Started = StartFtpServer(ftpRoot, ftpPort),
              smtp As Started = StartServer("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & smtpPort, smtpPort)
            WriteEncrypted(SettingsText(False, ftpPort, "user", "", "", smtpPort), Path.Combine(documents, "FTPSend.ini"))
            Dim document As String = NewDocument()
            Dim content As Byte() = File.ReadAllBytes(document)

            Dim status As String() = Send(document)

            Assert.Equal({"Complete: 100%", "E-Mail sent successfully", ""}, status)
            Assert.Equal(content, File.ReadAllBytes(Path.Combine(ftpRoot, Recipient & "study.SOD")))
            Assert.False(File.Exists(document))
            ' This undoes quoted-printable soft line breaks and =3D escapes, so the header and the
            ' link can be matched whole.
            Dim mail As String = Text.RegularExpressions.Regex.Replace(smtp.Output, "=\r?\n", "").Replace("=3D", "=")
            ' The sender comes first because the copy box was checked.
            Assert.Contains("To: alice@example.com, " & Recipient, mail)
            Assert.Contains("href=""ftp://127.0.0.1:" & ftpPort & "/" & Recipient & "study.SOD""", mail)
            ' Save in the dialog wrote the From address to FTPEmail.ini in the settings folder
            ' under %public%.
            Assert.Contains("From=alice@example.com", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("public"), "second opinion", "FTPEmail.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoSettingsAtTheDocumentPathItReadsTheFTPSendIniBesideSettingsIni()
        ' The settings go beside settings.ini, not to the DocumentPath. Nothing listens on the
        ' SMTP port, so only the footer and the upload are checked.
        NewSettings()
        Dim ftpRoot As String = NewFolder()
        Dim ftpPort As Integer = FreePort()
        Using ftp As Started = StartFtpServer(ftpRoot, ftpPort)
            WriteEncrypted(SettingsText(False, ftpPort, "user", "", "", FreePort()), Path.Combine(Environment.GetEnvironmentVariable("public"), "second opinion", "FTPSend.ini"))

            Send(NewDocument())

            Assert.Equal("Global footer", footer)
            Assert.True(File.Exists(Path.Combine(ftpRoot, Recipient & "study.SOD")))
        End Using
    End Sub

    <Fact>
    Public Sub ARenameThatTheServerRefusesIsShownAndNoLinkIsMailed()
        Dim documents As String = NewSettings()
        Dim ftpRoot As String = NewFolder()
        Dim ftpPort As Integer = FreePort()
        ' An account that may upload but not rename.
        Dim server As String = "import sys;from pyftpdlib.authorizers import DummyAuthorizer as A;from pyftpdlib.handlers import FTPHandler as H;from pyftpdlib.servers import FTPServer as S;" &
            "a=A();a.add_user('user','secret',sys.argv[1],perm='elrw');H.authorizer=a;S(('127.0.0.1',int(sys.argv[2])),H).serve_forever()"
        ' The account's perm of elrw grants no rename right, so the server answers 550 when the
        ' upload is renamed.
        Using ftp As Started = StartServer("/usr/bin/python3", "-c """ & server & """ """ & ftpRoot & """ " & ftpPort, ftpPort),
              service As New MailServiceDouble("{""succeeded"":[""" & Recipient & """],""failed"":[]}")
            Environment.SetEnvironmentVariable("FTPSEND_MAILER_URL", service.Address)
            WriteEncrypted(SettingsText(False, ftpPort, "user", "", "", FreePort(), mailService:=True), Path.Combine(documents, "FTPSend.ini"))

            Dim status As String() = Send(NewDocument())

            ' The refusal arrives as a message box, so the whole status is its text in entry 0.
            Assert.Contains("(550)", status(0))
            Assert.Empty(service.Posts)
            ' The upload stays on the server under its .tmp name.
            Assert.True(File.Exists(Path.Combine(ftpRoot, Recipient & "study.tmp")))
        End Using
    End Sub

    <Fact>
    Public Sub MailsTheLinkThroughTheMailServiceToTheRecipientAndTheSender()
        Dim documents As String = NewSettings()
        Dim ftpPort As Integer = FreePort()
        Using ftp As Started = StartFtpServer(NewFolder(), ftpPort),
              service As New MailServiceDouble("{""succeeded"":[""" & Recipient & """],""failed"":[]}")
            Environment.SetEnvironmentVariable("FTPSEND_MAILER_URL", service.Address)
            ' UseSOEMailer=True sends the mail to the service named by FTPSEND_MAILER_URL.
            WriteEncrypted(SettingsText(False, ftpPort, "user", "", "", FreePort(), mailService:=True), Path.Combine(documents, "FTPSend.ini"))

            Dim status As String() = Send(NewDocument())

            Assert.Equal("E-Mail sent successfully", status(1))
            Dim post As String = service.Posts.Single()
            Assert.Contains("""Recipients"":[""alice@example.com"",""" & Recipient & """]", post)
            Assert.Contains("ftp://127.0.0.1:" & ftpPort & "/" & Recipient & "study.SOD", post)
        End Using
    End Sub

    <Fact>
    Public Sub SendsBySftpWithTheDecryptedKeyAndShowsTheLinkWhenMailFails()
        Dim documents As String = NewSettings()
        Dim keys As String = NewFolder()
        Dim upload As String = NewFolder()
        Using keygen As Process = Process.Start("ssh-keygen", "-q -t ed25519 -N """" -f """ & keys & "/host""")
            keygen.WaitForExit()
        End Using
        Using keygen As Process = Process.Start("ssh-keygen", "-q -t rsa -b 2048 -m PEM -N """" -f """ & keys & "/id""")
            keygen.WaitForExit()
        End Using
        ' The private key is stored encrypted, where SFTPPPK points.
        FTPSend.EncDec.desEncrypt(Path.Combine(keys, "id"), Path.Combine(keys, "ftpsend.ppk"))
        ' sshd will not start without its privilege separation folder.
        Directory.CreateDirectory("/run/sshd")
        Dim sshPort As Integer = FreePort(), closedSmtpPort As Integer = FreePort()
        ' StrictModes=no lets sshd accept key files in temporary folders whatever their
        ' permissions.
        Using sshd As Started = StartServer("/usr/sbin/sshd", "-D -e -p " & sshPort & " -h """ & keys & "/host"" -o ListenAddress=127.0.0.1 -o PidFile=""" & keys & "/pid"" -o AuthorizedKeysFile=""" & keys & "/id.pub"" -o StrictModes=no", sshPort)
            WriteEncrypted(SettingsText(True, sshPort, Environment.UserName, upload & "/", keys & "/ftpsend.ppk", closedSmtpPort), Path.Combine(documents, "FTPSend.ini"))
            Dim document As String = NewDocument()
            Dim content As Byte() = File.ReadAllBytes(document)

            Dim status As String() = Send(document)

            Assert.Equal(content, File.ReadAllBytes(Path.Combine(upload, Recipient & "study.SOD")))
            ' Only the final name is left, with no .tmp copy beside it.
            Assert.Equal({Recipient & "study.SOD"}, Directory.GetFiles(upload).Select(AddressOf Path.GetFileName))
            ' No ftpsendusing.ppk may remain beside the encrypted key.
            Assert.False(File.Exists(Path.Combine(keys, "ftpsendusing.ppk")))
            Assert.Equal("Complete: 100%", status(0))
            Assert.Equal("E-Mail Failed", status(1))
            ' The link keeps the ftp scheme with the SSH port.
            Assert.Contains("you can manually e-mail: " & Recipient & " with the download link: ftp://127.0.0.1:" & sshPort & "/" & Recipient & "study.SOD", status(2))
        End Using
    End Sub
End Class
