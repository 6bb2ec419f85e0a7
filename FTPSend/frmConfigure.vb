' Lets the user view and edit upload and mail settings kept in an encrypted INI file. On load,
' settings.ini (beside the executable, or in a folder under the public profile directory) supplies
' a DocumentPath. The settings file found there, or next to settings.ini, is passed to desDecrypt
' with a scratch path ending in N. That scratch copy is parsed into the controls and then deleted.
' Passwords stay in fields while their boxes show a placeholder. Submit writes every control back
' into the same IniFile, saves it to the scratch path, hands it to desEncrypt with the original
' path, and deletes the scratch file.
Imports System.IO
Imports IniFile.IniFile

Public Class frmConfigure
    ''' <summary>
    ''' Set True when the form loads; nothing in this file sets it back.
    ''' </summary>
    Public running As Boolean
    ''' <summary>
    ''' Path being read or written: first settings.ini, then the settings file that Submit later
    ''' encrypts back to.
    ''' </summary>
    Dim MyPath As String
    ''' <summary>
    ''' Points at settings.ini while the document path is found, then at the decrypted scratch copy;
    ''' Submit edits and saves this same instance.
    ''' </summary>
    Dim myIniFile As IniFile.IniFile

    ''' <summary>
    ''' FTPSend.ini path beside settings.ini. With N appended it names the scratch file for the
    ''' decrypted text, and it is also the fallback file to read and save.
    ''' </summary>
    Dim DESTo As String
    ''' <summary>
    ''' Stored passwords are kept here rather than shown; when the placeholder is left untouched,
    ''' Submit writes these values back.
    ''' </summary>
    Dim RealFTPPassword As String
    Dim RealSMTPPassword As String
    ''' <summary>
    ''' False while loading, so change events raised by filling the controls do not enable Submit.
    ''' </summary>
    Dim Loaded As Boolean
    Dim RealSFTPPPKPassword As String
    Private usingV2 As Boolean = False
    ''' <summary>
    ''' Each loader sets this to "1" after its one-time home folder default, and Submit saves it.
    ''' The default therefore applies only on a load where the file holds "0" or lacks the key.
    ''' </summary>
    Dim FTPHomeFixUpgrade As String = "0" '1 = does not need updating

#Region "Load"
    Private Sub frmConfigure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        running = True
        ' Both loaders run in this order. loadINI reads FTPSend.ini again and overwrites every
        ' control whose key it finds, so the final state comes from loadINI.
        Loaded = False
        loadSettings()
        loadINI()
        ' Set only after loading, so from now on edits mark the form as changed.
        Loaded = True
    End Sub
    Private Sub loadSettings()
        Dim test As Boolean
        ' settings.ini beside the executable wins; otherwise both paths point into a folder under
        ' the directory named by the public environment variable.
        test = File.Exists(Application.StartupPath & "\settings.ini")
        If test = True Then
            MyPath = Application.StartupPath & "\settings.ini"
            DESTo = Application.StartupPath & "\FTPSend.ini"
        Else
            MyPath = Environment.GetEnvironmentVariable("public") & "\second opinion\settings.ini"
            DESTo = Environment.GetEnvironmentVariable("public") & "\second opinion\FTPSend.ini"
        End If
        myIniFile = New IniFile.IniFile(MyPath, False)
        ' Scans the Locations section for DocumentPath. If the key is absent, doctemp stays empty
        ' and the names below become root-relative paths such as \FTPSendV2.ini.
        Dim myKeys As ArrayList = myIniFile.GetKeys("Locations")
        Dim i As System.Collections.IEnumerator
        Dim doctemp As String = ""
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "DocumentPath" Then doctemp = i.Current.value
        End While
        Dim tempset As String
        tempset = doctemp & "\FTPSendV2.ini"
        ' Checks FTPSendV2.ini first, then FTPSend.ini, under the document path, and falls back to
        ' defaults when neither exists. Only the FTPSend.ini branch reads values here.
        If File.Exists(tempset) Then
            MyPath = doctemp & "\FTPSendV2.ini"
            usingV2 = True
            loadV2Values()
        Else
            tempset = doctemp & "\FTPSend.ini"
            If File.Exists(tempset) Then
                MyPath = doctemp & "\FTPSend.ini"
                usingV2 = False
                loadV1Values()
            Else
                usingV2 = True
                loadDefaultValues()
            End If
        End If
    End Sub
    Private Sub loadDefaultValues()

    End Sub
    Private Sub loadV2Values()

    End Sub
    Private Sub loadV1Values()

        ' desDecrypt is given the stored file and the scratch path; the scratch file is then
        ' parsed as the INI and deleted at the end of this method.
        desDecrypt(MyPath, DESTo & "N")
        myIniFile = New IniFile.IniFile(DESTo & "N", False)
        ' Each key entry is late bound through its Name and value members. Unlisted keys are
        ' ignored, and a missing key leaves its control unchanged.
        Dim myKeys As ArrayList = myIniFile.GetKeys("SMTP")
        Dim i As System.Collections.IEnumerator
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "Address" Then
                txtSMTPAddress.Text = i.Current.value
            ElseIf i.Current.Name = "Port" Then
                txtSMTPPort.Text = i.Current.value
            ElseIf i.Current.Name = "Username" Then
                txtSMTPUsername.Text = i.Current.value
            ElseIf i.Current.Name = "Password" Then
                ' The box shows a placeholder and the real value goes into a field, so the stored
                ' password is never displayed and Submit can tell whether it was retyped.
                txtSMTPPassword.Text = ("THISISNOTREAL9364")
                RealSMTPPassword = i.Current.value
            ElseIf i.Current.Name = "From" Then
                txtSMTPFrom.Text = i.Current.value
            End If
        End While

        myKeys = myIniFile.GetKeys("FTP")
        i.Reset()
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "Address" Then
                txtFTPAddress.Text = i.Current.value
            ElseIf i.Current.Name = "Port" Then
                txtFTPPort.Text = i.Current.value
            ElseIf i.Current.Name = "Username" Then
                txtFTPUsername.Text = i.Current.value
            ElseIf i.Current.Name = "Password" Then
                txtFTPPassword.Text = ("THISISNOTREAL9364")
                RealFTPPassword = i.Current.value
            ElseIf i.Current.Name = "SFTPProt" Then
                ' Any value other than the exact text True selects plain FTP.
                If i.Current.value = "True" Then
                    radConSFTP.Checked = True
                Else
                    radConFTP.Checked = True
                End If
            ElseIf i.Current.Name = "FTPProt" Then
                ' The stored text is converted implicitly to Boolean, so it must read as True or
                ' False.
                radFTP.Checked = i.Current.value
            ElseIf i.Current.Name = "HTTPProt" Then
                radHTTP.Checked = i.Current.value
            ElseIf i.Current.Name = "HTTPAddress" Then
                txtHTTP.Text = i.Current.value
            ElseIf i.Current.Name = "FTPHomeFixUpgrade" Then
                FTPHomeFixUpgrade = i.Current.value
            ElseIf i.Current.Name = "FTPHome" Then
                txtFTPHome.Text = i.Current.value
            ElseIf i.Current.Name = "SFTPHome" Then
                txtSFTPHome.Text = i.Current.value
            ElseIf i.Current.Name = "SFTPPPK" Then
                txtSFTPPPK.Text = i.Current.value
            ElseIf i.Current.Name = "SFTPPPKPassword" Then
                ' An empty key password stays empty, and Submit writes it back empty; only a
                ' non-empty one is masked.
                If i.Current.value <> "" Then
                    txtSFTPPPKPassword.Text = "THISISNOTREAL9364"
                Else
                    txtSFTPPPKPassword.Text = ""
                End If
                RealSFTPPPKPassword = i.Current.value
            End If
        End While

        myKeys = myIniFile.GetKeys("GLOBALS")
        i.Reset()
        i = myKeys.GetEnumerator()
        Dim value As String
        While i.MoveNext()
            If i.Current.Name = "Footer" Then
                value = i.Current.value
                ' Line breaks are stored as the </br> token because an INI value sits on one line;
                ' Submit reverses this.
                txtFooter.Text = value.Replace("</br>", Environment.NewLine)
            End If
        End While
        ' One-time default: when the flag is still 0, the home folder is empty and the address
        ' equals one of two specific hosts, the home folder becomes /public_html/FTPSend/.
        If FTPHomeFixUpgrade = "0" And String.IsNullOrEmpty(txtFTPHome.Text) And (txtFTPAddress.Text = "miterenftp.com" Or txtFTPAddress.Text = "siteground99.com") Then
            txtFTPHome.Text = "/public_html/FTPSend/"
        End If
        ' Marked done whether or not the default applied, so the next saved file carries 1.
        FTPHomeFixUpgrade = "1"
        File.Delete(DESTo & "N")
    End Sub

    ''' <summary>
    ''' Reloads from FTPSend.ini only. It leaves MyPath as the encrypted file Submit overwrites and
    ''' myIniFile as the parsed scratch copy Submit edits.
    ''' </summary>
    Private Sub loadINI()
        Dim test As Boolean
        test = File.Exists(Application.StartupPath & "\settings.ini")
        If test = True Then
            MyPath = Application.StartupPath & "\settings.ini"
            DESTo = Application.StartupPath & "\FTPSend.ini"
        Else
            MyPath = Environment.GetEnvironmentVariable("public") & "\second opinion\settings.ini"
            DESTo = Environment.GetEnvironmentVariable("public") & "\second opinion\FTPSend.ini"
        End If
        myIniFile = New IniFile.IniFile(MyPath, False)
        Dim myKeys As ArrayList = myIniFile.GetKeys("Locations")
        Dim i As System.Collections.IEnumerator
        Dim doctemp As String = ""
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "DocumentPath" Then doctemp = i.Current.value
        End While
        Dim tempset As String
        tempset = doctemp & "\FTPSend.ini"
        ' If FTPSend.ini exists under the document path, it becomes both the read and the save
        ' target. Otherwise the FTPSend.ini beside settings.ini is.
        If File.Exists(tempset) Then
            MyPath = doctemp & "\FTPSend.ini"
        Else
            MyPath = DESTo
        End If
        ' Decrypts the chosen file into the scratch path and parses that copy. The scratch file is
        ' deleted at the end, yet myIniFile stays in use by Submit.
        desDecrypt(MyPath, DESTo & "N")
        myIniFile = New IniFile.IniFile(DESTo & "N", False)

        myKeys = myIniFile.GetKeys("SMTP")
        i.Reset()
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "Address" Then
                txtSMTPAddress.Text = i.Current.value
            ElseIf i.Current.Name = "Port" Then
                txtSMTPPort.Text = i.Current.value
            ElseIf i.Current.Name = "Username" Then
                txtSMTPUsername.Text = i.Current.value
            ElseIf i.Current.Name = "Password" Then
                txtSMTPPassword.Text = ("THISISNOTREAL9364")
                RealSMTPPassword = i.Current.value
            ElseIf i.Current.Name = "From" Then
                txtSMTPFrom.Text = i.Current.value
            ElseIf i.Current.Name = "UseSOEMailer" Then
                ' Same implicit Boolean conversion. Setting the checkbox runs its handler, which
                ' locks or unlocks the SMTP fields.
                Dim useMailer As Boolean = i.Current.value
                chkUseMiteRenMailer.Checked = useMailer

            End If
        End While

        myKeys = myIniFile.GetKeys("FTP")
        i.Reset()
        i = myKeys.GetEnumerator()
        While i.MoveNext()
            If i.Current.Name = "Address" Then
                txtFTPAddress.Text = i.Current.value
            ElseIf i.Current.Name = "Port" Then
                txtFTPPort.Text = i.Current.value
            ElseIf i.Current.Name = "Username" Then
                txtFTPUsername.Text = i.Current.value
            ElseIf i.Current.Name = "Password" Then
                txtFTPPassword.Text = ("THISISNOTREAL9364")
                RealFTPPassword = i.Current.value
            ElseIf i.Current.Name = "SFTPProt" Then
                If i.Current.value = "True" Then
                    radConSFTP.Checked = True
                Else
                    radConFTP.Checked = True
                End If
            ElseIf i.Current.Name = "FTPProt" Then
                radFTP.Checked = i.Current.value
            ElseIf i.Current.Name = "HTTPProt" Then
                radHTTP.Checked = i.Current.value
            ElseIf i.Current.Name = "HTTPAddress" Then
                txtHTTP.Text = i.Current.value
            ElseIf i.Current.Name = "FTPHome" Then
                txtFTPHome.Text = i.Current.value
            ElseIf i.Current.Name = "FTPHomeFixUpgrade" Then
                FTPHomeFixUpgrade = i.Current.value
            ElseIf i.Current.Name = "SFTPHome" Then
                txtSFTPHome.Text = i.Current.value
            ElseIf i.Current.Name = "SFTPPPK" Then
                txtSFTPPPK.Text = i.Current.value
            ElseIf i.Current.Name = "SFTPPPKPassword" Then
                If i.Current.value <> "" Then
                    txtSFTPPPKPassword.Text = "THISISNOTREAL9364"
                Else
                    txtSFTPPPKPassword.Text = ""
                End If
                RealSFTPPPKPassword = i.Current.value
            End If
        End While

        myKeys = myIniFile.GetKeys("GLOBALS")
        i.Reset()
        i = myKeys.GetEnumerator()

        Dim value As String
        While i.MoveNext()
            If i.Current.Name = "Footer" Then
                value = i.Current.value
                txtFooter.Text = value.Replace("</br>", Environment.NewLine)
            End If
        End While
        ' Unlike loadV1Values, this check does not require an empty home folder. With the flag at
        ' 0 and either host as the address, whatever home folder was loaded is replaced.
        If FTPHomeFixUpgrade = "0" And (txtFTPAddress.Text = "miterenftp.com" Or txtFTPAddress.Text = "siteground99.com") Then
            txtFTPHome.Text = "/public_html/FTPSend/"
        End If
        FTPHomeFixUpgrade = "1"
        File.Delete(DESTo & "N")
    End Sub

#End Region

#Region "Position"
    Private Sub frmConfigure_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
#End Region

#Region "Button Commands"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing anything; the scratch file was already deleted during load.
        Me.Close()

    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click

        ' Every setting goes into the IniFile loaded by loadINI, so keys not written here keep
        ' their loaded values. Boolean arguments become the text True or False, which matches what
        ' the loaders compare against.
        myIniFile.SaveValue("Address", "FTP", txtFTPAddress.Text)
        myIniFile.ChangeValue("Port", "FTP", txtFTPPort.Text)
        myIniFile.ChangeValue("Username", "FTP", txtFTPUsername.Text)
        ' If the placeholder is still in the box, the user did not retype the password, so the
        ' stored one is written back. Anything else, including an empty box, replaces it.
        If txtFTPPassword.Text = "THISISNOTREAL9364" Then
            myIniFile.ChangeValue("Password", "FTP", RealFTPPassword.ToString)
        Else
            myIniFile.ChangeValue("Password", "FTP", txtFTPPassword.Text)
        End If
        myIniFile.ChangeValue("FTPHomeFixUpgrade", "FTP", FTPHomeFixUpgrade)
        myIniFile.ChangeValue("SFTPProt", "FTP", radConSFTP.Checked)

        myIniFile.ChangeValue("Address", "SMTP", txtSMTPAddress.Text)
        myIniFile.ChangeValue("Port", "SMTP", txtSMTPPort.Text)
        myIniFile.ChangeValue("Username", "SMTP", txtSMTPUsername.Text)
        If txtSMTPPassword.Text = "THISISNOTREAL9364" Then
            myIniFile.ChangeValue("Password", "SMTP", RealSMTPPassword.ToString)
        Else
            myIniFile.ChangeValue("Password", "SMTP", txtSMTPPassword.Text)
        End If
        myIniFile.ChangeValue("From", "SMTP", txtSMTPFrom.Text)

        myIniFile.ChangeValue("FTPProt", "FTP", radFTP.Checked)
        myIniFile.ChangeValue("HTTPProt", "FTP", radHTTP.Checked)
        myIniFile.ChangeValue("HTTPAddress", "FTP", txtHTTP.Text)
        ' Reverses the load-time conversion; for example, two lines A and B are saved as A</br>B.
        myIniFile.ChangeValue("Footer", "GLOBALS", txtFooter.Text.Replace(Environment.NewLine, "</br>"))


        ' Home folders are normalised to start and end with a slash, and the boxes are updated
        ' too: uploads becomes /uploads, then /uploads/. A lone / is kept, and an empty value is
        ' saved empty. These edits fire TextChanged and re-enable Submit, but it is disabled again
        ' at the end.
        If txtSFTPHome.Text.Length > 0 Then
            If txtSFTPHome.Text.Substring(0, 1) <> "/" Then txtSFTPHome.Text = "/" & txtSFTPHome.Text
            If txtSFTPHome.Text.Substring(txtSFTPHome.Text.Length - 1, 1) <> "/" Then txtSFTPHome.Text = txtSFTPHome.Text & "/"
        End If
        If txtFTPHome.Text.Length > 0 Then
            If txtFTPHome.Text.Substring(0, 1) <> "/" Then txtFTPHome.Text = "/" & txtFTPHome.Text
            If txtFTPHome.Text.Substring(txtFTPHome.Text.Length - 1, 1) <> "/" Then txtFTPHome.Text = txtFTPHome.Text & "/"
        End If
        myIniFile.SaveValue("FTPHome", "FTP", txtFTPHome.Text)
        myIniFile.SaveValue("SFTPHome", "FTP", txtSFTPHome.Text)
        myIniFile.SaveValue("SFTPPPK", "FTP", txtSFTPPPK.Text)

        If txtSFTPPPKPassword.Text = "THISISNOTREAL9364" Then
            myIniFile.SaveValue("SFTPPPKPassword", "FTP", RealSFTPPPKPassword.ToString)
        Else
            myIniFile.SaveValue("SFTPPPKPassword", "FTP", txtSFTPPPKPassword.Text)
        End If
        myIniFile.SaveValue("UseSOEMailer", "SMTP", If(chkUseMiteRenMailer.Checked, "True", "False"))

        ' Saves the edited settings to the scratch path. desEncrypt is then given that file and
        ' MyPath (the file chosen in loadINI), and the scratch copy is deleted.
        myIniFile.Save(DESTo & "N")
        desEncrypt(DESTo & "N", MyPath)

        File.Delete(DESTo & "N")
        ' Stays disabled until a change handler runs again.
        btnSubmit.Enabled = False
    End Sub
#End Region

#Region "Changed"
    Private Sub radHTTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHTTP.CheckedChanged
        ' The address box is usable only when HTTP is the selected upload method.
        If radHTTP.Checked Then
            txtHTTP.Enabled = True
        Else
            txtHTTP.Enabled = False
        End If
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub radFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFTP.CheckedChanged
        ' Reads radHTTP rather than radFTP, so both handlers set the same state whichever button
        ' fired.
        If radHTTP.Checked Then
            txtHTTP.Enabled = True
        Else
            txtHTTP.Enabled = False
        End If
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

#Region "Textbox Changed"
    Private Sub txtFTPAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPAddress.TextChanged
        ' Edits after loading enable Submit; during load Loaded is False, so filling the boxes
        ' does not.
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtFTPPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPPort.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtFTPUsername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPUsername.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtFTPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPPassword.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtHTTP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHTTP.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSMTPAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPAddress.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSMTPPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPPort.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSMTPUsername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPUsername.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSMTPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPPassword.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSMTPFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPFrom.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub
#End Region

    Private Sub txtFooter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFooter.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub radConFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radConFTP.CheckedChanged
        ' Handles radConFTP but reads radConSFTP, so the result is right whether the event comes
        ' from checking or unchecking. Exactly one of the SFTP group and the FTP advanced group is
        ' shown and enabled.
        If radConSFTP.Checked Then
            grpSFTP.Enabled = True
            grpSFTP.Visible = True
            grpFTPAdv.Enabled = False
            grpFTPAdv.Visible = False
        Else
            grpSFTP.Enabled = False
            grpSFTP.Visible = False
            grpFTPAdv.Enabled = True
            grpFTPAdv.Visible = True
        End If
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub radConSFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radConSFTP.CheckedChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSFTPHome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSFTPHome.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtSFTPPPK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSFTPPPK.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Puts the chosen key file path into the key box; its TextChanged handler then enables
        ' Submit.
        If OpenFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSFTPPPK.Text = OpenFD.FileName
        End If
    End Sub

    Private Sub txtSFTPPPKPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSFTPPPKPassword.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub txtFTPHome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPHome.TextChanged
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub

    Private Sub chkUseMiteRenMailer_CheckedChanged(sender As System.Object, e As EventArgs) Handles chkUseMiteRenMailer.CheckedChanged
        ' Checked locks the SMTP fields, but Submit still saves their values.
        If chkUseMiteRenMailer.Checked Then
            txtSMTPAddress.Enabled = False
            txtSMTPFrom.Enabled = False
            txtSMTPPassword.Enabled = False
            txtSMTPPort.Enabled = False
            txtSMTPUsername.Enabled = False
        Else
            txtSMTPAddress.Enabled = True
            txtSMTPFrom.Enabled = True
            txtSMTPPassword.Enabled = True
            txtSMTPPort.Enabled = True
            txtSMTPUsername.Enabled = True
        End If
        If Loaded = True Then btnSubmit.Enabled = True
    End Sub
#End Region


End Class
