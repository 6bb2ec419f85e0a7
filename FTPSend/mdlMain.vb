Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Collections
Imports Microsoft.VisualBasic

Module mdlMain
    Public WithEvents Manager As SoManager
    Public g_ManagerApplication As Object
    Public g_ManagerEvents As Object
    Public messages As Queue

    Public frmain As Form1

    Public DefaultSaveFormat As String
    Public DefaultSaveQuality As String
    Public StampContent As Integer
    Public Done As String
    Public loaded As Boolean = False

    <STAThread()> _
    Public Sub StartDocument(ByVal params As String)
        Main()
        If messages Is Nothing Then
            'the first message to come along initializes the queue in order to 
            'prevent timing problems with the code to launch the form.
            messages = New Queue
        End If
        ' The queue is emptied on every launch, so entries left from an earlier form do not carry
        ' over.
        messages.Clear()

        If params = "Configure" Then
            If frmain Is Nothing Then
                frmConfigure.Visible = True
                ' A false running flag after showing means the form has already closed. Dropping
                ' the queue makes the next launch build a fresh one.
                If (frmConfigure.running = False) Then
                    'the form has been unloaded (ie, not just hidden) so we need to reset
                    loaded = True
                    messages = Nothing
                    loaded = False
                    'reset the global running flag
                    frmain = Nothing
                End If
            End If
        Else
            If frmain Is Nothing Then
                Form1.setParams(params)
                'only one instance of the form can run
                Form1.Visible = True
                If Form1.running = False Then
                    'the form has been unloaded (ie, not just hidden) so we need to reset
                    loaded = True
                    messages = Nothing
                    loaded = False
                    'reset the global running flag
                    frmain = Nothing
                End If
            End If
        End If
    End Sub

    <STAThread()> _
    Public Sub Main()

    End Sub

End Module
