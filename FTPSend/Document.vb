' Holds a document's ID, description and type from the constructor, while AbsLocation stays unset
' until something assigns it.
Imports Microsoft.VisualBasic

Class Document
    Inherits Object
    Public AbsLocation As String
    Public Descript As String
    Public Doc_id As String
    Public Type As String

    Public Sub New(ByVal DocID As String, ByVal Description As String, ByVal Doc_type As String)
        Type = Doc_type
        Descript = Description
        Doc_id = DocID
    End Sub
End Class
