' Collects sender, recipient, subject, body and footer for an outgoing email and passes them to
' Form1. On load, loadINI reads a global footer from FTPSend.ini, then the user's saved From,
' Subject, Footer and Copy values from FTPEmail.ini, each found beside the executable or under the
' Public folder. Editing those saved fields enables Save, which writes them back through the
' IniFile object and path that loadINI leaves in place. Send validates the fields and hands the
' data to Form1.setEmail; any other close calls Form1.Canceled.
Imports System.IO
Public Class frmEmail
    ''' <summary>
    ''' Set only by a successful Send, so FormClosing can tell a send apart from a cancel or a
    ''' window close.
    ''' </summary>
    Dim Complete As Boolean
    Dim MyPath As String
    Dim myIniFile As IniFile.IniFile
    ''' <summary>
    ''' False while loadINI fills the controls, so the change handlers don't enable Save for values
    ''' that were only just read.
    ''' </summary>
    Dim Loaded As Boolean

    Private Sub frmEmail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (Complete = False) Then
            Form1.Canceled()
        End If
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' i counts failed checks; the sender check runs only when the recipient check passed, so
        ' with both fields empty just the recipient message appears.
        Dim i = 0

        If txtTo.Text = "" Then
            MsgBox("You must specify a recipient.") : i += 1
        End If

        If i = 0 Then
            If txtFrom.Text = "" Then
                MsgBox("You must specify a sender.") : i += 1
            End If
        End If
        If i = 0 Then
            Form1.setEmail(txtFrom.Text, txtTo.Text, txtSubject.Text, txtBody.Text, txtMyFooter.Text, txtGlobalFooter.Text, chkEmailCopy.Checked)
            ' Set before Close so that FormClosing does not report a cancel.
            Complete = True
            Me.Close()
        End If
    End Sub

    Private Sub frmEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Complete = False
        Loaded = False
        loadINI()
        Loaded = True
        txtBody.Text = ""
        txtTo.Text = ""
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmEmail_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveINI()
        btnSave.Enabled = False
    End Sub

    Private Sub SaveINI()
        myIniFile.SaveValue("From", "INFO", txtFrom.Text)
        myIniFile.SaveValue("Subject", "INFO", txtSubject.Text)
        ' Line breaks become </br> so the footer stays in one INI value; loadINI turns them back
        ' into line breaks.
        myIniFile.SaveValue("Footer", "INFO", txtMyFooter.Text.Replace(System.Environment.NewLine, "</br>"))
        myIniFile.SaveValue("Copy", "INFO", CStr(chkEmailCopy.Checked))
        ' MyPath still holds the FTPEmail.ini path chosen at the end of loadINI.
        myIniFile.Save(MyPath)
    End Sub

    Private Sub loadINI()
        Dim TempPath As String
        ' A settings.ini beside the executable selects that folder; otherwise the subfolder under
        ' the Public folder is used for both files.
        If (File.Exists(Application.StartupPath + "\settings.ini")) Then
            MyPath = (Application.StartupPath + "\settings.ini")
            TempPath = (Application.StartupPath + "\FTPSend.ini")
        Else
            MyPath = System.Environment.GetEnvironmentVariable("public") & "\second opinion\settings.ini"
            TempPath = System.Environment.GetEnvironmentVariable("public") & "\second opinion\FTPSend.ini"
        End If
        myIniFile = New IniFile.IniFile(MyPath, False)

        Dim DocPath = ""
        Dim keys As ArrayList

        keys = myIniFile.GetKeys("Locations")

        For Each key In keys
            If (key.Name = "DocumentPath") Then
                DocPath = key.value
            End If
        Next

        ' A DocumentPath under Locations takes priority when that folder holds FTPSend.ini; else the
        ' FTPSend.ini beside settings.ini is read.
        If (File.Exists(DocPath + "\FTPSend.ini")) Then
            MyPath = (DocPath + "\FTPSend.ini")
        Else
            MyPath = TempPath
        End If

        ' EncDec.desDecrypt writes from MyPath to a file named TempPath plus N, which is read as
        ' an INI and deleted once the global footer has been taken.
        EncDec.desDecrypt(MyPath, TempPath + "N")
        myIniFile = New IniFile.IniFile(TempPath + "N", False)
        Dim GlobalFooter As String

        keys = myIniFile.GetKeys("GLOBALS")

        For Each key In keys
            ' If several Footer keys exist, the last one read wins.
            If (key.Name = "Footer") Then
                GlobalFooter = key.value
                txtGlobalFooter.Text = GlobalFooter.Replace("</br>", System.Environment.NewLine)
            End If
        Next

        File.Delete(TempPath + "N")

        If (File.Exists(Application.StartupPath + "\FTPEmail.ini")) Then
            MyPath = (Application.StartupPath + "\FTPEmail.ini")
        Else
            MyPath = System.Environment.GetEnvironmentVariable("public") & "\second opinion\FTPEmail.ini"
        End If

        ' This object and MyPath stay in the fields and are what SaveINI writes to.
        myIniFile = New IniFile.IniFile(MyPath, False)
        keys = myIniFile.GetKeys("INFO")

        For Each key In keys
            If (key.Name = "From") Then
                txtFrom.Text = key.value
            ElseIf (key.Name = "Subject") Then
                txtSubject.Text = key.value
            ElseIf (key.Name = "Footer") Then
                Dim MyFooter As String = key.value
                txtMyFooter.Text = MyFooter.Replace("</br>", System.Environment.NewLine)
            ElseIf (key.Name = "Copy") Then
                ' The stored string, such as True written by CStr, converts back to a Boolean.
                chkEmailCopy.Checked = key.value
            End If
        Next
    End Sub

    Private Sub txtFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFrom.TextChanged
        ' Each watched handler uses the same guard, so only edits made after loading enable Save.
        If (Loaded) Then btnSave.Enabled = True
    End Sub

    Private Sub txtSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubject.TextChanged
        If (Loaded) Then btnSave.Enabled = True
    End Sub

    Private Sub txtMyFooter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMyFooter.TextChanged
        If (Loaded) Then btnSave.Enabled = True
    End Sub

    Private Sub chkEmailCopy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailCopy.CheckedChanged
        If (Loaded) Then btnSave.Enabled = True
    End Sub

    Private Sub txtTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTo.TextChanged

    End Sub
End Class
