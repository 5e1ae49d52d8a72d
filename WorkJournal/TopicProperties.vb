' Keeps the topic registry, in which each entry maps a topic name to a TabletProperty stored as
' one comma-separated text value. parse turns a stored value into a TabletProperty and fills in
' defaults for missing fields. getProperty writes the fields back in the same order. Tab names go
' through a chain of Token substitutions on write and the reverse chain on read, so colons and
' commas inside a name survive the comma split.
Imports journal
Imports journal.tablet
Public Class TopicProperties
  Inherits Properties
  ''' <summary>
  ''' untokenize walks the same array as tokenize, so each substitution is undone; for example, the
  ''' name 'a:b,c' is stored as 'a{TOKEN1}b{TOKEN2}c'.
  ''' </summary>
  Dim tokens As Token()
  Sub New(ByVal path As String, ByVal fileName As String, ByVal seperator As String)
    MyBase.New(path, fileName, seperator)
    ReDim tokens(1)
    tokens(0) = New Token(":", "{TOKEN1}")
    tokens(1) = New Token(",", "{TOKEN2}")
  End Sub

  Public Overrides Sub addProperty(ByRef arr As String())

    Dim prop As TabletProperty = parse(arr(0), arr(1))
    Add(arr(0), prop)
  End Sub

  Private Function tokenize(ByVal input As String) As String
    Dim str As String = input
    For i As Integer = 0 To tokens.Length - 1
      str = tokens(i).tokenize(str)
    Next
    Return str
  End Function
  Private Function untokenize(ByVal input As String) As String
    Dim str As String = input
    For i As Integer = 0 To tokens.Length - 1
      str = tokens(i).untokenize(str)
    Next
    Return str
  End Function

  Public Overrides Function getProperty(ByVal name As Object) As String
    Dim tp As TabletProperty = Item(name)
    ' The field order type,tabName,docType,version,path,encryption matches the indexes parse
    ' reads, but parse ignores index 4 and takes the path from the store instead.
    Dim result As String = _
      tp.getTabletType & _
      "," & _
      tokenize(tp.getTabName) & _
      "," & _
      tp.getDocType & _
      "," & _
      tp.getVersion & _
      "," & _
      tp.getPath & _
      "," & _
      tp.isEncryptionEnabled.ToString


    Return result
  End Function

  Private Function parse(ByVal pName As String, ByRef value As String) As TabletProperty

    ' Split returns at least one element, so o(0) exists even for an empty value; later fields are
    ' read only when the array is long enough to hold them.
    Dim o As String() = Split(value, ",")

    'Type is required
    Dim tabletType As String = o(0)

    'Tablet Name is optional.  If it is missing then use 
    'the property name.
    Dim tabName As String
    If o.Length > 1 Then
      tabName = untokenize(o(1))
    Else
      tabName = pName
    End If

    'Doc type is optional.  If it is missing then 
    'set it to wjf
    Dim docType As String
    If o.Length > 2 Then
      docType = o(2)
    Else
      docType = "wjf"
    End If

    'Version is optional.  If it is missing then 
    'set it to V1.0
    Dim version As String
    If o.Length > 3 Then
      version = o(3)
    Else
      version = "V1.0"
    End If


    Dim encrypt As Boolean
    ' Boolean.Parse accepts only 'True' or 'False', ignoring case and surrounding spaces, and
    ' throws on any other text.
    If o.Length > 5 Then
      encrypt = Boolean.Parse(o(5))
    Else
      encrypt = False
    End If

    Dim prop As New TabletProperty(pName, tabName, tabletType, docType, version, _
                                   getPath(), encrypt)
    Return prop
  End Function
End Class
Class Token
  Dim tokenStr As String
  Dim c As Char
  Public Sub New(ByVal c As Char, ByVal tokenStr As String)
    Me.c = c
    Me.tokenStr = tokenStr
  End Sub

  ''' <summary>
  ''' Replaces every occurrence of c with tokenStr, one at a time starting from the left.
  ''' </summary>
  Public Function tokenize(ByVal str As String) As String
    Dim tokenized As String = str
    While tokenized.IndexOf(c) >= 0
      Dim i As Integer = tokenized.IndexOf(c)
      tokenized = tokenized.Remove(i, 1)
      tokenized = tokenized.Insert(i, tokenStr)
    End While

    Return tokenized
  End Function

  Public Function untokenize(ByVal tz As String) As String
    Dim untokenized As String = tz
    While untokenized.IndexOf(tokenStr) >= 0
      Dim i As Integer = untokenized.IndexOf(tokenStr)
      untokenized = untokenized.Remove(i, tokenStr.Length)
      untokenized = untokenized.Insert(i, c)
    End While

    Return untokenized
  End Function
End Class
