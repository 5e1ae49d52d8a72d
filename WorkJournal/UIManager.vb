' Ties the main window's tool strip, menu strip and status strip together: it builds a
' TopicListBar, StatusBar and StyleBar, and switches menu items on or off depending on whether a
' journal is open. As a TopicVisibilityListener it keeps the topic list bar in step with the tabs:
' a topic leaves the bar when added as a tab and returns when its tab is removed. It also fills
' the Journal menu with recent journal paths, copies font settings to and from Properties, and
' shows search progress. WaterfallTopicUI keeps a topic's rich text as RTF bytes, and
' JournalUserSetting keeps the recent-journal list and a tablet-name counter in application
' settings.
Imports journal.tablet
Imports BSTClassLibrary
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports System.IO
Imports System.Collections

Public Class UIManager : Inherits SearchStatus : Implements TopicVisibilityListener

    Private topicListBar As TopicListBar
    Private styleBar As StyleBar
    Private toolstrip As ToolStrip
    Private menuStrip As MenuStrip
    Private statusBar As StatusBar
    ''' <summary>
    ''' Texts of menu items that disable switches off when setMenuState gets 1 or more.
    ''' </summary>
    Private openDisabled As New ArrayList
    ''' <summary>
    ''' Texts of the only menu items that enable switches back on when setMenuState gets 0.
    ''' </summary>
    Private closeMenuList As New ArrayList
    ''' <summary>
    ''' Maps a journal path to its menu item, for the duplicate check and for enableJournalList.
    ''' </summary>
    Private journalList As New Hashtable
    Private searchDate As JDate

    Public Sub changeTopic(ByRef prop As journal.tablet.TabletProperty) _
            Implements TopicVisibilityListener.changeTopic

    End Sub

    ''' <summary>
    ''' Also runs when initSelectedTopic re-announces the selected topic, so that topic leaves the
    ''' bar again.
    ''' </summary>
    Public Sub addTopic(ByRef prop As journal.tablet.TabletProperty) _
            Implements TopicVisibilityListener.addTopic
        Me.getTopicListBar().remove(prop)
    End Sub

    Public Sub removeTopic(ByRef prop As journal.tablet.TabletProperty) _
      Implements TopicVisibilityListener.removeTopic

        Me.getTopicListBar().add(prop)

    End Sub

    Public Sub updateTopic(ByRef prop As journal.tablet.TabletProperty) _
        Implements TopicVisibilityListener.updateTopic

    End Sub

    Public Function getStatusBar() As StatusBar
        Return statusBar
    End Function

    ''' <summary>
    ''' At most four paths are looked at: the fifth path leaves the whole method, so later items and
    ''' any second "Journal" menu are skipped. Paths already listed still count toward the four.
    ''' Nothing is added if no top-level item has the exact text "Journal".
    ''' </summary>
    Public Sub addJournalMenuList(ByRef jList As IList)

        Dim count As Integer = 0
        ' Find Journal menu on the main menu
        For Each menuItem As ToolStripItem In menuStrip.Items
            If TypeOf menuItem Is ToolStripMenuItem AndAlso menuItem.Text.Equals("Journal") Then
                Dim menu As ToolStripMenuItem = menuItem
                ' Fill the journal path list from bottom up and avoid duplicate.
                For Each path As String In jList
                    ' With six paths, count reaches 4 on the fourth path, and the fifth path
                    ' exits.
                    If count > 3 Then
                        Exit Sub
                    Else
                        count = count + 1
                    End If
                    If (Not journalList.Contains(path)) Then
                        Dim dropdownItem As ToolStripItem
                        ' The new item goes to the end of the Journal drop-down, and its text is
                        ' the path itself.
                        dropdownItem = menu.DropDownItems.Add(path, Nothing, _
                            AddressOf journalPath_OnClick)
                        journalList.Add(path, dropdownItem)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' The clicked item's text is the journal path that addJournalMenuList gave it.
    ''' </summary>
    Public Sub journalPath_OnClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim menu As ToolStripMenuItem = sender
        worksForm.loadJournal(menu.Text)
    End Sub

    Public Sub enableJournalList(ByVal enabled As Boolean)

        For Each menu As ToolStripMenuItem In journalList.Values
            menu.Enabled = enabled
        Next

    End Sub

    Public Sub New(ByRef toolstrip As ToolStrip, ByRef menu As MenuStrip, ByRef statusStrip As StatusStrip)
        Me.menuStrip = menu
        Me.toolstrip = toolstrip

        ' The topic list bar and style bar both place their controls on the same tool strip, in
        ' this order.
        Me.topicListBar = New TopicListBar(Me.toolstrip)
        Me.statusBar = New StatusBar(statusStrip, _
            worksForm.StatusBarToolStripMenuItem)
        Me.styleBar = New StyleBar(Me.toolstrip)
        Me.styleBar.load()
        ' Init close journal menu list
        Me.closeMenuList.Add("New")
        Me.closeMenuList.Add("Journal")
        Me.closeMenuList.Add("Open")
        Me.closeMenuList.Add("Exit")
        ' Init open journal menu list
        Me.openDisabled.Add("Open")
        Me.openDisabled.Add("Journal")
    End Sub

    Public Sub initTopicList(ByRef list As ICollection)
        For Each topic As journal.tablet.TabletProperty In list
            Me.topicListBar.add(topic)
        Next
    End Sub

    Public Function getStyleBar() As StyleBar
        Return Me.styleBar
    End Function

    Public Sub reset()
        Me.topicListBar.removeAll()
    End Sub

    ''' <summary>
    ''' state is a String compared with numbers, so VB converts it: "2" counts as open, "0" as
    ''' closed, a negative value changes nothing, and non-numeric text throws. Each branch first
    ''' sets every item and then reverses the listed ones.
    ''' </summary>
    Public Sub setMenuState(ByRef state As String)
        If state >= 1 Then
            Me.enableAll()
            Me.disable()
        ElseIf state = 0 Then
            Me.disableAll()
            Me.enable()
        End If
    End Sub

    Public Function getSelectedTopic() As journal.tablet.TabletProperty
        Return Me.topicListBar.getSelectedTopic()
    End Function

    Public Function getTopicListBar() As TopicListBar
        Return Me.topicListBar
    End Function

    Public Function getSelectedFont() As Font
        Return Me.styleBar.getSelectedFont()
    End Function

    Public Sub setEnable(ByVal enabled As Boolean)
        ' Enabled and visible always change together.
        Me.toolstrip.Enabled = enabled
        Me.setVisible(enabled)
    End Sub

    Private Sub setVisible(ByVal visibled As Boolean)
        Me.toolstrip.Visible = visibled
    End Sub

    Public Sub setStatusBar(ByVal enabled As Boolean, ByRef jPath As String)
        statusBar.enableStatusBar(enabled)
        statusBar.displayJournalPath(jPath)
    End Sub

    Public Sub handleStatusBarMenuEvent()
        statusBar.checkStatusBarState()
    End Sub

    Public Sub setSelectedFont(ByVal family As String, ByVal size As String)
        styleBar.setSelectedFont(family, size)
    End Sub

    ''' <summary>
    ''' The font reaches the style bar only when family, size and style are all present; style is
    ''' checked but not passed on.
    ''' </summary>
    Public Sub getProperties(ByRef properties As Properties)

        Dim fontFamily As String = properties("fontfamily")
        Dim fontSize As String = properties("fontsize")
        Dim fontStyle As String = properties("fontstyle")

        ' Get property font
        If (Not IsNothing(fontFamily) And Not IsNothing(fontSize) And _
            Not IsNothing(fontStyle)) Then
            Me.setSelectedFont(fontFamily, fontSize)
        End If

    End Sub

    ''' <summary>
    ''' A regular 11 point font is stored as size "11" and style "Regular"; combined styles are
    ''' stored as, for example, "Bold, Italic". Nothing is written when no font is selected.
    ''' </summary>
    Public Sub setProperties(ByRef properties As Properties)

        ' Set style bar font
        Dim selectedFont As System.Drawing.Font = getSelectedFont()
        If (Not IsNothing(selectedFont)) Then
            Me.setProperty(properties, "fontfamily", selectedFont.FontFamily.Name)
            Me.setProperty(properties, "fontsize", selectedFont.Size.ToString())
            Me.setProperty(properties, "fontstyle", selectedFont.Style.ToString())
        End If
    End Sub

    Private Sub setProperty(ByRef properties As Properties, _
        ByVal name As String, ByVal value As String)

        properties.setProperty(name, value)
    End Sub

    ''' <summary>
    ''' Looks two levels below the top menus: a listed second-level item is disabled, and for any
    ''' other one its own listed sub-items are disabled. Top-level menus are never disabled here.
    ''' </summary>
    Private Sub disable()

        For Each menuItem As ToolStripItem In menuStrip.Items
            If TypeOf menuItem Is ToolStripMenuItem Then
                For Each dropdownItem As ToolStripItem In CType(menuItem, _
                    ToolStripMenuItem).DropDownItems
                    If (openDisabled.Contains(dropdownItem.Text)) Then
                        dropdownItem.Enabled = False
                    Else
                        For Each ddi As ToolStripItem In CType(dropdownItem, _
                            ToolStripMenuItem).DropDownItems
                            If (openDisabled.Contains(ddi.Text)) Then
                                ddi.Enabled = False
                            End If
                        Next
                    End If
                Next
            End If
        Next

    End Sub

    Private Function findStatusBarMenuItem() As ToolStripMenuItem
        Return worksForm.StatusBarToolStripMenuItem
    End Function

    ''' <summary>
    ''' Disables all three levels, including top-level items that are not menu items.
    ''' </summary>
    Private Sub disableAll()

        For Each menuItem As ToolStripItem In menuStrip.Items
            If (TypeOf menuItem Is ToolStripMenuItem) Then
                For Each dropdownItem As ToolStripItem In CType(menuItem, _
                    ToolStripMenuItem).DropDownItems

                    For Each ddi As ToolStripItem In CType(dropdownItem, _
                        ToolStripMenuItem).DropDownItems
                        ddi.Enabled = False
                    Next
                    dropdownItem.Enabled = False
                Next
            End If
            menuItem.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Only top-level menu items and the items below them are enabled; other top-level items keep
    ''' their state.
    ''' </summary>
    Private Sub enableAll()

        For Each menuItem As ToolStripItem In menuStrip.Items
            If (TypeOf menuItem Is ToolStripMenuItem) Then
                menuItem.Enabled = True
                For Each dropdownItem As ToolStripItem In CType(menuItem, _
                    ToolStripMenuItem).DropDownItems
                    dropdownItem.Enabled = True
                    For Each ddi As ToolStripItem In CType(dropdownItem, _
                        ToolStripMenuItem).DropDownItems
                        ddi.Enabled = True
                    Next
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Enables an item only when its own text is listed and its parent was enabled too; for
    ''' example, "Open" under a top-level "Journal" is enabled, but "Open" under a top-level "Edit"
    ''' stays disabled.
    ''' </summary>
    Private Sub enable()

        For Each menuItem As ToolStripItem In menuStrip.Items
            If (TypeOf menuItem Is ToolStripMenuItem) AndAlso closeMenuList.Contains(menuItem.Text) Then
                menuItem.Enabled = True
                For Each dropdownItem As ToolStripItem In CType(menuItem, _
                    ToolStripMenuItem).DropDownItems

                    If (closeMenuList.Contains(dropdownItem.Text)) Then
                        dropdownItem.Enabled = True
                        For Each ddi As ToolStripItem In CType(dropdownItem, _
                            ToolStripMenuItem).DropDownItems
                            If (closeMenuList.Contains(ddi.Text)) Then
                                ddi.Enabled = True
                            End If
                        Next
                    End If
                Next
            End If
        Next

    End Sub

    Private Sub updateSearchDateInt()
        statusBar.setSearchDate(searchDate.ToString())
    End Sub

    Public Overrides Sub updateSearchDate(ByRef jDate As JDate)
        ' Adds a fixed label before the date.
        statusBar.setSearchDate("Date being searched: " + jDate.ToString())
    End Sub

    Public Overrides Sub displayEndofSearch()
        MessageBox.Show("No more search results.")
    End Sub

End Class

''' <summary>
''' Has no attachments: createAttachment returns -1, the list is Nothing and changing attachments
''' does nothing. The text box and topic are kept in step through whole RTF documents.
''' </summary>
Public Class WaterfallTopicUI : Inherits TopicUI

    Public Sub New(ByRef prop As journal.tablet.TabletProperty,
            ByRef jt As journal.tablet.JournalTablet,
            ByRef page As TabPage,
            ByRef pageListView As ListView,
            ByRef box As TopicTextBox)
        MyBase.New(prop, jt, page, pageListView, box)
    End Sub

    Public Overrides Function createAttachment() As Integer
        Return -1
    End Function

    Public Overrides Function getAttachmentList() As IList(Of Integer)
        Return Nothing
    End Function

    Public Overrides Sub updateTopicFromUI()
        Me.saveTopic()
    End Sub

    Public Overrides Sub changeAttachment(ByVal id As Integer)
    End Sub

    Private Function getWaterfallTopic() As journal.tablet.RtfFlatTablet
        ' The stored topic is converted to RtfFlatTablet, which fails for any other tablet type.
        Return Me.topic
    End Function

    Public Overrides Sub updateUIFromTopic()
        Me.loadTopic()
    End Sub

    Public Overrides Sub loadTopic()
        Dim wt As RtfFlatTablet = getWaterfallTopic()
        Dim binaryRtfText() As Byte = wt.getContent()
        ' Empty content loads nothing, so the box keeps whatever text it already holds.
        If (binaryRtfText.Length > 0) Then
            Dim tStream As New MemoryStream(binaryRtfText)
            MyBase.getBox().LoadFile(tStream, RichTextBoxStreamType.RichText)
        End If
    End Sub

    Public Overrides Sub saveTopic()
        Dim tStream As New MemoryStream
        ' The whole box is written as RTF; ToArray copies only the bytes written, not the stream's
        ' spare capacity.
        MyBase.getBox().SaveFile(tStream, RichTextBoxStreamType.RichText)

        Dim wt As journal.tablet.RtfFlatTablet = getWaterfallTopic()
        wt.setContent(tStream.ToArray())
    End Sub

End Class

Public Class JournalUserSetting

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Moves the path to the front of the saved list, so the most recently used journal comes
    ''' first; the list is never shortened here.
    ''' </summary>
    Public Sub saveJournalList(ByRef journal As WJournal)
        ' If journalList is empty, add a new collection
        If IsNothing(My.Settings.journalList) Then
            My.Settings.journalList = New System.Collections.Specialized.StringCollection()
        End If
        ' Remove any duplicate entry
        If My.Settings.journalList.Contains(journal.getPath()) Then
            My.Settings.journalList.Remove(journal.getPath())
        End If
        My.Settings.journalList.Insert(0, journal.getPath())
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Gives an empty list when no setting has been saved yet.
    ''' </summary>
    Public Function getJournalList() As IList

        Dim list As New ArrayList
        If (Not IsNothing(My.Settings.journalList)) Then
            Dim path As String
            For Each path In My.Settings.journalList
                list.Add(path)
            Next
        End If
        Return list

    End Function

    ''' <summary>
    ''' The counter is incremented and saved before the name is built, so every call, even across
    ''' program runs, gives a new number.
    ''' </summary>
    Public Function getNewTabletName() As String

        If (IsNothing(My.Settings.tabletNumber)) Then
            My.Settings.tabletNumber = 0
        End If
        My.Settings.tabletNumber = My.Settings.tabletNumber + 1
        My.Settings.Save()
        Dim number As String, len As Integer

        number = My.Settings.tabletNumber
        Dim name As String = "tbt"
        len = number.Length
        ' Pads the number with zeros to five digits: 12 gives "tbt00012"; six digits or more, such
        ' as 123456, give "tbt123456".
        If len < 5 Then
            For i As Integer = 1 To 5 - len
                name = name + "0"
            Next
        End If
        Return name & number

    End Function

End Class
