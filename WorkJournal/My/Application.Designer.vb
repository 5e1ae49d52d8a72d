Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WorkJournal.worksForm
        End Sub

    End Class

End Namespace
