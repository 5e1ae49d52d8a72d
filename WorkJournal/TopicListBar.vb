' Mirrors open tablets in the "topiclist" combo box: table maps each tablet's name to its
' TabletProperty, and the combo box shows tab names. add ignores a name already present and remove
' ignores an absent one, and both reset the selection to the first entry. getSelectedTopic maps
' the shown tab name back by searching table.
Imports journal.tablet
Imports journal.record

Public Class TopicListBar
    Private Const NAME As String = "topiclist"
    Private combox As ToolStripComboBox
    Private table As New Hashtable

    Public Sub New(ByRef toolstrip As ToolStrip)
        Dim item As ToolStripItem
        For Each item In toolstrip.Items
            If TypeOf item Is ToolStripComboBox Then
                Dim box As ToolStripComboBox = CType(item, ToolStripComboBox)
                If box.Name.Equals(NAME) Then
                    Me.combox = box
                    ' Stops at the first combo box with the matching name.
                    Return
                End If
            End If
        Next
    End Sub

    Public Sub add(ByRef prop As TabletProperty)
        If Not table.Contains(prop.getName) Then
            table.Add(prop.getName, prop)
            Me.combox.Items.Add(prop.getTabName)
        End If
        Me.combox.SelectedIndex = 0
    End Sub

    Public Sub remove(ByRef prop As TabletProperty)
        If table.Contains(prop.getName) Then
            table.Remove(prop.getName())
            ' When the last entry is removed, the list and the visible text are both cleared, so
            ' no old name stays shown.
            If Me.combox.Items.Count = 1 And Me.combox.Items.Contains(prop.getTabName) Then
                Me.combox.Items.Clear()
                Me.combox.Text = ""
            Else
                Me.combox.Items.Remove(prop.getTabName)
            End If
        End If
        If Me.combox.Items.Count > 0 Then
            Me.combox.SelectedIndex = 0
        End If

    End Sub

    Public Sub removeAll()
        Me.combox.Items.Clear()
        table.Clear()
        Me.combox.Text = ""
    End Sub

    Public Function getSelectedTopic() As TabletProperty
        If Me.combox.SelectedIndex >= 0 Then
            Dim selectedName As String = Me.combox.SelectedItem.ToString
            Dim prop As TabletProperty
            For Each prop In table.Values
                ' If two tablets share a tab name, the one the hashtable yields first is returned.
                If prop.getTabName.Equals(selectedName) Then
                    Return prop
                End If
            Next
        End If

        Return Nothing

    End Function

End Class
