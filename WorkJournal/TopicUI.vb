' The base for a tablet's tab. It holds the tablet, its property, the tab page, the shared page
' list, the text box and the current attachment id, while subclasses supply loading, saving and
' attachment handling. Construction sets the tab tooltip, calls loadTopic, then subscribes to
' SelectionChanged. Formatting calls change the box's selection and then call the listener's
' onChanged so the style bar shows the result; selection changes do the same. setTextBoxListener
' must therefore be called before any of these run.
Imports journal
Imports journal.record
Imports journal.tablet
Imports System.Windows.Forms
Public MustInherit Class TopicUI
    Protected page As TabPage
    Private textBoxListener As TextBoxSelectionChangeListener
    Protected box As TopicTextBox
    Private tabsize As Integer
    Protected prop As TabletProperty
    Protected topic As JournalTablet
    Protected pageListView As ListView


    ''' <summary>
    ''' The page being edited, with 0 for the main page. It changes only through setTabDisplayName,
    ''' together with the tab text.
    ''' </summary>
    Private attachmentId As Integer

    Public MustOverride Sub loadTopic()
    Public MustOverride Sub saveTopic()
    Public MustOverride Function getAttachmentList() As IList(Of Integer)
    Public MustOverride Function createAttachment() As Integer
    Public MustOverride Sub changeAttachment(ByVal id As Integer)
    Public MustOverride Sub updateTopicFromUI()
    Public MustOverride Sub updateUIFromTopic()

    Public Sub New(ByRef prop As TabletProperty, ByRef topic As JournalTablet, ByRef page As TabPage, ByRef pageListView As ListView, ByRef box As TopicTextBox)
        Me.prop = prop
        Me.topic = topic
        Me.page = page
        If prop.isEncryptionEnabled Then
            Me.page.ToolTipText = "Seccure"
        Else
            Me.page.ToolTipText = "Non-Secure"
        End If
        ' The tooltip is built from two parts: the encryption text set above, then the tablet
        ' kind.
        If prop.getTabletType().Equals("CalendarTopic") Then
            Me.page.ToolTipText &= " Calendar Tablet"
        Else
            Me.page.ToolTipText &= " Single-Page Tablet"
        End If

		Me.box = box
        Me.pageListView = pageListView
		Me.box.TabStop = False

        ' loadTopic is overridable and runs here before any subclass constructor body, so
        ' overrides can rely only on the fields assigned above.
        Me.loadTopic()

        ' The handler is attached after the first load, so selection changes caused by that load
        ' are not passed to the listener.
        AddHandler box.SelectionChanged, AddressOf boxSelection_Changed


    End Sub

    Public Sub setTextBoxListener(ByRef textBoxListener As TextBoxSelectionChangeListener)

        Me.textBoxListener = textBoxListener
    End Sub


    Public Sub setTabDisplayName(ByVal displayName As String, ByVal attachmentId As Integer)
        Me.page.Text = displayName
        Me.attachmentId = attachmentId
    End Sub

    Public Function getTabDisplayName() As String
        Return Me.page.Text
    End Function

    Public Function getProperty() As TabletProperty
        Return Me.prop
    End Function


    Public Function getName() As String
        Return Me.prop.getName()
    End Function


    Public Function getJournalTopic() As JournalTablet
        Return Me.topic
    End Function

    Public Function getPage() As TabPage
        Return Me.page
    End Function

    Public Function getBox() As TopicTextBox
        Return Me.box
    End Function

    Public Function getPageId() As Integer
        Return Me.attachmentId
    End Function

    Public Sub setBounds(ByVal x As Integer, ByVal width As Integer, ByVal y As Integer, ByVal height As Integer)
        box.SetBounds(x, width, y, height)
    End Sub

    Public Overridable Sub setFont(ByRef font As Font)
        Try
            box.Font = font
            box.Refresh()
            box.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Public Function getFont() As Font
        Return box.Font
    End Function

    Public Sub setTabsize(ByVal size As Integer)
        Me.tabsize = size
    End Sub

    Public Sub setBullets(ByVal enabled As Boolean)
        box.SelectionBullet = enabled
    End Sub


    Public Sub setSelectionLeft(ByVal enabled As Boolean)
        box.SelectionAlignment = HorizontalAlignment.Left
        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub

    Public Sub setSelectionCenter(ByVal enabled As Boolean)
        box.SelectionAlignment = HorizontalAlignment.Center
        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub

    Public Sub setSelectionRight(ByVal enabled As Boolean)
        box.SelectionAlignment = HorizontalAlignment.Right
        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub

    Public Sub setSelectionFontUnderline(ByVal enabled As Boolean)
        Dim font As Font = box.SelectionFont
        ' Changes the style only when a single font is selected and its family supports underline.
        ' Enabling adds the flag with Or. Disabling uses Xor only when the flag is set, since Xor
        ' on a clear flag would set it. For example, Bold plus Underline with enabled False gives
        ' Bold.
        If Not IsNothing(font) AndAlso font.FontFamily.IsStyleAvailable(FontStyle.Underline) Then
            Dim newStyle As FontStyle = font.Style
            Dim newFont As Font
            If enabled Then
                newStyle = newStyle Or FontStyle.Underline
            ElseIf font.Underline Then
                newStyle = newStyle Xor FontStyle.Underline
            End If
            newFont = New Font(font, newStyle)
            Try
                box.SelectionFont = newFont
            Catch ex As Exception

            End Try


        End If
        ' The listener is told even when nothing changed, so the buttons show the selection's real
        ' state.
        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub
    Public Sub setSelectionFontBold(ByVal enabled As Boolean)

        Dim font As Font = box.SelectionFont
        ' Uses the same pattern as underline: Or adds bold, and Xor removes it only when it is
        ' already set.
        If Not IsNothing(font) AndAlso font.FontFamily.IsStyleAvailable(FontStyle.Bold) Then
            Dim newStyle As FontStyle = font.Style
            Dim newFont As Font
            If enabled Then
                newStyle = newStyle Or FontStyle.Bold
            ElseIf font.Bold Then
                newStyle = newStyle Xor FontStyle.Bold
            End If
            newFont = New Font(font, newStyle)
            Try
                box.SelectionFont = newFont
            Catch ex As Exception

            End Try


        End If
        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub

    Public Sub setSelectionFontItalic(ByVal enabled As Boolean)
        Dim font As Font = box.SelectionFont
        ' Uses the same pattern for italic, and does nothing when no single font is selected.
        If Not IsNothing(font) AndAlso font.FontFamily.IsStyleAvailable(FontStyle.Italic) Then
            Dim newStyle As FontStyle = font.Style
            Dim newFont As Font
            If enabled Then
                newStyle = newStyle Or FontStyle.Italic
            ElseIf font.Italic Then
                newStyle = newStyle Xor FontStyle.Italic
            End If
            newFont = New Font(font, newStyle)
            Try
                box.SelectionFont = newFont
            Catch ex As Exception

            End Try
        End If

        Me.textBoxListener.onChanged(box, New EventArgs())
    End Sub


    Private Sub boxSelection_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim textBox As TopicTextBox = CType(sender, TopicTextBox)

        ' Passes every SelectionChanged from the box on to the listener.
        Me.textBoxListener.onChanged(textBox, e)
    End Sub
End Class
