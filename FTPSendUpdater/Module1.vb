Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail
Imports System.Diagnostics

''' <summary>
''' Updates a program install from a console window. Main reads a DocumentPath from the public
''' settings.ini to decide where the protocol INI goes, then runs four gated steps in order. First
''' it closes any running processes from the product, then copies the new executable, then copies
''' the key file, then writes the INI the user chooses. Each step runs only if the one before it
''' returned True. The success message prints only when all four succeed. Answering the quit option
''' at any prompt ends the process at once through End.
''' </summary>
Module Module1
    ''' <summary>
    ''' Copies with overwrite enabled, so an existing destination file is replaced rather than
    ''' causing an error; returns True only when File.Copy completes without throwing.
    ''' </summary>
    Public Function TryCopy(ByVal sourceFilePath As String, ByVal destFilePath As String) As Boolean
        Dim success As Boolean = False
        Try
            System.IO.File.Copy(sourceFilePath, destFilePath, True)
            success = True
        Catch ex As Exception
            ' Any copy failure lands here, for example a locked destination, a missing source or a
            ' denied path, and the user must answer before the function returns.
            Console.WriteLine(vbCrLf & "Error: " & ex.Message)
            Dim stop_here = False
            ' Re-prompts until a recognised key is pressed; choosing Y leaves the loop and the
            ' function then returns False because success was never set.
            Do Until stop_here
                Console.WriteLine(vbCrLf + "Your computer may need to be restarted, would you like to restart your computer now?")
                Console.WriteLine(vbTab + "Y. (Recommended) Your computer will restart immediately. **WARNING** Save all work in progress before selecting this option.")
                Console.WriteLine(vbTab + "N. The updater will close without applying the update.")
                Console.Write(vbCrLf + "Option: ")
                Dim response As ConsoleKeyInfo = Console.ReadKey()
                Console.WriteLine("")
                ' Lower-casing the key lets both "Y" and "y" (and "N" and "n") match.
                Select Case Char.ToLower(response.KeyChar)
                    Case "y"c
                        stop_here = True
                        Console.WriteLine("Your computer will restart now.")
                    Case "n"c
                        stop_here = True
                        Console.WriteLine("Goodbye.")
                        End
                    Case Else
                        Console.WriteLine("Invalid option, please try again." & vbCrLf)
                End Select
            Loop
            
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Terminates every process with each of four names, one name at a time, and returns False as
    ''' soon as any Kill or CloseMainWindow raises a Win32Exception; otherwise returns True once
    ''' none of the four names is left running.
    ''' </summary>
    Public Function CloseSecondOpinionOpen() As Boolean
        Dim process_list As Process()

        Console.WriteLine("Closing Second Opinion Professional" + vbCrLf)

        ' The four blocks below are identical apart from the process name; the outer Do While
        ' re-queries after each pass so instances that survived or appeared during the pass are
        ' handled again.
        process_list = Process.GetProcessesByName("manager")
        Do While process_list.Length > 0
            For ender As Integer = 0 To process_list.Length - 1
                Try
                    ' CloseMainWindow asks the process to close its window, but Kill follows
                    ' immediately, so the process is force-terminated either way.
                    process_list(ender).CloseMainWindow()
                    process_list(ender).Kill()
                Catch exception_caught As System.ComponentModel.Win32Exception
                    ' A Win32Exception, such as access being denied, stops the whole method with
                    ' False, leaving any remaining names unprocessed; other exceptions, such as
                    ' the process having already exited, are swallowed so the loop continues.
                    Console.WriteLine(vbCrLf & "Error: " & exception_caught.Message)
                    Return False
                Catch exception_caught As Exception
                End Try
                Try
                    ' Waiting makes sure the process has fully exited before the list is queried
                    ' again; errors here are ignored for the same already-exited case.
                    process_list(ender).WaitForExit()
                Catch exception_caught As Exception
                End Try
            Next
            process_list = Process.GetProcessesByName("manager")
        Loop

        process_list = Process.GetProcessesByName("mmanager")
        Do While process_list.Length > 0
            For ender As Integer = 0 To process_list.Length - 1
                Try
                    process_list(ender).CloseMainWindow()
                    process_list(ender).Kill()
                Catch exception_caught As System.ComponentModel.Win32Exception
                    Console.WriteLine(vbCrLf & "Error: " & exception_caught.Message)
                    Return False
                Catch exception_caught As Exception
                End Try
                Try
                    process_list(ender).WaitForExit()
                Catch exception_caught As Exception
                End Try
            Next
            process_list = Process.GetProcessesByName("mmanager")
        Loop

        process_list = Process.GetProcessesByName("ftpsend")
        Do While process_list.Length > 0
            For ender As Integer = 0 To process_list.Length - 1
                Try
                    process_list(ender).CloseMainWindow()
                    process_list(ender).Kill()
                Catch exception_caught As System.ComponentModel.Win32Exception
                    Console.WriteLine(vbCrLf & "Error: " & exception_caught.Message)
                    Return False
                Catch exception_caught As Exception
                End Try
                Try
                    process_list(ender).WaitForExit()
                Catch exception_caught As Exception
                End Try
            Next
            process_list = Process.GetProcessesByName("ftpsend")
        Loop

        process_list = Process.GetProcessesByName("soview")
        Do While process_list.Length > 0
            For ender As Integer = 0 To process_list.Length - 1
                Try
                    process_list(ender).CloseMainWindow()
                    process_list(ender).Kill()
                Catch exception_caught As System.ComponentModel.Win32Exception
                    Console.WriteLine(vbCrLf & "Error: " & exception_caught.Message)
                    Return False
                Catch exception_caught As Exception
                End Try
                Try
                    process_list(ender).WaitForExit()
                Catch exception_caught As Exception
                End Try
            Next
            process_list = Process.GetProcessesByName("soview")
        Loop

        ' Reached only after all four names return an empty process list.
        Return (True)
    End Function
    ''' <summary>
    ''' Returns True without prompting when none of the four processes is running; otherwise asks
    ''' the user and returns the result of CloseSecondOpinionOpen, or ends the program if the user
    ''' declines.
    ''' </summary>
    Public Function CloseSecondOpinionIfOpen() As Boolean
        Dim to_close As Boolean = True
        ' Concatenating the four lookups gives a single count, so one prompt covers every running
        ' instance regardless of which name it has.
        Dim process_list As Process() = Process.GetProcessesByName("manager").Concat(Process.GetProcessesByName("mmanager")).Concat(Process.GetProcessesByName("ftpsend")).Concat(Process.GetProcessesByName("soview")).ToArray()
        If (process_list.Length > 0) Then
            to_close = False
            Dim stop_here = False
            Do Until stop_here
                Console.WriteLine("Second Opinion Professional is running, but needs to be closed before continuing. How would you like to proceed?")
                Console.WriteLine(vbTab + "1. (Recommended) Close Second Opinion Professional automatically. **WARNING** Save all work in progress before selecting this option.")
                Console.WriteLine(vbTab + "2. The updater will close without applying the update.")
                Console.Write(vbCrLf + "Option: ")
                Dim response As ConsoleKeyInfo = Console.ReadKey()
                Console.WriteLine("")
                ' No lower-casing is needed here because only the digit keys are valid choices.
                Select Case response.KeyChar
                    Case "1"c
                        stop_here = True
                        to_close = CloseSecondOpinionOpen()
                    Case "2"c
                        stop_here = True
                        Console.WriteLine("Goodbye.")
                        End
                    Case Else
                        Console.WriteLine("Invalid option, please try again." & vbCrLf)
                End Select
            Loop
        End If
        Return (to_close)
    End Function
    ''' <summary>
    ''' Copies either the SFTP or the FTP INI template onto the given path, overwriting it, and
    ''' returns whether that copy succeeded; any key other than 1 or 2 re-prompts.
    ''' </summary>
    Public Function PresentProtocolOption(ByVal path As String) As Boolean
        Dim success As Boolean = False
        Dim stop_here = False
        Do Until stop_here
            Console.WriteLine("Which connection protocol would you like applied to FTPSend?")
            Console.WriteLine(vbTab + "1. SFTP: (Recommended) Try this first. If you experience connection issues when using FTPSend, then run the updater again and select option 2.")
            Console.WriteLine(vbTab + "2. FTP: Use this only if option 1 does not work for you.")
            Console.Write(vbCrLf + "Option: ")
            Dim response As ConsoleKeyInfo = Console.ReadKey()
            Console.WriteLine("")
            Select Case response.KeyChar
                Case "1"c
                    stop_here = True
                    If (TryCopy("C:\Users\Public\Second Opinion\FTPSendTempInstall\FTPSend.ini.SFTP",
                            path)) Then
                        success = True
                    End If
                Case "2"c
                    stop_here = True
                    If (TryCopy("C:\Users\Public\Second Opinion\FTPSendTempInstall\FTPSend.ini.FTP",
                            path)) Then
                        success = True
                    End If
                Case Else
                    Console.WriteLine("Invalid option, please try again." & vbCrLf)
            End Select
        Loop
        Return (success)
    End Function

    ''' <summary>
    ''' Resolves the target INI path, then chains the close, copy and configure steps so that a
    ''' failure at one step skips all later steps without printing the success message.
    ''' </summary>
    Sub Main()
        ' Both paths are built from the PUBLIC environment variable, while the copy sources and
        ' destinations below use fixed absolute paths.
        Dim settingspath = System.Environment.GetEnvironmentVariable("public") + "\second opinion\settings.ini"
        Dim FtpSendPath = System.Environment.GetEnvironmentVariable("public") & "\second opinion\FTPSend.ini"
        ' Without settings.ini there is no way to find DocumentPath, so the updater stops here
        ' after a key press.
        If Not File.Exists(settingspath) Then
            Console.WriteLine(vbCrLf + "***FTPSend has failed to update successfully***")
            Console.WriteLine("Please contact Second Opinion to troubleshoot.")
            Console.Write(vbCrLf + "Press any key to exit...")
            Console.ReadKey()
            End
        End If

        Dim so_ini As New IniFile.IniFile(settingspath, False)
        Dim locationsection As ArrayList
        locationsection = so_ini.GetKeys("Locations")
        Dim location_keys As IEnumerator = locationsection.GetEnumerator
        Dim document_path As String = ""
        ' Scans every key in the Locations section; if DocumentPath appears more than once, the
        ' last value wins, and if it is absent, document_path stays empty.
        While location_keys.MoveNext
            If (location_keys.Current.Name = "DocumentPath") Then
                document_path = location_keys.Current.value
            End If

        End While

        ' settingspath is reused to hold the destination for the protocol INI; it defaults to the
        ' public folder copy.
        settingspath = FtpSendPath
        ' An empty or nonexistent DocumentPath fails Directory.Exists, so the default path is
        ' kept. For example, a DocumentPath of D:\Docs that exists gives D:\Docs\FTPSend.ini.
        If Directory.Exists(document_path) Then
            settingspath = Path.Combine(document_path, "FTPSend.ini")
        End If

        ' Processes must be gone before the executable is overwritten, since a running image
        ' cannot be replaced.
        If (CloseSecondOpinionIfOpen()) Then
            If (TryCopy("C:\Users\Public\Second Opinion\FTPSendTempInstall\FTPSend.exe",
                        "C:\Program Files (x86)\Second Opinion\FTPSend.exe")) Then
                ' The key file is copied only after the executable copy succeeded, so a failed
                ' executable copy leaves the old key file in place.
                If (TryCopy("C:\Users\Public\Second Opinion\FTPSendTempInstall\ftpsend.ppk",
                        "C:\Program Files (x86)\Second Opinion\ftpsend.ppk")) Then
                    If (PresentProtocolOption(settingspath)) Then
                        Console.WriteLine(vbCrLf + "***FTPSend has been updated successfully***")
                        Console.Write(vbCrLf + "Press any key to exit...")
                        Console.ReadKey()
                    End If
                End If

            End If
        End If
    End Sub

End Module
