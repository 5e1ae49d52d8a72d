' Runs a dialog that takes a folder path, typed into the path box or picked with a folder browser,
' and returns OK only if that folder exists.
Imports System.Windows.Forms
Imports System.IO

Public Class OpenJournal

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Closing with OK tells the caller that path.Text names an existing directory; otherwise
        ' the dialog stays open.
        If My.Computer.FileSystem.DirectoryExists(path.Text) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Directory " + path.Text + " not exist.")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browse.Click
        Dim fbd As New FolderBrowserDialog
        If fbd.ShowDialog = DialogResult.OK Then
            path.Text = fbd.SelectedPath
        End If
    End Sub
End Class
