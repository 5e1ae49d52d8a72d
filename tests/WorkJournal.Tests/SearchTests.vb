''' <summary>
''' Job 12: Tools > Search Tablet.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Shared fields are set once, so all tests use the same two days, the second ten days after
    ''' the first.
    ''' </summary>
    Private Shared ReadOnly first As Date = Date.Today
    Private Shared ReadOnly second As Date = Date.Today.AddDays(10)

    ''' <summary>
    ''' The phrase on today's main page and on the first extra page of a day ten days later; the day
    ''' before today is shown, with the search bar open.
    ''' </summary>
    Private Function calendarWithThePhrase(ByVal form As worksForm) As List(Of String)
        newJournal(form, Ui.newFolder())
        type(form, "a needle today")
        pickDay(form, second)
        type(form, "nothing here")
        ' The phrase on the later day is on its first extra page, not its main page.
        form.AddAttachmentToolStripMenuItem.PerformClick()
        Ui.settle()
        type(form, "the needle later")
        save(form)
        ' The search starts from the day before today, so Next meets today first.
        pickDay(form, first.AddDays(-1))
        form.SearchTopicToolStripMenuItem.PerformClick()
        form.searchText.Text = "needle"
        Dim messages As New List(Of String)
        ' From here on, each message box's text is collected in the list returned.
        Ui.whenMessage(messages)
        Return messages
    End Function

    <Fact>
    Public Sub nextFindsEachDayAndPageInTurnThenSaysThereIsNoMore()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim messages As List(Of String) = calendarWithThePhrase(form)
                   Assert.True(form.srchToolbar.Visible)

                   form.nextSrchButton.PerformClick()
                   Assert.Equal(first, form.calendar.SelectionStart)
                   Assert.Equal("needle", box(form).SelectedText)
                   ' In "a needle today" the word starts at index 2.
                   Assert.Equal(2, box(form).SelectionStart)

                   form.nextSrchButton.PerformClick()
                   Assert.Equal(second, form.calendar.SelectionStart)
                   ' The match on the extra page switches to that page's tab.
                   Assert.Equal("MyJournal:1", form.tabCtl.SelectedTab.Text)
                   Assert.Equal("needle", box(form).SelectedText)
                   ' The status label names the day the match was found on.
                   Assert.Equal("Date being searched: " & New BSTClassLibrary.JDate(second.Ticks).ToString(), form.searchedDate.Text)

                   Assert.Empty(messages)
                   form.nextSrchButton.PerformClick()
                   Ui.settle()
                   ' A third Next finds nothing after the later day and gives exactly one message.
                   Assert.Equal(New String() {"No more search results."}, messages)

                   ' Previous walks back to the first day.
                   form.prevSrchButton.PerformClick()
                   Assert.Equal(first, form.calendar.SelectionStart)
                   Assert.Equal("needle", box(form).SelectedText)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aWeekRangeStopsBeforeTheLaterDayAndAnEmptyPhraseDoesNothing()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim messages As List(Of String) = calendarWithThePhrase(form)
                   ' Range 1 is a week, so the day ten days on is beyond it.
                   form.searchRange.SelectedIndex = 1

                   form.nextSrchButton.PerformClick()
                   Assert.Equal(first, form.calendar.SelectionStart)
                   form.nextSrchButton.PerformClick()
                   Ui.settle()
                   Assert.Equal(New String() {"No more search results."}, messages)
                   ' After "No more search results." the calendar stays on the last match.
                   Assert.Equal(first, form.calendar.SelectionStart)

                   ' A phrase of blanks only searches nothing: no new message comes, so the count
                   ' stays 1.
                   form.searchText.Text = "  "
                   form.nextSrchButton.PerformClick()
                   form.hideSrchButton.PerformClick()
                   Assert.False(form.srchToolbar.Visible)
                   Assert.Equal(1, messages.Count)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aWordTypedOnAnotherDayIsFoundBeforeSaving()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   pickDay(form, first.AddMonths(-1))
                   type(form, "far away plum")
                   pickDay(form, first)
                   type(form, "today here")
                   form.SearchTopicToolStripMenuItem.PerformClick()
                   form.searchText.Text = "plum"
                   Dim messages As New List(Of String)
                   Ui.whenMessage(messages)

                   ' Previous from today searches back a month and finds the text typed there, not
                   ' yet saved.
                   form.prevSrchButton.PerformClick()
                   Assert.Empty(messages)
                   Assert.Equal(first.AddMonths(-1), form.calendar.SelectionStart)
                   Assert.Equal("plum", box(form).SelectedText)
                   form.prevSrchButton.PerformClick()
                   Ui.settle()
                   Assert.Equal(New String() {"No more search results."}, messages)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aSingleDocumentIsSearchedBothWays()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   newTablet(form, "Notes", "Single Document Tablet")
                   type(form, "needle one, needle two")
                   ' The caret is moved to the start so the first match is at 0.
                   box(form).Select(0, 0)
                   form.SearchTopicToolStripMenuItem.PerformClick()
                   form.searchText.Text = "needle"
                   Dim messages As New List(Of String)
                   Ui.whenMessage(messages)

                   form.nextSrchButton.PerformClick()
                   Assert.Equal(0, box(form).SelectionStart)
                   form.nextSrchButton.PerformClick()
                   ' "needle one, " is 12 characters, so the second match starts at index 12.
                   Assert.Equal(12, box(form).SelectionStart)
                   Assert.Equal("needle", box(form).SelectedText)
                   form.prevSrchButton.PerformClick()
                   Assert.Equal(0, box(form).SelectionStart)
                   Assert.Empty(messages)
                   ' Nothing comes before index 0, so this Previous gives the message.
                   form.prevSrchButton.PerformClick()
                   Ui.settle()
                   Assert.Equal(New String() {"No more search results."}, messages)
                   closeJournal(form)
               End Sub)
    End Sub

End Class
