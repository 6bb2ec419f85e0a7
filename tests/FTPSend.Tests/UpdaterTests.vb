''' <summary>
''' The updater run as its users run it: the built exe under Mono in a terminal, one key a prompt.
''' </summary>
Public Class UpdaterTests
    Private Const Payload As String = "C:/Users/Public/Second Opinion/FTPSendTempInstall"
    Private Const Program As String = "C:/Program Files (x86)/Second Opinion"

    Private Function RunUpdater(ByVal publicFolder As String, ByVal workFolder As String, ByVal keys As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTPSendUpdater.exe")
        ' Mono reads no key from redirected input, so the updater gets a terminal of its own.
        Dim info As New ProcessStartInfo("script", "-qec ""mono '" & exe & "'"" /dev/null") With {.WorkingDirectory = workFolder, .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.EnvironmentVariables("public") = publicFolder
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using updater As Process = Process.Start(info)
            updater.StandardInput.Write(keys)
            updater.StandardInput.Close()
            Dim output As String = updater.StandardOutput.ReadToEnd()
            updater.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub ClosesTheHostInstallsFTPSendAndPutsTheChosenSettingsAtTheDocumentPath()
        Dim documents As String = NewSettings()
        Dim work As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(work, Payload))
        Directory.CreateDirectory(Path.Combine(work, Program))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTPSend.exe"), Path.Combine(work, Payload, "FTPSend.exe"))
        File.WriteAllText(Path.Combine(work, Payload, "ftpsend.ppk"), "key")
        File.WriteAllText(Path.Combine(work, Payload, "FTPSend.ini.SFTP"), "sftp settings")
        File.WriteAllText(Path.Combine(work, Payload, "FTPSend.ini.FTP"), "ftp settings")
        Dim host As String = Path.Combine(NewFolder(), "manager")
        File.Copy("/bin/sleep", host)
        Using running As Process = Process.Start(host, "300")
            Dim output As String = RunUpdater(Environment.GetEnvironmentVariable("public"), work, "712x")

            Assert.Contains("Invalid option, please try again.", output)
            Assert.True(running.WaitForExit(5000), "manager is still running")
            Assert.Equal(File.ReadAllBytes(Path.Combine(work, Payload, "FTPSend.exe")), File.ReadAllBytes(Path.Combine(work, Program, "FTPSend.exe")))
            Assert.Equal("key", File.ReadAllText(Path.Combine(work, Program, "ftpsend.ppk")))
            Assert.Equal("ftp settings", File.ReadAllText(Path.Combine(documents, "FTPSend.ini")))
            Assert.Contains("***FTPSend has been updated successfully***", output)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutSettingsItPrintsTheFailureAndInstallsNothing()
        Dim work As String = NewFolder()
        Dim output As String = RunUpdater(NewFolder(), work, "x")

        Assert.Contains("***FTPSend has failed to update successfully***", output)
        Assert.Empty(Directory.GetFileSystemEntries(work))
    End Sub
End Class
