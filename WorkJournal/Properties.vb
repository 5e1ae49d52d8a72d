Imports System.IO

''' <summary>
''' Name and value pairs kept in the file fileName in the folder path, one a line: the name, the
''' separator, the value.
''' </summary>
Public Class Properties
    Inherits PropertyCollection

    Private path As String
    Private fileName As String
    Private seperator As String

    Public Sub New(ByVal path As String, ByVal fileName As String)
        Me.New(path, fileName, "=")
    End Sub

    Public Sub New(ByVal path As String, ByVal fileName As String, ByVal seperator As String)
        Me.path = path
        Me.fileName = fileName
        Me.seperator = seperator
    End Sub

    Public Function getPath() As String
        Return Me.path
    End Function

    ''' <summary>
    ''' Each line is split at its first separator, so a value may hold the separator itself.
    ''' </summary>
    Public Sub load()
        Dim file As String = IO.Path.Combine(Me.path, Me.fileName)
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                Dim i As Integer = line.IndexOf(Me.seperator)
                If i > 0 Then
                    Me.addProperty(New String() {line.Substring(0, i), line.Substring(i + Me.seperator.Length)})
                End If
            Next
        End If
    End Sub

    Public Sub save()
        Using writer As New StreamWriter(IO.Path.Combine(Me.path, Me.fileName))
            For Each name As Object In Me.Keys
                ' passwordtext holds the password of the running session, which no file keeps.
                If Not "passwordtext".Equals(name) Then writer.WriteLine(name & Me.seperator & Me.getProperty(name))
            Next
        End Using
    End Sub

    Public Overridable Sub addProperty(ByRef arr As String())
        Me.setProperty(arr(0), arr(1))
    End Sub

    Public Overridable Function getProperty(ByVal name As Object) As String
        Return Me(name)
    End Function

    Public Sub setProperty(ByVal name As String, ByVal value As String)
        Me(name) = value
    End Sub

End Class
