''' <summary>
''' Dialog that collects an import file path, a date text and an index checkbox. OK or Cancel sets
''' DialogResult before closing, so the caller gets that result from ShowDialog and can then read
''' the field values.
''' </summary>
Public Class DataImport

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub browse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles browse.Click
        Dim importFile As New OpenFileDialog
        importFile.Filter = "WorkJournl Data File|*.wjf"
        ' If the file picker is cancelled, any earlier path text stays unchanged.
        If importFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.filepath.Text = importFile.FileName
        End If
    End Sub

    ''' <summary>
    ''' Resets all three inputs so a reused instance of the form starts blank.
    ''' </summary>
    Sub ClearAll()
        Me.filepath.Clear()
        Me.FixDate.Clear()
        Me.hasIndex.Checked = False
    End Sub

End Class
