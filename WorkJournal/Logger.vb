''' <summary>
''' Opens a fixed log file for appending once at construction, then writes each log call as one line
''' tagged with its subject and a timestamp.
''' </summary>
Public Class Logger

    Dim filen As Integer
    Public Sub New()
        filen = FreeFile()
        Dim srcFile As String = "c:\temp\wj.log"
        FileOpen(filen, srcFile, OpenMode.Append, _
           OpenAccess.Write, OpenShare.LockWrite)

    End Sub

    Public Sub log(ByRef subject As String, ByRef msg As String)

        Dim logmsg As String = DateTime.Now.ToString() & " [" & subject & "] " & msg & vbCrLf
        Print(filen, logmsg)
    End Sub
End Class
