''' <summary>
''' The updater run as its users run it: the built exe under Mono in a terminal, one key a prompt.
''' </summary>
Public Class UpdaterTests
    Private Const Payload As String = "C:/Users/Public/Second Opinion/FTPSendTempInstall"
    Private Const Program As String = "C:/Program Files (x86)/Second Opinion"

    ''' <summary>
    ''' Runs the updater, through the command in front if one is given, and ends it after a minute.
    ''' </summary>
    Private Function RunUpdater(ByVal publicFolder As String, ByVal workFolder As String, ByVal keys As String, Optional ByVal inFront As String = "") As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTPSendUpdater.exe")
        ' Mono reads no key from redirected input, so the updater gets a terminal of its own.
        Dim info As New ProcessStartInfo("timeout", "60 " & inFront & " script -qec ""mono '" & exe & "'"" /dev/null") With {.WorkingDirectory = workFolder, .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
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

    ''' <summary>
    ''' A working folder that holds the payload folder and the program folder.
    ''' </summary>
    Private Function NewWorkFolder() As String
        Dim work As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(work, Payload))
        Directory.CreateDirectory(Path.Combine(work, Program))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTPSend.exe"), Path.Combine(work, Payload, "FTPSend.exe"))
        File.WriteAllText(Path.Combine(work, Payload, "ftpsend.ppk"), "key")
        File.WriteAllText(Path.Combine(work, Payload, "FTPSend.ini.SFTP"), "sftp settings")
        File.WriteAllText(Path.Combine(work, Payload, "FTPSend.ini.FTP"), "ftp settings")
        Return work
    End Function

    ''' <summary>
    ''' Starts a process of that name that runs for five minutes, as the account nobody if asked.
    ''' </summary>
    Private Function StartNamed(ByVal name As String, Optional ByVal asNobody As Boolean = False) As Process
        Dim program As String = Path.Combine(NewFolder(), name)
        File.Copy("/bin/sleep", program)
        If asNobody Then Return Process.Start("setpriv", "--reuid=nobody --regid=nogroup --clear-groups " & program & " 300")
        Return Process.Start(program, "300")
    End Function

    <Fact>
    Public Sub ClosesTheHostInstallsFTPSendAndPutsTheChosenSettingsAtTheDocumentPath()
        Dim documents As String = NewSettings()
        Dim work As String = NewWorkFolder()
        Using running As Process = StartNamed("manager")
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
    Public Sub ClosesFTPSendThatRunsWithoutTheHost()
        Dim documents As String = NewSettings()
        Using running As Process = StartNamed("ftpsend")
            RunUpdater(Environment.GetEnvironmentVariable("public"), NewWorkFolder(), "12")

            Assert.True(running.WaitForExit(5000), "ftpsend is still running")
            Assert.Equal("ftp settings", File.ReadAllText(Path.Combine(documents, "FTPSend.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub AHostThatItMayNotCloseEndsTheUpdateWithTheError()
        NewSettings()
        Dim work As String = NewWorkFolder()
        Using running As Process = StartNamed("manager", asNobody:=True)
            ' The updater runs without the right to end the processes of another account.
            Dim output As String = RunUpdater(Environment.GetEnvironmentVariable("public"), work, "1", "setpriv --bounding-set -kill")
            running.Kill()
            running.WaitForExit()

            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(output, "Error: ").Count)
            Assert.Empty(Directory.GetFiles(Path.Combine(work, Program)))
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
