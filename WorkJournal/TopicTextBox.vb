''' <summary>
''' Rich text pasted by keyboard is turned into plain Unicode text before the paste runs.
''' </summary>
Public Class TopicTextBox
	Inherits RichTextBox
	Private Const WM_KEYDOWN As Integer = &H100
	Private Const WM_SYSKEYDOWN As Integer = &H104
	Private defFont As Font


	Public Sub setDefautFont(ByRef font As Font)
		Try
			Me.defFont = font
		Catch ex As Exception

		End Try
	End Sub

	Public Sub resetDefautFont()
		Try
			Me.Font = defFont
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Mono throws from SelectionFont where the caret stands on a line that holds no text, such as
	''' the last line after LoadFile; no single font is selected there, so Nothing is given, as for
	''' a selection of mixed fonts.
	''' </summary>
	Public Shadows Property SelectionFont() As Font
		Get
			Try
				Return MyBase.SelectionFont
			Catch ex As NullReferenceException
				Return Nothing
			End Try
		End Get
		Set(ByVal value As Font)
			MyBase.SelectionFont = value
		End Set
	End Property

	Private Sub TopicTextBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles MyBase.LinkClicked
		Dim link As String = e.LinkText
		' Only links starting with "http" or "ftp" are opened by the shell; all others are
		' ignored.
		If link.StartsWith("http") Or link.StartsWith("ftp") Or link.StartsWith("https:") Then
			System.Diagnostics.Process.Start(e.LinkText)
		End If
	End Sub

	Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
		Dim handled As Boolean = False
		If msg.Msg = WM_KEYDOWN Or msg.Msg = WM_SYSKEYDOWN Then
			Select Case keyData
				Case Keys.Control Or Keys.V
					handled = True
				Case Keys.Shift Or Keys.Insert
					handled = True
				Case Else
					handled = False
			End Select
		End If
		If handled Then
			' On Ctrl+V or Shift+Insert, RTF on the clipboard is replaced with its Unicode text,
			' which also changes the clipboard for other programs. The key is still passed to the
			' base class, which does the paste.
			If Clipboard.GetDataObject IsNot Nothing Then
				If Clipboard.GetDataObject.GetDataPresent(DataFormats.Rtf, True) Then
					Clipboard.SetDataObject(Clipboard.GetDataObject.GetData(DataFormats.UnicodeText, True))
				End If
			End If
		End If
		Return MyBase.ProcessCmdKey(msg, keyData)
	End Function
End Class
