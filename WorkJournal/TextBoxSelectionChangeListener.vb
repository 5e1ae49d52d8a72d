''' <summary>
''' Callback contract for reacting when a topic text box's selection changes.
''' </summary>
Public Interface TextBoxSelectionChangeListener

  Sub onChanged(ByRef textBox As TopicTextBox, ByVal e As EventArgs)
End Interface
