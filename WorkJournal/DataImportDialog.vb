''' <summary>
''' Dialog closed by OK or Cancel, each setting DialogResult before closing so ShowDialog returns
''' it. Once the form is shown, it switches to the wait cursor.
''' </summary>
Public Class DataImportDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DataImportDiag_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The wait cursor also applies to the form's child controls while it stays open.
        Me.UseWaitCursor = True

    End Sub
End Class
