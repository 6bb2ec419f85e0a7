''' <summary>
''' The Configure screen, started through the stand-in host as the host application starts it.
''' </summary>
Public Class ConfigureTests
    ''' <summary>
    ''' Submit must start disabled and be enabled only by an edit, and the save must keep every
    ''' value the screen left alone.
    ''' </summary>
    <Fact>
    Public Sub LoadsTheEncryptedSettingsAndSavesTheChangesEncrypted()
        Dim settings As String = Path.Combine(NewSettings(), "FTPSend.ini")
        WriteEncrypted(SettingsText(True, 21, "user", "/upload/", "/keys/id.ppk", 25), settings)
        Dim shown As String = Nothing, masked As String = Nothing
        Dim enabledAtLoad As Boolean, enabledAfterChange As Boolean
        ' A file of the user's in the working folder is left as it is.
        Environment.CurrentDirectory = NewFolder()
        File.WriteAllText("N", "notes")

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
        ' The password box shows this fixed text rather than the stored password, yet
        ' Password=secret must still be what is saved.
        Assert.Equal("THISISNOTREAL9364", masked)
        Assert.False(enabledAtLoad)
        Assert.True(enabledAfterChange)
        ' The file is read through ReadDecrypted, so these checks also prove it was saved
        ' encrypted. Splitting on both CR and LF with empty entries dropped makes them hold
        ' whatever line ending the save writes.
        Dim saved As String() = ReadDecrypted(settings).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("Username=newuser", saved)
        ' Typed as incoming, the home folder is saved with a slash on each side.
        Assert.Contains("FTPHome=/incoming/", saved)
        Assert.Contains("Password=secret", saved)
        ' The SMTP section's password, which this screen never shows, is kept as well.
        Assert.Contains("Password=mailsecret", saved)
        Assert.Contains("SFTPProt=True", saved)
        Assert.Equal("notes", File.ReadAllText("N"))
    End Sub

    <Fact>
    Public Sub WithNoSettingsAtTheDocumentPathItEditsTheFTPSendIniBesideSettingsIni()
        ' The returned DocumentPath gets no FTPSend.ini, so the screen falls back to the one in
        ' the settings folder under %public%.
        NewSettings()
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("public"), "second opinion")
        WriteEncrypted(SettingsText(False, 21, "user", "", "", 25), Path.Combine(folder, "FTPSend.ini"))
        Dim locations As String = File.ReadAllText(Path.Combine(folder, "settings.ini"))
        Dim shown As String = Nothing

        RunHost("Configure",
            Function()
                Dim form As FTPSend.frmConfigure = Live(Of FTPSend.frmConfigure)()
                If form Is Nothing Then Return False
                shown = form.txtFTPUsername.Text
                form.txtFTPUsername.Text = "newuser"
                form.btnSubmit.PerformClick()
                Return True
            End Function)

        Assert.Equal("user", shown)
        Assert.Contains("Username=newuser", ReadDecrypted(Path.Combine(folder, "FTPSend.ini")))
        ' The save goes to FTPSend.ini and leaves the text of the Locations file as it was.
        Assert.Equal(locations, File.ReadAllText(Path.Combine(folder, "settings.ini")))
    End Sub
End Class
