''' <summary>
''' The Configure screen, started through the stand-in host as the host application starts it.
''' </summary>
Public Class ConfigureTests
    <Fact>
    Public Sub LoadsTheEncryptedSettingsAndSavesTheChangesEncrypted()
        Dim settings As String = Path.Combine(NewSettings(), "FTPSend.ini")
        WriteEncrypted(SettingsText(True, 21, "user", "/upload/", "/keys/id.ppk", 25), settings)
        Dim shown As String = Nothing, masked As String = Nothing
        Dim enabledAtLoad As Boolean, enabledAfterChange As Boolean

        RunHost("Configure",
            Function()
                Dim form As FTPSend.frmConfigure = Live(Of FTPSend.frmConfigure)()
                If form Is Nothing Then Return False
                shown = form.txtFTPUsername.Text
                masked = form.txtFTPPassword.Text
                enabledAtLoad = form.btnSubmit.Enabled
                form.txtFTPUsername.Text = "newuser"
                form.txtFTPHome.Text = "incoming"
                enabledAfterChange = form.btnSubmit.Enabled
                form.btnSubmit.PerformClick()
                Return True
            End Function)

        Assert.Equal("user", shown)
        Assert.Equal("THISISNOTREAL9364", masked)
        Assert.False(enabledAtLoad)
        Assert.True(enabledAfterChange)
        Dim saved As String() = ReadDecrypted(settings).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("Username=newuser", saved)
        Assert.Contains("FTPHome=/incoming/", saved)
        Assert.Contains("Password=secret", saved)
        Assert.Contains("Password=mailsecret", saved)
        Assert.Contains("SFTPProt=True", saved)
    End Sub
End Class
