' Stand-in for the host imaging application that loads the FTPSend add-in; that host can't be had
' here. It does the host's part and no more: it creates SoManager, hands it its callback objects,
' starts a document with the parameters on its command line ("Configure", or the path of the
' document to send, with backslashes), pumps messages while a form of the add-in is open, then
' tells the add-in that the application quits.
Public Module Host
    Private Const APPQUITTING As Integer = 8

    Public Class SecurityManager
        Public Function HasRight(ByVal name As String) As Boolean
            Return False
        End Function
    End Class

    Public Class HostApplication
        Public ReadOnly Property SecurityManager As New SecurityManager
    End Class

    Public Class HostEvents
        Public Sub Quitting()
            Console.WriteLine("The FTPSend add-in quit.")
        End Sub
    End Class

    <STAThread()>
    Sub Main(ByVal args As String())
        Run(String.Join(" ", args))
    End Sub

    ''' <summary>
    ''' Starts the add-in with these parameters and returns once its forms are closed. Under Mono a
    ''' form closed while it loads stays listed in OpenForms, disposed, so only live forms count.
    ''' </summary>
    Public Sub Run(ByVal params As String)
        Dim addIn As New FTPSend.SoManager()
        addIn.SetCallback(New HostEvents(), New HostApplication())
        addIn.NewDoc("FTPSend", Nothing, params)
        While Application.OpenForms.Cast(Of Form)().Any(Function(f) Not f.IsDisposed)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        addIn.HandleEvent(APPQUITTING, 0)
    End Sub
End Module
