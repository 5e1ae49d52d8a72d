<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class worksForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(worksForm))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("")
        Me.menuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewJournalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchTopicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataImportItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InspectTabletDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabCtl = New System.Windows.Forms.TabControl()
        Me.pageMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.hide = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddAttachmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tabImages = New System.Windows.Forms.ImageList(Me.components)
        Me.calendar = New System.Windows.Forms.MonthCalendar()
        Me.toolbar = New System.Windows.Forms.ToolStrip()
        Me.fontname = New System.Windows.Forms.ToolStripComboBox()
        Me.fontsize = New System.Windows.Forms.ToolStripComboBox()
        Me.italicbutton = New System.Windows.Forms.ToolStripButton()
        Me.boldbutton = New System.Windows.Forms.ToolStripButton()
        Me.underlinebutton = New System.Windows.Forms.ToolStripButton()
        Me.bulletbutton = New System.Windows.Forms.ToolStripButton()
        Me.leftbutton = New System.Windows.Forms.ToolStripButton()
        Me.middlebutton = New System.Windows.Forms.ToolStripButton()
        Me.rightbutton = New System.Windows.Forms.ToolStripButton()
        Me.topiclist = New System.Windows.Forms.ToolStripComboBox()
        Me.addtopic = New System.Windows.Forms.ToolStripButton()
        Me.srchToolbar = New System.Windows.Forms.ToolStrip()
        Me.hideSrchButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.searchText = New System.Windows.Forms.ToolStripTextBox()
        Me.prevSrchButton = New System.Windows.Forms.ToolStripButton()
        Me.nextSrchButton = New System.Windows.Forms.ToolStripButton()
        Me.range = New System.Windows.Forms.ToolStripLabel()
        Me.searchRange = New System.Windows.Forms.ToolStripComboBox()
        Me.VersionChecker = New System.Windows.Forms.Timer(Me.components)
        Me.jStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.journalPathStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.searchedDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BoldDate = New System.Windows.Forms.Timer(Me.components)
        Me.DataImporter = New System.ComponentModel.BackgroundWorker()
        Me.pageListView = New System.Windows.Forms.ListView()
        Me.PageListCol = New System.Windows.Forms.ColumnHeader()
        Me.menuStrip.SuspendLayout()
        Me.pageMenu.SuspendLayout()
        Me.toolbar.SuspendLayout()
        Me.srchToolbar.SuspendLayout()
        Me.jStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuStrip
        '
        Me.menuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.menuStrip.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip.Name = "menuStrip"
        Me.menuStrip.Size = New System.Drawing.Size(713, 24)
        Me.menuStrip.TabIndex = 0
        Me.menuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.FileToolStripMenuItem.Text = "Journal"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewJournalToolStripMenuItem, Me.TopicToolStripMenuItem})
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'NewJournalToolStripMenuItem
        '
        Me.NewJournalToolStripMenuItem.Name = "NewJournalToolStripMenuItem"
        Me.NewJournalToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.NewJournalToolStripMenuItem.Text = "Journal"
        '
        'TopicToolStripMenuItem
        '
        Me.TopicToolStripMenuItem.Enabled = False
        Me.TopicToolStripMenuItem.Name = "TopicToolStripMenuItem"
        Me.TopicToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.TopicToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.TopicToolStripMenuItem.Text = "Tablet"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Enabled = False
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarToolStripMenuItem, Me.JournalSettingsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.StatusBarToolStripMenuItem.Text = "Status Bar"
        '
        'JournalSettingsToolStripMenuItem
        '
        Me.JournalSettingsToolStripMenuItem.Name = "JournalSettingsToolStripMenuItem"
        Me.JournalSettingsToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.JournalSettingsToolStripMenuItem.Text = "Journal Settings"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchTopicToolStripMenuItem, Me.DataImportItem, Me.InspectTabletDataToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Enabled = False
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'SearchTopicToolStripMenuItem
        '
        Me.SearchTopicToolStripMenuItem.Name = "SearchTopicToolStripMenuItem"
        Me.SearchTopicToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.SearchTopicToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SearchTopicToolStripMenuItem.Text = "Search Tablet"
        '
        'DataImportItem
        '
        Me.DataImportItem.Enabled = False
        Me.DataImportItem.Name = "DataImportItem"
        Me.DataImportItem.Size = New System.Drawing.Size(178, 22)
        Me.DataImportItem.Text = "Import Tablet Data"
        Me.DataImportItem.Visible = False
        '
        'InspectTabletDataToolStripMenuItem
        '
        Me.InspectTabletDataToolStripMenuItem.Enabled = False
        Me.InspectTabletDataToolStripMenuItem.Name = "InspectTabletDataToolStripMenuItem"
        Me.InspectTabletDataToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.InspectTabletDataToolStripMenuItem.Text = "Inspect Tablet Data"
        Me.InspectTabletDataToolStripMenuItem.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.AboutToolStripMenuItem.Text = "About Work Journal"
        '
        'tabCtl
        '
        Me.tabCtl.ContextMenuStrip = Me.pageMenu
        Me.tabCtl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabCtl.ImageList = Me.tabImages
        Me.tabCtl.Location = New System.Drawing.Point(180, 52)
        Me.tabCtl.Name = "tabCtl"
        Me.tabCtl.SelectedIndex = 0
        Me.tabCtl.Size = New System.Drawing.Size(389, 275)
        Me.tabCtl.TabIndex = 1
        Me.tabCtl.TabStop = False
        Me.tabCtl.Visible = False
        '
        'pageMenu
        '
        Me.pageMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rename, Me.hide, Me.AddAttachmentToolStripMenuItem, Me.ToolStripSeparator1})
        Me.pageMenu.Name = "pageMenu"
        Me.pageMenu.Size = New System.Drawing.Size(189, 76)
        '
        'rename
        '
        Me.rename.Name = "rename"
        Me.rename.Size = New System.Drawing.Size(188, 22)
        Me.rename.Text = "Rename Tablet"
        '
        'hide
        '
        Me.hide.Name = "hide"
        Me.hide.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.hide.Size = New System.Drawing.Size(188, 22)
        Me.hide.Text = "Hide Tablet Tab"
        '
        'AddAttachmentToolStripMenuItem
        '
        Me.AddAttachmentToolStripMenuItem.Name = "AddAttachmentToolStripMenuItem"
        Me.AddAttachmentToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AddAttachmentToolStripMenuItem.Text = "Add New Page"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'tabImages
        '
        Me.tabImages.ImageStream = CType(resources.GetObject("tabImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.tabImages.TransparentColor = System.Drawing.Color.Transparent
        Me.tabImages.Images.SetKeyName(0, "sec.jpg")
        '
        'calendar
        '
        Me.calendar.Location = New System.Drawing.Point(0, 49)
        Me.calendar.Name = "calendar"
        Me.calendar.TabIndex = 2
        Me.calendar.TabStop = False
        Me.calendar.Visible = False
        '
        'toolbar
        '
        Me.toolbar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fontname, Me.fontsize, Me.italicbutton, Me.boldbutton, Me.underlinebutton, Me.bulletbutton, Me.leftbutton, Me.middlebutton, Me.rightbutton, Me.topiclist, Me.addtopic})
        Me.toolbar.Location = New System.Drawing.Point(0, 24)
        Me.toolbar.Name = "toolbar"
        Me.toolbar.Size = New System.Drawing.Size(713, 25)
        Me.toolbar.TabIndex = 3
        Me.toolbar.Text = "ToolStrip1"
        Me.toolbar.Visible = False
        '
        'fontname
        '
        Me.fontname.Name = "fontname"
        Me.fontname.Size = New System.Drawing.Size(150, 25)
        Me.fontname.Sorted = True
        '
        'fontsize
        '
        Me.fontsize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "24", "28"})
        Me.fontsize.Name = "fontsize"
        Me.fontsize.Size = New System.Drawing.Size(75, 25)
        '
        'italicbutton
        '
        Me.italicbutton.CheckOnClick = True
        Me.italicbutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.italicbutton.Image = My.Resources.Resources.italicbut1
        Me.italicbutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.italicbutton.MergeIndex = 4
        Me.italicbutton.Name = "italicbutton"
        Me.italicbutton.Size = New System.Drawing.Size(23, 22)
        Me.italicbutton.Text = "Italic"
        Me.italicbutton.ToolTipText = "Italic"
        '
        'boldbutton
        '
        Me.boldbutton.CheckOnClick = True
        Me.boldbutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.boldbutton.Image = My.Resources.Resources.boldbut1
        Me.boldbutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.boldbutton.Name = "boldbutton"
        Me.boldbutton.Size = New System.Drawing.Size(23, 22)
        Me.boldbutton.Text = "Bold"
        Me.boldbutton.ToolTipText = "Bold Style"
        '
        'underlinebutton
        '
        Me.underlinebutton.CheckOnClick = True
        Me.underlinebutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.underlinebutton.Image = My.Resources.Resources.underbut2
        Me.underlinebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.underlinebutton.Name = "underlinebutton"
        Me.underlinebutton.Size = New System.Drawing.Size(23, 22)
        Me.underlinebutton.Text = "Underline"
        '
        'bulletbutton
        '
        Me.bulletbutton.CheckOnClick = True
        Me.bulletbutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bulletbutton.Image = My.Resources.Resources.bullet4
        Me.bulletbutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bulletbutton.Name = "bulletbutton"
        Me.bulletbutton.Size = New System.Drawing.Size(23, 22)
        Me.bulletbutton.Text = "Bullets"
        '
        'leftbutton
        '
        Me.leftbutton.CheckOnClick = True
        Me.leftbutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.leftbutton.Image = My.Resources.Resources.left3
        Me.leftbutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.leftbutton.Name = "leftbutton"
        Me.leftbutton.Size = New System.Drawing.Size(23, 22)
        Me.leftbutton.Text = "Left"
        Me.leftbutton.ToolTipText = "Left Alignment"
        '
        'middlebutton
        '
        Me.middlebutton.CheckOnClick = True
        Me.middlebutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.middlebutton.Image = My.Resources.Resources.mid1
        Me.middlebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.middlebutton.Name = "middlebutton"
        Me.middlebutton.Size = New System.Drawing.Size(23, 22)
        Me.middlebutton.Text = "Middle"
        Me.middlebutton.ToolTipText = "Middle Alignment"
        '
        'rightbutton
        '
        Me.rightbutton.CheckOnClick = True
        Me.rightbutton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.rightbutton.Image = My.Resources.Resources.right1
        Me.rightbutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.rightbutton.Name = "rightbutton"
        Me.rightbutton.Size = New System.Drawing.Size(23, 22)
        Me.rightbutton.Text = "Right"
        Me.rightbutton.ToolTipText = "Right Alignment"
        '
        'topiclist
        '
        Me.topiclist.DropDownWidth = 150
        Me.topiclist.Margin = New System.Windows.Forms.Padding(20, 0, 1, 0)
        Me.topiclist.Name = "topiclist"
        Me.topiclist.Size = New System.Drawing.Size(150, 25)
        Me.topiclist.Sorted = True
        '
        'addtopic
        '
        Me.addtopic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.addtopic.Image = My.Resources.Resources.add
        Me.addtopic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.addtopic.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.addtopic.Name = "addtopic"
        Me.addtopic.Size = New System.Drawing.Size(23, 22)
        Me.addtopic.Text = "Display Topic"
        Me.addtopic.ToolTipText = "Display Topic"
        '
        'srchToolbar
        '
        Me.srchToolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.srchToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.hideSrchButton, Me.ToolStripLabel1, Me.searchText, Me.prevSrchButton, Me.nextSrchButton, Me.range, Me.searchRange})
        Me.srchToolbar.Location = New System.Drawing.Point(0, 372)
        Me.srchToolbar.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.srchToolbar.Name = "srchToolbar"
        Me.srchToolbar.Size = New System.Drawing.Size(713, 25)
        Me.srchToolbar.TabIndex = 4
        Me.srchToolbar.Text = "searchToolStrip"
        Me.srchToolbar.Visible = False
        '
        'hideSrchButton
        '
        Me.hideSrchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.hideSrchButton.Image = My.Resources.Resources.hide
        Me.hideSrchButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.hideSrchButton.Name = "hideSrchButton"
        Me.hideSrchButton.Size = New System.Drawing.Size(23, 22)
        Me.hideSrchButton.Text = "Hide"
        Me.hideSrchButton.ToolTipText = "Hide Search Bar"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel1.Text = "Find:"
        '
        'searchText
        '
        Me.searchText.Margin = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.searchText.Name = "searchText"
        Me.searchText.Size = New System.Drawing.Size(200, 25)
        '
        'prevSrchButton
        '
        Me.prevSrchButton.AutoToolTip = False
        Me.prevSrchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.prevSrchButton.Image = My.Resources.Resources.findprev
        Me.prevSrchButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prevSrchButton.Name = "prevSrchButton"
        Me.prevSrchButton.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.prevSrchButton.Size = New System.Drawing.Size(62, 22)
        Me.prevSrchButton.Text = "Previous"
        Me.prevSrchButton.ToolTipText = "Find the occurrence of the phrase before "
        '
        'nextSrchButton
        '
        Me.nextSrchButton.AutoToolTip = False
        Me.nextSrchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.nextSrchButton.Image = My.Resources.Resources.findnext
        Me.nextSrchButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.nextSrchButton.Margin = New System.Windows.Forms.Padding(1, 1, 0, 2)
        Me.nextSrchButton.Name = "nextSrchButton"
        Me.nextSrchButton.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.nextSrchButton.Size = New System.Drawing.Size(44, 22)
        Me.nextSrchButton.Text = "Next"
        Me.nextSrchButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.nextSrchButton.ToolTipText = "Find the occurrence of the phrase after"
        '
        'range
        '
        Me.range.Margin = New System.Windows.Forms.Padding(15, 1, 0, 2)
        Me.range.Name = "range"
        Me.range.Size = New System.Drawing.Size(17, 22)
        Me.range.Text = "In"
        '
        'searchRange
        '
        Me.searchRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.searchRange.Items.AddRange(New Object() {"All Days", "A Week", "A Month", "A Year"})
        Me.searchRange.Name = "searchRange"
        Me.searchRange.Size = New System.Drawing.Size(75, 25)
        Me.searchRange.ToolTipText = "Search Range Selection"
        '
        'VersionChecker
        '
        Me.VersionChecker.Enabled = True
        Me.VersionChecker.Interval = 180000
        '
        'jStatusStrip
        '
        Me.jStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.journalPathStatus, Me.searchedDate})
        Me.jStatusStrip.Location = New System.Drawing.Point(0, 397)
        Me.jStatusStrip.Name = "jStatusStrip"
        Me.jStatusStrip.Size = New System.Drawing.Size(713, 22)
        Me.jStatusStrip.TabIndex = 5
        Me.jStatusStrip.Text = "StatusStrip1"
        '
        'journalPathStatus
        '
        Me.journalPathStatus.Name = "journalPathStatus"
        Me.journalPathStatus.Size = New System.Drawing.Size(0, 17)
        '
        'searchedDate
        '
        Me.searchedDate.Margin = New System.Windows.Forms.Padding(100, 3, 0, 2)
        Me.searchedDate.Name = "searchedDate"
        Me.searchedDate.Size = New System.Drawing.Size(0, 17)
        '
        'BoldDate
        '
        Me.BoldDate.Interval = 10
        '
        'DataImporter
        '
        '
        'pageListView
        '
        Me.pageListView.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.pageListView.AutoArrange = False
        Me.pageListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.pageListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PageListCol})
        Me.pageListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        ListViewItem1.IndentCount = 50
        Me.pageListView.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.pageListView.LabelWrap = False
        Me.pageListView.Location = New System.Drawing.Point(0, 206)
        Me.pageListView.Name = "pageListView"
        Me.pageListView.Size = New System.Drawing.Size(178, 188)
        Me.pageListView.TabIndex = 6
        Me.pageListView.TabStop = False
        Me.pageListView.TileSize = New System.Drawing.Size(1, 1)
        Me.pageListView.UseCompatibleStateImageBehavior = False
        Me.pageListView.View = System.Windows.Forms.View.Details
        '
        'PageListCol
        '
        Me.PageListCol.Text = "Page List"
        '
        'worksForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(713, 419)
        Me.Controls.Add(Me.pageListView)
        Me.Controls.Add(Me.toolbar)
        Me.Controls.Add(Me.calendar)
        Me.Controls.Add(Me.tabCtl)
        Me.Controls.Add(Me.menuStrip)
        Me.Controls.Add(Me.srchToolbar)
        Me.Controls.Add(Me.jStatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuStrip
        Me.Name = "worksForm"
        Me.Text = "Work Journal"
        Me.menuStrip.ResumeLayout(False)
        Me.menuStrip.PerformLayout()
        Me.pageMenu.ResumeLayout(False)
        Me.toolbar.ResumeLayout(False)
        Me.toolbar.PerformLayout()
        Me.srchToolbar.ResumeLayout(False)
        Me.srchToolbar.PerformLayout()
        Me.jStatusStrip.ResumeLayout(False)
        Me.jStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents menuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents tabCtl As System.Windows.Forms.TabControl
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchTopicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents calendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents fontname As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents topiclist As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents addtopic As System.Windows.Forms.ToolStripButton
    Friend WithEvents fontsize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents NewJournalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents boldbutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pageMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents hide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents srchToolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents searchText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents nextSrchButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents prevSrchButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents hideSrchButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionChecker As System.Windows.Forms.Timer
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents jStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents journalPathStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents range As System.Windows.Forms.ToolStripLabel
    Friend WithEvents searchRange As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BoldDate As System.Windows.Forms.Timer
    Friend WithEvents bulletbutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents italicbutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents underlinebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents middlebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents leftbutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents rightbutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DataImporter As System.ComponentModel.BackgroundWorker
    Friend WithEvents AddAttachmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents JournalSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataImportItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InspectTabletDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pageListView As System.Windows.Forms.ListView
    Friend WithEvents PageListCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents tabImages As System.Windows.Forms.ImageList
    Friend WithEvents searchedDate As System.Windows.Forms.ToolStripStatusLabel

End Class
