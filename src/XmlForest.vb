#Region " Imports "

Imports System.Xml
Imports System.IO

#End Region

'This class collects parse forests in a file
Public Class XmlForest

#Region " Type definitions "

  ''' <summary>
  ''' Cached text and identifiers for one forest in the window, so building the context does not
  ''' need its XmlDocument.
  ''' </summary>
  Private Structure Context
    Public Seg As String    'Forest content
    Public TxtId As String  'Forest id
    Public Loc As String    'Forest location
  End Structure

  ''' <summary>
  ''' The Psdx types use 1 to 3 and the Folia types use 10 to 13.
  ''' </summary>
  Public Enum ForType
    PsdxWholeFile = 1   'Whole file in one Xmldocument
    PsdxPerForest = 2   '=> one per forest; like MultiForest
    PsdxPerForgrp = 3   '=> one per forgrp; either forest or forest-level forgrp
    FoliaWholeFile = 10  'Whole file in one Xmldocument
    FoliaPerDiv = 11     'One per 'div'
    FoliaPerPara = 12    'One per 'p'
    FoliaPerS = 13       'One per 's'
  End Enum

#End Region

#Region " XML structure stuff"
  'Should be an array or a stack containing the levels of opening tags
  Private loc_colStack As New StringColl

#End Region

#Region " Shared variables "
  'NOTE: this class can work for any file that is XML through and through
  '   - MultiForest file: consists of many <forest> elements
  '   - Other: does not have a <forest> element. Use <div0>, <div1> etc for levels

  Private loc_pdxThis As New XmlDocument() 'Overall XML document
  Private loc_strCurrent As String = ""           'Beginning tag of the current forest
  Private loc_arPrec() As XmlDocument             'Preceding forests
  Private loc_arFoll() As XmlDocument             'Following forests
  Private loc_arPrecCnt() As Context
  Private loc_arFollCnt() As Context
  Private loc_cntThis As New Context
  Private loc_strCombi As String = ""             'XML combi of container+current
  Private loc_colCombi As New StringColl          'XML per-file combi strings, each combi separately
  Private loc_rdThis As System.IO.StreamReader    'Current file
  Private loc_xrdFile As System.Xml.XmlReader     'Reader object
  Private loc_intCurrent As Integer               'Current search position in [loc_strContent]
  Private loc_xrdSet As New System.Xml.XmlReaderSettings()

#End Region

#Region " Properties "

  Private loc_Type As ForType = ForType.PsdxWholeFile

  ''' <summary>
  ''' This exposes the ForType as an Integer, for example 2 for PsdxPerForest.
  ''' </summary>
  Public Property ProcType As Integer
    Get
      Return CInt(loc_Type)
    End Get
    Set(value As Integer)
      ' CType does not check the value, so any Integer is stored. Values that are not ForType
      ' members reach the Case Else branches.
      loc_Type = CType(value, ForType)
    End Set
  End Property

#End Region

#Region " Interface methods "
  ''' <summary>
  ''' Only PsdxPerForest reads forests. ByRef ndxForest receives the current forest, and the
  ''' following window is filled ahead of it.
  ''' </summary>
  Public Function FirstForest(ByRef ndxForest As XmlNode, strFile As String) As Boolean
    Try
      'Call a function specific for the type
      Select Case loc_Type
        Case ForType.PsdxWholeFile
        Case ForType.PsdxPerForest
          Return PsdxPerForest_FirstForest(ndxForest, strFile)
        Case ForType.PsdxPerForgrp
        Case ForType.FoliaWholeFile
        Case ForType.FoliaPerDiv
        Case ForType.FoliaPerPara
        Case ForType.FoliaPerS
        ' Integer values outside ForType arrive here through ProcType and give False.
        Case Else
          Return False
      End Select

      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/FirstForest error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' True with ndxForest set to Nothing marks the end of the forests. False only means an
  ''' exception was caught, so callers must test ndxForest, not the return value.
  ''' </summary>
  Public Function NextForest(ByRef ndxForest As XmlNode) As Boolean
    Try
      'Call a function specific for the type
      Select Case loc_Type
        Case ForType.PsdxWholeFile
        Case ForType.PsdxPerForest
          Return PsdxPerForest_NextForest(ndxForest)
        Case ForType.PsdxPerForgrp
        Case ForType.FoliaWholeFile
        Case ForType.FoliaPerDiv
        Case ForType.FoliaPerPara
        Case ForType.FoliaPerS
        Case Else
          Return False
      End Select

      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/NextForest error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Only PsdxPerForest can report the end; other types always give False.
  ''' </summary>
  Public Function IsEnd() As Boolean
    Try
      Select Case loc_Type
        Case ForType.PsdxPerForest
          Return PsdxPerForest_IsEnd()
        Case Else
          Return False
      End Select
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/IsEnd error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The percentage is only computed for PsdxPerForest; other types give False and leave intPtc
  ''' unchanged.
  ''' </summary>
  Public Function Percentage(ByRef intPtc As Integer) As Boolean
    Try
      Select Case loc_Type
        Case ForType.PsdxPerForest
          Return PsdxPerForest_Percentage(intPtc)
        Case Else
          Return False
      End Select
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/Percentage error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Context is only built for PsdxPerForest; other types give "".
  ''' </summary>
  Public Function GetContext() As String
    Try
      Select Case loc_Type
        Case ForType.PsdxPerForest
          Return PsdxPerForest_GetContext()
        Case Else
          Return ""
      End Select
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/GetContext error: ", ex)
      Return ""
    End Try
  End Function

#End Region

#Region " Psdx PerForest"
  Private Function PsdxPerForest_FirstForest(ByRef ndxForest As XmlNode, strFile As String) As Boolean
    Dim objMdi As New MdiReader
    Dim ndxNew As XmlNode
    Dim i As Integer

    Try
      'Validate
      If loc_xrdSet Is Nothing OrElse strFile = "" Then Return False
      If Not File.Exists(strFile) Then Return False
      'Initialisations
      ndxForest = Nothing
      ' A DTD declaration in the file is parsed rather than rejected. With no resolver, external
      ' DTDs and entities are not fetched.
      loc_xrdSet.ProhibitDtd = False
      loc_xrdSet.XmlResolver = Nothing
      ' Closing the reader also closes the file it reads
      loc_xrdSet.CloseInput = True
      ndxCurrentHeader = Nothing

      'Create holding for the forests
      ReDim loc_arPrec(0 To intPrecNum - 1)
      ' With a count of zero, the bound -1 gives an empty array. The loops and shifts that use
      ' these arrays are then skipped by their count checks.
      ReDim loc_arPrecCnt(0 To intPrecNum - 1)
      ReDim loc_arFoll(0 To intFollNum - 1)
      ReDim loc_arFollCnt(0 To intFollNum - 1)

      'Initialise the preceding forests and their context
      For i = 0 To loc_arPrec.Length - 1
        ' Fresh slots start with an empty Seg, so unfilled preceding slots at the start of a
        ' file are left out of GetContext.
        loc_arPrec(i) = New XmlDocument()
        loc_arPrecCnt(i) = New Context
      Next i
      'Initialise the following forests and their context
      For i = 0 To loc_arFoll.Length - 1
        loc_arFoll(i) = New XmlDocument()
        loc_arFollCnt(i) = New Context
      Next i

      'Get MDI file corresponding to this OMDOC file
      Dim strMdi As String = objMdi.getMdi(strFile)
      ' getMdi returning "" means there is no MDI file, and the Session lookup is skipped.
      If strMdi <> "" Then
        'Load the pdxThis from the PSDX
        loc_pdxThis = objMdi.Read(strMdi)
        'Adapt the current nodes
        If loc_pdxThis IsNot Nothing Then
          ' The Session node is looked for anywhere in the MDI document. The root element is
          ' used when there is none.
          ndxCurrentMdi = loc_pdxThis.SelectSingleNode("./descendant-or-self::Session")
          'If no <Session> node is found, then select the documentElement
          If ndxCurrentMdi Is Nothing Then ndxCurrentMdi = loc_pdxThis.DocumentElement
        End If
      End If

      'Close the file read before, if any
      If loc_xrdFile IsNot Nothing Then loc_xrdFile.Close()
      'Get a reader that starts at the beginning of [strFile]
      loc_rdThis = New StreamReader(strFile)
      'Set the global XML reader to the reader object
      loc_xrdFile = XmlReader.Create(loc_rdThis, loc_xrdSet)

      'Get the header
      If Not loc_xrdFile.ReadToFollowing("teiHeader") Then
        'There is no teiHeader in the file
        frmMain.LogOutput("PsdxPerForest_FirstForest error: cannot find <teiHeader> in file [" & strFile & "]", False)
        ndxCurrentHeader = Nothing
        ' The search has read the whole file, so the forests are read from its start again
        loc_xrdFile.Close()
        loc_rdThis = New StreamReader(strFile)
        loc_xrdFile = XmlReader.Create(loc_rdThis, loc_xrdSet)
      Else
        ' The header gets its own document. Reading its outer XML moves the forward-only reader
        ' past the header, so it must be read before the forest search below starts.
        loc_pdxThis = New XmlDocument()
        loc_pdxThis.LoadXml(loc_xrdFile.ReadOuterXml())
        'Get the header node
        ndxCurrentHeader = loc_pdxThis.SelectSingleNode("./descendant-or-self::teiHeader[1]")
      End If

      'BREAKPOINT
      If strFile.Contains("m00060") AndAlso System.Diagnostics.Debugger.IsAttached Then
        System.Diagnostics.Debugger.Break()
      End If

      'Get preceding and following forests (also get the current one...)
      For i = 0 To intFollNum
        'Find the next forest/forgrp/subforgrp
        If Not (loc_xrdFile.IsStartElement("forest") OrElse loc_xrdFile.ReadToFollowing("forest")) Then
          ' A file with fewer forests than the following window leaves the rest of it empty
          If i > 0 Then
            Array.Clear(loc_arFoll, i - 1, intFollNum - i + 1)
            Exit For
          End If
          'Has no <forest> yet -- possibly beyond end of file or something is wrong
          frmMain.LogOutput("PsdxPerForest_FirstForest error: cannot find <forest> in file [" & strFile & "]", False)
          loc_xrdFile.Close()
          loc_xrdFile = Nothing
          Return False
        Else
          'Fill the array for the first time
          If i = 0 Then
            'Get the next forest
            loc_pdxThis.LoadXml(loc_xrdFile.ReadOuterXml())
            'Get to the first forest of that
            ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
            'Parse this forest (in case of databasing)
            With loc_cntThis
              .Seg = GetSeg(ndxForest)
              ' A forest lacking a Location or TextId attribute throws here, and the Catch turns
              ' that into a False return.
              .Loc = ndxForest.Attributes("Location").Value
              .TxtId = ndxForest.Attributes("TextId").Value
            End With
          Else
            'Get the next forest
            loc_arFoll(i - 1).LoadXml(loc_xrdFile.ReadOuterXml())
            'Get to the first forest of that
            ndxNew = loc_arFoll(i - 1).SelectSingleNode("./descendant::forest[1]")
            'Parse this forest (in case of databasing)
            With loc_arFollCnt(i - 1)
              .Seg = GetSeg(ndxNew)
              .Loc = ndxNew.Attributes("Location").Value
              .TxtId = ndxNew.Attributes("TextId").Value
            End With
          End If
        End If
      Next i

      'Return positive
      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerForest_FirstForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerForest_IsEnd() As Boolean
    Try
      'The last forest is arrived at, when the file is at its end and there are no other forests
      Return (loc_xrdFile Is Nothing OrElse loc_xrdFile.EOF) AndAlso (intFollNum = 0 OrElse loc_arFoll(0) Is Nothing)
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerForest_IsEnd error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerForest_NextForest(ByRef ndxForest As XmlNode) As Boolean
    Dim strNext As String = ""      'Next XML reading
    Dim ndxNew As XmlNode
    Dim i As Integer

    Try
      'Validate
      If loc_pdxThis Is Nothing Then Return False
      'One extra check: if we have arrived at the end of file, then return no forest
      If PsdxPerFile_IsEnd() Then
        ndxForest = Nothing
        ' The end of the file is reported as success with no forest.
        Return True
      End If

      'Try to get the following forest
      If loc_xrdFile IsNot Nothing AndAlso Not loc_xrdFile.EOF Then
        ' ReadOuterXml leaves the reader on the node after the element it read, and that node
        ' may already be the next <forest>. Calling ReadToFollowing there would skip that
        ' forest, so it is only called when the reader is not on a <forest> start tag.
        If Not loc_xrdFile.IsStartElement OrElse loc_xrdFile.Name <> "forest" Then loc_xrdFile.ReadToFollowing("forest")
        'Load the XML reading starting at the forest
        If Not loc_xrdFile.EOF Then strNext = loc_xrdFile.ReadOuterXml
      End If
      If loc_xrdFile IsNot Nothing AndAlso loc_xrdFile.EOF Then
        'Make sure to close the current stream
        loc_xrdFile.Close()
        loc_xrdFile = Nothing
      End If
      ' An empty reading means no further <forest> was found. Once the following forests have all
      ' been the current one, it is reported like the end of the file.
      If strNext = "" AndAlso (intFollNum = 0 OrElse loc_arFoll(0) Is Nothing) Then
        ndxForest = Nothing
        Return True
      End If

      'Move one position up through [loc_arPrec]
      If intPrecNum > 0 Then
        For i = 1 To intPrecNum - 1
          ' Only document references move here, so two adjacent slots briefly share one document
          ' until the last slot is overwritten below. For example, with intPrecNum = 3 and slots
          ' A, B, C (C most recent), the slots become B, C, current.
          loc_arPrec(i - 1) = loc_arPrec(i)
          ' Context is a Structure, so these field assignments copy the strings into the slot
          ' instead of sharing them.
          loc_arPrecCnt(i - 1).Loc = loc_arPrecCnt(i).Loc
          loc_arPrecCnt(i - 1).Seg = loc_arPrecCnt(i).Seg
          loc_arPrecCnt(i - 1).TxtId = loc_arPrecCnt(i).TxtId
        Next
        'Store the current as the most recent preceding
        loc_arPrec(intPrecNum - 1) = loc_pdxThis
        loc_arPrecCnt(intPrecNum - 1).Loc = loc_cntThis.Loc
        loc_arPrecCnt(intPrecNum - 1).Seg = loc_cntThis.Seg
        loc_arPrecCnt(intPrecNum - 1).TxtId = loc_cntThis.TxtId
      End If
      'Move the first following to the current
      If intFollNum > 0 Then
        'Current becomes the first of the next 
        loc_pdxThis = loc_arFoll(0)
        ' The nearest following forest becomes the current one. With following slots D, E, the
        ' current forest becomes D and the slots become E and the forest just read.
        loc_cntThis.Loc = loc_arFollCnt(0).Loc
        loc_cntThis.Seg = loc_arFollCnt(0).Seg
        loc_cntThis.TxtId = loc_arFollCnt(0).TxtId
        'Readjust the following forests and the number of following
        For i = 1 To intFollNum - 1
          loc_arFoll(i - 1) = loc_arFoll(i)
          loc_arFollCnt(i - 1).Loc = loc_arFollCnt(i).Loc
          loc_arFollCnt(i - 1).Seg = loc_arFollCnt(i).Seg
          loc_arFollCnt(i - 1).TxtId = loc_arFollCnt(i).TxtId
        Next
        If strNext = "" Then
          ' Nothing more was read: the last slot stays empty
          loc_arFoll(intFollNum - 1) = Nothing
          loc_arFollCnt(intFollNum - 1) = New Context
        Else
          'Add the one forest to the list of following forests
          loc_arFoll(intFollNum - 1) = New XmlDocument()
          ' A new document is needed for the last slot because after the shift its old document is
          ' still held by the slot before it, or by loc_pdxThis when intFollNum is 1. Loading into
          ' that old document would overwrite the forest already held there.
          loc_arFoll(intFollNum - 1).LoadXml(strNext)
          ndxNew = loc_arFoll(intFollNum - 1).SelectSingleNode("./descendant::forest[1]")
          'Parse this forest (in case of databasing)
          With loc_arFollCnt(intFollNum - 1)
            .Seg = GetSeg(ndxNew)
            .Loc = ndxNew.Attributes("Location").Value
            .TxtId = ndxNew.Attributes("TextId").Value
          End With
        End If
      Else
        'Set the current forest via the [loc_strNext] reading
        ' A new document, since the old one is kept as the newest preceding forest
        loc_pdxThis = New XmlDocument()
        loc_pdxThis.LoadXml(strNext)
        ndxNew = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
        'Parse this forest (in case of databasing)
        With loc_cntThis
          .Seg = GetSeg(ndxNew)
          .Loc = ndxNew.Attributes("Location").Value
          .TxtId = ndxNew.Attributes("TextId").Value
        End With
      End If

      If loc_pdxThis Is Nothing Then
        'There is no next current forest
        ndxForest = Nothing
        Return True
      End If

      'Take the next forest
      ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
      'Return positive result
      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerForest_NextForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerForest_Percentage(ByRef intPtc As Integer) As Boolean
    Try
      If loc_xrdFile Is Nothing Then
        ' With no reader open there is no position to report, so 0 is given.
        intPtc = 0
        Return True
      End If
      If loc_xrdFile.EOF Then
        intPtc = 100
        Return True
      End If
      ' Position counts the bytes the StreamReader has already buffered, so the figure can run
      ' ahead of the forest being returned. For example, Position 3000 of Length 12000 gives
      ' 0.25 * 100 = 25, which is rounded when stored in the Integer.
      intPtc = (loc_rdThis.BaseStream.Position / loc_rdThis.BaseStream.Length) * 100

      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerForest_NextForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerForest_GetContext() As String
    Dim strPrec As String = ""    'The preceding forests
    Dim strFoll As String = ""    'The following forests
    ' The result is HTML with three div blocks: preceding, current and following.
    Dim strCurrent As String = "" 'The current forest
    Dim i As Integer

    Try
      'Preceding forest(s)
      strPrec = "[<b>" & loc_cntThis.TxtId & "</b>]"

      If intPrecNum > 0 Then
        For i = 0 To intPrecNum - 1
          With loc_arPrecCnt(i)
            ' Each neighbour is tagged with its location in brackets. Neighbours without text
            ' are skipped.
            If .Seg <> "" Then strPrec &= "[" & .Loc & "]" & .Seg
          End With
        Next i
      End If
      'Following forest(s)
      If intFollNum > 0 Then
        For i = 0 To intFollNum - 1
          With loc_arFollCnt(i)
            If .Seg <> "" Then strFoll &= "[" & .Loc & "]" & .Seg
          End With
        Next
      End If
      'Current of this forest
      strCurrent = loc_cntThis.Seg
      'Check whether we have a beginning [strCurrent]
      If strCurrent = "" Then
        ' Without text for the current forest only its location is shown, and the neighbours are
        ' left out.
        strCurrent = "<div><b>[" & loc_cntThis.Loc & vbCrLf & "]</b></div>"
      Else
        ' The current forest is shown in blue between its preceding and following neighbours.
        strCurrent = "<div>" & strPrec & "</div>" & _
                     "<div><b>[" & loc_cntThis.Loc & "]</b>" & vbCrLf & _
                      "<Font color=#0000ff>" & strCurrent & "</Font>" & vbCrLf & "</div>" & _
                      "<div>" & strFoll & "</div>" & vbCrLf
      End If

      'Set the combi as the XML combination of [str]
      loc_strCombi = strCurrent

      Return strCurrent
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerForest_GetContext error: ", ex)
      Return ""
    End Try
  End Function

#End Region

#Region " Psdx PerFile "
  ''' <summary>
  ''' This mirrors PsdxPerForest_FirstForest but reads neither the MDI file nor the teiHeader.
  ''' </summary>
  Private Function PsdxPerFile_FirstForest(ByRef ndxForest As XmlNode, strFile As String) As Boolean
    Dim ndxNew As XmlNode
    Dim i As Integer

    Try
      'Validate
      If loc_xrdSet Is Nothing OrElse strFile = "" Then Return False
      If Not File.Exists(strFile) Then Return False
      'Initialisations
      loc_xrdSet.ProhibitDtd = False
      loc_xrdSet.XmlResolver = Nothing
      ndxForest = Nothing

      'Create holding for the forests
      ReDim loc_arPrec(0 To intPrecNum - 1)
      ReDim loc_arPrecCnt(0 To intPrecNum - 1)
      ReDim loc_arFoll(0 To intFollNum - 1)
      ReDim loc_arFollCnt(0 To intFollNum - 1)

      'Initialise the preceding forests and their context
      For i = 0 To loc_arPrec.Length - 1
        loc_arPrec(i) = New XmlDocument()
        loc_arPrecCnt(i) = New Context
      Next i
      'Initialise the following forests and their context
      For i = 0 To loc_arFoll.Length - 1
        loc_arFoll(i) = New XmlDocument()
        loc_arFollCnt(i) = New Context
      Next i
      'Get a reader that starts at the beginning of [strFile]
      loc_rdThis = New StreamReader(strFile)
      'Set the global XML reader to the reader object
      loc_xrdFile = XmlReader.Create(loc_rdThis, loc_xrdSet)

      'Get preceding and following forests (also get the current one...)
      For i = 0 To intFollNum
        'Find the next forest/forgrp/subforgrp
        If Not loc_xrdFile.ReadToFollowing("forest") Then
          'Has no <forest> yet -- possibly beyond end of file or something is wrong
          frmMain.LogOutput("StreamFirstForest error: cannot find <forest> in file [" & strFile & "]", False)
          Return False
        Else
          'Fill the array for the first time
          If i = 0 Then
            'Get the next forest
            loc_pdxThis.LoadXml(loc_xrdFile.ReadOuterXml())
            'Get to the first forest of that
            ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
            'Parse this forest (in case of databasing)
            With loc_cntThis
              .Seg = GetSeg(ndxForest)
              .Loc = ndxForest.Attributes("Location").Value
              .TxtId = ndxForest.Attributes("TextId").Value
            End With
          Else
            'Get the next forest
            loc_arFoll(i - 1).LoadXml(loc_xrdFile.ReadOuterXml())
            'Get to the first forest of that
            ndxNew = loc_arFoll(i - 1).SelectSingleNode("./descendant::forest[1]")
            'Parse this forest (in case of databasing)
            With loc_arFollCnt(i - 1)
              .Seg = GetSeg(ndxNew)
              .Loc = ndxNew.Attributes("Location").Value
              .TxtId = ndxNew.Attributes("TextId").Value
            End With
          End If
        End If
      Next i

      'Return positive result
      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerFile_FirstForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerFile_IsEnd() As Boolean
    Try
      'The last forest is arrived at, when the file is at its end and there are no other forests
      Return (loc_xrdFile Is Nothing OrElse loc_xrdFile.EOF) AndAlso (intFollNum = 0 OrElse loc_arFoll(0) Is Nothing)
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerFile_IsEnd error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerFile_NextForest(ByRef ndxForest As XmlNode) As Boolean
    Dim strNext As String = "" 'Next XML reading
    Dim ndxNew As XmlNode
    Dim i As Integer

    Try
      'Validate
      If loc_pdxThis Is Nothing Then Return False
      'One extra check: if we have arrived at the end of file, then return no forest
      If StreamIsEnd() Then
        ndxForest = Nothing
        Return True
      End If
      'Try to get the following forest
      If Not loc_xrdFile.EOF Then
        'NOTE: we might be beyond an end-tag of forest, so find the next forest first
        'Move to the beginning of the next forest
        If Not loc_xrdFile.IsStartElement OrElse loc_xrdFile.Name <> "forest" Then loc_xrdFile.ReadToFollowing("forest")

        'Load the XmlReading starting at the forest
        If Not loc_xrdFile.EOF Then strNext = loc_xrdFile.ReadOuterXml()
      End If
      If strNext = "" Then
        ndxForest = Nothing
        Return True
      End If

      'Move one position up through [loc_arPrec]
      If intPrecNum > 0 Then
        ' The same window shift as in PsdxPerForest_NextForest: the oldest preceding forest
        ' drops out and the current forest becomes the most recent one.
        For i = 1 To intPrecNum - 1
          loc_arPrec(i - 1) = loc_arPrec(i)
          loc_arPrecCnt(i - 1).Loc = loc_arPrecCnt(i).Loc
          loc_arPrecCnt(i - 1).Seg = loc_arPrecCnt(i).Seg
          loc_arPrecCnt(i - 1).TxtId = loc_arPrecCnt(i).TxtId
        Next
        'Store the current as the most recent preceding
        loc_arPrec(intPrecNum - 1) = loc_pdxThis
        loc_arPrecCnt(intPrecNum - 1).Loc = loc_cntThis.Loc
        loc_arPrecCnt(intPrecNum - 1).Seg = loc_cntThis.Seg
        loc_arPrecCnt(intPrecNum - 1).TxtId = loc_cntThis.TxtId
      End If
      'Move the first following to the current
      If intFollNum > 0 Then
        'Current becomes the first of the next 
        loc_pdxThis = loc_arFoll(0)
        loc_cntThis.Loc = loc_arFollCnt(0).Loc
        loc_cntThis.Seg = loc_arFollCnt(0).Seg
        loc_cntThis.TxtId = loc_arFollCnt(0).TxtId
        'Readjust the following forests and the number of following
        For i = 1 To intFollNum - 1
          loc_arFoll(i - 1) = loc_arFoll(i)
          loc_arFollCnt(i - 1).Loc = loc_arFollCnt(i).Loc
          loc_arFollCnt(i - 1).Seg = loc_arFollCnt(i).Seg
          loc_arFollCnt(i - 1).TxtId = loc_arFollCnt(i).TxtId
        Next
        'Add the one forest to the list of following forests
        loc_arFoll(intFollNum - 1) = New XmlDocument()
        ' As above, a new document keeps this load from overwriting a forest still held by the
        ' previous slot.
        loc_arFoll(intFollNum - 1).LoadXml(strNext)
        ndxNew = loc_arFoll(intFollNum - 1).SelectSingleNode("./descendant::forest[1]")
        'Parse this forest (in case of databasing)
        With loc_arFollCnt(intFollNum - 1)
          .Seg = GetSeg(ndxNew)
          .Loc = ndxNew.Attributes("Location").Value
          .TxtId = ndxNew.Attributes("TextId").Value
        End With
      Else
        'Set the current forest via the [loc_strNext] reading
        ' A new document, since the old one is kept as the newest preceding forest
        loc_pdxThis = New XmlDocument()
        loc_pdxThis.LoadXml(strNext)
        ndxNew = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
        'Parse this forest (in case of databasing)
        With loc_cntThis
          .Seg = GetSeg(ndxNew)
          .Loc = ndxNew.Attributes("Location").Value
          .TxtId = ndxNew.Attributes("TextId").Value
        End With
      End If

      If loc_pdxThis Is Nothing Then
        'There is no next current forest
        ndxForest = Nothing
        Return True
      End If

      'Take the next forest
      ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
      'Return positive result
      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerFile_NextForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerFile_Percentage(ByRef intPtc As Integer) As Boolean
    Try
      If loc_xrdFile Is Nothing Then
        intPtc = 0
        Return True
      End If
      If loc_xrdFile.EOF Then
        intPtc = 100
        Return True
      End If
      ' The same buffered byte ratio as in PsdxPerForest_Percentage, for example 3000 / 12000 *
      ' 100 = 25.
      intPtc = (loc_rdThis.BaseStream.Position / loc_rdThis.BaseStream.Length) * 100

      Return True
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerFile_NextForest error: ", ex)
      Return False
    End Try
  End Function

  Private Function PsdxPerFile_GetContext() As String
    Dim strPrec As String = ""              'The preceding forests
    Dim strFoll As String = ""              'The following forests
    Dim strCurrent As String = ""    'The current forest
    Dim i As Integer

    Try
      'Preceding forest(s)
      strPrec = "[<b>" & loc_cntThis.TxtId & "</b>]"

      If intPrecNum > 0 Then
        For i = 0 To intPrecNum - 1
          With loc_arPrecCnt(i)
            ' Unfilled slots keep an empty Seg and are skipped.
            If .Seg <> "" Then strPrec &= "[" & .Loc & "]" & .Seg
          End With
        Next i
      End If
      'Following forest(s)
      If intFollNum > 0 Then
        For i = 0 To intFollNum - 1
          With loc_arFollCnt(i)
            If .Seg <> "" Then strFoll &= "[" & .Loc & "]" & .Seg
          End With
        Next
      End If
      'Current of this forest
      strCurrent = loc_cntThis.Seg
      'Check whether we have a beginning [strCurrent]
      If strCurrent = "" Then
        strCurrent = "<div><b>[" & loc_cntThis.Loc & vbCrLf & "]</b></div>"
      Else
        strCurrent = "<div>" & strPrec & "</div>" & _
                     "<div><b>[" & loc_cntThis.Loc & "]</b>" & vbCrLf & _
                      "<Font color=#0000ff>" & strCurrent & "</Font>" & vbCrLf & "</div>" & _
                      "<div>" & strFoll & "</div>" & vbCrLf
      End If

      'Set the combi as the XML combination of [str]
      loc_strCombi = strCurrent

      Return strCurrent
    Catch ex As Exception
      'Some kind of error occurred
      HandleErr("XmlForest/PsdxPerFile_GetContext error: ", ex)
      Return ""
    End Try
  End Function
#End Region

End Class
