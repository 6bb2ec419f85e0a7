''' <summary>
''' COM-visible object that a host application drives through fixed entry points to register
''' callbacks, deliver events, create documents and ask about documents. SetCallback stores the
''' host's event sink and application object in module-level globals and then reads the admin right,
''' so it must run before GetManagerSettings can succeed. NewDoc hands its parameter string to
''' StartDocument, which shows either the configuration form or the main form. HandleEvent acts only
''' on the application-quitting event, calling Quit to notify the sink and drop the shared
''' references. Most other entry points just log and return a fixed value.
''' </summary>
<ComClass(SoManager.ClassId, SoManager.InterfaceId, SoManager.EventsId)> _
Public Class SoManager
#Region "COM Registration"
    ' These routines perform the additional COM registration needed by the host application

    Public Const ClassId As String = "99fffbfc-17cc-4abf-bf2e-20358e174df9"
    Public Const InterfaceId As String = "85748280-5f17-4ffa-9c7b-6f791243d592"
    Public Const EventsId As String = "1f79f3fb-d784-4be2-8608-fbb50d306ff6"
#End Region

    ''' <summary>
    ''' Event identifiers arrive in HandleEvent as eventId. Only APPQUITTING triggers work, while
    ''' the folder-change cases fall through to the default return of 0.
    ''' </summary>
    Private Const MAINQUERYCHANGE As Integer = 1
    Private Const MAINQUERYPARAMCHANGE As Integer = 2
    Private Const CURRENTFOLDERCHANGE As Integer = 3
    Private Const USERLOGIN As Integer = 4
    Private Const USERLOGOUT As Integer = 5
    Private Const CURRENTFOLDERINFOCHANGE As Integer = 6
    Private Const DOCUMENTLISTCHANGE As Integer = 7
    Private Const APPQUITTING As Integer = 8
    Private Const FOLDERADDED As Integer = 9
    Private Const FOLDERDELETED As Integer = 10
    Private Const FOLDERCHANGED As Integer = 11
    Private Const INSTRUMENTCHANGED As Integer = 12

    Private Const CANFOLDERCHANGE As Integer = 1000
    Private Const CANUSEREXIT As Integer = 1001
    Private Const CANAPPQUIT As Integer = 1002

    Private Const COMM_CONFERENCEADDED As Integer = 2001
    Private Const COMM_CONFERENCEREMOVED As Integer = 2002
    Private Const COMM_CONFERENCEUPDATED As Integer = 2003
    Private Const COMM_MEMBERADDED As Integer = 2004
    Private Const COMM_MEMBERREMOVED As Integer = 2005
    Private Const COMM_MEMBERUPDATED As Integer = 2006
    Private Const COMM_DATACHANNELAVAILABLE As Integer = 2007
    Private Const NEV_COMM_LAUNCHEDBYREMOTE As Integer = 2008
    Private Const NEV_COMM_FOLDERSENT As Integer = 2009
    Private Const NEV_COMM_FOLDERRECEIVED As Integer = 2010

    ''' <summary>
    ''' Stream status codes; SaveToStream and LoadFromStream both return 0, which is the
    ''' SOD_ENDOFSTREAM value.
    ''' </summary>
    Private Const SOD_CORRUPTED As Integer = -3
    Private Const SOD_ENDOFSTREAM As Integer = 0
    Private Const SOD_BLOCKBEGIN As Integer = 1
    Private Const SOD_BLOCKEND As Integer = 2

    Private Const FID_MYVALUE1 As Integer = 1001
    Private Const FID_MYVALUE2 As Integer = 1002

    ''' <summary>
    ''' Set by GetManagerSettings from the host's ADMIN right, and stays False until SetCallback has
    ''' run.
    ''' </summary>
    Public Admin As Boolean

    Public Event Open()

    Public Sub New()
        ' Publishes this instance through the module-level Manager variable so code outside the
        ' class can reach it.
        Manager = Me
        Debug.Write("New" & vbCrLf)
    End Sub

    Public Function ActivateDoc(ByVal doc As Object) As Boolean
        Debug.Write("ActivateDoc")
        Return False
    End Function

    Public Function DeleteDoc(ByVal doc As Object) As Boolean
        Debug.Write("DeleteDoc")
        Return False
    End Function

    Public Function DoAction(ByVal doc As Object, ByVal action As String, ByVal params As String) As Boolean
        Debug.Write("Action " & action & vbCrLf)
        Return True
    End Function

    Public Function HandleEvent(ByVal eventId As Long, ByVal param As Long) As Integer
        ' Str adds a leading space to non-negative numbers, so event 8 is logged as " 8".
        Debug.Write("HandleEvent " & Str(eventId) & " Param " & CStr(param))
        Select Case eventId
            Case APPQUITTING
                Quit()
                Return 0
            Case CURRENTFOLDERCHANGE
            Case CANFOLDERCHANGE
        End Select
        Return 0
    End Function

    Public Function HasStreamData(ByVal doc As Object) As Boolean
        Debug.Write("HasStreamData")
        Return True
    End Function

    Public Function IsDocOpen(ByVal doc As Object) As Boolean
        'This function is obsolete but must be present.
        IsDocOpen = True
    End Function

    ''' <summary>
    ''' Always returns False. Any exception from StartDocument is shown in a message box instead of
    ''' being passed back to the host.
    ''' </summary>
    Public Function NewDoc(ByVal doctype As String, ByVal Folder As Object, ByVal params As String) As Boolean
        Try
            StartDocument(params)
        Catch e As Exception
            MsgBox(e.ToString, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "NewDoc")
        End Try
        Return False
    End Function

    Public Sub Quit()
        ' Tells the host's event sink it is quitting before the references are cleared, because
        ' afterwards g_ManagerEvents is Nothing and could no longer be called.
        If g_ManagerEvents IsNot Nothing Then g_ManagerEvents.Quitting()
        g_ManagerEvents = Nothing
        g_ManagerApplication = Nothing
        Debug.Write("Quit")
        Manager = Nothing
        GC.Collect()
        Finalize()
    End Sub

    Public Function SetCallback(ByVal ManagerEvents As Object, ByVal managerApp As Object) As Boolean
        'Receive the EventSink and ManagerApp Objects
        Debug.Write("GetManagerSettimgs" & vbCrLf)
        g_ManagerApplication = managerApp
        g_ManagerEvents = ManagerEvents
        GetManagerSettings()
        Return True
    End Function

    Public Function SaveToStream(ByVal doc As Object, ByVal stream As Object) As Integer
        Debug.Write("SaveToStream")
        Return 0
    End Function

    Public Function LoadFromStream(ByVal doc As Object, ByVal stream As Object) As Integer
        ' doc.type is resolved at run time on the host's object.
        Debug.Write("LoadFromStream " & doc.type)
        Return 0
    End Function

    Public Function ReceivedData(ByVal data As Object, ByVal Options As Long) As Boolean
        Debug.Write("LoadFromStream" & data)
        Return True
    End Function

    Public Sub GetManagerSettings()
        ' Late-bound call through g_ManagerApplication, which is Nothing until SetCallback stores
        ' it, so calling this earlier fails.
        Admin = g_ManagerApplication.SecurityManager.HasRight("ADMIN")
    End Sub

End Class
