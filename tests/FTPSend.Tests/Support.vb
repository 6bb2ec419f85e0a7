Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' A program that a test starts, a server on loopback most often; its output is kept, and
''' Dispose ends it.
''' </summary>
Public Class Started
    Implements IDisposable
    Private ReadOnly process As Process
    Private ReadOnly text As New StringBuilder

    Public Sub New(ByVal file As String, ByVal args As String)
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        process = Process.Start(info)
        AddHandler process.OutputDataReceived, AddressOf Keep
        AddHandler process.ErrorDataReceived, AddressOf Keep
        process.BeginOutputReadLine()
        process.BeginErrorReadLine()
    End Sub

    Private Sub Keep(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock text
            text.AppendLine(e.Data)
        End SyncLock
    End Sub

    Public ReadOnly Property Output As String
        Get
            SyncLock text
                Return text.ToString()
            End SyncLock
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not process.HasExited Then process.Kill()
        process.WaitForExit(10000)
    End Sub
End Class

''' <summary>
''' Plays the mail web service on loopback: keeps each posted body and answers it with reply.
''' </summary>
Public Class MailServiceDouble
    Implements IDisposable
    Private ReadOnly listener As New HttpListener()
    Public ReadOnly Posts As New List(Of String)
    Public ReadOnly Address As String

    Public Sub New(ByVal reply As String)
        Dim port As Integer = FreePort()
        Address = "http://127.0.0.1:" & port & "/api/sendmail"
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Call New Threading.Thread(Sub() Serve(reply)) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Serve(ByVal reply As String)
        Try
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Using reader As New StreamReader(context.Request.InputStream)
                    SyncLock Posts
                        Posts.Add(reader.ReadToEnd())
                    End SyncLock
                End Using
                Dim body As Byte() = Encoding.UTF8.GetBytes(reply)
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            Loop
        Catch ex As HttpListenerException ' closed by Dispose
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

Public Module Support
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ftpsend-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Starts a server and waits until it accepts connections on the port.
    ''' </summary>
    Public Function StartServer(ByVal file As String, ByVal args As String, ByVal port As Integer) As Started
        Dim server As New Started(file, args)
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do
            Try
                Using client As New TcpClient("127.0.0.1", port)
                    Return server
                End Using
            Catch ex As SocketException When Date.Now < deadline
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

    ''' <summary>
    ''' A %public% folder whose "second opinion\settings.ini" names a new DocumentPath, set as the
    ''' variable public for this process. Returns the DocumentPath.
    ''' </summary>
    Public Function NewSettings() As String
        Dim publicFolder As String = NewFolder()
        Dim documents As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(publicFolder, "second opinion"))
        File.WriteAllText(Path.Combine(publicFolder, "second opinion", "settings.ini"), "[Locations]" & vbLf & "DocumentPath=" & documents & vbLf)
        Environment.SetEnvironmentVariable("public", publicFolder)
        Return documents
    End Function

    ''' <summary>
    ''' The plain text of an FTPSend.ini that points at servers on loopback.
    ''' </summary>
    Public Function SettingsText(ByVal sftp As Boolean, ByVal port As Integer, ByVal user As String, ByVal sftpHome As String, ByVal keyFile As String, ByVal smtpPort As Integer, Optional ByVal mailService As Boolean = False) As String
        Return String.Join(vbLf, "[FTP]", "Address=127.0.0.1", "Port=" & port, "Username=" & user, "Password=secret",
            "SFTPProt=" & sftp, "FTPProt=True", "HTTPProt=False", "HTTPAddress=", "FTPHome=/", "SFTPHome=" & sftpHome,
            "SFTPPPK=" & keyFile, "SFTPPPKPassword=", "[SMTP]", "Address=127.0.0.1", "Port=" & smtpPort, "Username=",
            "Password=mailsecret", "From=ftpsend@example.com", "UseSOEMailer=" & mailService, "[GLOBALS]", "Footer=Global footer", "")
    End Function

    Public Sub WriteEncrypted(ByVal plain As String, ByVal target As String)
        Dim plainFile As String = Path.Combine(NewFolder(), "plain")
        File.WriteAllText(plainFile, plain)
        FTPSend.EncDec.desEncrypt(plainFile, target)
    End Sub

    Public Function ReadDecrypted(ByVal source As String) As String
        Dim plainFile As String = Path.Combine(NewFolder(), "plain")
        FTPSend.EncDec.desDecrypt(source, plainFile)
        Return File.ReadAllText(plainFile)
    End Function

    ''' <summary>
    ''' The first form of that type still open, or Nothing.
    ''' </summary>
    Public Function Live(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) Not f.IsDisposed)
    End Function

    ''' <summary>
    ''' Starts the add-in through the stand-in host with these parameters. A timer calls step on
    ''' the forms' thread until it returns True, then closes the add-in's forms so that the host
    ''' ends. Fails when step throws or the time runs out.
    ''' </summary>
    Public Sub RunHost(ByVal params As String, ByVal [step] As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        ' Each run starts as a new host: the add-in's modal dialog of an earlier run, only hidden
        ' when it closed, is dropped, so that it loads its settings again.
        FTPSend.My.MyProject.Forms.frmEmail = Nothing
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Dim failure As Exception = Nothing
        Dim finished As Boolean = False
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    If finished Then Return
                    Try
                        finished = [step]()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    If finished OrElse failure IsNot Nothing OrElse Date.Now > deadline Then
                        finished = True
                        timer.Stop()
                        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            form.Close()
                        Next
                    End If
                End Sub
            timer.Start()
            Global.manager.Host.Run(params)
        End Using
        If failure IsNot Nothing Then Throw New Exception("A step failed", failure)
        Assert.True(Date.Now <= deadline, "The add-in did not finish in time")
    End Sub
End Module
