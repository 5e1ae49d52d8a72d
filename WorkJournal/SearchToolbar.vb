' Finds the search tool strip's controls and passes next and previous searches for the trimmed
' text to a SearchSet chosen for the current topic. As a TopicVisibilityListener, changeTopic
' builds a WaterfallSearchSet for an RtfFlatTablet topic and a CalSearchSet otherwise. It also
' shows the range label and list only for "CalendarTopic" tablets. searchSet stays Nothing until
' changeTopic has run, so searches depend on it. A find result of -1 is reported through the
' status object as the end of the search.
Imports journal
Imports journal.tablet

Public Class SearchToolbar
    Implements TopicVisibilityListener
    Private Const SEARCH_TEXTBOX_NAME As String = "searchText"
    Private Const SEARCH_RANGE_LABEL As String = "range"

    Private toolstrip As ToolStrip
    Private searchText As ToolStripTextBox
    Private rangeLabel As ToolStripLabel
    Private rangeList As ToolStripComboBox
    Private tuiManager As TopicUIManager

    Private status As SearchStatus
    Private searchSet As SearchSet

    Public Sub New(ByRef toolstrip As ToolStrip, ByRef tuiMgr As TopicUIManager, ByRef searchStatus As SearchStatus)
        Me.toolstrip = toolstrip
        Me.tuiManager = tuiMgr
        Me.status = searchStatus
        Dim item As ToolStripItem
        Dim textbox As ToolStripTextBox

        For Each item In toolstrip.Items
            ' The text box is matched by name, but the label and combo box by type only, so the
            ' last of each on the strip is kept.
            If TypeOf item Is ToolStripTextBox Then

                textbox = CType(item, ToolStripTextBox)
                If textbox.Name.Equals(SEARCH_TEXTBOX_NAME) Then
                    Me.searchText = textbox
                    ' Mono sizes a tool strip text box to its text; it keeps the designer's width.
                    Me.searchText.TextBox.MinimumSize = New Size(200, 0)
                End If

            ElseIf TypeOf item Is ToolStripLabel Then

                Me.rangeLabel = CType(item, ToolStripLabel)
            ElseIf TypeOf item Is ToolStripComboBox Then

                Me.rangeList = CType(item, ToolStripComboBox)
            End If
        Next

    End Sub

    Public Sub searchNext(ByRef tui As TopicUI)
        Dim findText As String = Me.searchText.Text.Trim()
        ' Blank or whitespace-only text starts no search.
        If findText.Length > 0 Then
            Dim index As Integer = Me.searchSet.findNext(findText)
            If index = -1 Then
                Me.endOfSearchMsg()
            End If
        End If
    End Sub

    Public Sub searchPrev(ByRef tui As TopicUI)
        Dim findText As String = Me.searchText.Text.Trim()
        If findText.Length > 0 Then
            Dim index As Integer = Me.searchSet.findPrev(findText)
            If index = -1 Then
                Me.endOfSearchMsg()
            End If
        End If
    End Sub

    Private Sub endOfSearchMsg()
        Me.status.displayEndofSearch()
    End Sub


    Public Sub setSearchRange()
        If TypeOf Me.searchSet Is CalSearchSet Then
            Dim csset As CalSearchSet = CType(Me.searchSet, CalSearchSet)
            Dim range As Integer
            ' Maps the selected index to a range in days: 1 gives 7, 2 gives 31, 3 gives 365, and
            ' anything else (index 0, or -1 with nothing selected) gives 36500. For example, index
            ' 2 sets a range of 31.
            Select Case rangeList.SelectedIndex
                Case 1
                    range = 7
                Case 2
                    range = 31
                Case 3
                    range = 365
                Case Else
                    range = 36500
            End Select
            csset.setRange(range)
        End If
    End Sub

    Public Sub setVisible(ByVal value As Boolean, ByRef prop As TabletProperty)
        Me.toolstrip.Visible = value
        ' Focus moves to the search text whenever this is called, whether the strip is shown or
        ' hidden.
        Me.searchText.Focus()
    End Sub

    Private Sub displaySearchRange(ByRef prop As TabletProperty)
        If Not "CalendarTopic".Equals(prop.getTabletType()) Then
            Me.rangeLabel.Visible = False
            Me.rangeList.Visible = False
        Else
            Me.rangeLabel.Visible = True
            Me.rangeList.Visible = True
            ' Each time a calendar tablet is shown, the range goes back to the first entry.
            Me.rangeList.SelectedIndex = 0
        End If
    End Sub

    Public Function isVisible() As Boolean
        Return Me.toolstrip.Visible
    End Function

    Public Sub setEnable(ByVal enabled As Boolean)
        Me.toolstrip.Enabled = enabled
    End Sub

    Public Sub changeTopic(ByRef prop As TabletProperty) Implements TopicVisibilityListener.changeTopic
        Dim tui As TopicUI = Me.tuiManager.getTopicUI(prop.getName())
        If TypeOf tui.getJournalTopic() Is RtfFlatTablet Then
            Me.searchSet = New WaterfallSearchSet(tui)
        Else

            ' A topic UI whose tablet is not an RtfFlatTablet must be a CalendarTopicUI, or this
            ' cast throws.
            Me.searchSet = New CalSearchSet(CType(tui, CalendarTopicUI), Me.status)

        End If
        Me.displaySearchRange(tui.getProperty())
    End Sub

    ''' <summary>
    ''' Only changeTopic changes search state; the other listener events leave it as it is.
    ''' </summary>
    Public Sub addTopic(ByRef prop As TabletProperty) Implements TopicVisibilityListener.addTopic

    End Sub

    Public Sub removeTopic(ByRef prop As TabletProperty) Implements TopicVisibilityListener.removeTopic

    End Sub

    Public Sub updateTopic(ByRef prop As TabletProperty) Implements TopicVisibilityListener.updateTopic

    End Sub
End Class
