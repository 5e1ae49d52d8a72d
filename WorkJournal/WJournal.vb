' Manages one journal directory: a registry of topics read from topics.dat, the journal settings
' in journal.prop, and a table of currently open topics keyed by name. load reads the registry
' and, when enabled, loads the encryption key. It then opens the default calendar topic and each
' topic listed under loadedtopics. Topics are opened through instantiateTablet, which gives the
' key to encrypted topics, so the key must be loaded before any encrypted topic opens. save writes
' each open topic, then the default-topic entry and both files, and close shuts every open topic
' and empties the table.
Imports System.Collections
Imports journal
Imports System.Data
Imports journal.tablet
Imports System.IO
Imports journal.security
Public Class WJournal
  Private Const TOPIC_DB_FILE As String = "topics.dat"
  Public Const JOURNAL_PROP_FILE As String = "journal.prop"

  Public Const DIARY_NAME As String = "MyJournal"
  Public Const DIARY_TAB_NAME As String = "MyJournal"
  Private Const DEFAULT_PROP As String = "default"
  Private defTabletName As String

  Private path As String

  Private tablets As TopicProperties

  ''' <summary>
  ''' Holds the open tablets by name; Hashtable.Add throws on a duplicate key, so a name must not be
  ''' opened twice unless close runs in between.
  ''' </summary>
  Private loadedTopicTbl As New Hashtable
  Private diaryTablet As CalTablet
  Private journalProperties As Properties

  Private encryptionKey As Byte()
  ''' <summary>
  ''' Builds the default calendar tablet under the fixed diary name without reading any settings and
  ''' without calling load on the tablet.
  ''' </summary>
  Public Sub New(ByVal path As String)
    Me.path = path
    tablets = New TopicProperties(getPath, TOPIC_DB_FILE, ":")
    journalProperties = New Properties(getPath, JOURNAL_PROP_FILE)

    defTabletName = DIARY_NAME

    Dim prop As New TabletProperty(DIARY_NAME, DIARY_TAB_NAME, _
                                   "CalendarTopic", "wjf", "V1.0", path)
    diaryTablet = CType(vbmod.TabletFactory.createTablet(prop), CalTablet)
    loadedTopicTbl.Add(DIARY_NAME, diaryTablet)
  End Sub

  Public Sub New(ByVal path As String, ByRef props As Properties)
    journalProperties = props
    Me.path = path
    tablets = New TopicProperties(path, TOPIC_DB_FILE, ":")
    load()

  End Sub

  Public Sub close()
    For Each t As JournalTablet In Me.loadedTopicTbl.Values
      t.close()
    Next
    loadedTopicTbl.Clear()
  End Sub

  Public Function getPath() As String
    Return path
  End Function


  Public Function getLoadedTopicNames() As Collection
    Dim names As New Collection
    For Each name As String In Me.loadedTopicTbl.Keys
      names.Add(name)
    Next
    Return names
  End Function

  Public Sub load()

    tablets.load()

    ' The key is read before any tablet is created, because instantiateTablet copies encryptionKey
    ' into the property of every encrypted topic.
    If "enabled".Equals(journalProperties.getProperty("dataencryption")) Then
      loadKeyFile(journalProperties.getProperty("passwordtext"))
    End If


    ' Stored as name,displayName,docType,version; for example, 'Diary,,wjf,V2.0' gives the name
    ' Diary, the display name Diary because the second field is blank, and the version V2.0.
    Dim defTabProp As String = CType(journalProperties(DEFAULT_PROP), String)

    'First load the default tablet which is the encapasulated 
    '"MyJournal" tablet
    Dim version As String = "V1.0"
    Dim docType As String = "wjf"
    Dim displayName As String
    If Not IsNothing(defTabProp) Then

      Dim arr As String() = Split(defTabProp, ",")
      Me.defTabletName = arr(0)
      displayName = Me.defTabletName
      If arr.Length > 1 AndAlso arr(1).Trim.Length > 0 Then
        displayName = arr(1)
      End If
      If arr.Length > 2 Then
        docType = arr(2)
      End If
      If arr.Length > 3 Then
        version = arr(3)
      End If

    Else
      Me.defTabletName = DIARY_NAME
      displayName = DIARY_NAME
    End If

    Dim prop As New TabletProperty(Me.defTabletName, displayName, _
                                   "CalendarTopic", "wjf", _
                                   version, path)

    diaryTablet = CType(loadTopic(prop), CalTablet)


    ' A missing loadedtopics setting yields a single empty name, which the blank check skips.
    Dim topicNames As String() = getLoadedTopics()
    For Each name As String In topicNames
      If name.Trim.Length > 0 Then
        loadTopic(tablets(name))
      End If
    Next

  End Sub
  Private Function getLoadedTopics() As String()
    Dim tstr As String = journalProperties("loadedtopics")
    If IsNothing(tstr) Then
      tstr = ""
    End If

    Return tstr.Split(":"c)
  End Function

  Public Function getProperties() As Properties
    Return journalProperties
  End Function
  Public Sub setProperty(ByVal name As String, ByVal value As String)
    journalProperties.setProperty(name, value)
  End Sub
  Public Function getProperty(ByVal name As String, ByVal defValue As String) As String

    If IsNothing(journalProperties(name)) Then
      Return defValue
    End If

    Return journalProperties(name)
  End Function

  Public Function getProperty(ByVal name As String) As String
    Return journalProperties(name)
  End Function

  Public Sub save()
    ' The tablets are saved first: saving an index in an older layout moves its version to V2.0,
    ' which journal.prop and topics.dat must then record.
    For Each tablet As JournalTablet In loadedTopicTbl.Values
      tablet.save()
    Next
    Dim defaultTopic As JournalTablet = getDefaultTopic()
    Dim prop As TabletProperty = defaultTopic.getProperty
    ' Written in the same name,tabName,docType,version layout that load parses.
    Dim tp As String = prop.getName + ","


    tp += prop.getTabName + ","
    tp += defaultTopic.getDocType + ","
    tp += prop.getVersion

    journalProperties.setProperty(DEFAULT_PROP, tp)

    journalProperties.save()
    tablets.save()
  End Sub

  Public Function getExistentTopics() As PropertyCollection

    Return Me.tablets
  End Function

  ''' <summary>
  ''' Registers the topic and opens it without calling the tablet's load.
  ''' </summary>
  Public Sub createTablet(ByRef prop As TabletProperty)
    tablets.Add(prop.getName, prop)
    instantiateTablet(prop)
  End Sub

  Private Function instantiateTablet(ByVal prop As TabletProperty) As JournalTablet
    If prop.isEncryptionEnabled Then
      prop.setKey(encryptionKey)
    End If
    Dim tablet As JournalTablet = vbmod.TabletFactory.createTablet(prop)
    loadedTopicTbl.Add(prop.getName, tablet)
    Return tablet
  End Function

  Public Function getTopic(ByVal name As String) As JournalTablet

    ' An open topic is returned as it is, a registered but unopened topic is opened and loaded on
    ' demand, and an unknown name gives Nothing.
    If loadedTopicTbl.Contains(name) Then
      Return loadedTopicTbl(name)
    End If

    If tablets.Contains(name) Then
      Dim prop As TabletProperty = tablets(name)
      Return loadTopic(prop)
    End If

    Return Nothing
  End Function

  Private Function loadTopic(ByRef prop As TabletProperty) As JournalTablet

    Dim tablet As JournalTablet = instantiateTablet(prop)
    tablet.load()
    Return tablet
  End Function

  ''' <summary>
  ''' Joins the names with ':' and leaves out the default topic, which load always opens separately;
  ''' for example, ['MyJournal','Work','Home'] with the default MyJournal gives 'Work:Home'.
  ''' </summary>
  Public Sub setDisplayTopics(ByRef list As IList)
    Dim topics As String = ""
    For Each s As String In list
      If Not defTabletName.Equals(s) Then
        topics += s + ":"
      End If
    Next
    If topics.EndsWith(":") Then
      topics = topics.Remove(topics.Length - 1, 1)
    End If
    journalProperties.setProperty("loadedtopics", topics)
  End Sub

  Public Function getDefaultTopic() As JournalTablet
    Return getTopic(defTabletName)
  End Function

  ''' <summary>
  ''' Generates a new key, which replaces the key held in memory, and stores it in key.dat under the
  ''' password.
  ''' </summary>
  Public Sub saveKeyFile(ByVal password As String)
    encryptionKey = SecurityUtil.generateKey()
    encryptKeyFile(password)
  End Sub
  ''' <summary>
  ''' Reads the key from key.dat through EncryptKey using the password, as the counterpart of
  ''' encryptKeyFile.
  ''' </summary>
  Public Sub loadKeyFile(ByVal password As String)
    Dim keyFile As String = path + "\\key.dat"
    Dim loader As KeyLoader = New FileKeyLoader(keyFile)
    Dim key As New EncryptKey(loader)
    encryptionKey = key.loadKey(password)
  End Sub
  Public Sub encryptKeyFile(ByVal password As String)
    Dim keyFile As String = path + "\\key.dat"
    Dim loader As KeyLoader = New FileKeyLoader(keyFile)
    Dim key As New EncryptKey(loader)
    key.saveKey(encryptionKey, password)
  End Sub
End Class
