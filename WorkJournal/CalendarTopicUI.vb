' Shows and edits one day's record of a calendar tablet in the shared rich-text box. The day
' picked on the MonthCalendar selects a PrimaryCalRecord, and the current attachment id (0 for the
' main page) picks either that record's own content or one of its attachments. Pages are stored as
' RTF bytes, and an empty array means a blank page. saveTopic writes the box into whatever record
' calendarDate and the attachment id name at that moment, so handleDateChange and changeAttachment
' save before changing either, then reload through updateUIFromTopic and loadTopic. setBoldDates
' marks the days of the shown month that have records.
Option Strict On
Imports journal
Imports journal.record
Imports journal.tablet
Imports System.IO

Public Class CalendarTopicUI
    Inherits TopicUI

    Private calendar As MonthCalendar
    ''' <summary>
    ''' The day whose record is loaded and saved. It starts at today and can differ from the
    ''' calendar's selection until handleDateChange or updateTopicFromUI copies that selection here.
    ''' </summary>
    Private calendarDate As DateTime

    Public Sub New( _
        ByRef prop As TabletProperty, _
        ByRef jt As JournalTablet, _
        ByRef page As TabPage, _
        ByRef pageListView As ListView, _
        ByRef box As TopicTextBox, _
        ByRef calendar As MonthCalendar)
        ' The base constructor calls loadTopic before the two fields below are assigned, so that
        ' first load sees calendarDate at its default value.
        MyBase.New(prop, jt, page, pageListView, box)
        Me.calendar = calendar
        Me.calendarDate = DateTime.Today
    End Sub

    Public Function getCalendarDate() As DateTime
        Return Me.calendarDate
    End Function

    Private Function getCalendarTopic() As CalTablet
        Return CType(Me.topic, CalTablet)
    End Function

    Public Overrides Sub loadTopic()
        Dim attachId As Integer = getPageId()
        ' Records are keyed by a JDate built from the DateTime's ticks, and the same conversion is
        ' used everywhere in this class, so every method reaches the same record for a given day.
        Dim record As PrimaryCalRecord = getCalendarTopic.getRecord(New BSTClassLibrary.JDate(Me.calendarDate.Ticks()))
        Dim content() As Byte
        If attachId = 0 Then
            content = CType(record.getContent, Byte())
        Else
            Dim attachment As GenericCalRecord = record.getAttachment(attachId)
            content = CType(attachment.getContent, Byte())
        End If
        ' A zero-length array is a blank page, so it is cleared without trying to parse RTF.
        If content.Length > 0 Then

            Try
                Dim stream As New MemoryStream(content)
                Me.box.LoadFile(stream, RichTextBoxStreamType.RichText)
                stream.Close()
            Catch ex As Exception
                ' Content that will not load as RTF is replaced in the record by an empty array,
                ' so later loads show a blank page instead of failing again.
                If attachId = 0 Then
                    record.setContent(New Byte() {})
                Else
                    record.getAttachment(attachId).setContent(New Byte() {})
                End If
                Me.box.Clear()
                Me.box.resetDefautFont()
            End Try
        Else
            Me.box.Clear()
            Me.box.resetDefautFont()
        End If
        Dim list As IList(Of Integer) = record.getAttachmentList()
        Me.updatePageList(list, attachId)
    End Sub

    ''' <summary>
    ''' Rebuilds the page list with a fixed Main Page entry for id 0, then one entry per attachment
    ''' id in list order, and selects and greens the entry matching id. For example, id 2 with list
    ''' {1, 2} gives Main Page, Page 1 and Page 2, with Page 2 green.
    ''' </summary>
    Public Sub updatePageList(ByRef list As IList(Of Integer), ByVal id As Integer)
        Me.pageListView.Items.Clear()
        Dim index As Integer

        Dim item As ListViewItem = pageListView.Items.Add("Main Page")
        item.Name = "Page 0"
        If id = 0 Then
            item.ForeColor = Color.Green
            item.Selected = True
        End If

        For Each index In list
            item = pageListView.Items.Add("Page " + index.ToString)
            item.Name = "page " + index.ToString
            If id = index Then
                item.ForeColor = Color.Green
                item.Selected = True
            End If
        Next
    End Sub

    Public Overrides Function getAttachmentList() As IList(Of Integer)
        Dim record As PrimaryCalRecord = getCalendarTopic.getRecord(New BSTClassLibrary.JDate(Me.calendarDate.Ticks()))
        Return record.getAttachmentList()

    End Function

    Public Overrides Function createAttachment() As Integer
        ' Saves the open page first so its text is not lost. The new id is returned, but the
        ' current attachment id and the box are not changed here.
        saveTopic()

        Dim record As PrimaryCalRecord = getCalendarTopic.getRecord(New BSTClassLibrary.JDate(Me.calendarDate.Ticks()))
        Dim attachment As GenericCalRecord = record.createAttachment()
        Return attachment.getId

    End Function

    Public Overrides Sub saveTopic()
        ' An empty box is saved as a zero-length array, which loadTopic reads back as a blank
        ' page.
        Dim content() As Byte = New Byte() {}
        Dim attachId As Integer = getPageId()
        If getBox().TextLength > 0 Then
            Dim stream As New MemoryStream()
            getBox().SaveFile(stream, RichTextBoxStreamType.RichText)
            content = stream.ToArray()
        End If
        ' The main page is written through setRecord for the date, and attachments are written on
        ' the GenericCalRecord taken from that record.
        If attachId = 0 Then
            getCalendarTopic.setRecord(New BSTClassLibrary.JDate(Me.calendarDate.Ticks()), content)
        Else
            Dim record As PrimaryCalRecord = getCalendarTopic.getRecord(New BSTClassLibrary.JDate(Me.calendarDate.Ticks()))
            Dim attachment As GenericCalRecord = record.getAttachment(attachId)
            attachment.setContent(content)
        End If
    End Sub

    Public Sub activate()
        Me.setEnable(True)
        Me.calendar.SetDate(Me.calendarDate)

        setBoldDates()
    End Sub

    Public Overrides Sub updateTopicFromUI()
        ' The selection is copied to calendarDate before saving, so the box is stored under the
        ' newly selected day.
        Me.calendarDate = Me.calendar.SelectionStart
        Me.saveTopic()
    End Sub

    Public Overrides Sub updateUIFromTopic()

        ' SetDate is called only when the two dates differ.
        If Not Me.calendarDate.Equals(Me.calendar.SelectionStart) Then

            Me.calendar.SetDate(Me.calendarDate)
        End If
        Me.loadTopic()

    End Sub

    Public Overrides Sub changeAttachment(ByVal id As Integer)
        Dim cid As Integer = getPageId()
        ' Asking for the page already shown does nothing, so the box is not reloaded.
        If id <> cid Then
            ' Saving must come before setTabDisplayName, because saveTopic reads the old id
            ' through getPageId.
            saveTopic()
            If id = 0 Then
                Me.setTabDisplayName(getProperty.getTabName, id)
            Else
                ' Attachment tabs read as the tab name, a colon and the id, for example Work:3.
                Me.setTabDisplayName(getProperty.getTabName + ":" + id.ToString, id)
            End If

            updateUIFromTopic()
        End If
    End Sub

    Public Sub handleDateChange()
        Dim selectedDate As DateTime = Me.calendar.SelectionStart
        ' Saves under the old day, switches to the new day's main page (id 0), reloads it and
        ' refreshes the bold days.
        If Not selectedDate.Equals(Me.calendarDate) Then
            saveTopic()
            Me.calendarDate = selectedDate
            Me.setTabDisplayName(Me.prop.getTabName, 0)
            updateUIFromTopic()
            setBoldDates()
        End If

    End Sub

    Public Sub setBoldDates()
        If calendar.BoldedDates.Length > 0 Then
            calendar.RemoveAllBoldedDates()
        End If
        ' Bolds one day for each date the tablet lists for the month of the current selection.
        Dim dates As ArrayList = getCalendarTopic.getDateListByMonth(calendar.SelectionStart)
        Dim day As BSTClassLibrary.JDate
        Dim d As DateTime
        For Each day In dates
            d = New DateTime(day.getTicks())
            calendar.AddBoldedDate(d)
        Next
        My.Forms.worksForm.BoldDate.Enabled = True
    End Sub

    Public Sub setEnable(ByVal enabled As Boolean)
        Me.calendar.Enabled = enabled
        Me.setVisible(enabled)
    End Sub

    Private Sub setVisible(ByVal visibled As Boolean)
        Me.calendar.Visible = visibled

    End Sub


    Public Overrides Sub setFont(ByRef font As Font)
        Try
            ' For the "wjf" doc type, the font applies only to the current selection. Otherwise
            ' the base class sets the font of the whole box. Any failure is ignored.
            If prop.getDocType.Equals("wjf") Then
                Me.box.SelectionFont = font
                Me.box.Focus()
            Else
                MyBase.setFont(font)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
