' A closable window keeps a journal and a topic UI manager that its caller hands in through the
' two setters; Button1 closes it.
Imports WorkJournal.WJournal
Public Class TopicProperty

    Dim journal As WJournal
    Dim tuiManager As TopicUIManager

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Sub setJournal(ByRef journal As WJournal)
        Me.journal = journal
    End Sub

    Sub setTuiManager(ByRef tuiManager As TopicUIManager)
        Me.tuiManager = tuiManager
    End Sub

End Class
