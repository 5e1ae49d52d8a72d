' Keeps a table of TopicUI objects keyed by topic name, one per tab page in a TabControl, and
' builds them on demand in addTab, picking a calendar or waterfall variant from the tablet's topic
' type. When a tab is selected, initSelectedTopic records the topic name, refreshes that topic's
' UI and the calendar, and notifies every registered TopicVisibilityListener. Listeners also hear
' of adds, removals and renames. setJournal must run before the first new topic is added, because
' addTab reads the journal's tab size and topic. reset clears the table, the tabs and the journal,
' but keeps listeners.
Imports journal.tablet
Imports BSTClassLibrary
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Collections

Public Class TopicUIManager

    ''' <summary>
    ''' Given to every new text box; it is separate from the font set by setSelectedFont, which
    ''' initSelectedTopic applies on selection.
    ''' </summary>
    Private DEFAULT_FONT As New System.Drawing.Font(FontFamily.GenericSansSerif, 11, _
        System.Drawing.FontStyle.Regular)

    ''' <summary>
    ''' Maps topic name to TopicUI. Entries stay here after removeSelectedTab drops their page, so a
    ''' later addTab can show the same page again.
    ''' </summary>
    Private topics As New Hashtable
    Private font As Font
    Private listeners As New ArrayList
    Private tabCtl As TabControl
    Private cal As MonthCalendar
    Private journal As WJournal
    ''' <summary>
    ''' Stays Nothing until the first initSelectedTopic call; reset does not clear it.
    ''' </summary>
    Private selectedTabletName As String
    Private pageList As ListView
    Private textBoxListener As TextBoxSelectionChangeListener
    Private uiMutex As Mutex

    Public Sub New(ByRef uiCtl As TabControl, ByRef cal As MonthCalendar, ByRef pageList As ListView, ByRef textBoxListener As TextBoxSelectionChangeListener)
        tabCtl = uiCtl
        Me.cal = cal
        Me.pageList = pageList
        Me.textBoxListener = textBoxListener
        ' The mutex is named, so it is shared with any process that opens the same name. It is
        ' held only while a topic is selected.
        Me.uiMutex = New Mutex(False, "TopicUIManager")
    End Sub

    Public Sub setJournal(ByRef journal As WJournal)
        Me.journal = journal
    End Sub

    ''' <summary>
    ''' Hides the controls as well as disabling them.
    ''' </summary>
    Public Sub setEnable(ByVal enabled As Boolean)

        tabCtl.Enabled = enabled
        tabCtl.Visible = enabled
        pageList.Enabled = enabled
        pageList.Visible = enabled

    End Sub

    Public Sub validateAllBoxSize()
        If topics.Count > 0 Then
            For Each tui As TopicUI In topics.Values
                validateBoxSize(tui)
            Next

        End If
    End Sub

    Public Sub reset()
        Me.topics.Clear()
        Me.tabCtl.TabPages.Clear()
        Me.cal.SetDate(Date.Today())
        Me.cal.Visible = False
        Me.cal.Enabled = False
        Me.journal = Nothing
    End Sub

    ''' <summary>
    ''' Changes the page Name, the key that initSelectedTopic splits and changeSelectedTopic
    ''' compares; the visible Text is untouched.
    ''' </summary>
    Public Sub setSelectedTabName(ByRef tabName As Object)

        Me.tabCtl.SelectedTab.Name = tabName

    End Sub

    Public Sub initSelectedTopic()

        Dim i As TopicUI
        Dim l As TopicVisibilityListener
        Dim prop As journal.tablet.TabletProperty

        Me.uiMutex.WaitOne()
        ' The topic name is the part before the first ":", so a page named "tbt00012:3" selects
        ' topic "tbt00012"; a name with no ":" is used whole.
        Me.selectedTabletName = Split(Me.tabCtl.SelectedTab.Name, ":")(0)
        ' Display the tab font when it's selected.
        i = Me.getTopicUI(Me.selectedTabletName)
        ' Handle calendar bolded dates.
        If TypeOf i Is CalendarTopicUI Then
            Dim calTui As CalendarTopicUI = i
            calTui.activate()
        Else
            ' Clearing and then updating makes the calendar redraw without bolded dates while a
            ' non-calendar topic is shown.
            Me.cal.RemoveAllBoldedDates()
            Me.cal.UpdateBoldedDates()
            Me.cal.SetDate(Date.Today())
            Me.cal.Enabled = False
        End If
        ' i is Nothing unless the name prefix is a key added by addTab.
        i.updateUIFromTopic()
        i.setFont(Me.getSelectedFont)
        ' Runs after selectedTabletName is set, so validateBoxSize's empty-name check passes.
        Me.validateBoxSize(i)

        ' Every listener gets addTopic in one pass before any gets changeTopic in a second pass.
        For Each l In Me.listeners
            prop = i.getProperty()
            l.addTopic(prop)
        Next

        For Each l In Me.listeners
            prop = i.getProperty()
            l.changeTopic(prop)
        Next
        Me.uiMutex.ReleaseMutex()

    End Sub

    Public Sub changeSelectedTopic(ByVal name As String)

        ' TabPages.Item returns Nothing when no page has that key, so an unknown name leaves the
        ' selection as it is.
        If Not Me.tabCtl.SelectedTab.Name.Equals(name) AndAlso Not IsNothing(Me.tabCtl.TabPages.Item(name)) Then
            Me.tabCtl.SelectedTab = Me.tabCtl.TabPages.Item(name)
        End If

    End Sub

    Public Function getSelectedTopic() As String
        Return Me.selectedTabletName
    End Function

    Public Function getSelectedTopicUI() As TopicUI
        Return Me.getTopicUI(Me.selectedTabletName)
    End Function

    Public Function getTopicUI(ByVal name As String) As TopicUI
        ' Nothing is selected before the first tab's topic is; Hashtable refuses a Nothing key.
        If IsNothing(name) Then
            Return Nothing
        End If
        Return topics.Item(name)
    End Function

    ''' <summary>
    ''' The first call for a name builds the page, its text box and its TopicUI; later calls put the
    ''' stored page back. Listeners hear addTopic either way.
    ''' </summary>
    Public Sub addTab(ByRef prop As journal.tablet.TabletProperty)
        Dim tui As TopicUI = Me.getTopicUI(prop.getName())

        If IsNothing(tui) Then
            SyncLock Me
                Dim jt As JournalTablet, page As TabPage
                Dim indentSize As Integer
                Dim box As TopicTextBox

                ' Adding by string creates a page with that text; the new last page is then
                ' fetched so its Name can be set as the key that Item and ContainsKey look up.
                Me.tabCtl.TabPages.Add(prop.getName())
                page = Me.tabCtl.TabPages(Me.tabCtl.TabCount - 1)
                page.Name = prop.getName()
                page.Text = prop.getTabName()
                If prop.isEncryptionEnabled() Then
                    ' Image 0 of the tab control's image list marks topics with encryption
                    ' enabled.
                    page.ImageIndex = 0
                End If
                box = New TopicTextBox
                box.setDefautFont(DEFAULT_FONT)
                box.Name = "Pad" + prop.getName()
                box.AllowDrop = False
                box.DetectUrls = True
                box.SelectionFont = DEFAULT_FONT

                ' The bullet indent follows the journal's tab size.
                indentSize = Integer.Parse(Me.journal.getProperty("tabsize", "4"))
                ' Integer.Parse throws if the stored tab size is not a whole number.
                box.BulletIndent = indentSize
                page.Controls.Add(box)

                jt = Me.journal.getTopic(prop.getName())
                addTab(prop, jt, page, box)
            End SyncLock
        Else
            Me.tabCtl.TabPages.Add(tui.getPage())
        End If
        ' Notify new topic event to listeners for entire topic info.
        Dim l As TopicVisibilityListener
        For Each l In Me.listeners
            l.addTopic(prop)
        Next
    End Sub

    ''' <summary>
    ''' Only the exact type "CalendarTopic" gets a CalendarTopicUI; any other type, including
    ''' Nothing, gets a WaterfallTopicUI. Hashtable.Add throws on a duplicate name, so this runs
    ''' only after the public overload found no entry.
    ''' </summary>
    Private Sub addTab(ByRef prop As journal.tablet.TabletProperty, _
            ByRef jt As journal.tablet.JournalTablet, ByRef page As TabPage, ByRef box As TopicTextBox)
        Dim tui As TopicUI

        If "CalendarTopic".Equals(jt.getTopicType()) Then
            tui = New CalendarTopicUI(prop, jt, page, Me.pageList, box, cal)
        Else
            tui = New WaterfallTopicUI(prop, jt, page, Me.pageList, box)
        End If
        tui.setTextBoxListener(Me.textBoxListener)
        ' Here the raw tab size string is passed with no fallback, unlike the parsed bullet
        ' indent.
        tui.setTabsize(Me.journal.getProperty("tabsize"))
        Me.topics.Add(prop.getName(), tui)
    End Sub

    Public Sub setSelectedFont(ByRef font As Font)
        Me.font = font
    End Sub

    Public Function getSelectedFont() As Font
        Return Me.font
    End Function

    ''' <summary>
    ''' Removes only the page; the TopicUI stays in the table. Listeners get removeTopic, which puts
    ''' the topic back in UIManager's topic list bar.
    ''' </summary>
    Public Sub removeSelectedTab()
        Dim l As TopicVisibilityListener
        Dim tui As TopicUI

        tui = Me.getTopicUI(Me.selectedTabletName)
        Me.tabCtl.TabPages.Remove(tui.getPage())

        For Each l In Me.listeners
            l.removeTopic(tui.getProperty())
        Next
    End Sub

    Public Sub updateTopic(ByRef prop As journal.tablet.TabletProperty)
        Dim tui As TopicUI
        Dim l As TopicVisibilityListener

        ' Page id 2 with tab name "Work" gives the display name "Work:2"; page id 0 gives just
        ' "Work". An unknown name gives Nothing here.
        tui = Me.topics.Item(prop.getName())
        ' The page shown stays, with its number after the new name.
        tui.setTabDisplayName(prop.getTabName() & If(tui.getPageId() = 0, "", ":" & tui.getPageId()), tui.getPageId())

        For Each l In Me.listeners
            l.updateTopic(prop)
        Next

    End Sub

    Public Function getTopicNames() As IList
        Dim topicNames As New ArrayList
        Dim key As String

        ' Only add the on-screen nodes.
        For Each key In Me.topics.Keys
            ' ContainsKey matches the page Name, which addTab sets to the topic name.
            If (Me.tabCtl.TabPages.ContainsKey(key)) Then
                topicNames.Add(key)
            End If
        Next

        Return topicNames
    End Function

    ''' <summary>
    ''' Checks every topic, including ones whose tab was removed; the match is exact and
    ''' case-sensitive.
    ''' </summary>
    Public Function hasTabletDisplayName(ByRef displayName As String) As Boolean
        Dim key As String
        Dim tui As TopicUI

        For Each key In Me.topics.Keys
            tui = CType(Me.topics.Item(key), TopicUI)
            If tui.getProperty().getTabName().Equals(displayName) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns all topics, on screen or not, in the Hashtable's unordered enumeration order.
    ''' </summary>
    Public Function getTopics() As Collection
        Dim tuiList As New Collection
        Dim tui As TopicUI

        For Each tui In Me.topics.Values
            tuiList.Add(tui, Nothing, Nothing, Nothing)
        Next

        Return tuiList

    End Function

    ''' <summary>
    ''' In VB a Nothing string equals "", so nothing is resized before the first selection. With a
    ''' 600x400 tab control the box gets 592x372, leaving 8 and 28 pixels for borders and tab
    ''' headers.
    ''' </summary>
    Public Sub validateBoxSize(ByRef tui As TopicUI)
        Dim selectedTopic As String

        selectedTopic = Me.getSelectedTopic()
        If Not selectedTopic = "" Then
            tui.setBounds(0, 0, Me.tabCtl.Width - 8, Me.tabCtl.Height - 28)
        End If
    End Sub

    ''' <summary>
    ''' Listeners are called in the order added; the same listener can be added twice and then hears
    ''' each event twice.
    ''' </summary>
    Public Sub addListener(ByRef listener As TopicVisibilityListener)
        Me.listeners.Add(listener)
    End Sub

End Class
