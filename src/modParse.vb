Imports System.Xml
Imports System.IO

Module modParse
  ' Purpose:   The text of the sentences (forests) of a corpus file, in the formats the program reads:
  '            psdx (forest / eTree / eLeaf), Negra (s / t) and bracketed psd text.
  '            The names are also used qualified (modParse.GetSeg), which is why this is a Module.

  ''' <summary>
  ''' The first forest of pdxDoc (an s element in Negra projects) in ndxForest, and the number of
  ''' forests in intCount. False when the document has none.
  ''' </summary>
  Public Function GetFirstForest(ByRef pdxDoc As XmlDocument, ByRef ndxForest As XmlNode, ByRef intCount As Integer) As Boolean
    Dim ndxList As XmlNodeList          ' All forests

    Try
      ndxForest = Nothing
      intCount = 0
      If (pdxDoc Is Nothing) Then Return False
      ' Negra has a sentence <s> where psdx has a <forest>
      If (intProjType = ProjType.negra) Then
        ndxList = pdxDoc.SelectNodes("//s")
      Else
        ndxList = pdxDoc.SelectNodes("//forest")
      End If
      intCount = ndxList.Count
      If (intCount = 0) Then Return False
      ndxForest = ndxList(0)
      Return True
    Catch ex As Exception
      HandleErr("modParse/GetFirstForest error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The plain text of one forest: the Vern words of its eLeaf nodes separated by spaces, with
  ''' punctuation attached, leaving out what is under a CODE constituent. For a Negra s element, the
  ''' words of its t nodes.
  ''' </summary>
  Public Function GetSeg(ByRef ndxForest As XmlNode) As String
    Dim strBack As String = ""          ' The text
    Dim ndxThis As XmlNode              ' One leaf

    Try
      If (ndxForest Is Nothing) Then Return ""
      ' Negra sentence
      If (ndxForest.Name = "s") Then
        For Each ndxThis In ndxForest.SelectNodes(".//t[@word]")
          If (strBack <> "") Then strBack &= " "
          strBack &= ndxThis.Attributes("word").Value
        Next ndxThis
        Return strBack
      End If
      ' Psdx forest
      For Each ndxThis In ndxForest.SelectNodes(".//eLeaf[not(ancestor::eTree[@Label='CODE'])]")
        If (ndxThis.Attributes("Text") Is Nothing) OrElse (ndxThis.Attributes("Type") Is Nothing) Then Continue For
        Select Case ndxThis.Attributes("Type").Value
          Case "Vern"
            If (strBack <> "") Then strBack &= " "
            strBack &= ndxThis.Attributes("Text").Value
          Case "Punct"
            strBack &= ndxThis.Attributes("Text").Value
        End Select
      Next ndxThis
      Return strBack
    Catch ex As Exception
      HandleErr("modParse/GetSeg error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Turns the letter codes of the historical English corpora into the letters themselves, so that
  ''' the text shows as it should: +t þ, +d ð, +a æ, +g ȝ (and the capitals +T, +D, +A, +G).
  ''' </summary>
  Public Function VernToEnglish(ByVal strIn As String) As String
    Try
      If (strIn Is Nothing) Then Return ""
      ' Only a text with a code needs work
      If (InStr(strIn, "+") = 0) Then Return strIn
      strIn = strIn.Replace("+t", ChrW(&HFE)).Replace("+T", ChrW(&HDE))
      strIn = strIn.Replace("+d", ChrW(&HF0)).Replace("+D", ChrW(&HD0))
      strIn = strIn.Replace("+a", ChrW(&HE6)).Replace("+A", ChrW(&HC6))
      strIn = strIn.Replace("+g", ChrW(&H21D)).Replace("+G", ChrW(&H21C))
      Return strIn
    Catch ex As Exception
      HandleErr("modParse/VernToEnglish error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' True when constituent ndxThis (an eTree) holds no words but only empty elements such as traces
  ''' (eLeaf Type Star, or a text starting with "*").
  ''' </summary>
  Public Function IsStarred(ByRef ndxThis As XmlNode) As Boolean
    Dim ndxLeaf As XmlNode              ' One leaf
    Dim bStar As Boolean = False        ' Whether a star was found

    Try
      If (ndxThis Is Nothing) Then Return False
      For Each ndxLeaf In ndxThis.SelectNodes("./descendant-or-self::eLeaf")
        If (ndxLeaf.Attributes("Type") IsNot Nothing) AndAlso (ndxLeaf.Attributes("Type").Value = "Star") Then
          bStar = True
        ElseIf (ndxLeaf.Attributes("Text") IsNot Nothing) AndAlso (ndxLeaf.Attributes("Text").Value Like "[*]*") Then
          bStar = True
        Else
          ' A real word: not starred
          Return False
        End If
      Next ndxLeaf
      Return bStar
    Catch ex As Exception
      HandleErr("modParse/IsStarred error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The plain text of bracketed psd text: each top-level tree becomes its words between [ and ],
  ''' leaving out the ID and CODE parts, traces (*...) and empty elements (0). Example:
  ''' "( (IP-MAT (NP-SBJ (PRO he)) (VBD slept)) (ID a,1.2))" gives "[he slept]".
  ''' </summary>
  Public Function PsdToSimple(ByVal strPsd As String) As String
    Dim strBack As String = ""          ' The result
    Dim strWords As String = ""         ' Words of the current tree
    Dim colLabel As New Stack(Of String) ' Labels of the open brackets
    Dim strTok As String                ' One token
    Dim intPos As Integer = 0           ' Position in [strPsd]
    Dim intEnd As Integer               ' End of a token
    Dim bLabel As Boolean = False       ' The next token is a label

    Try
      If (strPsd Is Nothing) Then Return ""
      While (intPos < strPsd.Length)
        Select Case strPsd(intPos)
          Case "("c
            colLabel.Push("")
            bLabel = True
            intPos += 1
          Case ")"c
            If (colLabel.Count > 0) Then colLabel.Pop()
            ' The end of a top-level tree
            If (colLabel.Count = 0) AndAlso (strWords <> "") Then
              If (strBack <> "") Then strBack &= " "
              strBack &= "[" & strWords & "]"
              strWords = ""
            End If
            bLabel = False
            intPos += 1
          Case " "c, vbTab, vbCr, vbLf
            intPos += 1
          Case Else
            ' Read the token up to the next space or bracket
            intEnd = strPsd.IndexOfAny(New Char() {" "c, vbTab, vbCr, vbLf, "("c, ")"c}, intPos)
            If (intEnd < 0) Then intEnd = strPsd.Length
            strTok = strPsd.Substring(intPos, intEnd - intPos)
            intPos = intEnd
            If (bLabel) AndAlso (colLabel.Count > 0) Then
              ' This is the label of the bracket just opened
              colLabel.Pop()
              colLabel.Push(strTok)
              bLabel = False
            ElseIf (colLabel.Count > 0) AndAlso Not IsSkipped(colLabel, strTok) Then
              ' This is a word
              If (strWords <> "") Then strWords &= " "
              strWords &= strTok
            End If
        End Select
      End While
      Return strBack
    Catch ex As Exception
      HandleErr("modParse/PsdToSimple error: ", ex)
      Return ""
    End Try
  End Function

  ' Is word [strTok] under one of the labels in [colLabel] a part that is not text?
  Private Function IsSkipped(ByRef colLabel As Stack(Of String), ByVal strTok As String) As Boolean
    ' Traces and empty elements
    If (strTok Like "[*]*") OrElse (strTok = "0") Then Return True
    ' Identifiers and codes
    For Each strLabel As String In colLabel
      If (strLabel = "ID") OrElse (strLabel Like "CODE*") Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' The context of result strSearch in corpus file strFile: up to intPrec preceding and intFoll
  ''' following sentences around it, with the sentence itself in bold. In XML files (bXmlData) the
  ''' sentence is the forest whose Location is strSearch; in psd files it is the tree with that id.
  ''' "" when it cannot be found.
  ''' </summary>
  Public Function GetPrecText(ByVal strFile As String, ByVal strSearch As String, ByVal intPrec As Integer, _
                              ByVal intFoll As Integer, ByVal bXmlData As Boolean) As String
    Dim arLine() As String = Nothing    ' Trees of a psd file
    Dim arId() As String = Nothing      ' Their ids
    Dim arContext() As String = Nothing ' Their context
    Dim pdxDoc As New XmlDocument       ' The XML file
    Dim ndxList As XmlNodeList          ' Its forests
    Dim strBack As String = ""          ' The context
    Dim intI As Integer                 ' Counter
    Dim intJ As Integer                 ' Counter

    Try
      If (Not File.Exists(strFile)) Then Return ""
      If (bXmlData) Then
        pdxDoc.Load(strFile)
        ndxList = pdxDoc.SelectNodes("//forest")
        For intI = 0 To ndxList.Count - 1
          If (ndxList(intI).Attributes("Location") IsNot Nothing) AndAlso (ndxList(intI).Attributes("Location").Value = strSearch) Then
            ' Preceding, the sentence itself, and following
            For intJ = Math.Max(0, intI - intPrec) To Math.Min(ndxList.Count - 1, intI + intFoll)
              If (intJ = intI) Then
                strBack &= "<b>" & GetSeg(ndxList(intJ)) & "</b> "
              Else
                strBack &= GetSeg(ndxList(intJ)) & " "
              End If
            Next intJ
            Return Trim(strBack)
          End If
        Next intI
        Return ""
      End If
      ' Bracketed psd text
      If (Not ReadPsd(strFile, arLine, arId, arContext)) Then Return ""
      For intI = 0 To UBound(arId)
        If (arId(intI) = strSearch) Then Return PsdContext(arLine, intI, intPrec, intFoll)
      Next intI
      Return ""
    Catch ex As Exception
      HandleErr("modParse/GetPrecText error: ", ex)
      Return ""
    End Try
  End Function
End Module
