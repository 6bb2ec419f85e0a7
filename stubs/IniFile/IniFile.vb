' Stand-in for the IniFile library that FTPSend and FTPSendUpdater read and write their INI files
' with; that library can't be had here. It holds only the members those parts call.

''' <summary>
''' An INI file held in memory: [Section] lines, then Key=Value lines. Blank lines and lines
''' starting with ";" are skipped. Sections and keys keep the order of the file.
''' </summary>
Public Class IniFile
    Private ReadOnly sections As New List(Of Section)
    Private ReadOnly comparison As StringComparison

    ''' <summary>
    ''' Reads the file at path; a missing file reads as empty. With caseSensitive False, the
    ''' ordinary way, section and key names match whatever their case.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal caseSensitive As Boolean)
        comparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        If Not IO.File.Exists(path) Then Return
        Dim current As Section = Nothing
        For Each line As String In IO.File.ReadAllLines(path)
            line = line.Trim()
            If line = "" OrElse line.StartsWith(";") Then Continue For
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                current = GetSection(line.Substring(1, line.Length - 2).Trim())
            ElseIf current IsNot Nothing AndAlso line.Contains("=") Then
                Dim equals As Integer = line.IndexOf("="c)
                current.Keys.Add(New Key(line.Substring(0, equals).Trim(), line.Substring(equals + 1).Trim()))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The keys of a section in file order, each with Name and Value; empty for a missing section.
    ''' </summary>
    Public Function GetKeys(ByVal sectionName As String) As ArrayList
        Dim found As Section = FindSection(sectionName)
        Return If(found Is Nothing, New ArrayList(), New ArrayList(found.Keys))
    End Function

    ''' <summary>
    ''' Sets the value, adding the section or the key where missing. A Boolean is kept as
    ''' "True" or "False".
    ''' </summary>
    Public Sub SaveValue(ByVal keyName As String, ByVal sectionName As String, ByVal value As Object)
        Dim keys As List(Of Key) = GetSection(sectionName).Keys
        Dim found As Key = keys.Find(Function(k) String.Equals(k.Name, keyName, comparison))
        If found Is Nothing Then
            keys.Add(New Key(keyName, CStr(value)))
        Else
            found.Value = CStr(value)
        End If
    End Sub

    Public Sub ChangeValue(ByVal keyName As String, ByVal sectionName As String, ByVal value As Object)
        SaveValue(keyName, sectionName, value)
    End Sub

    ''' <summary>
    ''' Writes every section and key to path.
    ''' </summary>
    Public Sub Save(ByVal path As String)
        Dim lines As New List(Of String)
        For Each s As Section In sections
            lines.Add("[" & s.Name & "]")
            For Each k As Key In s.Keys
                lines.Add(k.Name & "=" & k.Value)
            Next
            lines.Add("")
        Next
        IO.File.WriteAllLines(path, lines)
    End Sub

    Private Function FindSection(ByVal sectionName As String) As Section
        Return sections.Find(Function(s) String.Equals(s.Name, sectionName, comparison))
    End Function

    ''' <summary>
    ''' The section of that name, added at the end when missing.
    ''' </summary>
    Private Function GetSection(ByVal sectionName As String) As Section
        Dim found As Section = FindSection(sectionName)
        If found Is Nothing Then
            found = New Section With {.Name = sectionName}
            sections.Add(found)
        End If
        Return found
    End Function

    Private Class Section
        Public Name As String
        Public ReadOnly Keys As New List(Of Key)
    End Class

    Public Class Key
        Public Name As String
        Public Value As String

        Public Sub New(ByVal name As String, ByVal value As String)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class
End Class
