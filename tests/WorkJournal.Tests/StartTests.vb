''' <summary>
''' Job 1 (Start) and job 17 (About).
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub withNoJournalOnlyNewOpenAndExitAreEnabled()
        Ui.run(Sub()
                   ' The default instance is shown directly, and settle lets queued events run
                   ' before the menu state is read.
                   Dim form As worksForm = My.Forms.worksForm
                   form.Show()
                   Ui.settle()

                   Assert.Equal("Work Journal", form.Text)
                   Dim enabled As New List(Of String)
                   ' Items are walked in a fixed order, so the enabled names come out in that
                   ' order and the assertion compares them as a sequence.
                   For Each item As ToolStripMenuItem In New ToolStripMenuItem() {
                           form.FileToolStripMenuItem, form.NewToolStripMenuItem, form.NewJournalToolStripMenuItem,
                           form.TopicToolStripMenuItem, form.OpenToolStripMenuItem, form.SaveToolStripMenuItem,
                           form.CloseToolStripMenuItem, form.ExitToolStripMenuItem, form.ViewToolStripMenuItem,
                           form.StatusBarToolStripMenuItem, form.JournalSettingsToolStripMenuItem,
                           form.ToolsToolStripMenuItem, form.SearchTopicToolStripMenuItem, form.DataImportItem,
                           form.InspectTabletDataToolStripMenuItem, form.HelpToolStripMenuItem, form.AboutToolStripMenuItem}
                       If item.Enabled Then
                           enabled.Add(item.Name)
                       End If
                   Next
                   ' With no journal open, Topic, Save, Close and every View, Tools and Help item
                   ' listed above must be disabled.
                   Assert.Equal(New String() {"FileToolStripMenuItem", "NewToolStripMenuItem", "NewJournalToolStripMenuItem",
                                              "OpenToolStripMenuItem", "ExitToolStripMenuItem"}, enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub aboutBoxOpensFromTheHelpMenuAndOkClosesIt()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   form.AboutToolStripMenuItem.PerformClick()
                   Ui.settle()
                   ' This assertion holds only if the Help menu shows the My.Forms default
                   ' instance, the same object checked here.
                   Dim about As AboutBoxWorksJournal = My.Forms.AboutBoxWorksJournal
                   Assert.True(about.Visible)
                   Assert.Equal("Work Journal", about.LabelProductName.Text)
                   about.OKButton.PerformClick()
                   ' Settling first lets the close that OK starts be processed before Visible is
                   ' read.
                   Ui.settle()
                   Assert.False(about.Visible)
                   closeJournal(form)
               End Sub)
    End Sub

End Class
