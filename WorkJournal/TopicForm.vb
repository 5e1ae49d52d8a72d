''' <summary>
''' Dialog for naming and typing a new tablet: it refills the type list each time it is shown and
''' rejects blank or already-used names through the TopicUIManager given by setTuiManager, which
''' must be set before OK is clicked. After OK, the caller reads the chosen type and the fixed
''' document type.
''' </summary>
Public Class TopicForm
    ''' <summary>
    ''' Maps each label shown in topicType to the internal type string that getSelectedTopicType
    ''' returns.
    ''' </summary>
    Dim types As Hashtable
    Dim tuiMgr As TopicUIManager

    Public Sub New()
        InitializeComponent()
        types = New Hashtable
        types.Add("Calendar Tablet", "CalendarTopic")
        types.Add("Single Document Tablet", "Waterflow")
    End Sub

    Public Sub setTuiManager(ByRef tuiMgr As TopicUIManager)
        Me.tuiMgr = tuiMgr
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With no type selected, OK does nothing and the dialog stays open.
        If topicType.SelectedIndex >= 0 Then
            If newTopic.Text.Trim().Length = 0 Then
                MessageBox.Show("Tablet Name cannot be empty")
            ElseIf tuiMgr.hasTabletDisplayName(newTopic.Text.Trim) Then
                MessageBox.Show("Tablet name '" & newTopic.Text & "' already exists.")
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub reset()
        newTopic.Text = ""
        topicType.Items.Clear()
        For Each key As String In types.Keys
            topicType.Items.Add(key)
        Next
        ' Hashtable keys are not enumerated in insertion order, so the preselected label is
        ' whichever key the table yields first.
        topicType.SelectedIndex = 0
    End Sub

    Private Sub TopicForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        reset()
    End Sub

    Public Function getSelectedTopicType() As String
        Return types(topicType.SelectedItem.ToString())
    End Function

    Public Function getSelectedDocType() As String
        Return "wjf"
    End Function

    Private Sub TopicForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        topicType.Focus()
    End Sub

End Class
