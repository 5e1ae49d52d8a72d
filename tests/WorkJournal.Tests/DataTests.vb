Imports BSTClassLibrary
Imports journal.index
Imports journal.record
Imports journal.tablet
Imports journal.tablet.extra

''' <summary>
''' Jobs 18 to 21: importing and inspecting tablet data, older index layouts, a rebuilt index.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' Writes name.wjf as the older program did: after one zero byte, each record's RTF in whole
    ''' blocks of 1024 bytes, its last block ending in zeros. Gives each record's block range.
    ''' </summary>
    Private Function legacyWjf(ByVal dir As String, ByVal name As String, ByVal ParamArray texts As String()) As List(Of Integer())
        ' Each entry is a triple of first block, last block (inclusive) and RTF byte length, in
        ' the order of texts, so entry i is what olderIndex writes for days(i) as pStart, pEnd and
        ' pLength.
        Dim blocks As New List(Of Integer())
        Using file As New IO.FileStream(IO.Path.Combine(dir, name & ".wjf"), IO.FileMode.Create)
            ' This single zero byte comes before everything else, so block 0 starts at file offset
            ' 1 and block n at 1 + n * 1024.
            file.WriteByte(0)
            Dim block As Integer = 0
            For Each entry As String In texts
                ' The entry is wrapped in a minimal RTF document and encoded as ASCII, so the byte
                ' length equals the character count.
                Dim rtf As Byte() = Text.Encoding.ASCII.GetBytes("{\rtf1\ansi\ansicpg1252 " & entry & "\par}")
                ' Blocks = (length + 16) \ 1024 + 1, so at least 17 zero bytes always follow the
                ' RTF. A 40-byte RTF gives 56 \ 1024 + 1 = 1 block, a 1007-byte one still 1 block
                ' with 17 zeros left, and a 1008-byte one gives 2 blocks.
                Dim count As Integer = (rtf.Length + 16) \ 1024 + 1
                ' A VB array is declared by its upper bound, so this holds exactly count * 1024
                ' bytes, all zero until the RTF is copied over the start.
                Dim padded(count * 1024 - 1) As Byte
                rtf.CopyTo(padded, 0)
                file.Write(padded, 0, padded.Length)
                ' The end block is inclusive: a one-block record at block 0 is {0, 0, length}.
                blocks.Add(New Integer() {block, block + count - 1, rtf.Length})
                ' The next record starts on the next whole block; no two records share a block.
                block += count
            Next
        End Using
        Return blocks
    End Function

    ''' <summary>
    ''' Writes name.idx in the V0.99 layout (date and block range) or the V1.0 one (with the length).
    ''' </summary>
    Private Sub olderIndex(ByVal dir As String, ByVal name As String, ByVal version As String, ByVal days As Date(), ByVal blocks As List(Of Integer()))
        ' FreeFile hands out an unused file number for the Visual Basic file functions used below.
        Dim file As Integer = FreeFile()
        ' Only the exact string "V0.99" picks the older layout; any other version string writes
        ' the V1.0 one.
        If version.Equals("V0.99") Then
            ' Random mode with the structure's Len as record length, so each FilePut fills one
            ' fixed-size slot.
            FileOpen(file, IO.Path.Combine(dir, name & ".idx"), OpenMode.Random, OpenAccess.Write, , Len(New vbmod.RecordIndex_V_0_99))
            For i As Integer = 0 To days.Length - 1
                Dim rec As New vbmod.RecordIndex_V_0_99 With {.pDate = days(i), .pStart = blocks(i)(0), .pEnd = blocks(i)(1)}
                ' Random-access record numbers start at 1, hence i + 1 for days(i).
                FilePut(file, rec, i + 1)
            Next
        Else
            FileOpen(file, IO.Path.Combine(dir, name & ".idx"), OpenMode.Random, OpenAccess.Write, , Len(New vbmod.RecordIndex_V_1_0))
            For i As Integer = 0 To days.Length - 1
                ' The V1.0 layout adds pLength, the unpadded RTF length kept as the third element
                ' of each block triple.
                Dim rec As New vbmod.RecordIndex_V_1_0 With {.pDate = days(i), .pStart = blocks(i)(0), .pEnd = blocks(i)(1), .pLength = blocks(i)(2)}
                FilePut(file, rec, i + 1)
            Next
        End If
        ' The file is closed before any tablet tries to read the index.
        FileClose(file)
    End Sub

    ''' <summary>
    ''' Fetches the stored bytes of the day's record and parses them as RTF through a RichTextBox,
    ''' so tests compare plain text; TrimEnd drops the trailing paragraph break.
    ''' </summary>
    Private Function textOf(ByVal tablet As CalTablet, ByVal day As Date) As String
        Dim rtb As New RichTextBox()
        ' The record is looked up by a JDate built from the Date's ticks.
        rtb.LoadFile(New IO.MemoryStream(CType(tablet.getRecord(New JDate(day.Ticks)).getContent(), Byte())), RichTextBoxStreamType.RichText)
        Return rtb.Text.TrimEnd()
    End Function

    ''' <summary>
    ''' Tools > Import Tablet Data with the file given as Browse gives it.
    ''' </summary>
    Private Sub import(ByVal form As worksForm, ByVal file As String, ByVal withIndex As Boolean, ByVal fixDate As String)
        ' Registered before the menu click below, which is what brings up the DataImport dialog
        ' that this fills and confirms.
        Ui.whenShown(Of DataImport)(Sub(d)
                                        d.filepath.Text = file
                                        d.hasIndex.Checked = withIndex
                                        ' An empty fix date goes with an indexed file; without an
                                        ' index the fix date gives the day the recovered records
                                        ' end on.
                                        d.FixDate.Text = fixDate
                                        d.OK_Button.PerformClick()
                                    End Sub)
        ' The import runs on a worker's thread; as .NET does under a debugger, Mono then refuses
        ' that thread's use of the window.
        Control.CheckForIllegalCrossThreadCalls = True
        ' The import finishes in the background, so the loop keeps the window pumping messages
        ' until DataImporter is no longer busy and only then lets the test check results.
        form.DataImportItem.PerformClick()
        While form.DataImporter.IsBusy
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub importFillsOnlyEmptyDaysFromAnIndexedTabletOrRecoversAFileOntoDaysEndingOnTheFixDate()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   type(form, "mine")
                   Dim other As String = Ui.newFolder()
                   Dim days As Date() = {Date.Today, Date.Today.AddDays(-3)}
                   ' Other.wjf gets a V1.0 index placing "theirs today" on today and "theirs
                   ' before" three days earlier.
                   olderIndex(other, "Other", "V1.0", days, legacyWjf(other, "Other", "theirs today", "theirs before"))
                   Dim lost As String = Ui.newFolder()
                   ' Lost.wjf has no index, so its records must be recovered from the blocks
                   ' alone.
                   legacyWjf(lost, "Lost", "lost one", "lost two")

                   ' Today already holds "mine", so only the earlier day is expected to take the
                   ' imported text.
                   import(form, IO.Path.Combine(other, "Other.wjf"), True, "")
                   Dim messages As New List(Of String)
                   Ui.whenMessage(messages)
                   ' Month 13 and day 45 make the fix date invalid; only the message is expected,
                   ' and the import is run again below with a real date.
                   import(form, IO.Path.Combine(lost, "Lost.wjf"), False, "2020-13-45")
                   Assert.Equal(New String() {"Fix date '2020-13-45' is not a date."}, messages)
                   ' The two lost records land on consecutive days ending on 10 March: "lost two"
                   ' on the 10th and "lost one" on the 9th.
                   import(form, IO.Path.Combine(lost, "Lost.wjf"), False, "2020-03-10")

                   ' Imported records are read from the tablet itself, not from the text box.
                   Dim tablet As CalTablet = CType(form.tuiManager.getSelectedTopicUI().getJournalTopic(), CalTablet)
                   Assert.Equal("theirs before", textOf(tablet, days(1)))
                   Assert.Equal("lost one", textOf(tablet, New Date(2020, 3, 9)))
                   Assert.Equal("lost two", textOf(tablet, New Date(2020, 3, 10)))
                   ' Leaving today and coming back reloads its box, showing that "mine" was not
                   ' overwritten by the import.
                   pickDay(form, days(1))
                   pickDay(form, Date.Today)
                   Assert.Equal("mine", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub inspectionListsEachRecordAndPageFrom2000On()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   newJournal(form, Ui.newFolder())
                   type(form, "today")
                   ' Adds an extra page to today, which gets the text "a page".
                   form.AddAttachmentToolStripMenuItem.PerformClick()
                   type(form, "a page")
                   pickDay(form, New Date(2001, 2, 3))
                   type(form, "in 2001")
                   ' 1999-12-31 is written but is expected in neither log, as inspection starts at
                   ' the year 2000.
                   pickDay(form, New Date(1999, 12, 31))
                   type(form, "before")
                   save(form)

                   Dim good As String = Nothing, bad As String = Nothing
                   ' The dialog is read and then closed, so the menu click below can return.
                   Ui.whenShown(Of DataInspection)(Sub(d)
                                                       d.checkindex.PerformClick()
                                                       good = d.goodrecordlog.Text
                                                       bad = d.badrecordlog.Text
                                                       d.Close()
                                                   End Sub)
                   form.InspectTabletDataToolStripMenuItem.PerformClick()
                   Dim today As String = New JDate(Date.Today.Ticks).ToString()
                   ' Expected order: today's extra page (marked "(1)"), today's main page, then
                   ' 2001-2-3; JDate prints months and days without leading zeros.
                   Assert.Equal(New String() {today & " (1) ok", today & " ok", "2001-2-3 ok"}, good.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
                   Assert.Equal("", bad)

                   ' A single-document tablet has no days to inspect.
                   newTablet(form, "Notes", "Single Document Tablet")
                   ' For a single-document tablet only the click's return is checked; no dialog
                   ' handler is set up.
                   form.InspectTabletDataToolStripMenuItem.PerformClick()
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub olderIndexLayoutsOpenAndAreSavedInTheCurrentOne()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   Dim days As Date() = {Date.Today}
                   olderIndex(path, "MyJournal", "V0.99", days, legacyWjf(path, "MyJournal", "from 0.99"))
                   olderIndex(path, "tbt1", "V1.0", days, legacyWjf(path, "tbt1", "from 1.0"))
                   ' journal.prop names MyJournal as the default tablet in V0.99 and loads tbt1;
                   ' topics.dat describes tbt1 as a V1.0 calendar tablet in the same folder.
                   IO.File.WriteAllLines(IO.Path.Combine(path, "journal.prop"), New String() {"default=MyJournal,MyJournal,wjf,V0.99", "loadedtopics=tbt1"})
                   IO.File.WriteAllLines(IO.Path.Combine(path, "topics.dat"), New String() {"tbt1:CalendarTopic,Older,wjf,V1.0," & path & ",False"})

                   ' Opening shows the default MyJournal tab on today.
                   openFrom(form, path)
                   ' A V0.99 record is read in whole blocks; Mono's RTF reader keeps the zeros after it.
                   Assert.Equal("from 0.99", box(form).Text.TrimEnd(ChrW(0), ChrW(10)))
                   ' The older tbt1 tab opens too, on the same day.
                   showTab(form, "tbt1")
                   Assert.Equal("from 1.0", box(form).Text.TrimEnd())
                   ' Close saves the journal once.
                   closeJournal(form)
                   ' After closing, both property files carry V2.0 and MyJournal.idx is a whole
                   ' number of current RecordIndex slots.
                   Assert.Contains("default=MyJournal,MyJournal,wjf,V2.0", IO.File.ReadAllLines(IO.Path.Combine(path, "journal.prop")))
                   Assert.Contains(",V2.0,", IO.File.ReadAllText(IO.Path.Combine(path, "topics.dat")))
                   Assert.Equal(0, New IO.FileInfo(IO.Path.Combine(path, "MyJournal.idx")).Length Mod Len(New vbmod.RecordIndex))

                   ' Opening again, now from the V2.0 files, must give back the same texts.
                   openFrom(form, path)
                   ' A V0.99 record is read in whole blocks; Mono's RTF reader keeps the zeros after it.
                   Assert.Equal("from 0.99", box(form).Text.TrimEnd(ChrW(0), ChrW(10)))
                   showTab(form, "tbt1")
                   Assert.Equal("from 1.0", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub restoreIndexRebuildsTheIndexFromTheRecordFile()
        Ui.run(Sub()
                   Dim dir As String = Ui.newFolder()
                   ' Old.wjf holds two records and has no index file.
                   legacyWjf(dir, "Old", "first", "second")
                   Dim prop As New TabletProperty("Old", "Old", "CalendarTopic", "wjf", "V2.0", dir)
                   Dim broken As New BrokenCalTablet(New WjfRecordFile(dir, "Old"))
                   ' The index is rebuilt from the record file alone, placing its records on
                   ' consecutive days from 1 January 2020.
                   broken.restoreIndex(New TabletIndex("Old", New vbmod.VBIndexFile(prop)), New JDate(2020, 1, 1))

                   ' A tablet made afresh through the factory reads the rebuilt index when loaded.
                   Dim tablet As CalTablet = CType(vbmod.TabletFactory.createTablet(prop), CalTablet)
                   tablet.load()
                   Assert.Equal("first", textOf(tablet, New Date(2020, 1, 1)))
                   Assert.Equal("second", textOf(tablet, New Date(2020, 1, 2)))
               End Sub)
    End Sub

End Class
