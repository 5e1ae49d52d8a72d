''' <summary>
''' A UriParser for the "doc" scheme with default port -1. Each instance equals any object, hashes
''' to 101, and prints as "doc".
''' </summary>
Public Class DocUriParser
    Inherits UriParser
    Public Shared SCHEME_NAME As String = "doc"
    Public Shared DEF_PORT As Integer = -1
    Public Sub New()

    End Sub

    Public Sub noOp()

    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return True
    End Function

    Public Overrides Function ToString() As String
        Return "doc"
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return 101
    End Function
End Class
