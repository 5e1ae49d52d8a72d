''' <summary>
''' Wraps the status strip: the "journalPathStatus" label holds the journal path or other text, and
''' the "searchedDate" item shows a search date and redraws at once. enableStatusBar keeps the
''' strip's visibility, enabled state and the menu item's check mark in step, and clears the label
''' when turning off. checkStatusBarState sets visibility from the check mark alone.
''' </summary>
Public Class StatusBar
    Private statusStrip As StatusStrip
    Private journalPathStatus As ToolStripStatusLabel
    Private statusBarMenuItem As ToolStripMenuItem

    Public Sub New(ByRef statusStrip As StatusStrip, ByRef menuItem As ToolStripMenuItem)
        Me.statusStrip = statusStrip
        Me.statusBarMenuItem = menuItem
        Me.journalPathStatus = CType(statusStrip.Items("journalPathStatus"), ToolStripStatusLabel)

    End Sub

    Public Sub displayJournalPath(ByRef path As String)
        Me.journalPathStatus.Text = path
    End Sub

    Public Sub enableStatusBar(ByVal enabled As Boolean)
        If enabled Then
            Me.statusStrip.Enabled = True
            Me.statusStrip.Visible = True
            Me.statusBarMenuItem.Checked = True
        Else
            Me.journalPathStatus.Text = ""
            Me.statusStrip.Visible = False
            Me.statusStrip.Enabled = False
            Me.statusBarMenuItem.Checked = False
        End If
    End Sub

    Public Function getText() As String
        Return Me.journalPathStatus.Text
    End Function

    Public Sub setText(ByRef text As String)
        Me.journalPathStatus.Text = text

    End Sub

    Public Sub checkStatusBarState()
        If Me.statusBarMenuItem.Checked Then
            Me.statusStrip.Visible = True
        Else
            Me.statusStrip.Visible = False
        End If
    End Sub

    Public Sub setSearchDate(ByVal p1 As String)
        statusStrip.Items("searchedDate").Text = p1
        statusStrip.Refresh()
    End Sub
End Class
