Imports System.Xml

''' <summary>
''' Access to Negra (TIGER-XML) sentences: terminals t (id, word, pos, morph) and non-terminals nt
''' (id, cat) whose edge children point at their daughters through idref. Ids end in ".n": n is the
''' word offset of a terminal, and 500 or more for a non-terminal.
''' </summary>
Module modNegra

  ''' <summary>
  ''' Returns the t or nt with this id, or Nothing. The current sentence (ndxCurrentForest) is
  ''' searched first; edges may point across sentence margins, so then the whole document is.
  ''' </summary>
  Public Function NegraNode(ByVal strId As String) As XmlNode
    Dim ndxThis As XmlNode      ' The node with this id
    Dim strSel As String        ' Id condition in XPath

    Try
      'Validate
      If strId = "" OrElse ndxCurrentForest Is Nothing Then Return Nothing
      strSel = "[@id='" & strId & "']"
      'Look in the current sentence
      ndxThis = ndxCurrentForest.SelectSingleNode(".//t" & strSel & " | .//nt" & strSel)
      'Look in the whole document
      If ndxThis Is Nothing Then ndxThis = ndxCurrentForest.SelectSingleNode("//t" & strSel & " | //nt" & strSel)
      Return ndxThis
    Catch ex As Exception
      HandleErr("modNegra/NegraNode error: ", ex)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Returns the id of the terminal with the lowest ("Leftmost") or highest ("Rightmost") offset
  ''' among those that node strId dominates; a terminal gives its own id. "" when there is none.
  ''' </summary>
  Public Function NegraTerminal(ByVal strId As String, ByVal strWhich As String) As String
    Dim ndxThis As XmlNode          ' The node with id strId
    Dim strTerm As String           ' Outer terminal below one edge
    Dim strBest As String = ""      ' Best terminal so far
    Dim intRef As Integer           ' Offset of strTerm
    Dim intBest As Integer = 0      ' Offset of strBest

    Try
      ndxThis = NegraNode(strId)
      If ndxThis Is Nothing Then Return ""
      'A terminal is its own leftmost and rightmost terminal
      If ndxThis.Name = "t" Then Return ndxThis.Attributes("id").Value
      'Walk the edges of the non-terminal down to their own outer terminals
      For Each ndxEdge As XmlNode In ndxThis.SelectNodes("./edge")
        strTerm = NegraTerminal(ndxEdge.Attributes("idref").Value, strWhich)
        If DoOneRef(strTerm, intRef) Then
          'Keep the lowest or the highest offset
          Select Case strWhich
            Case "Leftmost"
              If strBest = "" OrElse intRef < intBest Then strBest = strTerm : intBest = intRef
            Case "Rightmost"
              If strBest = "" OrElse intRef > intBest Then strBest = strTerm : intBest = intRef
          End Select
        End If
      Next
      Return strBest
    Catch ex As Exception
      HandleErr("modNegra/NegraTerminal error: ", ex)
      Return ""
    End Try
  End Function

End Module
