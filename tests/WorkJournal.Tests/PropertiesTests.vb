Imports journal.tablet

''' <summary>
''' journal.prop and topics.dat, through Properties and WJournal.
''' </summary>
Public Class PropertiesTests

    <Fact>
    Public Sub aSavedJournalComesBackWithItsTabletsAndShownTopics()
        Ui.run(AddressOf savedJournalComesBack)
    End Sub

    Private Sub savedJournalComesBack()
        Dim path As String = Ui.newFolder()
        Dim made As New WJournal(path)
        ' The tab names contain commas and colons so their round trip through the saved files is
        ' checked.
        made.createTablet(New TabletProperty("tbt1", "Work, a:b", "CalendarTopic", "wjf", "V2.0", path))
        made.createTablet(New TabletProperty("tbt2", "Notes: x,y", "Waterflow", "wjf", "V2.0", path))
        ' Only MyJournal and tbt2 are set as loaded topics; tbt1 exists but is not shown.
        made.setDisplayTopics(New ArrayList(New String() {"MyJournal", "tbt2"}))
        made.save()

        ' journal.prop is read back on its own, and a second WJournal is built from it.
        Dim props As New Properties(path, WJournal.JOURNAL_PROP_FILE)
        props.load()
        Dim opened As New WJournal(path, props)

        Assert.Equal("MyJournal", opened.getDefaultTopic().getProperty().getName())
        Dim tablets As PropertyCollection = opened.getExistentTopics()
        Assert.Equal("Work, a:b", CType(tablets("tbt1"), TabletProperty).getTabName())
        Assert.Equal("CalendarTopic", CType(tablets("tbt1"), TabletProperty).getTabletType())
        Assert.Equal("Notes: x,y", CType(tablets("tbt2"), TabletProperty).getTabName())
        Assert.Equal("Waterflow", CType(tablets("tbt2"), TabletProperty).getTabletType())
        ' The names are sorted, so their stored order does not matter.
        Assert.Equal(New String() {"MyJournal", "tbt2"}, opened.getLoadedTopicNames().Cast(Of String)().OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub aLineIsSplitAtItsFirstSeparatorAndAMissingFileIsEmpty()
        Dim path As String = Ui.newFolder()
        Dim props As New Properties(path, "journal.prop")
        ' With no journal.prop in the folder, load gives zero entries.
        props.load()
        Assert.Equal(0, props.Count)

        ' A line is split at its first "=" only, and a line with no "=" is dropped, leaving one
        ' entry.
        IO.File.WriteAllLines(IO.Path.Combine(path, "journal.prop"), New String() {"default=a,b=c", "no separator"})
        props.load()
        Assert.Equal("a,b=c", props.getProperty("default"))
        Assert.Equal(1, props.Count)
    End Sub

End Class
