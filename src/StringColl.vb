Imports System.IO
Imports System.Text

''' <summary>
''' An ordered list of items. Each item is a text with an example string beside it. The list is
''' mostly used to build HTML or XML output piece by piece: Text joins all item texts, which carry
''' their own line breaks.
''' </summary>
Public Class StringColl
  ' Number of characters AddOrAppend keeps before it appends them to its file
  Private Const MAX_BUFFER As Integer = 1000000

  Private loc_lstText As New List(Of String)    ' The item texts, in order
  Private loc_lstExmp As New List(Of String)    ' The example of each item
  Private loc_intSize As Integer = 0            ' Characters held by the item texts

  ''' <summary>
  ''' Adds an item at the end of the list.
  ''' </summary>
  Public Sub Add(ByVal strText As String, ByVal strExmp As String)
    Try
      ' Nothing is stored as an empty string
      If strText Is Nothing Then strText = ""
      If strExmp Is Nothing Then strExmp = ""
      loc_lstText.Add(strText)
      loc_lstExmp.Add(strExmp)
      loc_intSize += strText.Length
    Catch ex As Exception
      HandleErr("StringColl/Add error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Adds the item only when no item has this text yet. Returns the 0-based index of the item with
  ''' this text, or -1 on error. An existing item keeps its first example.
  ''' </summary>
  Public Function AddUnique(ByVal strText As String, ByVal strExmp As String) As Integer
    Dim intIdx As Integer   ' Index of the item

    Try
      intIdx = Find(strText)
      If intIdx < 0 Then
        Add(strText, strExmp)
        intIdx = loc_lstText.Count - 1
      End If
      Return intIdx
    Catch ex As Exception
      HandleErr("StringColl/AddUnique error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Returns the 0-based index of the first item with exactly this text, or -1 when there is none.
  ''' </summary>
  Public Function Find(ByVal strText As String) As Integer
    Try
      If strText Is Nothing Then strText = ""
      Return loc_lstText.IndexOf(strText)
    Catch ex As Exception
      HandleErr("StringColl/Find error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' True when an item has exactly this text.
  ''' </summary>
  Public Function Exists(ByVal strText As String) As Boolean
    Try
      Return (Find(strText) >= 0)
    Catch ex As Exception
      HandleErr("StringColl/Exists error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The number of items.
  ''' </summary>
  Public ReadOnly Property Count() As Integer
    Get
      Return loc_lstText.Count
    End Get
  End Property

  ''' <summary>
  ''' Removes all items.
  ''' </summary>
  Public Sub Clear()
    Try
      loc_lstText.Clear()
      loc_lstExmp.Clear()
      loc_intSize = 0
    Catch ex As Exception
      HandleErr("StringColl/Clear error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' The text of the item at 0-based index intIdx.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal intIdx As Integer) As String
    Get
      Return loc_lstText(intIdx)
    End Get
  End Property

  ''' <summary>
  ''' The example of the item at 0-based index intIdx.
  ''' </summary>
  Public Property Exmp(ByVal intIdx As Integer) As String
    Get
      Return loc_lstExmp(intIdx)
    End Get
    Set(ByVal strValue As String)
      If strValue Is Nothing Then strValue = ""
      loc_lstExmp(intIdx) = strValue
    End Set
  End Property

  ''' <summary>
  ''' All item texts joined in order, with nothing in between.
  ''' </summary>
  Public ReadOnly Property Text() As String
    Get
      Return String.Concat(loc_lstText)
    End Get
  End Property

  ''' <summary>
  ''' Adds strText to the items, which are held for file strFile. Once they get large, they are
  ''' appended to that file (UTF-8) and the list is cleared. The file is never overwritten; Flush
  ''' appends what is left.
  ''' </summary>
  Public Function AddOrAppend(ByVal strFile As String, ByVal strText As String) As Boolean
    Try
      Add(strText, "")
      ' Keep the text in memory until there is enough of it
      If loc_intSize < MAX_BUFFER Then Return True
      Return Flush(strFile)
    Catch ex As Exception
      HandleErr("StringColl/AddOrAppend error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Appends all items to file strFile (UTF-8) and clears the list.
  ''' </summary>
  Public Function Flush(ByVal strFile As String) As Boolean
    Try
      Return Append(strFile, True)
    Catch ex As Exception
      HandleErr("StringColl/Flush error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Appends the text of all items to file strFile (UTF-8), which is created when missing. With
  ''' bClear the list is emptied afterwards.
  ''' </summary>
  Public Function Append(ByVal strFile As String, ByVal bClear As Boolean) As Boolean
    Try
      ' An empty list leaves the file as it is
      If loc_lstText.Count > 0 Then File.AppendAllText(strFile, Me.Text, Encoding.UTF8)
      If bClear Then Clear()
      Return True
    Catch ex As Exception
      HandleErr("StringColl/Append error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Writes the text of all items to file strFile (UTF-8), replacing what was there.
  ''' </summary>
  Public Function Save(ByVal strFile As String) As Boolean
    Try
      File.WriteAllText(strFile, Me.Text, Encoding.UTF8)
      Return True
    Catch ex As Exception
      HandleErr("StringColl/Save error: ", ex)
      Return False
    End Try
  End Function
End Class
