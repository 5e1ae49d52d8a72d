''' <summary>
''' What a user does on the main window, through its menu items and dialogs.
''' </summary>
Public Module Journals

    Public Function shownForm() As worksForm
        Dim form As worksForm = My.Forms.worksForm
        form.Show()
        Ui.settle()
        ' A test that failed may have left its journal open.
        If form.CloseToolStripMenuItem.Enabled Then
            closeJournal(form)
        End If
        Return form
    End Function

    ''' <summary>
    ''' Journal > New > Journal on path; messages collects what message boxes say on the way.
    ''' </summary>
    Public Sub newJournal(ByVal form As worksForm, ByVal path As String, Optional ByVal messages As List(Of String) = Nothing)
        Ui.whenShown(Of NewJournalDialog)(Sub(d)
                                              d.path.Text = path
                                              confirm(d, d.OK_Button, d.Cancel_Button, messages)
                                          End Sub)
        form.NewJournalToolStripMenuItem.PerformClick()
        Ui.settle()
    End Sub

    ''' <summary>
    ''' Journal > Open on path, answering a login with password when one is asked for.
    ''' </summary>
    Public Sub openFrom(ByVal form As worksForm, ByVal path As String, Optional ByVal password As String = Nothing,
                           Optional ByVal messages As List(Of String) = Nothing)
        Ui.whenShown(Of OpenJournal)(Sub(d)
                                         d.path.Text = path
                                         If password IsNot Nothing Then
                                             login(password)
                                         End If
                                         If messages IsNot Nothing Then
                                             Ui.whenMessage(messages)
                                         End If
                                         d.OK_Button.PerformClick()
                                     End Sub)
        form.OpenToolStripMenuItem.PerformClick()
        Ui.settle()
    End Sub

    ''' <summary>
    ''' Clicks OK, keeping in messages what a message box says; a dialog that stays open (its input
    ''' refused) is cancelled.
    ''' </summary>
    Private Sub confirm(ByVal dialog As Form, ByVal ok As Button, ByVal cancel As Button, ByVal messages As List(Of String))
        If messages IsNot Nothing Then
            Ui.whenMessage(messages)
        End If
        ok.PerformClick()
        If dialog.Visible Then
            cancel.PerformClick()
        End If
    End Sub

    Public Sub login(ByVal password As String)
        Ui.whenShown(Of LoginForm)(Sub(l)
                                       l.PasswordTextBox.Text = password
                                       l.OK.PerformClick()
                                   End Sub)
    End Sub

    Public Sub save(ByVal form As worksForm)
        form.SaveToolStripMenuItem.PerformClick()
    End Sub

    Public Sub closeJournal(ByVal form As worksForm)
        form.CloseToolStripMenuItem.PerformClick()
        Ui.settle()
    End Sub

    ''' <summary>
    ''' The text box of the tab shown.
    ''' </summary>
    Public Function box(ByVal form As worksForm) As TopicTextBox
        Return form.tuiManager.getSelectedTopicUI().getBox()
    End Function

    Public Sub type(ByVal form As worksForm, ByVal text As String)
        box(form).SelectedText = text
    End Sub

    Public Sub pickDay(ByVal form As worksForm, ByVal day As Date)
        form.calendar.SetDate(day)
        Ui.settle()
    End Sub

    ''' <summary>
    ''' Journal > New > Tablet with the name and type given.
    ''' </summary>
    Public Sub newTablet(ByVal form As worksForm, ByVal name As String, ByVal type As String,
                         Optional ByVal secure As Boolean = False, Optional ByVal messages As List(Of String) = Nothing)
        Ui.whenShown(Of TopicForm)(Sub(d)
                                       d.topicType.SelectedItem = type
                                       d.newTopic.Text = name
                                       d.datasecurity.Checked = secure
                                       confirm(d, d.OK_Button, d.Cancel_Button, messages)
                                   End Sub)
        form.TopicToolStripMenuItem.PerformClick()
        Ui.settle()
    End Sub

    Public Sub showTab(ByVal form As worksForm, ByVal tabletName As String)
        form.tabCtl.SelectedTab = form.tabCtl.TabPages(tabletName)
        Ui.settle()
    End Sub

    Public Function tabletId(ByVal form As worksForm, ByVal tabName As String) As String
        For Each page As TabPage In form.tabCtl.TabPages
            If page.Text.Equals(tabName) Then
                Return page.Name
            End If
        Next
        Return Nothing
    End Function
End Module
