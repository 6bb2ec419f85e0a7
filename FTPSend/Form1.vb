Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Security.Cryptography
Imports Renci.SshNet
Public Class Form1
    ''' <summary>
    ''' Public flag that Form1_Load sets to True; nothing in this class sets it back.
    ''' </summary>
    Public running As Boolean

    Dim Server As String
    Dim theFile As String
    Dim Username As String
    Dim Password As String

    ''' <summary>
    ''' SCP client created and connected inside doSend only when SFTPProt is True.
    ''' </summary>
    Dim SFTP As ScpClient

    ''' <summary>
    ''' Holds the upload request built in Form1_Load; Done later replaces it with a rename request
    ''' against the same URL.
    ''' </summary>
    Dim clsRequest As FtpWebRequest
    ''' <summary>
    ''' Request stream opened on the UI thread in Form1_Load and then written by the send thread in
    ''' doSend.
    ''' </summary>
    Dim clsStream As Stream
    ''' <summary>
    ''' Shared between the send thread (or SFTPOnProgress) and doProgress; their ratio drives the
    ''' progress loop and the rate and ETA figures.
    ''' </summary>
    Dim totalRead, fileLength As Long
    Dim DurSeconds As Integer
    ''' <summary>
    ''' The source file is opened in Form1_Load before any thread starts, so doSend can take
    ''' fileLength from it for either protocol.
    ''' </summary>
    Dim fs As FileStream
    ''' <summary>
    ''' Wraps fs with the MD5 transform, so every byte the FTP path reads passes through the hash on
    ''' its way to the server.
    ''' </summary>
    Dim cs As CryptoStream
    Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
    ''' <summary>
    ''' Send runs doSend; Progress runs doProgress and is aborted by Done and by Form1_Disposed.
    ''' </summary>
    Dim Send, Progress As Thread
    ''' <summary>
    ''' Short-lived background threads that each run one UI helper, such as showing the e-mail label
    ''' or changing the window height.
    ''' </summary>
    Dim lblEmailV, lblEmailiV, lblEmailsT, lblEmailfT, WinHeight As Thread
    Dim isClosing As Boolean
    ''' <summary>
    ''' Full local path passed to setParams; Done deletes this file whether or not the upload
    ''' succeeded.
    ''' </summary>
    Dim borFileName As String
    ''' <summary>
    ''' Filled by setParams: tmpSArray holds the path segments, and SArrayExt(0) is the last segment
    ''' up to its first dot, e.g. "C:\docs\report.v2.pdf" gives "report".
    ''' </summary>
    Dim tmpSArray As String(), SArrayExt As String()
    ''' <summary>
    ''' Set True only at the end of a successful doSend; Done renames the file and sends mail only
    ''' when it is True.
    ''' </summary>
    Private complete As Boolean
    Dim SendMail As New System.Net.Mail.SmtpClient
    ''' <summary>
    ''' Makes the rename-and-mail step in Done run once, even though Done runs both from doSend and
    ''' from Form1_Disposed.
    ''' </summary>
    Dim didit As Boolean

    Dim MyPath As String

    'INI File Variables
    Dim myIniFile As IniFile.IniFile
    Dim FTPAddress As String, FTPPort As String, FTPUsername As String, FTPPassword As String, SFTPProt As Boolean, FTPProt As Boolean, HTTPProt As Boolean
    Dim HTTPAddress As String, SMTPAddress As String, SMTPPort As String, SMTPUsername As String, SMTPPassword As String, SMTPFrom As String
    ''' <summary>
    ''' When True, doSendMail sends through Mailer.SendDKIMSMTPMail instead of SmtpClient.
    ''' </summary>
    Dim SMTPUseSOEMailer As Boolean
    Dim FTPHome As String
    Dim SFTPHome As String, SFTPPPK As String, SFTPPPKPassword As String
    ''' <summary>
    ''' Set by Canceled(); Form1_Load checks it after the e-mail dialog closes and closes the form
    ''' if it is True.
    ''' </summary>
    Dim Cancel As Boolean


    'Email Variables
    Dim Recipient As String, Subject As String, Body As String, Sender As String, MyFooter As String, GlobalFooter As String
    ''' <summary>
    ''' When True, the sender's own address is added to the recipients in both mail paths.
    ''' </summary>
    Dim CopyEmail As Boolean

    ''' <summary>
    ''' Last window height chosen; doProgress reapplies it every second.
    ''' </summary>
    Dim theHeight As Integer
    ''' <summary>
    ''' Defaults to "0" so the FTPHome default in loadINI applies unless the INI sets this key to
    ''' another value.
    ''' </summary>
    Dim FTPHomeFixUpgrade As String = "0"
    ''' <summary>
    ''' Path of the decrypted copy of the private key; Done deletes it at its end.
    ''' </summary>
    Dim newPPKFullPath As String

    ''' <summary>
    ''' Two-stage settings lookup: settings.ini supplies DocumentPath, FTPSend.ini is taken from
    ''' there or from a default folder, decrypted into a temporary "N" file, parsed section by
    ''' section, then deleted.
    ''' </summary>
    Private Sub loadINI()
        Dim IniPath As String

        ' A settings.ini next to the executable takes precedence over the one under the Public
        ' profile folder.
        If System.IO.File.Exists(Application.StartupPath & "\settings.ini") Then
            MyPath = Application.StartupPath & "\settings.ini"
            IniPath = Application.StartupPath & "\FTPSend.ini"
        Else
            MyPath = Environment.GetEnvironmentVariable("public") & "\second opinion\settings.ini"
            IniPath = Environment.GetEnvironmentVariable("public") & "\second opinion\FTPSend.ini"
        End If

        myIniFile = New IniFile.IniFile(MyPath, False)

        ' Items are read late-bound through .Name and .value; only DocumentPath matters in this
        ' section.
        Dim aList As ArrayList = myIniFile.GetKeys("Locations")
        Dim MyEnumerator As IEnumerator = aList.GetEnumerator()
        Dim docpath As String = ""

        While MyEnumerator.MoveNext()
            Select Case MyEnumerator.Current.Name
                Case "DocumentPath"
                    docpath = MyEnumerator.Current.value
            End Select
        End While

        ' Falls back to the default FTPSend.ini path when DocumentPath is empty or holds no
        ' FTPSend.ini.
        If System.IO.File.Exists(docpath & "\FTPSend.ini") Then
            MyPath = docpath & "\FTPSend.ini"
        Else
            MyPath = IniPath
        End If

        ' The decrypted text goes to the INI path with "N" appended, e.g. "FTPSend.iniN", so the
        ' encrypted source is left untouched.
        Call EncDec.desDecrypt(MyPath, IniPath & "N")

        myIniFile = New IniFile.IniFile(IniPath & "N", False)

        aList = myIniFile.GetKeys("FTP")
        MyEnumerator.Reset()
        MyEnumerator = aList.GetEnumerator()

        While MyEnumerator.MoveNext()
            Select Case MyEnumerator.Current.Name
                Case "Address"
                    FTPAddress = MyEnumerator.Current.value
                Case "Port"
                    FTPPort = MyEnumerator.Current.value
                Case "Username"
                    FTPUsername = MyEnumerator.Current.value
                Case "Password"
                    FTPPassword = MyEnumerator.Current.value
                Case "SFTPProt"
                    ' The INI text is converted implicitly to Boolean, so these three keys need
                    ' values VB can convert, such as "True", "False" or a number.
                    SFTPProt = MyEnumerator.Current.value
                Case "FTPProt"
                    FTPProt = MyEnumerator.Current.value
                Case "HTTPProt"
                    HTTPProt = MyEnumerator.Current.value
                Case "HTTPAddress"
                    HTTPAddress = MyEnumerator.Current.value
                Case "FTPHomeFixUpgrade"
                    FTPHomeFixUpgrade = MyEnumerator.Current.value
                Case "FTPHome"
                    FTPHome = MyEnumerator.Current.value
                Case "SFTPHome"
                    SFTPHome = MyEnumerator.Current.value
                Case "SFTPPPK"
                    SFTPPPK = MyEnumerator.Current.value
                Case "SFTPPPKPassword"
                    SFTPPPKPassword = MyEnumerator.Current.value
            End Select
        End While

        aList = myIniFile.GetKeys("SMTP")
        MyEnumerator.Reset()
        MyEnumerator = aList.GetEnumerator()

        While MyEnumerator.MoveNext()
            Select Case MyEnumerator.Current.Name
                Case "Address"
                    SMTPAddress = MyEnumerator.Current.value
                    ' This one mail host forces the mailer path; the same check is repeated under
                    ' UseSOEMailer so the key order in the section does not matter.
                    If SMTPAddress.Contains("brightlaneftp.example") Then
                        SMTPUseSOEMailer = True
                    End If
                Case "Port"
                    SMTPPort = MyEnumerator.Current.value
                Case "Username"
                    SMTPUsername = MyEnumerator.Current.value
                Case "Password"
                    SMTPPassword = MyEnumerator.Current.value
                Case "From"
                    SMTPFrom = MyEnumerator.Current.value
                Case "UseSOEMailer"
                    ' For that host the UseSOEMailer value is ignored; for any other host it is
                    ' taken from the INI.
                    If SMTPAddress.Contains("brightlaneftp.example") Then
                        SMTPUseSOEMailer = True
                    Else
                        SMTPUseSOEMailer = MyEnumerator.Current.value
                    End If
            End Select
        End While

        'Set FTPHome if needed.
        If FTPHomeFixUpgrade = "0" And String.IsNullOrEmpty(FTPHome) And (FTPAddress = "brightlaneftp.example" Or FTPAddress = "siteground99.com") Then
            FTPHome = "/public_html/FTPSend/"
        End If

        ' Removes the decrypted settings copy once every needed value has been read into fields.
        File.Delete(IniPath & "N")

    End Sub

    ''' <summary>
    ''' Called before the form loads with the full path of the file to send; see the field comments
    ''' for the split results.
    ''' </summary>
    Public Sub setParams(ByVal params As String)
        borFileName = params
        tmpSArray = borFileName.Split("\")
        SArrayExt = tmpSArray(tmpSArray.Length - 1).Split(".")
    End Sub

    ''' <summary>
    ''' Recipient may hold several addresses separated by ";"; the whole string is also used as a
    ''' prefix of the remote file name.
    ''' </summary>
    Public Sub setEmail(ByVal EmailFrom As String, ByVal EmailTo As String, ByVal EmailSubject As String, ByVal EmailBody As String, ByVal aMyFooter As String, ByVal aGlobalFooter As String, ByVal aCopyEmail As Boolean)
        Recipient = EmailTo
        Subject = EmailSubject
        Body = EmailBody
        Sender = EmailFrom
        MyFooter = aMyFooter
        GlobalFooter = aGlobalFooter
        CopyEmail = aCopyEmail
    End Sub

    Public Sub Canceled()
        Cancel = True
    End Sub

    ''' <summary>
    ''' Stops the progress thread and runs Done once more when the form is disposed; errors are
    ''' skipped, e.g. when Progress was never started because the user canceled.
    ''' </summary>
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        On Error Resume Next
        Progress.Abort()
        Done()
    End Sub

    ''' <summary>
    ''' These do* wrappers run on their own background threads and reach the controls through the
    ''' Set* helpers, which marshal to the UI thread.
    ''' </summary>
    Private Sub dolblEmailVisible()
        SetlblEmailVisible(True)
    End Sub

    Private Sub dolblEmailInvisible()
        SetlblEmailVisible(False)
    End Sub

    ''' <summary>
    ''' 374 is the tall layout used after a mail failure; 224 is the compact layout. theHeight
    ''' records the choice so doProgress keeps applying it.
    ''' </summary>
    Private Sub doSetWinHeightF()
        SetWinHeight(374)
        theHeight = 374
        Me.Height = theHeight
    End Sub

    Private Sub doSetWinHeightL()
        SetWinHeight(224)
        theHeight = 224
        Me.Height = theHeight
    End Sub

    Private Sub dolblEmailSuccess()
        SetlblEmailText("E-Mail sent successfully")
    End Sub

    Private Sub dolblEmailFail()
        SetlblEmailText("E-Mail Failed")
    End Sub

    ''' <summary>
    ''' Startup sequence: compact window, hidden e-mail label, then the modal e-mail dialog; if it
    ''' was not canceled, the settings are loaded, the target built, the file and FTP stream opened,
    ''' and the send and progress threads started.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        running = True
        didit = False
        WinHeight = New Thread(AddressOf doSetWinHeightL)
        WinHeight.IsBackground = True
        WinHeight.Start()
        lblEmailiV = New Thread(AddressOf dolblEmailInvisible)
        lblEmailiV.IsBackground = True
        lblEmailiV.Start()
        Cancel = False
        frmEmail.ShowDialog()

        If Cancel = True Then
            Me.Close()
            Exit Sub
        End If

        Call loadINI()

        ' Normalizes an empty or double-slash home folder to the root.
        If FTPHome = "//" Or FTPHome = "" Then
            FTPHome = "/"
        End If

        Server = "ftp://" + FTPAddress + ":" + FTPPort + FTPHome + Recipient + SArrayExt(0) + ".tmp"   'The name for the new file
        theFile = borFileName    'The file which must be uploaded
        Username = FTPUsername     'Username 
        Password = FTPPassword      'Password

        isClosing = False
        complete = False
        Try
            fs = New FileStream(theFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            cs = New CryptoStream(fs, md5, CryptoStreamMode.Read)
            ' For FTP the connection and login happen here on the UI thread, so their errors reach
            ' the Catch below; SCP connects later inside doSend.
            If SFTPProt = False Then
                clsRequest = WebRequest.Create(Server)
                clsRequest.Credentials = New NetworkCredential(Username, Password)
                clsRequest.Method = WebRequestMethods.Ftp.UploadFile
                clsRequest.UseBinary = True
                clsStream = clsRequest.GetRequestStream()
            End If
            Send = New Thread(AddressOf doSend)
            Send.IsBackground = True
            Send.Start()
            Progress = New Thread(AddressOf doProgress)
            Progress.IsBackground = True
            Progress.Start()

        Catch ex As Exception
            ' With complete still False, Done only resets the display, deletes the local file and
            ' removes any key copy; no rename or mail happens.
            isClosing = True
            If fs IsNot Nothing Then fs.Close()
            MsgBox(ex.Message)
            Done()
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' All Set* helpers follow one pattern: from a worker thread they call themselves again through
    ''' a delegate with Me.Invoke, which blocks until the UI thread has applied the value.
    ''' </summary>
    Private Sub SetWinHeight(ByVal val As Integer)

        If Me.InvokeRequired Then
            Dim d As New SetWinHeightCallback(AddressOf SetWinHeight)
            Me.Invoke(d, New Object() {val})
        Else
            Me.Height = val
        End If
    End Sub
    Private Sub SetProgress(ByVal val As Integer)

        ' Checks the progress bar's InvokeRequired but invokes through the form; both are owned by
        ' the same UI thread.
        If ProgressBar1.InvokeRequired Then
            Dim d As New SetProgressCallback(AddressOf SetProgress)
            Me.Invoke(d, New Object() {val})
        Else
            ProgressBar1.Value = val
        End If
    End Sub
    Private Sub SetlblEmailVisible(ByVal val As Boolean)

        If Me.InvokeRequired Then
            Dim d As New SetlblEmailVisibleCallback(AddressOf SetlblEmailVisible)
            Me.Invoke(d, New Object() {val})
        Else
            lblEmail.Visible = val
        End If
    End Sub

    Private Sub SetlblEmailText(ByVal val As String)

        If Me.InvokeRequired Then
            Dim d As New SetlblEmailTextCallback(AddressOf SetlblEmailText)
            Me.Invoke(d, New Object() {val})
        Else
            lblEmail.Text = val
        End If
    End Sub
    Private Sub SetPercent(ByVal val As String)

        If lblPercent.InvokeRequired Then
            Dim d As New SetPercentCallback(AddressOf SetPercent)
            Me.Invoke(d, New Object() {val})
        Else
            lblPercent.Text = "Complete: " & val & "%"
        End If
    End Sub
    Private Sub SetDuration(ByVal val As String)
        If lblDur.InvokeRequired Then
            Dim d As New SetDurationCallback(AddressOf SetDuration)
            Me.Invoke(d, New Object() {val})
        Else
            lblDur.Text = "Duration: " & val
        End If
    End Sub
    Private Sub SetTransRate(ByVal val As String)
        If lblTransRate.InvokeRequired Then
            Dim d As New SetTransRateCallback(AddressOf SetTransRate)
            Me.Invoke(d, New Object() {val})
        Else
            lblTransRate.Text = "Avg Transfer Rate: " & val & " KB/s"
        End If
    End Sub
    Private Sub SetETA(ByVal val As String)
        If lblETA.InvokeRequired Then
            Dim d As New SetETACallback(AddressOf SetETA)
            Me.Invoke(d, New Object() {val})
        Else
            lblETA.Text = "Remaining Time: " & val
        End If
    End Sub
    ''' <summary>
    ''' Ticks once a second until totalRead equals fileLength. E.g. fileLength 2,000,000 and
    ''' totalRead 500,000 after 10 ticks give 25%, round(50,000/1000) = 50 KB/s and an ETA of
    ''' 1,500,000/50,000 = 30 s, shown as "0:00:30".
    ''' </summary>
    Private Sub doProgress()
        ' Any error in a tick is skipped and execution continues with the next statement.
        On Error Resume Next
        Dim Prog As Long = 0
        Dim RemainingTime As String
        Dim ETASeconds As Long
        Dim TimeRemaining As String = ""
        Dim TransRate As Long
        RemainingTime = ""
        While (((totalRead * 100) / fileLength) <> 100)
            Thread.Sleep(1000)
            ' Reapplies the height so the layout chosen by the last doSetWinHeight call is kept.
            SetWinHeight(theHeight)
            ' Prog counts elapsed seconds and serves as both the duration and the divisor for the
            ' average rate.
            Prog = Prog + 1
            ' This local variable hides the Progress thread field inside the loop; the Double
            ' result is rounded to an Integer for the bar.
            Dim Progress As Integer = (totalRead * 100) / fileLength
            SetProgress(Progress)
            SetPercent(Progress.ToString())
            SECtoTIME(Prog, RemainingTime)
            SetDuration(RemainingTime)

            ' Average rate over the whole run so far, in thousands of bytes per second, rounded to
            ' a whole number.
            TransRate = Math.Round((totalRead / Prog) / 1000)
            SetTransRate(TransRate.ToString("d"))

            ETASeconds = Math.Round(((fileLength - totalRead) / (TransRate * 1000)))
            Call SECtoTIME(ETASeconds, TimeRemaining)
            SetETA(TimeRemaining)

        End While

    End Sub

    ''' <summary>
    ''' Formats seconds as h:mm:ss with unpadded hours. E.g. 3725 gives 62 minutes, so hours 1, 125
    ''' s left, minutes 2, sec 5, shown as "1:02:05"; 125 gives "0:02:05".
    ''' </summary>
    Private Sub SECtoTIME(ByVal totalSec As Long, ByRef time As String)
        Dim totalMinutes As Double = totalSec / 60
        totalMinutes = Math.Floor(totalMinutes)
        Dim hours As Double
        Dim tmpTotalSec As Double
        Dim minutes As Double
        Dim minu As Long
        Dim sec As Long

        If totalMinutes >= 60 Then
            hours = totalMinutes / 60
            hours = Math.Floor(hours)
            tmpTotalSec = totalSec - (hours * 3600)
            minutes = tmpTotalSec / 60
            minutes = Math.Floor(minutes)
            sec = tmpTotalSec - (minutes * 60)
        Else
            hours = 0
            minutes = totalMinutes
            sec = totalSec - (minutes * 60)
            sec = Math.Floor(sec)
        End If

        minu = minutes

        time = hours.ToString & ":" & minu.ToString("D2") & ":" & sec.ToString("D2")

    End Sub

    ''' <summary>
    ''' The SCP upload event reports cumulative bytes sent, which replaces totalRead so doProgress
    ''' sees SCP progress just as it sees FTP progress.
    ''' </summary>
    Sub SFTPOnProgress(ByVal sender As Object, ByVal e As Renci.SshNet.Common.ScpUploadEventArgs)
        totalRead = e.Uploaded
    End Sub

    ''' <summary>
    ''' Runs on the send thread and uploads over SCP or FTP. It sets complete only when no exception
    ''' occurs, then always calls Done.
    ''' </summary>
    Private Sub doSend()
        Try
            fileLength = fs.Length
            totalRead = 0
            If SFTPProt = True Then
                'decrypt the key to a copy with a new name to keep the original file
                Dim filepath As New FileInfo(SFTPPPK)
                ' E.g. "C:\keys\site.ppk" gives the name "siteusing.ppk" and the path
                ' "C:\keys\siteusing.ppk"; the decrypted key is written there and the original is
                ' left as is.
                Dim newPPKName As String = filepath.Name.Replace(filepath.Extension, "") & "using.ppk"
                newPPKFullPath = filepath.FullName.Replace(filepath.Name, newPPKName)

                ' Removes a copy left by an earlier run before decrypting again.
                If System.IO.File.Exists(newPPKFullPath) Then
                    File.Delete(newPPKFullPath)
                End If

                Call EncDec.desDecrypt(SFTPPPK, newPPKFullPath)
                Dim keyfile As New PrivateKeyFile(newPPKFullPath, SFTPPPKPassword)
                Dim keyauth As New PrivateKeyAuthenticationMethod(Username, keyfile)
                ' SCP uses the FTP address, port and username from the INI, with the decrypted key
                ' and its passphrase in place of a password.
                Dim conninfo As New ConnectionInfo(FTPAddress, CInt(FTPPort), Username, keyauth)

                SFTP = New ScpClient(conninfo)
                SFTP.Connect()
                ' The progress handler is attached after Connect and before Upload, so it sees
                ' every reported chunk.
                AddHandler SFTP.Uploading, AddressOf SFTPOnProgress
                Dim di As New IO.FileInfo(theFile)
                ' The remote path is SFTPHome joined directly to the name, so SFTPHome must end
                ' with a separator; the file is uploaded by path, and fs only supplied the length.
                SFTP.Upload(di, SFTPHome & Recipient + SArrayExt(0) + ".tmp")
                SFTP.Disconnect()
                fs.Close()
            Else
                ' Copies in 1 KB chunks from the hashing stream to the FTP request stream, adding
                ' each chunk to totalRead for the progress thread.
                Dim buffer(1023) As Byte
                Dim bytesRead As Integer
                bytesRead = cs.Read(buffer, 0, buffer.Length)
                Do While bytesRead <> 0
                    clsStream.Write(buffer, 0, bytesRead)
                    totalRead = totalRead + bytesRead
                    bytesRead = cs.Read(buffer, 0, bytesRead)
                Loop
                fs.Close()
                cs.Close()
                ' Closing the request stream finishes the FTP upload command.
                clsStream.Close()
                clsStream.Dispose()
            End If
            complete = True
        Catch ex As Exception
            ' On failure complete stays False, so Done skips the rename and the mail.
            fs.Close()
            MsgBox(ex.Message)
        End Try
        ' Done runs on the send thread for both outcomes.
        Done()
    End Sub

    ''' <summary>
    ''' Forces the display to 100%, deletes the local source and, only after a successful upload and
    ''' only once, renames the remote ".tmp" file to ".SOD" before mailing the link, so the mailed
    ''' link names the final file.
    ''' </summary>
    Private Sub Done()
        On Error Resume Next
        ' Errors up to the rename are skipped, e.g. when Done runs on the Progress thread itself
        ' or before that thread exists.
        Progress.Abort()
        SetPercent("100")
        SetProgress(100)
        SetETA("0:00:00")
        File.Delete(borFileName)

        If complete = True Then
            If didit = False Then
                ' A failed rename or mail is shown, and no link to a file left as .tmp is mailed.
                On Error GoTo RenameFailed
                If SFTPProt = True Then
                    Dim keyfile As New PrivateKeyFile(newPPKFullPath, SFTPPPKPassword)
                    Dim keyauth As New PrivateKeyAuthenticationMethod(Username, keyfile)
                    Dim conninfo As New ConnectionInfo(FTPAddress, CInt(FTPPort), Username, keyauth)
                    Dim sftpRename As New SftpClient(conninfo)
                    sftpRename.Connect()
                    sftpRename.RenameFile(SFTPHome & Recipient + SArrayExt(0) + ".tmp", SFTPHome & Recipient + SArrayExt(0) + ".SOD")
                    sftpRename.Disconnect()
                Else
                    ' The FTP rename targets the same ".tmp" URL as the upload; RenameTo gets the
                    ' bare new name with no FTPHome prefix.
                    clsRequest = System.Net.WebRequest.Create(Server)
                    clsRequest.Credentials = New NetworkCredential(Username, Password)
                    clsRequest.Method = WebRequestMethods.Ftp.Rename
                    clsRequest.RenameTo = Recipient + SArrayExt(0) + ".SOD"
                    Dim responseStreamReader As String = ""
                    ' The response is read to the end and disposed so the rename command completes
                    ' before the mail is sent.
                    Using response As FtpWebResponse = clsRequest.GetResponse()
                        Using ResponseStream As IO.Stream = response.GetResponseStream()
                            Using reader As New IO.StreamReader(ResponseStream)
                                responseStreamReader = reader.ReadToEnd
                                reader.Close()
                            End Using
                            ResponseStream.Close()
                        End Using
                        response.Close()
                    End Using
                End If
                ' didit is set before mailing, so a mail failure does not repeat the rename on the
                ' next Done.
                didit = True
                doSendMail()
            End If
        End If

' Reached after both success and failure; the decrypted key copy is removed with errors ignored.
RenameEnded:
        On Error Resume Next
        If System.IO.File.Exists(newPPKFullPath) Then
            File.Delete(newPPKFullPath)
        End If

        Exit Sub
RenameFailed:
        ' Any error in the rename path marks the step as done, so neither the rename nor the mail
        ' is retried, and shows the error message.
        didit = True
        MsgBox(Err.Description)
        Resume RenameEnded
    End Sub

    ''' <summary>
    ''' Builds a self-contained HTML mail that shows the sender, a download link labelled with the
    ''' file's base name, the body and both footers, with each newline turned into &lt;br /&gt;.
    ''' </summary>
    Private Function GetEmailMessageToUse(dlLink As String) As String
        Dim BodyMessage As New text.StringBuilder
        BodyMessage.AppendLine("<!DOCTYPE html>")
        BodyMessage.AppendLine("<html lang=""en"">")
        BodyMessage.AppendLine("<head>")
        BodyMessage.AppendLine("<meta charset=""UTF-8"">")
        BodyMessage.AppendLine("<meta name=""viewport"" content=""width=device-width, initial-scale=1.0"">")
        BodyMessage.AppendLine("<title>Email Template</title>")
        BodyMessage.AppendLine("<style>")
        BodyMessage.AppendLine("  body {")
        BodyMessage.AppendLine("    font-family: Arial, sans-serif;")
        BodyMessage.AppendLine("    margin: 0;")
        BodyMessage.AppendLine("    padding: 0;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .container {")
        BodyMessage.AppendLine("    max-width: 600px;")
        BodyMessage.AppendLine("    margin: 0 auto;")
        BodyMessage.AppendLine("    padding: 20px;")
        BodyMessage.AppendLine("    border: 1px solid #ccc;")
        BodyMessage.AppendLine("    border-radius: 5px;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .header {")
        BodyMessage.AppendLine("    text-align: center;")
        BodyMessage.AppendLine("    padding-bottom: 20px;")
        BodyMessage.AppendLine("    border-bottom: 1px solid #ccc;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .logo {")
        BodyMessage.AppendLine("    margin-bottom: 20px;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .content {")
        BodyMessage.AppendLine("    margin-top: 20px;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .content p {")
        BodyMessage.AppendLine("    margin: 0;")
        BodyMessage.AppendLine("    line-height: 1.6;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .footer {")
        BodyMessage.AppendLine("    margin-top: 20px;")
        BodyMessage.AppendLine("    font-size: 12px;")
        BodyMessage.AppendLine("    color: #777;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("  .small-note {")
        BodyMessage.AppendLine("    font-size: 12px;")
        BodyMessage.AppendLine("    color: #777;")
        BodyMessage.AppendLine("  }")
        BodyMessage.AppendLine("</style>")
        BodyMessage.AppendLine("</head>")
        BodyMessage.AppendLine("<body>")
        BodyMessage.AppendLine("<div class=""container"">")
        BodyMessage.AppendLine("    <div class=""header"">")
        BodyMessage.AppendLine("        <img src=""https://www.brightlane.example/images/logowide3in.png"" alt=""Logo"" class=""logo"">")
        BodyMessage.AppendLine("<p class=""small-note"" style=""text-align: center;margin: 5px;border-bottom: 1px solid #ccc;"">Brightlane Care Group, Inc. | contact@brightlane.example | 555-010-0100</p>")
        BodyMessage.AppendLine("        <p><strong>Brightlane Secured Document Sent From:</strong> <a href=""mailto:" & Sender & """>" & Sender & "</a></p>")
        BodyMessage.AppendLine("        <p><a href=""" & dlLink & """>Click to Download SOD: " & SArrayExt(0) & "</a><br />")
        BodyMessage.AppendLine("        <span class=""small-note"">(If clicking does not work, right-click and select 'Save Link As')</span></p>")
        BodyMessage.AppendLine("<p class=""small-note"" style=""text-align: center;margin: 5px;"">For more information regarding FTPSend please visit: <a href=""https://www.brightlane.example/FTPSend"">https://www.brightlane.example/FTPSend</a></p>")
        BodyMessage.AppendLine("    </div>")
        BodyMessage.AppendLine("    <div class=""content"">")
        BodyMessage.AppendLine("        <p>" & Body.Replace(Environment.NewLine, "<br />") & "</p>")
        BodyMessage.AppendLine("    </div>")
        BodyMessage.AppendLine("    <div class=""footer"">")
        BodyMessage.AppendLine("        <p>" & MyFooter.Replace(Environment.NewLine, "<br />") & "</p>") 'Send From Footer Message
        BodyMessage.AppendLine("        <p>" & GlobalFooter.Replace(Environment.NewLine, "<br />") & "</p>") 'Global Footer Message
        BodyMessage.AppendLine("    </div>")
        BodyMessage.AppendLine("</div>")
        BodyMessage.AppendLine("</body>")
        BodyMessage.AppendLine("</html>")
        Return BodyMessage.ToString
    End Function

    Private Sub doSendMail()
        Dim FTPLink As String
        SetlblEmailVisible(True)
        lblEmailV = New Thread(AddressOf dolblEmailVisible)
        lblEmailV.IsBackground = True
        lblEmailV.Start()

        Try
            SendMail.Host = SMTPAddress
            SendMail.Port = SMTPPort
            SendMail.Credentials = New System.Net.NetworkCredential(SMTPUsername, SMTPPassword)
            ' Only spaces are encoded, and only for the link, e.g. "john doe" becomes
            ' "john%20doe"; the remote file name itself keeps the space.
            Dim rB As String = Recipient.Replace(" ", "%20")

            If FTPProt = True Then
                FTPLink = "ftp://" + FTPAddress + ":" + FTPPort + "/" + rB + SArrayExt(0) + ".SOD"
            Else
                FTPLink = "https://" + HTTPAddress + "/" + rB + SArrayExt(0) + ".SOD"
            End If

            Dim htmlBody As String = GetEmailMessageToUse(FTPLink)

            ' Two sending paths build the same recipient list: the sender first if CopyEmail is
            ' set, then each ";"-separated entry exactly as typed.
            If SMTPUseSOEMailer = True Then
                Dim mRequest As Mailer.MailRequest = New Mailer.MailRequest()
                mRequest.SubjectOverride = Subject
                If CopyEmail = True Then
                    mRequest.Recipients.Add(Sender)
                End If
                Dim myRecipients As String() = Recipient.Split(";")
                Dim rInt As Integer = 0
                While rInt < myRecipients.Length
                    mRequest.Recipients.Add(myRecipients(rInt))
                    rInt += 1
                End While
                mRequest.HTMLMessageString = htmlBody
                Dim tmpResponse As Mailer.SuccessTrackerResponse = Mailer.SendDKIMSMTPMail(mRequest, mRequest.Recipients)

                ' Success means at least one recipient succeeded; when none did, the exception
                ' routes this path into the shared failure handling below.
                If (tmpResponse.succeeded.Count > 0) Then
                    lblEmailsT = New Thread(AddressOf dolblEmailSuccess)
                    lblEmailsT.IsBackground = True
                    lblEmailsT.Start()
                Else
                    Throw New Exception()
                End If
            Else
                Dim mail As New System.Net.Mail.MailMessage
                mail.Subject = Subject
                ' From is the configured account address, while Reply-To points replies at the
                ' person who sent the document.
                mail.From = New System.Net.Mail.MailAddress(SMTPFrom)
                mail.ReplyTo = New System.Net.Mail.MailAddress(Sender)
                If CopyEmail = True Then
                    mail.To.Add(Sender)
                End If
                Dim myRecipients As String() = Recipient.Split(";")
                Dim rInt As Integer = 0
                While rInt < myRecipients.Length
                    mail.To.Add(myRecipients(rInt))
                    rInt += 1
                End While

                'add html body to a view
                Dim myview As System.Net.Mail.AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(htmlBody, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                mail.AlternateViews.Add(myview)

                SendMail.Send(mail)
                lblEmailsT = New Thread(AddressOf dolblEmailSuccess)
                lblEmailsT.IsBackground = True
                lblEmailsT.Start()
            End If

        Catch ex As Exception
            ' On failure the label shows the error, the window expands to the tall layout, and
            ' txtFail gets the message and the link so the user can mail it by hand.
            lblEmailfT = New Thread(AddressOf dolblEmailFail)
            lblEmailfT.IsBackground = True
            lblEmailfT.Start()
            WinHeight = New Thread(AddressOf doSetWinHeightF)
            WinHeight.IsBackground = True
            WinHeight.Start()

            txtFail.Text = ex.Message & Environment.NewLine & Environment.NewLine & "Since the file was uploaded successfully, you can manually e-mail: " & Recipient & " with the download link: " & FTPLink
        End Try

    End Sub


    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    ''' <summary>
    ''' Delegate types matching the Set* helpers, so each helper can pass itself to Me.Invoke.
    ''' </summary>
    Public Delegate Sub SetDurationCallback(ByVal val As String)
    Public Delegate Sub SetETACallback(ByVal val As String)
    Public Delegate Sub SetPercentCallback(ByVal val As String)
    Public Delegate Sub SetProgressCallback(ByVal val As Integer)
    Public Delegate Sub SetTransRateCallback(ByVal val As String)
    Public Delegate Sub SetWinHeightCallback(ByVal val As Integer)
    Public Delegate Sub SetlblEmailTextCallback(ByVal val As String)
    Public Delegate Sub SetlblEmailVisibleCallback(ByVal val As Boolean)

End Class
