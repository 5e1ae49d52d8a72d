''' <summary>
''' Jobs 6, 7, 9, 10, 11 and 13: tablets, their tabs and the editing tool bar.
''' </summary>
Public Class TabletTests

    <Fact>
    Public Sub newTabletsTakeTheNextIdsAndRefuseAnEmptyOrUsedName()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   ' My.Settings.tabletNumber holds the last number handed out, and ids are tbt
                   ' followed by five digits, so with last at 41 the two new tablets get tbt00042
                   ' and tbt00043.
                   Dim last As Integer = My.Settings.tabletNumber
                   newTablet(form, "Work", "Calendar Tablet")
                   newTablet(form, "Notes", "Single Document Tablet")
                   Assert.Equal(String.Format("tbt{0:00000}", last + 1), tabletId(form, "Work"))
                   Assert.Equal(String.Format("tbt{0:00000}", last + 2), tabletId(form, "Notes"))
                   ' The tablet kind picks the topic UI: a calendar tablet gets CalendarTopicUI
                   ' and a single document tablet gets WaterfallTopicUI.
                   Assert.IsType(Of CalendarTopicUI)(form.tuiManager.getTopicUI(tabletId(form, "Work")))
                   Assert.IsType(Of WaterfallTopicUI)(form.tuiManager.getTopicUI(tabletId(form, "Notes")))

                   ' A name in use is found also while the tab shows one of its pages.
                   showTab(form, tabletId(form, "Work"))
                   ' With an attachment shown, the tab text differs from the tablet name, as the
                   ' Diary:1 check further down shows.
                   form.AddAttachmentToolStripMenuItem.PerformClick()
                   Dim messages As New List(Of String)
                   ' A name of one space counts as empty.
                   newTablet(form, " ", "Calendar Tablet", messages:=messages)
                   newTablet(form, "Work", "Calendar Tablet", messages:=messages)
                   ' Each refused name gives one message and creates no tablet.
                   Assert.Equal(New String() {"Tablet Name cannot be empty", "Tablet name 'Work' already exists."}, messages)
                   ' The three tabs are MyJournal and the two new tablets.
                   Assert.Equal(3, form.tabCtl.TabCount)
                   ' Refused tablets do not advance the counter.
                   Assert.Equal(last + 2, My.Settings.tabletNumber)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub singleDocumentTextIsSavedToItsFileAndShownAfterReopening()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   newTablet(form, "Notes", "Single Document Tablet")
                   Dim id As String = tabletId(form, "Notes")
                   type(form, "one document")
                   save(form)
                   ' A single document tablet is saved under its id with the .swf extension.
                   Assert.True(IO.File.Exists(IO.Path.Combine(path, id & ".swf")))
                   closeJournal(form)

                   openFrom(form, path)
                   showTab(form, id)
                   Assert.Equal("one document", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aHiddenTabGoesToTheTabletListAndIsShownAgain()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   newTablet(form, "Work", "Calendar Tablet")
                   newTablet(form, "Notes", "Single Document Tablet")
                   Dim work As String = tabletId(form, "Work")

                   ' The first tab is never hidden.
                   showTab(form, "MyJournal")
                   ' Hide on MyJournal leaves all three tabs in place.
                   form.hide.PerformClick()
                   Assert.Equal(3, form.tabCtl.TabCount)

                   showTab(form, work)
                   form.hide.PerformClick()
                   ' The hidden tablet's page leaves the tab control, and its name goes to the
                   ' tablet list.
                   Assert.False(form.tabCtl.TabPages.ContainsKey(work))
                   Assert.Equal(New Object() {"Work"}, form.topiclist.Items.Cast(Of Object)())
                   save(form)
                   closeJournal(form)

                   openFrom(form, path)
                   ' After saving and reopening, the hidden tablet stays out of the tabs, and its
                   ' name is the list's text, ready for addtopic.
                   Assert.Equal(New String() {"MyJournal", "Notes"}, form.tabCtl.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
                   Assert.Equal("Work", form.topiclist.Text)
                   form.addtopic.PerformClick()
                   Ui.settle()
                   ' addtopic restores the tab under its id and empties the list, and the next
                   ' save writes the id into journal.prop.
                   Assert.True(form.tabCtl.TabPages.ContainsKey(work))
                   Assert.Equal(0, form.topiclist.Items.Count)
                   save(form)
                   Assert.Contains(work, IO.File.ReadAllText(IO.Path.Combine(path, "journal.prop")))
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aRenamedTabletKeepsItsNameAfterReopening()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   newTablet(form, "Work", "Calendar Tablet")
                   Dim work As String = tabletId(form, "Work")
                   ' The name holds a comma and a colon, and reopening must bring it back
                   ' unchanged.
                   rename(form, "Job, a:b")
                   showTab(form, "MyJournal")
                   rename(form, "Diary")
                   Assert.Equal("Diary", form.tabCtl.TabPages("MyJournal").Text)
                   ' Renamed while a page is shown, the tablet keeps that page and its main text.
                   type(form, "main text")
                   ' With a page shown the tab reads Diary:1, and renaming to the same name keeps
                   ' that suffix and the main text typed before.
                   form.AddAttachmentToolStripMenuItem.PerformClick()
                   rename(form, "Diary")
                   Assert.Equal("Diary:1", form.tabCtl.TabPages("MyJournal").Text)
                   save(form)
                   ' Selecting the first item of the page list brings back the main text.
                   form.pageListView.Items(0).Selected = True
                   Ui.settle()
                   Assert.Equal("main text", box(form).Text.TrimEnd())
                   closeJournal(form)

                   openFrom(form, path)
                   Assert.Equal("Diary", form.tabCtl.TabPages("MyJournal").Text)
                   Assert.Equal("Job, a:b", form.tabCtl.TabPages(work).Text)
                   closeJournal(form)
               End Sub)
    End Sub

    ''' <summary>
    ''' The answer is registered before the rename click because the dialog is modal and opens
    ''' during that click.
    ''' </summary>
    Private Sub rename(ByVal form As worksForm, ByVal name As String)
        Ui.whenShown(Of RenameForm)(Sub(d)
                                        d.nameTextbox.Text = name
                                        d.okbutton.PerformClick()
                                    End Sub)
        form.rename.PerformClick()
    End Sub

    <Fact>
    Public Sub toolBarFormatsTheSelectionAndFollowsItAndTheFontIsKept()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   ' Tomorrow is picked so that today's page stays empty for the font check after
                   ' reopening.
                   pickDay(form, Date.Today.AddDays(1))
                   type(form, "plain bold")
                   ' In "plain bold", start 6 with length 4 selects "bold", and start 0 with
                   ' length 5 later selects "plain".
                   box(form).Select(6, 4)
                   form.boldbutton.PerformClick()
                   form.italicbutton.PerformClick()
                   form.underlinebutton.PerformClick()
                   form.middlebutton.PerformClick()
                   Dim font As Font = box(form).SelectionFont
                   Assert.True(font.Bold AndAlso font.Italic AndAlso font.Underline)
                   Assert.Equal(HorizontalAlignment.Center, box(form).SelectionAlignment)

                   ' The tool bar follows the selection.
                   box(form).Select(0, 5)
                   ' Checked must follow each new selection: off for "plain", and on again for
                   ' "bold".
                   Assert.False(form.boldbutton.Checked)
                   box(form).Select(6, 4)
                   Assert.True(form.boldbutton.Checked)

                   ' Choosing 20 in the combo resizes the selection, and once saved it is written
                   ' as fontsize=20 in journal.prop.
                   form.fontsize.SelectedItem = "20"
                   Assert.Equal(20, box(form).SelectionFont.SizeInPoints)
                   save(form)
                   Assert.Contains("fontsize=20", IO.File.ReadAllLines(IO.Path.Combine(path, "journal.prop")))
                   closeJournal(form)

                   ' Today's page is empty, so the kept font is the one shown.
                   form.fontsize.SelectedItem = "8"
                   openFrom(form, path)
                   Assert.Equal("20", form.fontsize.Text)
                   Assert.Equal(20, form.tuiManager.getSelectedFont().SizeInPoints)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub statusBarIsHiddenAndShownFromTheViewMenu()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   Assert.True(form.jStatusStrip.Visible)
                   ' The status strip shows the journal's path.
                   Assert.Equal(path, form.journalPathStatus.Text)
                   ' Each click of the menu item flips the strip's visibility.
                   form.StatusBarToolStripMenuItem.PerformClick()
                   Assert.False(form.jStatusStrip.Visible)
                   form.StatusBarToolStripMenuItem.PerformClick()
                   Assert.True(form.jStatusStrip.Visible)
                   closeJournal(form)
               End Sub)
    End Sub

End Class
