Imports System.IO

''' <summary>
''' Jobs 2, 3, 4, 5 and 8: journals made, written and opened again.
''' </summary>
Public Class JournalTests

    <Fact>
    Public Sub newJournalOpensMyJournalOnTodayAndWritesItsFiles()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   ' The folder exists but is empty, so no replace question is asked.
                   newJournal(form, path)

                   Assert.Equal("MyJournal", form.tabCtl.SelectedTab.Text)
                   Assert.Equal(Date.Today, form.calendar.SelectionStart)
                   ' A new journal writes these three files at once, before anything is typed.
                   For Each file As String In New String() {"journal.prop", "topics.dat", "MyJournal.idx"}
                       Assert.True(IO.File.Exists(IO.Path.Combine(path, file)), file)
                   Next
                   ' The new journal's path becomes the first entry in the saved journal list.
                   Assert.Equal(path, My.Settings.journalList(0))
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub newJournalRefusesAMissingFolderAndAsksBeforeReplacingAJournal()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim messages As New List(Of String)
                   ' The "none" folder under a new folder is never created.
                   Dim missing As String = IO.Path.Combine(Ui.newFolder(), "none")
                   newJournal(form, missing, messages)
                   Assert.Equal(New String() {"Directory " & missing & " not exist."}, messages)
                   ' Save stays disabled because no journal was opened.
                   Assert.False(form.SaveToolStripMenuItem.Enabled)

                   Dim path As String = Ui.newFolder()
                   ' A journal.prop already present makes the folder count as a journal, so the
                   ' replace question is shown with this path.
                   IO.File.WriteAllText(IO.Path.Combine(path, "journal.prop"), "fontsize=14" & vbLf)
                   Dim asked As Boolean = False
                   Ui.whenShown(Of OKCancelDialog)(Sub(d)
                                                      asked = d.directory.Text.Equals(path)
                                                      d.Cancel_Button.PerformClick()
                                                  End Sub)
                   newJournal(form, path)
                   Assert.True(asked)
                   Assert.False(form.SaveToolStripMenuItem.Enabled)
                   ' Cancelling leaves the existing journal.prop byte for byte as it was.
                   Assert.Equal("fontsize=14" & vbLf, IO.File.ReadAllText(IO.Path.Combine(path, "journal.prop")))
               End Sub)
    End Sub

    <Fact>
    Public Sub eachDayKeepsItsTextAndIsBoldAfterSaveAndReopening()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   ' The other day is always in today's month: yesterday, or the 2nd when today is
                   ' the 1st.
                   Dim other As Date = If(Date.Today.Day > 1, Date.Today.AddDays(-1), Date.Today.AddDays(1))
                   newJournal(form, path)
                   type(form, "first day")
                   pickDay(form, other)
                   ' A day with nothing written shows an empty box.
                   Assert.Equal("", box(form).Text)
                   type(form, "other day")
                   pickDay(form, Date.Today)
                   Assert.Equal("first day", box(form).Text.TrimEnd())
                   ' Every day holding text is bolded on the calendar.
                   Assert.Contains(Date.Today, form.calendar.BoldedDates)
                   Assert.Contains(other, form.calendar.BoldedDates)
                   save(form)
                   Assert.True(IO.File.Exists(IO.Path.Combine(path, "MyJournal.wjf")))
                   closeJournal(form)

                   ' Opened again from the recent entry under Journal.
                   Dim recent As ToolStripItem = form.FileToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.Equals(path))
                   recent.PerformClick()
                   Ui.settle()
                   Assert.Equal("first day", box(form).Text.TrimEnd())
                   pickDay(form, other)
                   Assert.Equal("other day", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub extraPagesAreSwitchedAndComeBackAfterReopening()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   type(form, "main text")
                   form.AddAttachmentToolStripMenuItem.PerformClick()
                   Ui.settle()
                   ' The first extra page shows on the tab as the tablet name followed by ":1".
                   Assert.Equal("MyJournal:1", form.tabCtl.SelectedTab.Text)
                   Assert.Equal(New String() {"Main Page", "Page 1"}, form.pageListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                   type(form, "page text")

                   form.pageListView.Items(0).Selected = True
                   Ui.settle()
                   Assert.Equal("main text", box(form).Text.TrimEnd())
                   closeJournal(form)

                   save(form)
                   closeJournal(form)

                   openFrom(form, path)
                   ' The tab's context menu lists the pages of the day.
                   form.pageMenu.Show(form.tabCtl, 0, 0)
                   Assert.Equal("Page 1", form.pageMenu.Items("attachment 1").Text)
                   form.pageMenu.Close()
                   ' Item 1 in the page list is Page 1, after the main page.
                   form.pageListView.Items(1).Selected = True
                   Ui.settle()
                   Assert.Equal("page text", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub exitSavesTheOpenJournalAndAFailingLoadIsReported()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   type(form, "kept on exit")
                   ' The window stays, as the other tests share it.
                   Dim closing As FormClosingEventHandler = Sub(sender, e) e.Cancel = True
                   AddHandler form.FormClosing, closing
                   form.ExitToolStripMenuItem.PerformClick()
                   RemoveHandler form.FormClosing, closing
                   ' Exit wrote the typed text to MyJournal.wjf before the close was cancelled.
                   Assert.Contains("kept on exit", IO.File.ReadAllText(IO.Path.Combine(path, "MyJournal.wjf")))
                   closeJournal(form)

                   Dim broken As String = Ui.newFolder()
                   ' This folder holds only a topics.dat with this one line; opening it must give
                   ' the single error message below.
                   IO.File.WriteAllText(IO.Path.Combine(broken, "topics.dat"), "tbt1:CalendarTopic,a,wjf,V2.0,x,maybe" & vbLf)
                   Dim messages As New List(Of String)
                   openFrom(form, broken, messages:=messages)
                   Assert.Equal(New String() {"Error in loading journal from " & broken}, messages)
               End Sub)
    End Sub

End Class
