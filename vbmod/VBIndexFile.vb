' Reads and writes a tablet's fixed-length ".idx" index file, and builds tablets from their
' properties. On load, the record layout is chosen from the tablet's version string. Each record
' is converted to RecordIndex, passed to TabletIndex.addIndex, and checkIntegrity runs last. On
' save, the old file is moved to a backup. Free blocks are written first, dated 1900-01-01, then
' each used block followed by its attachments, and the version becomes "V2.0" so the next load
' reads full RecordIndex records. TabletFactory attaches a VBIndexFile-backed TabletIndex only to
' calendar tablets.
Imports journal.index
Imports BSTClassLibrary


''' <summary>
''' One index entry in the layout that save writes and that load reads when the version is neither
''' "V0.99" nor "V1.0".
''' </summary>
Public Structure RecordIndex
    Public pDate As Date
    Public pStart As Integer
    Public pEnd As Integer
    Public pLength As Integer
    Public pId As Integer

    ''' <summary>
    ''' V0.99 records store no length, so it is derived from the block span: pStart 3, pEnd 5 and
    ''' blockSize 1024 give (5 - 3 + 1) * 1024 = 3072. The id is set to 0.
    ''' </summary>
    Public Sub New(ByRef recV099 As RecordIndex_V_0_99, ByVal blockSize As Integer)
        pDate = recV099.pDate
        pEnd = recV099.pEnd
        pStart = recV099.pStart
        pLength = (pEnd - pStart + 1) * blockSize
        pId = 0
    End Sub

    ''' <summary>
    ''' blockSize is not used here; the stored length is copied as is.
    ''' </summary>
    Public Sub New(ByRef recV10 As RecordIndex_V_1_0, ByVal blockSize As Integer)
        pDate = recV10.pDate
        pEnd = recV10.pEnd
        pStart = recV10.pStart
        pLength = recV10.pLength
        pId = 0
    End Sub


    Public Sub New(ByVal pdate As Date, ByVal pstart As Integer, ByVal pend As Integer, ByVal plength As Integer)
        Me.pDate = pdate
        Me.pEnd = pend
        Me.pStart = pstart
        Me.pLength = plength
        pId = 0
    End Sub

    Public Sub New(ByVal pdate As Date, ByVal pstart As Integer, ByVal pend As Integer, ByVal plength As Integer, ByVal pId As Integer)
        Me.pDate = pdate
        Me.pEnd = pend
        Me.pStart = pstart
        Me.pLength = plength
        Me.pId = pId
    End Sub

    Public Sub setLength(ByVal length As Integer)
        pLength = length
    End Sub

    ''' <summary>
    ''' pLength is not compared, so two entries that differ only in length are equal.
    ''' </summary>
    Public Shared Operator =(ByVal idx1 As RecordIndex, ByVal idx2 As RecordIndex) As Boolean
        If (idx1.pDate = idx2.pDate And idx1.pStart = idx2.pStart And idx1.pEnd = idx2.pEnd And idx1.pId = idx2.pId) Then
            Return True
        End If
        Return False
    End Operator

    Public Shared Operator <>(ByVal idx1 As RecordIndex, ByVal idx2 As RecordIndex) As Boolean
        Return Not (idx1 = idx2)
    End Operator

End Structure

''' <summary>
''' Used only to read older files; Len of this structure sets the record length when the file is
''' opened.
''' </summary>
Public Structure RecordIndex_V_0_99
    Public pDate As Date
    Public pStart As Integer
    Public pEnd As Integer
End Structure
Public Structure RecordIndex_V_1_0
    Public pDate As Date
    Public pStart As Integer
    Public pEnd As Integer
    Public pLength As Integer
End Structure

Public Class TabletFactory
    Public Shared Function createTablet(ByRef prop As journal.tablet.TabletProperty) As journal.tablet.JournalTablet
        ' A known type whose document type is not "wjf" falls out of the Select and returns
        ' Nothing, the same as an unknown type.
        Select Case prop.getTabletType()
            Case "CalendarTopic"
                If ("wjf".Equals(prop.getDocType())) Then
                    Dim idxFile As IndexFile = New VBIndexFile(prop)
                    Dim idxMgr As TabletIndex = New TabletIndex(prop.getName(), idxFile)
                    Return New journal.tablet.RtfCalTablet(prop, idxMgr)

                End If
            Case "Waterflow"
                If ("wjf".Equals(prop.getDocType())) Then
                    Return New journal.tablet.RtfFlatTablet(prop)

                End If
            Case Else

        End Select
        Return Nothing
    End Function

End Class


Public Class VBIndexFile
    Implements IndexFile

    ''' <summary>
    ''' Used only to derive lengths for V0.99 records.
    ''' </summary>
    Const DEFAULT_BLOCK_SIZE As Integer = 1024
    Dim blockSize As Integer
    Dim prop As journal.tablet.TabletProperty

    Public Sub New(ByRef prop As journal.tablet.TabletProperty)
        Me.prop = prop
        blockSize = DEFAULT_BLOCK_SIZE
    End Sub


    Public Sub load(ByVal idxMgr As TabletIndex) Implements IndexFile.load
        Dim idxPath As String = (prop.getPath & "/" & prop.getName & ".idx")
        Dim idxFile As New IO.FileInfo(idxPath)
        If (idxFile.Exists()) Then
            ' Random-mode record numbers start at 1.
            Dim iPos As Integer = 1
            Dim file As Integer = FreeFile()

            ' The record length given to FileOpen must match the structure that FileGet reads
            ' below; otherwise records would be read out of alignment.
            If (prop.getVersion().Equals("V0.99")) Then
                FileOpen(file, idxPath, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(New RecordIndex_V_0_99))
            ElseIf (prop.getVersion().Equals("V1.0")) Then
                FileOpen(file, idxPath, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(New RecordIndex_V_1_0))
            Else
                FileOpen(file, idxPath, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(New RecordIndex))
            End If

            ' The file is closed also when a record cannot be read or added.
            Try
                While (Not EOF(file))
                    Dim recEl As RecordIndex
                    If (prop.getVersion().Equals("V0.99")) Then
                        Dim tmp As New RecordIndex_V_0_99()
                        FileGet(file, tmp, iPos)
                        recEl = New RecordIndex(tmp, blockSize)

                    ElseIf (prop.getVersion().Equals("V1.0")) Then
                        Dim tmp As New RecordIndex_V_1_0()
                        FileGet(file, tmp, iPos)
                        recEl = New RecordIndex(tmp, blockSize)
                    Else
                        Dim tmp As New RecordIndex
                        FileGet(file, tmp, iPos)
                        recEl = tmp
                    End If

                    ' Only the year, month and day are kept; any time of day is dropped.
                    Dim recDate As JDate = New JDate(recEl.pDate.Year, recEl.pDate.Month, recEl.pDate.Day)
                    idxMgr.addIndex(recDate, recEl.pStart, recEl.pEnd, recEl.pLength, recEl.pId)
                    iPos += 1
                End While
            Finally
                FileClose(file)
            End Try

            ' Runs only when the file existed, and after it is closed. With no file, idxMgr is
            ' left as it was.
            idxMgr.checkIntegrity()
        End If
    End Sub


    Public Sub save(ByVal topicIndex As TabletIndex) Implements IndexFile.save
        Dim idxPath As String = (prop.getPath & "/" & prop.getName & ".idx")
        Dim idxFile As New IO.FileInfo(idxPath)
        ' The current file is renamed to ".bak", replacing any earlier backup, so the new file
        ' starts empty and the previous one is kept.
        If (idxFile.Exists()) Then
            Dim strBakFile As String = idxPath & ".bak"
            Dim bakFile As New IO.FileInfo(strBakFile)
            If (bakFile.Exists) Then
                Kill(strBakFile)
            End If
            idxFile.MoveTo(strBakFile)

        End If

        Dim idxEl As RecordIndex
        Dim file As Integer = FreeFile()
        ' Always written in the RecordIndex layout, which matches the "V2.0" version set at the
        ' end.
        FileOpen(file, idxPath, OpenMode.Random, , OpenShare.LockReadWrite, Len(New RecordIndex))

        ' Write ALL free blocks in using magic date 1900 01 01...

        Dim pos As Integer = 1
        Dim allFreeBlocks As ArrayList = topicIndex.getFreeBlocks()
        For Each freeBlock As Dist In allFreeBlocks
            ' Free blocks carry this date with length -1 and id -1, so they can be told apart from
            ' used blocks.
            Dim recDate As Date = New Date(1900, 1, 1)
            idxEl = New RecordIndex(recDate, freeBlock.start, freeBlock.[end], -1, -1)
            FilePut(file, idxEl, pos)
            pos += 1
        Next

        ' Handle the rest of the used blocks...
        For Each ind As IndexData In topicIndex.getUsedBlocks().Values
            Dim recDate As Date = New Date(ind.getDate().getYear(), ind.getDate().getMonth(), ind.getDate().getDays())
            idxEl = New RecordIndex(recDate, ind.getStart(), ind.getEnd(), ind.getLength(), ind.getId())
            FilePut(file, idxEl, pos)
            pos += 1
            ' Attachments take the record positions right after their owning entry.
            Dim attachments As IList(Of GenericIndexData) = ind.getAttachments()
            For Each attachment As GenericIndexData In attachments
                recDate = New Date(attachment.getDate().getYear(), attachment.getDate().getMonth(), attachment.getDate().getDays())
                idxEl = New RecordIndex(recDate, attachment.getStart(), attachment.getEnd(), attachment.getLength(), attachment.getId())
                FilePut(file, idxEl, pos)
                pos += 1

            Next

        Next

        FileClose(file)
        ' The version changes only after the file has been written and closed.
        prop.setVersion("V2.0")
    End Sub

End Class
