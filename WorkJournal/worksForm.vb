Imports System.IO
Imports System.Net
Imports BSTClassLibrary
Imports journal.tablet
Imports journal.tablet.extra

''' <summary>
''' Main window: it builds the UI and tablet managers once, moves between having no journal open
''' (INACTIVE) and having one open (ACTIVE while activating, then RUNNING), and forwards menu,
''' toolbar and tab events through tuiManager to the selected tablet's TopicUI.
''' </summary>
Public Class worksForm

    ''' <summary>
    ''' The states are ordered, so handlers compare against them: &gt;= ACTIVE means a journal is
    ''' open, and &gt; ACTIVE means doActivate has finished. Handlers that test &gt; ACTIVE
    ''' therefore ignore events raised while doActivate is still running.
    ''' </summary>
    Public Const INACTIVE As Integer = 0
    Public Const ACTIVE As Integer = 1
    Public Const RUNNING As Integer = 2

    Private Const NULL_PWD As String = "______"
    ''' <summary>
    ''' Nothing while no journal is open: doInitialize sets it and doClose clears it, so several
    ''' handlers check state before using it.
    ''' </summary>
    Private journal As WJournal
    Public tuiManager As TopicUIManager
    Private uiManager As UIManager
    Private searchToolbar As SearchToolbar
    '------------importer fields-----------------
    Private worksSetting As JournalUserSetting
    Private state As Integer = INACTIVE
    Private imported As Boolean
    ''' <summary>
    ''' DataImportItem_Click sets these just before the background import starts, and ImportData
    ''' reads them on the worker thread; tablet is the calendar tablet that receives the imported
    ''' days.
    ''' </summary>
    Public datafile As String
    Public fixDate As DateTime
    Public hasIndex As Boolean
    Public tablet As JournalTablet

    ''' <summary>
    ''' Builds the managers in dependency order: tuiManager takes uiManager's style bar,
    ''' searchToolbar takes both, and both are registered as listeners so tuiManager can notify
    ''' them. The form then starts in the no-journal state.
    ''' </summary>
    Private Sub worksForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        worksSetting = New JournalUserSetting


        uiManager = New UIManager(toolbar, menuStrip, jStatusStrip)
        tuiManager = New TopicUIManager(tabCtl, calendar, pageListView, uiManager.getStyleBar())
        searchToolbar = New SearchToolbar(srchToolbar, tuiManager, uiManager)
        tuiManager.addListener(uiManager)
        tuiManager.addListener(searchToolbar)
        ' TopicForm uses the manager to reject a new tablet whose trimmed name matches an existing
        ' display name.
        TopicForm.setTuiManager(tuiManager)

        ' setTabCtlSize reads only controls, so it needs no journal and can run before
        ' doInactivate.
        setTabCtlSize()
        doInactivate()

        ' UriParser.Register throws if the scheme is already registered, so the call stays in
        ' Load, which runs once for the form.
        UriParser.Register(New DocUriParser(), DocUriParser.SCHEME_NAME, DocUriParser.DEF_PORT)

    End Sub
    ''' <summary>
    ''' Creates the WJournal for path and hands it to tuiManager. For an existing journal it reads
    ''' journal.prop first, and when security is "enabled" it requires a login; a failed login
    ''' returns False before journal is replaced. A new journal gets WJournal(path) with no
    ''' properties, and that path returns True.
    ''' </summary>
    Private Function doInitialize(ByRef path As String, ByVal created As Boolean) As Boolean
        If Not created Then

            Dim prop As New Properties(path, "journal.prop")
            prop.load()
            ' A missing key, or any value other than "enabled", skips the login.
            Dim temp As String = prop.getProperty("security")

            If temp = "enabled" Then
                Dim loginDlg As New LoginForm(prop.getProperty("passwordhash"))
                loginDlg.ShowDialog()

                If Not loginDlg.isAuthenticated Then
                    MessageBox.Show("User authentication failed.")
                    Return False
                End If

                'Here we get the unhashed text version of the password from the user for future
                'use.

                prop.setProperty("passwordtext", loginDlg.getPassword())
            End If

            ' prop, with passwordtext added after a successful login, becomes the journal's
            ' property set.
            Me.journal = New WJournal(path, prop)
        Else
            Me.journal = New WJournal(path)
        End If

        tuiManager.setJournal(journal)
        ' The update-check timer starts only once a journal is open; its tick also exits while
        ' state < ACTIVE.
        VersionChecker.Enabled = True
        Return True

    End Function
    ''' <summary>
    ''' closeJournal saves and sets state INACTIVE before calling this. The managers are reset while
    ''' journal still exists, and then the journal is closed and dropped.
    ''' </summary>
    Private Sub doClose()

        tuiManager.reset()
        uiManager.reset()

        journal.close()
        journal = Nothing
    End Sub

    Private Sub doActivate()
        ' state stays ACTIVE during the steps below, so events they raise pass >= ACTIVE checks
        ' (calendar.SetDate reaches calendar_DateChanged). Handlers testing > ACTIVE stay idle
        ' until RUNNING is set at the end.
        state = ACTIVE
        tuiManager.setEnable(True)
        uiManager.setEnable(True)
        uiManager.setMenuState(state)
        ' Needs the journal set by doInitialize; the status bar shows its folder.
        uiManager.setStatusBar(True, journal.getPath())
        ' saveAll passes the same properties object to uiManager.setProperties, the reverse step.
        uiManager.getProperties(journal.getProperties())

        calendar.SetDate(Date.Today)

        searchToolbar.setEnable(True)
        ' The recent-journals list is disabled while a journal is open; doInactivate enables it
        ' again.
        uiManager.enableJournalList(False)
        tuiManager.setSelectedFont(uiManager.getSelectedFont())


        '-------------Initialize the journal setting form with
        ' journal information (journalpath/password etc.)
        TopicProperty.setJournal(journal)
        TopicProperty.setTuiManager(tuiManager)

        state = RUNNING
    End Sub

    ''' <summary>
    ''' Puts the window in the no-journal state without touching journal, so Load can call it before
    ''' any journal exists. The recent-journals menu is rebuilt from worksSetting on every call, so
    ''' a journal recorded by saveJournalList appears after closing.
    ''' </summary>
    Private Sub doInactivate()
        state = INACTIVE
        uiManager.setEnable(False)

        uiManager.setMenuState(state)
        uiManager.setStatusBar(False, "")
        uiManager.addJournalMenuList(worksSetting.getJournalList())
        searchToolbar.setEnable(False)
        tuiManager.setEnable(False)
        uiManager.enableJournalList(True)
    End Sub

    ''' <summary>
    ''' Fits the tab control to the right of the calendar and the page list below it. height sums
    ''' the bars that are visible: with menuStrip 24, srchToolbar 25, toolbar 25 and
    ''' journalPathStatus 22, height is 96. On an 800 by 600 form with a 230-wide calendar, the tab
    ''' control then gets x 232, width 560 and height 464. It is called again whenever a bar is
    ''' shown or hidden.
    ''' </summary>
    Private Sub setTabCtlSize()

        Dim height As Integer = menuStrip.Height

        If srchToolbar.Visible Then
            height = height + srchToolbar.Height
        End If
        If toolbar.Visible Then
            height = height + toolbar.Height
        End If
        If journalPathStatus.Visible Then
            height = height + journalPathStatus.Height
        End If

        tabCtl.Visible = False

        tabCtl.SetBounds(2 + calendar.Width, 50, Me.Size.Width - 10 - calendar.Width, Me.Size.Height - 40 - height)
        tabCtl.Visible = True
        pageListView.Visible = False
        ' The page list starts 2 pixels under the calendar and takes the remaining height: in the
        ' same example, 600 - 42 - 96 - calendar.Height.
        pageListView.SetBounds(calendar.Left, 2 + calendar.Bottom, calendar.Width, Me.Size.Height - 42 - height - calendar.Height)
        pageListView.Visible = True
    End Sub

    Private Sub worksForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        setTabCtlSize()
    End Sub

    ''' <summary>
    ''' Deselected fires before Selected, and tuiManager switches topic only in tabCtl_Selected, so
    ''' getSelectedTopicUI still gives the tab being left. Its editor text is copied into its topic
    ''' before the switch.
    ''' </summary>
    Private Sub tabCtl_Deselected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabCtl.Deselected


        Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()

        If Not IsNothing(topicUI) Then
            topicUI.updateTopicFromUI()
        End If
    End Sub

    Private Sub tabCtl_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabCtl.Selected

        ' Tab page names are topic names (addNewTablet selects with prop.getName()), so the name
        ' finds the TopicUI. Pages unknown to tuiManager and events while no journal is open are
        ' ignored.
        If state >= ACTIVE AndAlso Not IsNothing(tuiManager.getTopicUI(e.TabPage.Name)) Then
            tuiManager.changeSelectedTopic(e.TabPage.Name)
            tuiManager.initSelectedTopic()


            ' The style bar follows the doc type of the tablet just selected.
            Dim prop As TabletProperty = tuiManager.getSelectedTopicUI().getProperty()
            uiManager.getStyleBar().setStyle(prop.getDocType())

        End If

    End Sub

    Private Sub tabCtl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCtl.SizeChanged
        ' setTabCtlSize also runs while no journal is open, so the text boxes are resized only
        ' when one is open.
        If state >= ACTIVE Then
            tuiManager.validateAllBoxSize()
        End If
    End Sub
    Private Function getSelectedFont() As Drawing.Font
        Return uiManager.getSelectedFont()
    End Function

    ''' <summary>
    ''' The journal gets the tablet before a tab is added for it, and the new tab then becomes the
    ''' selected topic.
    ''' </summary>
    Private Sub addNewTablet(ByRef prop As TabletProperty)
        journal.createTablet(prop)
        tuiManager.addTab(prop)
        tuiManager.changeSelectedTopic(prop.getName())
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click


        ' journal is Nothing when no journal is open, so saving is skipped then; otherwise edits
        ' are written before the window closes.
        If state >= ACTIVE Then
            saveAll()
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves first, then sets state INACTIVE so state-checking handlers stop before doClose drops
    ''' the journal.
    ''' </summary>
    Private Sub closeJournal()
        saveAll()
        doInactivate()
        doClose()

    End Sub
    ''' <summary>
    ''' Called after NewJournalToolStripMenuItem_Click has confirmed the folder. doInitialize
    ''' returns True on the created path, so its result is not checked here, and the caller runs
    ''' saveAll afterwards to write the new journal.
    ''' </summary>
    Private Sub createJournal(ByVal path As String)

        doInitialize(path, True)
        doActivate()

        ' The default calendar tablet has name and display name "MyJournal", type "CalendarTopic",
        ' doc type "wjf" and version "V1.0", and it is kept in the journal folder; tablets added
        ' later through TopicForm get "V2.0".
        Dim calendarProperty As TabletProperty = New TabletProperty("MyJournal", "MyJournal", "CalendarTopic", "wjf", "V1.0", path)
        '---------=== BE CAREFUL =====----------If I reverse these two lines
        'then it messes up the topics toolbar!

        journal.getDefaultTopic()
        tuiManager.addTab(calendarProperty)

        tuiManager.initSelectedTopic()

        'Calendar topic is not created, but it is loaded from the journal.prop file.

        'Reset tabConrol size such that it wou't hide 
        'sub controls (toolbar, disp-topic toolbar and search toolbar).

        setTabCtlSize()
    End Sub

    ''' <summary>
    ''' Opens the journal in path. A failed login returns False and changes nothing, and exceptions
    ''' pass to OpenToolStripMenuItem_Click. The default calendar tablet's tab is added first,
    ''' making it tab 0, which hide_Click refuses to hide; the other loaded tablets follow in
    ''' getLoadedTopicNames order.
    ''' </summary>
    Public Function loadJournal(ByRef path As String) As Boolean

        If Not doInitialize(path, False) Then
            Return False
        End If

        doActivate()

        'Let WJournal load topic list from journal.prop file, and later we can add them to the topics
        'available combobox
        uiManager.initTopicList(journal.getExistentTopics().Values)

        '-------This block of code is very important because of style selection bar
        'Style selection bar only change if there is such a calendar tablet.
        Dim calendarTablet As JournalTablet = journal.getDefaultTopic()

        tuiManager.addTab(calendarTablet.getProperty)
        ' The style bar starts on the default tablet's doc type, matching tab 0.
        uiManager.getStyleBar.setStyle(calendarTablet.getDocType())

        'The tablet whichis to load.
        Dim topicStr As String

        For Each topicStr In journal.getLoadedTopicNames()

            ' Comparing by name keeps the default tablet from getting a second tab when it also
            ' appears in the loaded list.
            If Not calendarTablet.getProperty.getName().Equals(topicStr) Then
                tuiManager.addTab(journal.getTopic(topicStr).getProperty)
            End If
        Next

        tuiManager.initSelectedTopic()

        'This is very important, because when tuiManger.initSelectedTopic() was called
        'The topic page may not be created and then setTabCtlSize () doesnot work for it.
        setTabCtlSize()

        Return True
    End Function

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        saveAll()

    End Sub
    ''' <summary>
    ''' Each TopicUI writes its tablet, the UI settings go back into the journal's properties, and
    ''' the names of the tabs now shown are stored before journal.save writes everything. Requires
    ''' an open journal.
    ''' </summary>
    Private Sub saveAll()

        Dim topicUI As TopicUI
        For Each topicUI In tuiManager.getTopics()
            topicUI.saveTopic()
        Next
        uiManager.setProperties(journal.getProperties())
        journal.setDisplayTopics(tuiManager.getTopicNames())
        journal.save()
    End Sub

    ''' <summary>
    ''' The chosen folder is added to the recent-journals list only when loadJournal returns True. A
    ''' failed login has already shown its own message, and any exception shows the path instead.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        Dim openDialog As OpenJournal
        openDialog = New OpenJournal

        Dim result As DialogResult = openDialog.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then


            Dim path As String = openDialog.path.Text
            openDialog.path.Text = ""

            Try
                If loadJournal(path) Then
                    worksSetting.saveJournalList(journal)
                End If
            Catch
                MessageBox.Show("Error in loading journal from " + path)
                Exit Sub
            End Try


        End If
    End Sub
    ''' <summary>
    ''' Assumes a selected topic UI; hide_Click calls this only when a tab after the first is
    ''' selected.
    ''' </summary>
    Private Sub saveSelectedTopic()
        Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()
        topicUI.updateTopicFromUI()
    End Sub
    ''' <summary>
    ''' Only a calendar tablet's page depends on the date, so other tablet UIs ignore calendar
    ''' changes. Runs from state ACTIVE on, so the SetDate in doActivate reaches it.
    ''' </summary>
    Private Sub calendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calendar.DateChanged

        If state >= ACTIVE Then
            Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()
            If TypeOf (topicUI) Is CalendarTopicUI Then

                Dim calTopicUI As CalendarTopicUI = topicUI
                calTopicUI.handleDateChange()

            End If
        End If
    End Sub

    Private Function getSelectedTablet() As JournalTablet
        Dim topic As String = tuiManager.getSelectedTopic()
        Return journal.getTopic(topic)

    End Function

    ''' <summary>
    ''' prop is the tablet chosen in uiManager's topic list, which loadJournal fills through
    ''' initTopicList, or Nothing when none is chosen; that tablet gets a tab and becomes the
    ''' selected topic.
    ''' </summary>
    Private Sub addtopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addtopic.Click

        'focus on the selected topic
        Dim prop As TabletProperty = uiManager.getSelectedTopic()
        If Not IsNothing(prop) Then
            tuiManager.addTab(prop)
            tuiManager.changeSelectedTopic(prop.getName)
        End If


    End Sub

    Private Sub TopicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopicToolStripMenuItem.Click

        ' The data security box can be ticked only when the journal has data encryption enabled,
        ' and it starts unticked every time.
        If "enabled".Equals(journal.getProperty("dataencryption")) Then
            TopicForm.datasecurity.Enabled = True
        Else
            TopicForm.datasecurity.Enabled = False
        End If
        'diable the data security of a newly created tablet
        TopicForm.datasecurity.Checked = False

        TopicForm.ShowDialog()
        ' verify whether a new tablet is confirmed, if so then we need to use the information
        ' from topicform to initialize a tablet object.  Then add the tablet to the current 
        'journal. 

        ' From the worksForm, we need to pick a tablet to work with. Therefore, the corresponding 
        ' changeTopic() call should be moved out of the Add/Create tablet method. Hence, 
        ' screen is reduced to No-Tablet-Selected case.

        If TopicForm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The name is trimmed the same way TopicForm checked it, which returns OK only for a
            ' non-empty name not already used as a display name.
            Dim tabletName As String = TopicForm.newTopic.Text.Trim() ' tablet name
            Dim prop As TabletProperty

            ' The internal tablet name comes from worksSetting and is separate from the display
            ' name, which rename_Click may change later.
            Dim topicName As String = worksSetting.getNewTabletName()  'tablet Id
            ' TopicForm maps the chosen entry to "CalendarTopic" or "Waterflow".
            Dim topicType As String = TopicForm.getSelectedTopicType()

            Dim docType As String = TopicForm.getSelectedDocType()

            ' The extra True argument is passed only when the data security box was ticked.
            If TopicForm.datasecurity.Checked Then
                prop = New TabletProperty(topicName, tabletName, topicType, docType, "V2.0", journal.getPath(), True)
            Else
                prop = New TabletProperty(topicName, tabletName, topicType, docType, "V2.0", journal.getPath())
            End If
            addNewTablet(prop)
        End If
    End Sub

    ''' <summary>
    ''' sender is the bold button; its Checked state after the click decides whether bold is set or
    ''' cleared on the selection. Needs a selected topic UI.
    ''' </summary>
    Private Sub boldbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boldbutton.Click
        Dim tbbtn As ToolStripButton = sender
        tuiManager.getSelectedTopicUI().setSelectionFontBold(tbbtn.Checked)
    End Sub

    Private Sub fontsize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontsize.SelectedIndexChanged
        setFont()
    End Sub

    Private Sub fontname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontname.SelectedIndexChanged
        setFont()
    End Sub

    ''' <summary>
    ''' Acts only once state is RUNNING, so combo changes while no journal is open or during
    ''' doActivate are ignored. The font becomes tuiManager's current font and is applied to the
    ''' selected tablet's text, and a Nothing font from uiManager changes nothing.
    ''' </summary>
    Private Sub setFont()
        If state > ACTIVE Then
            Dim myfont As Font = uiManager.getSelectedFont()

            If Not IsNothing(myfont) Then


                Try
                    tuiManager.setSelectedFont(myfont)
                    tuiManager.getSelectedTopicUI().setFont(myfont)

                Catch ex As Exception

                End Try

            End If
        End If

    End Sub

    Private Sub NewJournalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewJournalToolStripMenuItem.Click

        Dim nwdlg As NewJournalDialog = New NewJournalDialog

        Dim result As DialogResult = nwdlg.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then

            'this is the peace of code that creates a new journal. 
            Dim path As String = nwdlg.path.Text
            ' A folder that already holds journal.prop needs confirmation because the new journal
            ' is created in that same folder, and Cancel leaves everything as it is. For example,
            ' path C:\J is tested as C:\J\journal.prop.
            Dim testFile As New FileInfo(path + "\journal.prop")
            If testFile.Exists Then
                Dim dlg As New OKCancelDialog

                dlg.directory.Text = path
                'prompt user for confirmation
                If System.Windows.Forms.DialogResult.Cancel = dlg.ShowDialog() Then
                    Exit Sub
                End If
            End If
            nwdlg.path.Text = ""
            createJournal(path)
            ' saveAll writes the new journal and its default tablet right away, and only then is
            ' the folder added to the recent-journals list.
            saveAll()

            worksSetting.saveJournalList(journal)
        End If

    End Sub

    ''' <summary>
    ''' Showing or hiding the search bar changes the height that setTabCtlSize subtracts, so the
    ''' layout is recomputed; the toolbar is given the selected tablet's property.
    ''' </summary>
    Private Sub SearchTopicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTopicToolStripMenuItem.Click
        searchToolbar.setVisible(True, tuiManager.getSelectedTopicUI().getProperty())
        setTabCtlSize()
    End Sub

    Private Sub hideSrchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hideSrchButton.Click
        searchToolbar.setVisible(False, tuiManager.getSelectedTopicUI().getProperty())
        setTabCtlSize()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, called straight from the click handler, and hands the selected
    ''' TopicUI to the toolbar.
    ''' </summary>
    Private Sub searchNextThread()
        searchToolbar.searchNext(tuiManager.getSelectedTopicUI())

    End Sub
    Private Sub searchPrevThread()
        searchToolbar.searchPrev(tuiManager.getSelectedTopicUI())

    End Sub

    ''' <summary>
    ''' The search runs synchronously on the UI thread, so the wait cursor shows until it returns.
    ''' </summary>
    Private Sub nextSrchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nextSrchButton.Click

        Cursor.Current = Cursors.WaitCursor

        searchToolbar.setSearchRange()
        searchNextThread()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub prevSrchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prevSrchButton.Click

        Cursor.Current = Cursors.WaitCursor

        searchToolbar.setSearchRange()
        searchPrevThread()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Only the display name (setTabName) changes; the internal topic name that tuiManager and
    ''' journal use for lookups stays the same. Blank input is ignored, and the shared RenameForm's
    ''' text box is cleared after OK so it opens empty next time.
    ''' </summary>
    Private Sub rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rename.Click
        'set the user nme of the selected topic; restriction: this feature works only if the topic is a diary topic.
        Dim result As DialogResult = RenameForm.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then

            Dim newtopicname As String = RenameForm.nameTextbox.Text.Trim()

            If newtopicname.Length > 0 Then
                'set user name in topic property of the selected topic

                Dim tablet As JournalTablet
                Dim topic As String = tuiManager.getSelectedTopic()
                tablet = journal.getTopic(topic)
                tablet.getProperty().setTabName(newtopicname)
                tuiManager.updateTopic(tablet.getProperty())

            End If

            RenameForm.nameTextbox.Text = ""

        End If

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Tab 0 is never hidden; loadJournal puts the default calendar tablet there. The tab's edits
    ''' are copied into its topic before the tab is removed, and then whichever tab becomes selected
    ''' is initialized.
    ''' </summary>
    Private Sub hide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hide.Click
        'Last topic is not hidea, i.e. tabs.count > 1 (index to TabPage starts with 0).
        If tabCtl.SelectedIndex > 0 Then
            saveSelectedTopic()
            tuiManager.removeSelectedTab()
            tuiManager.initSelectedTopic()
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        closeJournal()
    End Sub

    ''' <summary>
    ''' Shown modeless, using the form's default instance.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBoxWorksJournal.Show()
    End Sub

    ''' <summary>
    ''' Toggling the status bar changes the height used by setTabCtlSize.
    ''' </summary>
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        uiManager.handleStatusBarMenuEvent()
        setTabCtlSize()
    End Sub


    ''' <summary>
    ''' One-shot: the timer disables itself on its first tick, and then the calendar redraws its
    ''' bolded dates.
    ''' </summary>
    Private Sub BoldDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoldDate.Tick
        BoldDate.Enabled = False
        calendar.UpdateBoldedDates()
    End Sub

    ''' <summary>
    ''' Checked after the click turns bullets on or off for the selection.
    ''' </summary>
    Private Sub Bullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bulletbutton.Click
        Dim tbbtn As ToolStripButton = sender
        tuiManager.getSelectedTopicUI().setBullets(tbbtn.Checked)
    End Sub
    ''' <summary>
    ''' Only a click that leaves the button checked changes alignment, so the Checked value passed
    ''' is always True, and unchecking does nothing; middlebutton and rightbutton work the same way.
    ''' </summary>
    Private Sub leftbutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles leftbutton.Click
        Dim tbbtn As ToolStripButton = sender
        If tbbtn.Checked Then
            tuiManager.getSelectedTopicUI().setSelectionLeft(tbbtn.Checked)
        End If
    End Sub
    Private Sub middlebutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles middlebutton.Click
        Dim tbbtn As ToolStripButton = sender
        If tbbtn.Checked Then
            tuiManager.getSelectedTopicUI().setSelectionCenter(tbbtn.Checked)
        End If
    End Sub
    Private Sub rightbutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rightbutton.Click
        Dim tbbtn As ToolStripButton = sender
        If tbbtn.Checked Then
            tuiManager.getSelectedTopicUI().setSelectionRight(tbbtn.Checked)
        End If
    End Sub
    Private Sub italicbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles italicbutton.Click
        Dim tbbtn As ToolStripButton = sender
        tuiManager.getSelectedTopicUI().setSelectionFontItalic(tbbtn.Checked)
    End Sub

    Private Sub underlinebutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles underlinebutton.Click
        Dim tbbtn As ToolStripButton = sender
        tuiManager.getSelectedTopicUI().setSelectionFontUnderline(tbbtn.Checked)
    End Sub

    Private Sub TopicPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TopicProperty.ShowDialog()

    End Sub

    'handle tabctl context menu selection for diary topic 
    Private Sub pageMenu_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles pageMenu.ItemClicked

        If TypeOf e.ClickedItem Is ToolStripMenuItem Then
            Dim menumItem As ToolStripMenuItem = e.ClickedItem

            If menumItem.Name.StartsWith("attachment") Then
                ' Page items are named "attachment N" by pageMenu_Opening, so Substring(11) drops
                ' "attachment ": "attachment 3" gives page 3 and "attachment 0" gives the main
                ' page. Items not named this way are not pages and are skipped.
                Dim attachmentID As Integer = Integer.Parse(menumItem.Name.Substring(11))

                Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()
                topicUI.changeAttachment(attachmentID)
            End If
        End If
    End Sub
    Private Sub pageMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pageMenu.Opening


        'This is important because all non diary topic reply on tab selected events to update the 
        ' display. 
        Dim tablet As JournalTablet = journal.getTopic(tuiManager.getSelectedTopic())
        ' Non-calendar tablets get only the fixed items, with the add and delete page items
        ' hidden.
        If Not tablet.getTopicType().Equals("CalendarTopic") Then
            resetPageMenu(False)
            Exit Sub
        End If
        resetPageMenu(True)

        'It must be a diary topic to get to here, hence wecan freely click attachment and topic
        Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()

        'Get all the attachment and populate the menu with attachmentIDs (0, 1, etc.)
        Dim attachmentList As IList(Of Integer) = topicUI.getAttachmentList()
        'Display main topic if it is nonempty

        Dim item As ToolStripItem

        ' The page items are rebuilt on each opening, and Main Page is listed only when there are
        ' extra pages. For ids {1, 2} the menu gains Main Page, Page 1 and Page 2, named
        ' attachment 0, attachment 1 and attachment 2.
        If attachmentList.Count > 0 Then
            item = pageMenu.Items.Add("Main Page")
            item.Name = "attachment 0"
        End If
        For Each attachmentID As Integer In attachmentList

            item = pageMenu.Items.Add("Page " + attachmentID.ToString())
            item.Name = "attachment " + attachmentID.ToString()

        Next

    End Sub
    ''' <summary>
    ''' Items 0 to 3 are fixed, and everything from index 4 on was added by pageMenu_Opening. Those
    ''' items are removed from the end back so the indices still to remove stay valid; with 7 items,
    ''' 6, 5 and 4 go. Items 2 and 3 are shown only for calendar tablets.
    ''' </summary>
    Private Sub resetPageMenu(ByVal calType As Boolean)
        Dim i As Integer = pageMenu.Items.Count ' this number might change if a new control is added, easier way to fix this.
        If i > 4 Then
            For j As Integer = i - 1 To 4 Step -1
                pageMenu.Items.RemoveAt(j)
            Next
        End If
        'Hide/Show the diary specific menu items (addpage/delete)
        pageMenu.Items(2).Visible = calType
        pageMenu.Items(3).Visible = calType
    End Sub


    ''' <summary>
    ''' Runs on the BackgroundWorker's thread; ImportData reaches the UI only through Invoke.
    ''' </summary>
    Private Sub DataImporter_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DataImporter.DoWork
        ImportData()
    End Sub

    ''' <summary>
    ''' Reads the fields set by DataImportItem_Click, merges the imported file into tablet and saves
    ''' it. Meanwhile the status bar shows "Importing Data", and the old text and the cursor are
    ''' restored at the end.
    ''' </summary>
    Private Sub ImportData()

        ' This runs on the worker's thread, so the window is reached through Invoke.
        Dim temp As String = CStr(Me.Invoke(New Func(Of String)(Function() uiManager.getStatusBar().getText())))
        Me.Invoke(New MethodInvoker(Sub() uiManager.getStatusBar().setText("Importing Data")))

        Threading.Thread.Sleep(1000)

        ' The tablet name is the file name between the last separator and ".wjf", and datadir is
        ' its folder. For C:\data\old.wjf the last separator is at 7 and ".wjf" at 11, so
        ' Substring(8, 3) gives "old" and datadir is C:\data. A path with no separator or no
        ' ".wjf" makes Substring throw.
        Dim tabletname As String = datafile.Substring(datafile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, datafile.LastIndexOf(".wjf") - datafile.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)
        Dim datadir As String = datafile.Substring(0, datafile.LastIndexOf(IO.Path.DirectorySeparatorChar))

        ' With an index, the data file is opened as a calendar tablet in its folder and merged
        ' into tablet from the fixed start JDate up to the current time. Without one, its records
        ' are read through BrokenCalTablet and merged using the fix date.
        If hasIndex Then

            Dim indextablet As CalTabletManager = New CalTabletManager(tablet)

            Dim tabprop As TabletProperty = New TabletProperty(tabletname, tabletname, "CalendarTopic", "wjf", "V1.0", datadir)
            Dim newtablet As JournalTablet = vbmod.TabletFactory.createTablet(tabprop)
            newtablet.load()
            indextablet.merge(newtablet, New JDate(1970, 1, 1), New JDate(DateTime.Now.Ticks))

        Else
            Dim rf As WjfRecordFile = New WjfRecordFile(datadir, tabletname)
            Dim bct As BrokenCalTablet = New BrokenCalTablet(rf)
            bct.mergeBy(tablet, New JDate(fixDate.Ticks))

        End If


        ' The merged result is written once, after either branch.
        tablet.save()

        Threading.Thread.Sleep(1000)

        ' Restores the status text read at the start and clears the wait cursor set before
        ' RunWorkerAsync.
        Me.Invoke(New MethodInvoker(Sub()
                                        uiManager.getStatusBar().setText(temp)
                                        Application.UseWaitCursor = False
                                    End Sub))

    End Sub

    Private Sub AddAttachmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAttachmentToolStripMenuItem.Click
        Dim topicUI As TopicUI = tuiManager.getSelectedTopicUI()
        ' createAttachment returns the new page's id, which is shown at once.
        Dim attachmentNum As Integer = topicUI.createAttachment()
        topicUI.changeAttachment(attachmentNum)

    End Sub

    ''' <summary>
    ''' Applies the settings dialog to the journal's properties and saves them. With security on and
    ''' a password set, newly enabled data encryption writes the key file with that password and
    ''' marks dataencryption enabled. A modified password stores its hash, which doInitialize hands
    ''' to LoginForm on the next load, along with the text. If encryption was already on, the key
    ''' file is encrypted again with the new password; when it was just enabled, saveKeyFile has
    ''' already used that password, so this step is skipped.
    ''' </summary>
    Private Sub JournalSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JournalSettingsToolStripMenuItem.Click

        Dim dlg As JournalSetting = New JournalSetting(journal.getProperties())
        Dim result As DialogResult = dlg.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then

            If dlg.isSecurityEnabled() Then
                journal.setProperty("security", "enabled")

                If dlg.isPasswordSet() Then
                    Dim myPasswd As String = dlg.getPassword()

                    If dlg.isNewlyEanbledDataEnc() Then
                        'assume data is good here to store password

                        journal.saveKeyFile(myPasswd)

                        journal.setProperty("dataencryption", "enabled")

                    End If

                    If dlg.isPasswordModified() Then
                        'First we store the hash of the text version of the password.
                        Dim myPasswdHash As String = Global.journal.security.SecurityUtil.hash(myPasswd)
                        journal.setProperty("passwordhash", myPasswdHash)

                        journal.setProperty("passwordtext", myPasswd)

                        If Not dlg.isNewlyEanbledDataEnc() And "enabled".Equals(journal.getProperty("dataencryption")) Then
                            journal.encryptKeyFile(myPasswd)
                        End If
                    End If
                End If

            Else
                ' Turning security off changes only this flag; passwordhash and dataencryption
                ' keep their values.
                journal.setProperty("security", "disabled")


            End If

            ' Font family, size and tab size are stored as the dialog's text, without parsing.
            Dim fontFamily As String = dlg.FontFamilies.Text
            Dim fontSize As String = dlg.FontSize.Text
            Dim tabSize As String = dlg.TabSize.Text

            journal.setProperty("fontfamily", fontFamily)
            journal.setProperty("fontsize", fontSize)
            journal.setProperty("tabsize", tabSize)

            journal.save()
        End If


    End Sub

    Private Sub DataImportItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataImportItem.Click

        ' Only a calendar tablet takes imported days.
        If Not TypeOf journal.getTopic(tuiManager.getSelectedTopic()) Is CalTablet Then Exit Sub
        Dim result As DialogResult = DataImport.ShowDialog()

        If result = System.Windows.Forms.DialogResult.OK Then
            hasIndex = DataImport.hasIndex.Checked()
            datafile = DataImport.filepath.Text
            ' Only an import without index uses the fix date, which must then be a date.
            If Not DateTime.TryParse(DataImport.FixDate.Text, fixDate) AndAlso Not hasIndex Then
                MessageBox.Show("Fix date '" & DataImport.FixDate.Text & "' is not a date.")
                Exit Sub
            End If

            ' When the parse failed, fixDate holds DateTime.MinValue, which only the import with
            ' index can reach, and that import never reads it.
            tablet = journal.getTopic(tuiManager.getSelectedTopic())
            ' The wait cursor stays until ImportData clears it at the end of the import.
            Application.UseWaitCursor = True
            DataImporter.RunWorkerAsync()

            ' The dialog fields can be cleared right after starting because their values are
            ' already copied into the fields ImportData reads.
            DataImport.filepath.Clear()
            DataImport.FixDate.Clear()
            DataImport.hasIndex.Checked = False


        End If

    End Sub

    ''' <summary>
    ''' Runs once for each opened journal: the first tick with a journal open disables the timer,
    ''' sends one request and closes the response without reading it. Network errors end the check
    ''' silently.
    ''' </summary>
    Private Sub VersionChecker_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionChecker.Tick
        If state < ACTIVE Then
            'Exit Sub once the state is inactive
            Exit Sub
        End If
        VersionChecker.Enabled = False
        Dim myreq As HttpWebRequest = WebRequest.Create("http://www.vendor-updates.example/latest")
        Try
            Dim res As HttpWebResponse = myreq.GetResponse()
            res.Close()

        Catch

        End Try

    End Sub

    Private Sub InspectTabletDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InspectTabletDataToolStripMenuItem.Click

        Dim tablet As CalTablet = TryCast(journal.getTopic(tuiManager.getSelectedTopic()), CalTablet)
        ' Only a calendar tablet has days to inspect.
        If IsNothing(tablet) Then Exit Sub

        Dim di As DataInspection = New DataInspection(tablet)
        di.ShowDialog()

    End Sub

    Private Sub pageListView_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles pageListView.ItemSelectionChanged
        ' Acts only in state RUNNING with a selected tablet and UI. Item names are "page N", so
        ' Substring(5) turns "page 2" into 2, and selecting the page already shown does nothing.
        If state > ACTIVE Then

            Dim selectedTablet As String = tuiManager.getSelectedTopic()
            If Not IsNothing(selectedTablet) Then
                Dim diaryUI As TopicUI = tuiManager.getSelectedTopicUI()
                If Not IsNothing(diaryUI) Then

                    'item.name = "page " + index
                    Dim attachmentID As Integer = Integer.Parse(e.Item.Name.Substring(5))
                    ' changeAttachment rebuilds the list, which Mono still uses after this event, so
                    ' another page is shown once the click is handled.
                    If attachmentID <> diaryUI.getPageId() Then
                        Me.BeginInvoke(New Action(Of Integer)(AddressOf diaryUI.changeAttachment), attachmentID)
                    End If

                End If
            End If

        End If
    End Sub
End Class
