Imports BSTClassLibrary
Imports journal.tablet

''' <summary>
''' Finds a phrase in a tablet and selects it; each find gives the position of the match it
''' selected, or -1 when none is left.
''' </summary>
Public Interface SearchSet
    Function findNext(ByVal text As String) As Integer
    Function findPrev(ByVal text As String) As Integer
End Interface

''' <summary>
''' Searches the text box of a tablet's page, after the caret or before it.
''' </summary>
Public Class WaterfallSearchSet
    Implements SearchSet

    Private tui As TopicUI

    Public Sub New(ByRef tui As TopicUI)
        Me.tui = tui
    End Sub

    Public Overridable Function findNext(ByVal text As String) As Integer Implements SearchSet.findNext
        Dim box As TopicTextBox = Me.tui.getBox()
        Return Me.selectFound(box.Find(text, box.SelectionStart + box.SelectionLength, RichTextBoxFinds.None), text)
    End Function

    Public Overridable Function findPrev(ByVal text As String) As Integer Implements SearchSet.findPrev
        Dim box As TopicTextBox = Me.tui.getBox()
        Return Me.selectFound(box.Find(text, 0, box.SelectionStart, RichTextBoxFinds.Reverse), text)
    End Function

    ''' <summary>
    ''' Selects the match at index and brings it into view; -1 is handed back unchanged.
    ''' </summary>
    Protected Function selectFound(ByVal index As Integer, ByVal text As String) As Integer
        If index >= 0 Then
            Me.tui.getBox().Select(index, text.Length)
            Me.tui.getBox().ScrollToCaret()
        End If
        Return index
    End Function
End Class

''' <summary>
''' Searches the page shown, then the days holding records after (or before) the day shown, no
''' further from it than the range in days, each day's main page first and then its extra pages.
''' </summary>
Public Class CalSearchSet
    Inherits WaterfallSearchSet

    Private calTui As CalendarTopicUI
    Private status As SearchStatus
    Private range As Integer = 36500

    Public Sub New(ByRef tui As CalendarTopicUI, ByRef status As SearchStatus)
        MyBase.New(tui)
        Me.calTui = tui
        Me.status = status
    End Sub

    Public Sub setRange(ByVal days As Integer)
        Me.range = days
    End Sub

    Public Overrides Function findNext(ByVal text As String) As Integer
        Dim index As Integer = MyBase.findNext(text)
        If index = -1 Then
            index = Me.findInDays(text, True)
        End If
        Return index
    End Function

    Public Overrides Function findPrev(ByVal text As String) As Integer
        Dim index As Integer = MyBase.findPrev(text)
        If index = -1 Then
            index = Me.findInDays(text, False)
        End If
        Return index
    End Function

    Private Function findInDays(ByVal text As String, ByVal forward As Boolean) As Integer
        Dim tablet As CalTablet = CType(Me.calTui.getJournalTopic(), CalTablet)
        Dim shown As DateTime = Me.calTui.getCalendarDate()
        Dim day As New JDate(shown.Ticks)
        Do
            If forward Then
                day = tablet.getNextDate(day)
            Else
                day = tablet.getPreviousDate(day)
            End If
            If IsNothing(day) OrElse Math.Abs(New DateTime(day.getTicks()).Subtract(shown).TotalDays) > Me.range Then
                Return -1
            End If
            Me.status.updateSearchDate(day)

            Dim pages As New List(Of Integer)
            pages.Add(0)
            pages.AddRange(tablet.getRecord(day).getAttachmentList())
            If Not forward Then
                pages.Reverse()
            End If
            For Each id As Integer In pages
                If tablet.contains(day, id, text) Then
                    Return Me.showPage(day, id, text, forward)
                End If
            Next
        Loop
    End Function

    ''' <summary>
    ''' Brings the day and page up as the user would (the calendar moves to the day) and selects the
    ''' first match in it, or the last one when searching backwards.
    ''' </summary>
    Private Function showPage(ByVal day As JDate, ByVal id As Integer, ByVal text As String, ByVal forward As Boolean) As Integer
        My.Forms.worksForm.calendar.SetDate(New DateTime(day.getTicks()))
        Me.calTui.handleDateChange()
        Me.calTui.changeAttachment(id)
        Dim box As TopicTextBox = Me.calTui.getBox()
        If forward Then
            Return Me.selectFound(box.Find(text, 0, RichTextBoxFinds.None), text)
        End If
        Return Me.selectFound(box.Find(text, 0, -1, RichTextBoxFinds.Reverse), text)
    End Function
End Class
