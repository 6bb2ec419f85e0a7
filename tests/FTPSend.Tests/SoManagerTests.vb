''' <summary>
''' The calls the host makes on the add-in, with the host's callback objects played by the test.
''' </summary>
Public Class SoManagerTests
    ''' <summary>
    ''' SecurityManager returns this same object, so the add-in's HasRight call lands here and
    ''' records the right asked for.
    ''' </summary>
    Public Class HostApplication
        Public Asked As String
        Public ReadOnly Property SecurityManager As Object
            Get
                Return Me
            End Get
        End Property
        Public Function HasRight(ByVal name As String) As Boolean
            Asked = name
            Return True
        End Function
    End Class

    Public Class HostEvents
        Public Quits As Integer
        Public Sub Quitting()
            Quits += 1
        End Sub
    End Class

    <Fact>
    Public Sub SetCallbackReadsTheAdminRightAndOnlyAppQuittingTellsTheHost()
        Dim app As New HostApplication()
        Dim events As New HostEvents()
        Dim addIn As New FTPSend.SoManager()

        ' SetCallback asks for ADMIN, and Admin takes the True answer.
        addIn.SetCallback(events, app)
        Assert.Equal("ADMIN", app.Asked)
        Assert.True(addIn.Admin)

        ' Event 3 must leave Quitting uncalled, while 8, the host's APPQUITTING, calls it exactly
        ' once.
        addIn.HandleEvent(3, 0)
        Assert.Equal(0, events.Quits)
        addIn.HandleEvent(8, 0)
        Assert.Equal(1, events.Quits)
    End Sub
End Class
