''' <summary>
''' Shows the application version from the assembly information in its label when loaded, and closes
''' itself when OK is clicked.
''' </summary>
Public Class AboutBoxWorksJournal

    Private Sub AboutBoxWorksJournal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
