' Pairs a string identifier with an arbitrary value. The constructor sets both, and either can be
' replaced later through the ID and Value properties.
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic
Imports IniFile.INI
Imports System.Net.Mail

Public Class soMessage
    Private _ID As String
    Public Sub New(ByVal id As String, ByVal value As Object)
        _ID = id
        _value = value
    End Sub

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property
    ''' <summary>
    ''' Typed Object, so readers must cast it to the type they expect.
    ''' </summary>
    Private _value As Object
    Public Property Value() As Object
        Get
            Return _value
        End Get
        Set(ByVal value As Object)
            _value = value
        End Set
    End Property

End Class
