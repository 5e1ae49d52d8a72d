''' <summary>
''' Keeps the formatting tool strip in step with the rich-text selection and turns its state into a
''' Font. The constructor finds its controls by name. load lists the installed font families and
''' selects the fourth size entry. onChanged runs on selection changes and copies bold, italic,
''' underline, bullet, alignment, family and size into the buttons and combo boxes. getSelectedFont
''' builds a font from them, returning Nothing if no family is selected, the name is not installed
''' or construction fails. setStyle enables all style buttons for every docType.
''' </summary>
Public Class StyleBar
	Implements TextBoxSelectionChangeListener
	
	Private Const FONT_FAMILY_COMBOX_NAME As String = "fontname"
	Private Const FONT_SIZE_COMBOX_NAME As String = "fontsize"
	Private Const BOLD_BUTTON_NAME As String = "boldbutton"
	Private Const ITALIC_BUTTON_NAME As String = "italicbutton"
	Private Const UNDERLINE_BUTTON_NAME As String = "underlinebutton"
	Private Const BULLET_BUTTON_NAME As String = "bulletbutton"
	Private Const LEFT_BUTTON_NAME As String = "leftbutton"
	Private Const RIGHT_BUTTON_NAME As String = "rightbutton"
	Private Const MIDDLE_BUTTON_NAME As String = "middlebutton"
	Private familyCombox As ToolStripComboBox
	Private fontSizeCombox As ToolStripComboBox
	Private boldButton As ToolStripButton
	Private italicButton As ToolStripButton
	Private underlineButton As ToolStripButton
	Private bulletButton As ToolStripButton
	Private leftAlignButton As ToolStripButton
	Private rightAlignButton As ToolStripButton
	Private middleAlignButton As ToolStripButton
	Private selectedFont As String = "Arial"

	Public Sub New(ByRef toolstrip As ToolStrip)
		Dim item As ToolStripItem
		Dim box As ToolStripComboBox
		Dim button As ToolStripButton
		For Each item In toolstrip.Items
			If TypeOf item Is ToolStripComboBox Then

				box = CType(item, ToolStripComboBox)
				If box.Name.Equals(FONT_FAMILY_COMBOX_NAME) Then
					Me.familyCombox = box

				ElseIf box.Name.Equals(FONT_SIZE_COMBOX_NAME) Then
					Me.fontSizeCombox = box
				End If
			End If
			If TypeOf item Is ToolStripButton Then

				button = CType(item, ToolStripButton)
				If button.Name.Equals(BOLD_BUTTON_NAME) Then
					Me.boldButton = button

				ElseIf button.Name.Equals(ITALIC_BUTTON_NAME) Then
					Me.italicButton = button

				ElseIf button.Name.Equals(UNDERLINE_BUTTON_NAME) Then
					Me.underlineButton = button

				ElseIf button.Name.Equals(BULLET_BUTTON_NAME) Then
					Me.bulletButton = button

				ElseIf button.Name.Equals(LEFT_BUTTON_NAME) Then
					Me.leftAlignButton = button

				ElseIf button.Name.Equals(RIGHT_BUTTON_NAME) Then
					Me.rightAlignButton = button

				ElseIf button.Name.Equals(MIDDLE_BUTTON_NAME) Then
					Me.middleAlignButton = button
				End If
			End If
		Next

	End Sub

	Public Sub load()
		Dim family As FontFamily
		For Each family In FontFamily.Families
			Me.familyCombox.Items.Add(family.Name)
		Next
		If Me.familyCombox.SelectedIndex < 0 Then
			Me.familyCombox.SelectedIndex = 0
		End If
		Me.fontSizeCombox.SelectedIndex = 3 'default size 12
	End Sub

	Private Function checkFontFamily(ByRef fontName As String) As Boolean
		Dim family As FontFamily
		For Each family In FontFamily.Families
			If family.Name.Equals(fontName) Then
				Return True
			End If
		Next

		Return False

	End Function

	Public Function getSelectedFont() As Font
		If Me.familyCombox.SelectedIndex >= 0 Then
			Dim name As String = Me.familyCombox.SelectedItem.ToString()
			If checkFontFamily(name) Then
				Dim size As Single = System.Single.Parse(Me.fontSizeCombox.SelectedItem.ToString())
				Dim style As FontStyle = FontStyle.Regular
				If Me.boldButton.Checked Then
					style = style Or FontStyle.Bold
				End If
				If Me.italicButton.Checked Then
					style = style Or FontStyle.Italic
				End If

				If Me.underlineButton.Checked Then
					style = style Or FontStyle.Underline
				End If
				Try
					Return New Font(name, size, style)
				Catch ex As Exception
					Return Nothing
				End Try
			End If
		End If
		Return Nothing
	End Function

	Public Sub setSelectedFont(ByVal name As String, ByVal size As String)
		Me.familyCombox.SelectedItem = name
		' Mono clears the selection for a size that is not in the list, and getSelectedFont needs one.
		If Me.fontSizeCombox.Items.Contains(size) Then
			Me.fontSizeCombox.SelectedItem = size
		End If
	End Sub

	Public Sub setStyle(ByRef docType As String)
		Me.italicButton.Enabled = True
		Me.boldButton.Enabled = True
		Me.leftAlignButton.Enabled = True
		Me.rightAlignButton.Enabled = True
		Me.middleAlignButton.Enabled = True
		Me.underlineButton.Enabled = True
		Me.bulletButton.Enabled = True
	End Sub

	Public Sub onChanged(ByRef textBox As TopicTextBox, ByVal e As EventArgs) Implements TextBoxSelectionChangeListener.onChanged
		Me.bulletButton.Checked = textBox.SelectionBullet
		If Not IsNothing(textBox.SelectionFont) Then
			Me.italicButton.Checked = textBox.SelectionFont.Italic
			Me.underlineButton.Checked = textBox.SelectionFont.Underline
			Me.boldButton.Checked = textBox.SelectionFont.Bold
			Me.setSelectedFont(textBox.SelectionFont.Name, CStr(textBox.SelectionFont.SizeInPoints))
		End If
		Me.leftAlignButton.Checked = textBox.SelectionAlignment.Equals(HorizontalAlignment.Left)
		Me.rightAlignButton.Checked = textBox.SelectionAlignment.Equals(HorizontalAlignment.Right)
		Me.middleAlignButton.Checked = textBox.SelectionAlignment.Equals(HorizontalAlignment.Center)
	End Sub

End Class
