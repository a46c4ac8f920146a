Imports System.Xml

Module modXmlStream
  ' function: initial parsing of a <forest> for Jumpback etc.
  ' 20121012 borrowed from ParseFirstForest
  ' 20121019 looks all right
  Public Function StreamFirstForest(ByRef ndxForest As XmlNode, ByVal strFile As String) As Boolean
    Dim ndxNode As XmlNode
    Dim intI As Integer
    Try
      If loc_xrdSet Is Nothing OrElse strFile = "" Then Return False
      If Not System.IO.File.Exists(strFile) Then Return False
      ' DTDs in the corpus files are accepted. With no resolver, external references are not
      ' fetched.
      loc_xrdSet.ProhibitDtd = False
      loc_xrdSet.XmlResolver = Nothing
      ' Closing the reader also closes the file it reads
      loc_xrdSet.CloseInput = True

      ' (0) Initializations
      ndxForest = Nothing
      ' With intPrecNum or intFollNum at 0, these become empty arrays and the loops below do
      ' nothing.
      ReDim loc_arPrec(GlobalVariables.intPrecNum - 1)
      ReDim loc_arPrecCnt(GlobalVariables.intPrecNum - 1)
      ReDim loc_arFoll(GlobalVariables.intFollNum - 1)
      ReDim loc_arFollCnt(GlobalVariables.intFollNum - 1)
      ' Make sure all the new context members are generated
      For intI = 0 To loc_arPrec.Length - 1
        loc_arPrec(intI) = New XmlDocument
        loc_arPrecCnt(intI) = New Context
      Next intI
      For intI = 0 To loc_arFoll.Length - 1
        loc_arFoll(intI) = New XmlDocument
        loc_arFollCnt(intI) = New Context
      Next intI
      ' Close the reader of the file read before, if any
      If loc_xrdFile IsNot Nothing Then loc_xrdFile.Close()
      ' Create a new reader
      loc_rdThis = New System.IO.StreamReader(strFile)
      loc_xrdFile = Xml.XmlReader.Create(loc_rdThis, loc_xrdSet)

      ' Reads 1 + intFollNum forests: the first becomes current, the rest fill loc_arFoll(0 ..
      ' intFollNum-1). If the file holds fewer forests, the rest of loc_arFoll stays empty; a file
      ' without forests logs an error and returns False.
      For intI = 0 To GlobalVariables.intFollNum
        If Not (loc_xrdFile.IsStartElement("forest") OrElse loc_xrdFile.ReadToFollowing("forest")) Then
          If intI > 0 Then
            Array.Clear(loc_arFoll, intI - 1, GlobalVariables.intFollNum - intI + 1)
            Exit For
          End If
          ' Failure in reading the first forest
          frmMain.LogOutput("StreamFirstForest error: cannot find <forest> in file [" & strFile & "]", False)
          Return False
        End If
        If intI = 0 Then
          ' Load the current forest
          loc_pdxThis.LoadXml(loc_xrdFile.ReadOuterXml)
          ' descendant:: from the document node also matches the root, so this finds the <forest>
          ' that ReadOuterXml returned.
          ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
          With loc_cntThis
            .Seg = modParse.GetSeg(ndxForest)
            ' Each <forest> needs Location and TextId attributes. If one is missing, the exception
            ' is caught and False is returned.
            .Loc = ndxForest.Attributes("Location").Value
            .TxtId = ndxForest.Attributes("TextId").Value
          End With
          ' Load the others
        Else
          loc_arFoll(intI - 1).LoadXml(loc_xrdFile.ReadOuterXml)
          ndxNode = loc_arFoll(intI - 1).SelectSingleNode("./descendant::forest[1]")
          ' Context is a Structure, so With on the array element writes into the array slot
          ' itself.
          With loc_arFollCnt(intI - 1)
            .Seg = modParse.GetSeg(ndxNode)
            .Loc = ndxNode.Attributes("Location").Value
            .TxtId = ndxNode.Attributes("TextId").Value
          End With
        End If
      Next intI
      Return True
    Catch ex As Exception
      HandleErr("modXmlStream/StreamFirstForest error: ", ex)
      Return False
    End Try
  End Function
  ' function: initial parsing of a <forest> for jumpbacks etc.
  ' 20121012 borrowed from ParseNextForest
  ' 20121019 looks all right
  Public Function StreamNextForest(ByRef ndxForest As XmlNode) As Boolean
    Dim ndxTmp As XmlNode   ' IN-progress Forest
    Dim strElem As String = ""
    Try
      If loc_pdxThis Is Nothing Then Return False
      ' (0.0) Check the circumferences
      If StreamIsEnd() Then
        ndxForest = Nothing
        Return True
      End If
      ' (1) Read the [current] forest
      If Not loc_xrdFile.EOF Then
        ' ReadOuterXml leaves the reader on whatever follows the end tag, often whitespace, so the
        ' next <forest> has to be searched for.
        If Not loc_xrdFile.IsStartElement OrElse loc_xrdFile.Name <> "forest" Then
          ' Find the next <forest> element, whatever it is
          loc_xrdFile.ReadToFollowing("forest")
        End If
        If Not loc_xrdFile.EOF Then
          strElem = loc_xrdFile.ReadOuterXml()
        End If
      End If
      ' No further <forest> in the file: once the following forests have all been the current one,
      ' return True with ndxForest Nothing and leave the window unshifted.
      If strElem = "" AndAlso (GlobalVariables.intFollNum = 0 OrElse loc_arFoll(0) Is Nothing) Then
        ndxForest = Nothing
        Return True
      End If

      ' (2) Midway: if there are any Prec, shift the first one out and add current
      If GlobalVariables.intPrecNum > 0 Then
        ' Shift the preceding window left by one, dropping the oldest at index 0. With intPrecNum
        ' = 3, [p0, p1, p2] becomes [p1, p2, current].
        For intI As Integer = 1 To GlobalVariables.intPrecNum - 1
          loc_arPrec(intI - 1) = loc_arPrec(intI)
          With loc_arPrecCnt(intI - 1)
            .Loc = loc_arPrecCnt(intI).Loc
            .Seg = loc_arPrecCnt(intI).Seg
            .TxtId = loc_arPrecCnt(intI).TxtId
          End With
        Next intI
        ' This stores a reference to the current document, not a copy.
        loc_arPrec(GlobalVariables.intPrecNum - 1) = loc_pdxThis
        With loc_arPrecCnt(GlobalVariables.intPrecNum - 1)
          .Loc = loc_cntThis.Loc
          .Seg = loc_cntThis.Seg
          .TxtId = loc_cntThis.TxtId
        End With
      End If

      ' (3) Take the first of Foll as the next forest, and add current foll to the end
      If GlobalVariables.intFollNum > 0 Then
        ' Take the first one of Foll as the 'current' forest
        loc_pdxThis = loc_arFoll(0)
        ' The oldest follower becomes the current forest; the forest just read joins the end of
        ' the follower window.
        With loc_cntThis
          .Loc = loc_arFollCnt(0).Loc
          .Seg = loc_arFollCnt(0).Seg
          .TxtId = loc_arFollCnt(0).TxtId
        End With

        ' Shift back the remaining items in Foll
        For intI As Integer = 1 To GlobalVariables.intFollNum - 1
          loc_arFoll(intI - 1) = loc_arFoll(intI)
          With loc_arFollCnt(intI - 1)
            .Loc = loc_arFollCnt(intI).Loc
            .Seg = loc_arFollCnt(intI).Seg
            .TxtId = loc_arFollCnt(intI).TxtId
          End With
        Next intI
        If strElem = "" Then
          ' Nothing more was read: the last slot stays empty
          loc_arFoll(GlobalVariables.intFollNum - 1) = Nothing
          loc_arFollCnt(GlobalVariables.intFollNum - 1) = New Context
        Else
          ' Add the [current] forest to foll
          loc_arFoll(GlobalVariables.intFollNum - 1) = New XmlDocument
          ' The slot was given a new document just above because after the shift it still points at
          ' the same document as its neighbour, or as the current forest when only one follower is
          ' kept; loading in place would overwrite that document too.
          loc_arFoll(GlobalVariables.intFollNum - 1).LoadXml(strElem)
          ' MainCtxt foll(-1) created - limit the search [20110310]
          ndxTmp = loc_arFoll(GlobalVariables.intFollNum - 1).SelectSingleNode("./descendant::forest[1]")
          With loc_arFollCnt(GlobalVariables.intFollNum - 1)
            .Seg = modParse.GetSeg(ndxTmp)
            .Loc = ndxTmp.Attributes("Location").Value
            .TxtId = ndxTmp.Attributes("TextId").Value
          End With
        End If
      Else
        ' Otherwise, simply take the constructed forest as the [current] pointer
        ' A new document, since the old one is kept as the newest preceding forest
        loc_pdxThis = New XmlDocument
        loc_pdxThis.LoadXml(strElem)
        ' MainCtxt current created - limit the search [20110310]
        ndxTmp = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
        With loc_cntThis
          .Seg = modParse.GetSeg(ndxTmp)
          .Loc = ndxTmp.Attributes("Location").Value
          .TxtId = ndxTmp.Attributes("TextId").Value
        End With
      End If

      ' Are there any changes?
      If loc_pdxThis Is Nothing Then
        ndxForest = Nothing
        Return True
      End If
      ndxForest = loc_pdxThis.SelectSingleNode("./descendant::forest[1]")
      Return True
    Catch ex As Exception
      HandleErr("modXmlStream/StreamNextForest error: ", ex)
      Return False
    End Try
  End Function
  ' function: Get the percentage of completion
  ' 20121012
  ' 20121019 not tested yet
  Public Function StreamPercentage(ByRef intPtc As Integer) As Boolean
    Try
      If loc_xrdFile Is Nothing Then
        intPtc = 0
        Return True
      End If
      If loc_xrdFile.EOF Then
        intPtc = 100
        Return True
      End If

      ' This uses the byte position of the underlying stream. The StreamReader buffers ahead, so
      ' the figure can run ahead of the parser. Example: position 512000 of 2048000 gives 25.
      intPtc = CInt(loc_rdThis.BaseStream.Position / loc_rdThis.BaseStream.Length * 100)
      Return True
    Catch ex As Exception
      HandleErr("modXmlStream/StreamPercentage error: ", ex)
      Return False
    End Try
  End Function
  Public Function StreamIsEnd() As Boolean
    Try
      ' The end is reached only once the reader is at EOF and no follower is held.
      Return (loc_xrdFile.EOF AndAlso (GlobalVariables.intFollNum = 0 OrElse loc_arFoll(0) Is Nothing))
    Catch ex As Exception
      HandleErr("modXmlStream/StreamIsEnd error: ", ex)
      Return False
    End Try
  End Function
  ' function: Get the context
  Public Function StreamGetContext() As String
    Dim strFneighs As String
    Dim strBneighs As String
    Dim strSegment As String
    Dim intI As Integer

    strBneighs = ""
    strFneighs = ""
    strSegment = ""
    Try
      ' The text id opens the preceding block in bold. Each neighbour is shown as [Loc] followed
      ' by its segment.
      strBneighs = "[<b>" & loc_cntThis.TxtId & "</b>]"
      ' Preceding
      If GlobalVariables.intPrecNum > 0 Then
        For intI = 0 To GlobalVariables.intPrecNum - 1
          With loc_arPrecCnt(intI)
            ' Neighbours with an empty segment are left out.
            If .Seg <> "" Then
              strBneighs &= "[" & .Loc & "]" & .Seg
            End If
          End With
        Next intI
      End If
      ' Following
      If GlobalVariables.intFollNum > 0 Then
        For intI = 0 To GlobalVariables.intFollNum - 1
          With loc_arFollCnt(intI)
            If .Seg <> "" Then
              strFneighs &= "[" & .Loc & "]" & .Seg
            End If
          End With
        Next intI
      End If
      strSegment = loc_cntThis.Seg
      If strSegment = "" Then
        ' With no current segment, only the location is shown and the neighbours are dropped.
        strSegment = "<div><b>[" & loc_cntThis.Loc & vbCrLf & "]</b></div>"
      Else
        strSegment = "<div>" & strBneighs & "</div>" & _
          "<div><b>[" & loc_cntThis.Loc & "]</b>" & vbCrLf & _
          "<Font color=#0000ff>" & strSegment & "</Font>" & vbCrLf & _
          "</div>" & "<div>" & strFneighs & "</div>" & vbCrLf
      End If
      ' The HTML is also kept in loc_strCombi.
      loc_strCombi = strSegment
      Return strSegment
    Catch ex As Exception
      HandleErr("modXmlStream/StreamGetContext error: ", ex)
      Return ""
    End Try
  End Function
  ' variable definitions
  ' Line, Prec, Foll buffer count variables
  Private loc_arPrec() As Xml.XmlDocument       ' Information of the preceding forests
  Private loc_arFoll() As Xml.XmlDocument       ' Information of the following forests
  Private loc_arPrecCnt() As Context
  Private loc_arFollCnt() As Context
  Private loc_rdThis As IO.StreamReader
  Private loc_xrdFile As Xml.XmlReader
  ' Import - combined - strings
  Private loc_intCurrent As Integer             ' Current line
  Private loc_strCurrent As String = ""       ' Encoding for the current forest
  Private loc_pdxThis As Xml.XmlDocument = New XmlDocument   ' XML document for the current forest
  Private loc_cntThis As Context = Nothing
  Private loc_colStack As New StringColl    ' Where we are
  Private loc_strCombi As String = ""         ' The resulting combined string
  Private loc_colCombi As New StringColl    ' The collection of strings
  ' The [line] or [forest] scan is collected by means of a reader
  Private loc_xrdSet As XmlReaderSettings = New XmlReaderSettings


  Private Structure Context
    Dim Seg As String ' Segment information
    Dim TxtId As String ' Which CTX
    Dim Loc As String ' Location within text
  End Structure
End Module
