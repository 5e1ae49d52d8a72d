''' <summary>
''' Asks the user for an existing directory, typed into the path box or picked with a folder browser
''' that fills the box only when it returns OK. OK closes with DialogResult.OK only if that
''' directory exists; otherwise a message is shown and the dialog stays open. Cancel closes with
''' DialogResult.Cancel, so callers can check the result before reading path.Text.
''' </summary>
Public Class NewJournalDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If (FileIO.FileSystem.DirectoryExists(Me.path.Text)) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Directory " + Me.path.Text + " not exist.")
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browse.Click
        Dim result As System.Windows.Forms.DialogResult

        Dim dialog As New FolderBrowserDialog
        result = dialog.ShowDialog()

        If (result = System.Windows.Forms.DialogResult.OK) Then
            path.Text = dialog.SelectedPath
        End If

    End Sub

End Class
