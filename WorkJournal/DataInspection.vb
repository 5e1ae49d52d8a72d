' Walks every dated record in the tablet, starting after a fixed date, and checks whether each
' primary record and each of its attachments loads as rich text. Each result is prepended as an
' "ok" or "bad" line to one of two logs. The running flag makes the OK and check buttons do
' nothing during a scan. The GiveABreak timer clears the flag and restores the cursor once the
' scan has finished.
Imports journal.record
Imports System.IO

Public Class DataInspection
    ''' <summary>
    ''' Scan origin; the loop passes it to getNextDate before reading any record.
    ''' </summary>
    Dim START As BSTClassLibrary.JDate = New BSTClassLibrary.JDate(2000, 1, 1)
    ''' <summary>
    ''' Never shown; checkGenericRecord uses it only to test whether bytes parse as RTF.
    ''' </summary>
    Dim box As New RichTextBox

    Dim tablet As journal.tablet.CalTablet
    Sub New(ByRef tablet As journal.tablet.CalTablet)

        ' This call is required by the designer.
        InitializeComponent()
        Me.tablet = tablet
        running = False
        tabletname.Text = tablet.getProperty.getName

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Dim running As Boolean
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Ignore closing while a scan is in progress.
        If running Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub checkindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkindex.Click
        If running Then Return
        goodrecordlog.Text = ""
        goodrecordlog.Update()
        badrecordlog.Text = ""
        badrecordlog.Update()
        Dim day As BSTClassLibrary.JDate = START
        Me.Cursor = Cursors.WaitCursor
        running = True
        Dim goodrecord As Boolean
        Dim i As Integer
        Dim alist As IList(Of Integer)
        Dim arec As GenericCalRecord
        Dim prec As PrimaryCalRecord
        Dim state As String

        ' The loop ends when getNextDate returns Nothing.
        Do
            day = tablet.getNextDate(day)
            If IsNothing(day) Then Exit Do
            prec = tablet.getRecord(day)
            goodrecord = checkGenericRecord(prec)
            If goodrecord Then
                state = "ok"
                ' New lines are prepended, so the latest result is at the top. Update repaints now
                ' because the loop runs on the UI thread without yielding.
                goodrecordlog.Text = day.ToString & " " & state & System.Environment.NewLine & goodrecordlog.Text
                goodrecordlog.Update()
            Else
                state = "bad"
                badrecordlog.Text = day.ToString & " " & state & System.Environment.NewLine & badrecordlog.Text
                badrecordlog.Update()
            End If

            ' Attachment lines carry the attachment index in parentheses, for example "<date> (2)
            ' bad".
            alist = prec.getAttachmentList
            For Each i In alist
                arec = prec.getAttachment(i)
                goodrecord = checkGenericRecord(arec)
                If goodrecord Then
                    state = "ok"
                    goodrecordlog.Text = day.ToString & " (" & i.ToString & ") " & state & System.Environment.NewLine & goodrecordlog.Text
                    goodrecordlog.Update()
                Else
                    state = "bad"
                    badrecordlog.Text = day.ToString & " (" & i.ToString & ") " & state & System.Environment.NewLine & badrecordlog.Text
                    badrecordlog.Update()
                End If
            Next
        Loop
        ' running stays True until the timer's first tick resets it and the cursor.
        GiveABreak.Enabled = True
        Return
    End Sub

    Function checkGenericRecord(ByRef rec As GenericCalRecord) As Boolean
        Dim ba() As Byte = rec.getContent
        Dim goodrecord As Boolean = False

        ' Empty content counts as good. Other content is good only if LoadFile parses it without
        ' throwing.
        If ba.Length > 0 Then
            Dim ms As New MemoryStream(ba)
            Try
                box.LoadFile(ms, RichTextBoxStreamType.RichText)
                ms.Close()
                goodrecord = True
            Catch
            End Try
        Else
            goodrecord = True
        End If
        Return goodrecord
    End Function


    Private Sub GiveABreak_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GiveABreak.Tick
        ' Disabled on its first tick, so the timer fires once per scan.
        GiveABreak.Enabled = False
        Me.Cursor = Cursors.Default
        running = False
    End Sub

End Class
