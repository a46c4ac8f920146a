Imports System.Xml
Imports CorpusStudio.modXml
Imports CorpusStudio.modNegra
Imports CorpusStudio.modUtil
Imports CorpusStudio.modMain
Imports CorpusStudio.modOview
Partial Module modRu
#Region "Relations"
  ''' <summary>
  ''' Returns the single node related to strId1 by strType, or Nothing when there is none. Empty
  ''' input returns Nothing silently, an unknown type shows a message, and errors go to HandleErr.
  ''' </summary>
  Public Function RuOne(strId1 As String, strType As String, ParamArray arArg() As String) As XmlNode
    'Purpose:   get one node identified by "strId1" according to "strType" and "arguments"
    '           if not possible, then return Nothing
    Dim loNode1 As XmlNode      'Candidate node
    Dim loNode2 As XmlNode      'Parent node
    Dim loNodes As XmlNodeList  'List of possible nodes
    Dim sQuery As String = ""   'XPath query

    'Initialize
    RuOne = Nothing

    Try
      ' Either value empty means there is nothing to relate, so no message is shown.
      If strId1 = "" OrElse strType = "" Then
        'Return nothing and exit
        Exit Function
      End If

      ' Negra forests link nodes through edge elements with idref, while psdx nests eTree elements
      ' and can be answered by XPath alone.
      Select Case intProjType
        Case ProjType.negra
          'Get the node with the correct Id (!)
          loNode1 = NegraNode(strId1)
          'Is this node there?
          If loNode1 Is Nothing Then
            'There is no such node in the forest: exit
            Exit Function
          End If
          'Only terminal and non-terminal nodes are expected
          If Not DoLike(loNode1.Name, "t|nt") Then
            'Not the expected node
            Exit Function
          End If
          'Get the Id value from the node
          strId1 = loNode1.Attributes("id").Value
          Dim intOffSet As Integer
          Dim intOffSet2 As Integer
          Dim strIdTerm As String

          'Get the OffSet of the node itself
          If Not DoOneRef(strId1, intOffSet2) Then
            Return Nothing
          End If

          'Check the relation
          Select Case strType
            Case "iPrecedes", "iPrec"
              ' Terminals are siblings in word order, so the neighbouring element is the
              ' neighbouring word. arArg is not applied here, and the result is Nothing at the
              ' start of the sentence.
              If loNode1.Name = "t" Then
                'A terminal: take its sibling
                Return loNode1.PreviousSibling
              End If
              'Look for simple children with a lower offset: edges with siblings of this one
              loNode2 = XmlVariables.ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & strId1 & "']")
              ' The root has no edge pointing at it, and so no siblings
              If loNode2 Is Nothing Then Return Nothing
              'Simple children of a non-terminal are siblings
              loNodes = loNode2.SelectNodes("./preceding-sibling::edge | ./following-sibling::edge")
              ' The offset of a non-terminal is that of its leftmost terminal
              If Not DoOneRef(NegraTerminal(strId1, "Leftmost"), intOffSet2) Then Return Nothing
              ' Keeps the sibling whose rightmost terminal lies closest to the left of this node
              ' and passes RuCond. With own offset 5 and sibling offsets 2, 4 and 7, offset 4
              ' wins. The returned node is that terminal, not the sibling edge.
              If loNodes.Count > 0 Then
                'Try to find node with shortest distance
                Dim intCurrentOffSet As Integer = 0
                Dim strCurrentId As String = ""
                For i = 0 To loNodes.Count - 1
                  'Take the next possible value
                  strIdTerm = NegraTerminal(loNodes(i).Attributes("idref").Value, "Rightmost")
                  'Get the OffSet from the terminal element
                  If Not DoOneRef(strIdTerm, intOffSet) Then
                    Return Nothing
                  End If
                  'Check the OffSet to start with
                  If intOffSet < intOffSet2 AndAlso intOffSet > intCurrentOffSet Then
                    'Set a node
                    loNode1 = loNodes(i)
                    'Evaluate this candidate
                    If arArg.Length = 0 OrElse RuCond(loNode1, arArg) Then
                      'This is better than the previous
                      strCurrentId = strIdTerm
                      intCurrentOffSet = intOffSet
                    End If
                  End If
                Next
                'Check result
                If intCurrentOffSet > 0 AndAlso intCurrentOffSet < intOffSet2 Then
                  'Get the node with this Id
                  Return NegraNode(strCurrentId)
                End If
              End If
            Case "iFollows", "iFoll"
              ' As with iPrec, a terminal's next element is the next word, and arArg is not
              ' checked.
              If loNode1.Name = "t" Then
                'A terminal: take its sibling
                Return loNode1.NextSibling
              End If
              'Look for simple children with a higher offset: edges with siblings of this one
              loNode2 = XmlVariables.ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & strId1 & "']")
              If loNode2 Is Nothing Then Return Nothing
              'Simple children of a non-terminal are siblings
              loNodes = loNode2.SelectNodes("./preceding-sibling::edge | ./following-sibling::edge")
              ' The offset of a non-terminal is that of its rightmost terminal
              If Not DoOneRef(NegraTerminal(strId1, "Rightmost"), intOffSet2) Then Return Nothing
              If loNodes.Count > 0 Then
                'Try to find node with shortest distance
                Dim strCurrentId As String = strId1
                Dim intCurrentOffSet As Integer = Integer.MaxValue
                For i = 0 To loNodes.Count - 1
                  'Take the next possible value
                  strIdTerm = NegraTerminal(loNodes(i).Attributes("idref").Value, "Leftmost")
                  'Get the OffSet from the terminal element
                  If Not DoOneRef(strIdTerm, intOffSet) Then
                    Return Nothing
                  End If
                  'Check the OffSet to start with
                  If intOffSet > intOffSet2 AndAlso intOffSet < intCurrentOffSet Then
                    'Set a node
                    loNode1 = loNodes(i)
                    'Evaluate this candidate
                    If arArg.Length = 0 OrElse RuCond(loNode1, arArg) Then
                      'This is better than the previous
                      strCurrentId = strIdTerm
                      intCurrentOffSet = intOffSet
                    End If
                  End If
                Next
                'Check result
                If intCurrentOffSet < Integer.MaxValue Then
                  'Get the node with this Id
                  Return NegraNode(strCurrentId)
                End If
              End If
            Case "child", "iDoms", "iDomsFirst", "FirstChild", "firstchild", "iDominates"
              ' Only a non-terminal with at least one edge can have a child.
              If loNode1.Name <> "nt" OrElse loNode1.ChildNodes.Count = 0 Then Return Nothing
              'Need a child
              If arArg.Length = 0 Then
                ' Without conditions, the first edge is resolved through its idref. With
                ' conditions, the first daughter in edge order that passes RuCond is
                ' returned.
                Return NegraNode(loNode1.FirstChild.Attributes("idref").Value)
              End If
              'First level dominance
              loNodes = loNode1.SelectNodes("./child::edge")
              For i = 0 To loNodes.Count - 1
                loNode2 = NegraNode(loNodes(i).Attributes("idref").Value)
                If RuCond(loNode2, arArg) Then Return loNode2
              Next i
              'Not found
              Return Nothing
            Case "LastChild", "iDomsLast", "lastchild"
              If loNode1.Name <> "nt" OrElse loNode1.ChildNodes.Count = 0 Then Return Nothing
              'need a child
              If arArg.Length = 0 Then
                Return NegraNode(loNode1.LastChild.Attributes("idref").Value)
              End If
              loNodes = loNode1.SelectNodes("./child::edge")
              ' Scanning backwards makes the last matching child win.
              For i = loNodes.Count - 1 To 0 Step -1
                loNode2 = NegraNode(loNodes(i).Attributes("idref").Value)
                If RuCond(loNode2, arArg) Then Return loNode2
              Next i
              'Not found
              Return Nothing
            Case "Parent", "parent"
              ' Without conditions the parent is taken as it is; with them it must pass RuCond.
              loNode2 = NegraParent(loNode1)
              'Evaluate the parent node
              If arArg.Length = 0 OrElse RuCond(loNode2, arArg) Then
                Return loNode2
              Else
                'The parent does not apply
                Return Nothing
              End If
            Case "Ancestor", "ancestor"
              ' Without conditions, the nearest ancestor is simply the parent.
              If arArg.Length = 0 Then
                Return NegraParent(loNode1)
              End If
              'Need to evaluate an ancestor: go through all parents
              loNode2 = NegraParent(loNode1)
              ' Climbs until NegraParent gives Nothing and returns the lowest ancestor that passes
              ' RuCond.
              Do While loNode2 IsNot Nothing
                If RuCond(loNode2, arArg) Then
                  'Return this one
                  Return loNode2
                End If
                'Get its parent
                loNode2 = NegraParent(loNode2)
              Loop
              'Return nothing
              Return Nothing
            Case "FirstTerm", "firstterm", "terminal", "Leftmost", "LeftMost", "leftmost" 'November 7, 2017 - added "leftmost"
              Return NegraNode(DoNegra(loNode1, "Leftmost"))
            Case "LastTerm", "lastterm", "RightMost", "Rightmost", "rightmost"
              Return NegraNode(DoNegra(loNode1, "Rightmost"))
            Case "Descendant", "descendant" 'November 24, 2017
              If arArg.Length = 0 Then
                ' Without conditions, a descendant is taken to be the first child.
                Return RuOne(strId1, "child")
              Else
                'Start checking *current* node
                loNode2 = NegraNode(DoNegra(loNode1, "First", arArg))
                'Return this one
                Return loNode2
              End If
            ' Finds the largest constituent that ends just before this node and stays inside its
            ' parent. Start at the terminal left of the node's leftmost terminal. Climb while the
            ' new node is still dominated by the parent and still precedes that leftmost terminal.
            ' The last node that met both tests is returned.
            Case "PrecHigh", "prechigh", "Preceding", "preceding" 'October 20, 2023
              'we first look for the highest parent of this node
              loNode2 = RuOne(strId1, "parent")
              If loNode2 Is Nothing Then
                Return Nothing
              End If
              Dim sIdHigh As String = loNode2.Attributes("id").Value
              'we now have the highest parent
              'we now need the *leftmost* terminal of the *node*
              Dim loNodeMost As XmlNode = NegraNode(DoNegra(loNode1, "Leftmost"))
              If loNodeMost Is Nothing Then Return Nothing
              strId1 = loNodeMost.Attributes("id").Value
              'Now we can check whether the next left terminal in the tree is dominated by the high parent.
              Dim loNodeLowRight As XmlNode = loNodeMost.PreviousSibling
              ' The node starts its sentence, so nothing precedes it.
              If loNodeLowRight Is Nothing Then Return Nothing
              Dim sIdLowRight As String = loNodeLowRight.Attributes("id").Value
              'now we can follow up the left terminal until the first moment it is no longer dominated.
              'basically, we are going up the tree on the left until the high parent.
              Dim loNodeLast As XmlNode, loNodeE As XmlNode
              Dim bChanged As Boolean
              Do
                loNodeLast = loNodeLowRight
                loNodeE = XmlVariables.ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & sIdLowRight & "']")
                If loNodeE IsNot Nothing Then
                  loNodeLowRight = loNodeE.ParentNode
                  sIdLowRight = loNodeLowRight.Attributes("id").Value
                End If
                ' The loop stops when there is no edge above, when the climb leaves the parent, or
                ' when the new node no longer lies wholly to the left.
                bChanged = loNodeE IsNot Nothing AndAlso RuRelates(sIdHigh, sIdLowRight, "dominates") AndAlso RuRelates(sIdLowRight, strId1, "precedes")
              Loop Until Not bChanged
              ' loNodeLast is the highest node reached before the tests failed. If the first step
              ' already fails, it is the adjacent terminal itself.
              Return loNodeLast
            ' This mirrors PrecHigh. It starts at the terminal right of the node's rightmost
            ' terminal and requires "follows" instead of "precedes".
            Case "FollHigh", "follhigh", "Following", "following" 'October 20, 2023
              'we first look for the highest parent of this node
              loNode2 = RuOne(strId1, "parent")
              If loNode2 Is Nothing Then
                Return Nothing
              End If
              Dim sIdHigh As String = loNode2.Attributes("id").Value
              'we now have the highest parent
              'we now need the *rightmost* terminal of the *node*
              Dim loNodeMost As XmlNode = NegraNode(DoNegra(loNode1, "Rightmost"))
              If loNodeMost Is Nothing Then Return Nothing
              strId1 = loNodeMost.Attributes("id").Value
              'Now we can check whether the next right terminal in the tree is dominated by the high parent.
              Dim loNodeLowRight As XmlNode = loNodeMost.NextSibling
              If loNodeLowRight Is Nothing Then Return Nothing
              Dim sIdLowRight As String = loNodeLowRight.Attributes("id").Value
              'now we can follow up the right terminal until the first moment it is no longer dominated.
              'basically, we are going up the tree on the right until the high parent.
              Dim loNodeLast As XmlNode, loNodeE As XmlNode
              Dim bChanged As Boolean
              Do
                loNodeLast = loNodeLowRight
                loNodeE = XmlVariables.ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & sIdLowRight & "']")
                If loNodeE IsNot Nothing Then
                  loNodeLowRight = loNodeE.ParentNode
                  sIdLowRight = loNodeLowRight.Attributes("id").Value
                End If
                bChanged = loNodeE IsNot Nothing AndAlso RuRelates(sIdHigh, sIdLowRight, "dominates") AndAlso RuRelates(sIdLowRight, strId1, "follows")
              Loop Until Not bChanged
              Return loNodeLast
            Case Else
              ' Besides returning Nothing, bInterrupt is set for the caller.
              MsgBox("modRu/RuOne: the type [" & strType & "] is not implemented")
              'Exit
              bInterrupt = True
              Return Nothing
          End Select
        ' psdx ids are numeric attributes, so a non-numeric id cannot match and returns Nothing.
        Case ProjType.psdx
          'The Id is a number
          If Not IsNumeric(strId1) Then Return Nothing
          'Get the node with the correct Id
          loNode1 = XmlVariables.ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & CInt(strId1) & "]")

          ' When bSingle is True, the first node passing RuCond is returned. When it is False, the
          ' list is scanned from the end so the last passing node wins.
          Dim bSingle As Boolean = True
          'Check the relation
          Select Case strType
            Case "iPrecedes", "iPrec", "iprecedes"
              ' On a reverse axis, position 1 is the nearest sibling.
              sQuery = "./preceding-sibling::eTree[1]"
            Case "iFollows", "iFoll", "ifollows"
              sQuery = "./following-sibling::eTree[1]"
            Case "child", "iDoms", "iDomsFirst", "FirstChild", "iDominates"
              sQuery = "./child::eTree"
            Case "LastChild", "iDomsLast", "lastchild" 'November 10, 2017 - added lastchild
              sQuery = "./child::eTree"
              bSingle = False 'we need to look in "reverse" order
              ' This query replaces the one above. Children holding a Star or Punct leaf are
              ' skipped, and [last()] leaves at most one candidate, so arArg only accepts or
              ' rejects that node.
              sQuery = "./child::eTree[not(child::eLeaf[@Type = 'Star' or @Type = 'Punct'])][last()]"
            Case "Parent", "parent" 'November 7, 2017 - added "parent"
              'Take the parent, no need to check the parent node
              sQuery = "./parent::eTree"
            Case "FirstTerm", "firstterm", "terminal", "Leftmost", "LeftMost", "leftmost" 'November 16, 2017 - added "leftmost"
              sQuery = "./descendant-or-self::eLeaf/parent::eTree"
            Case "LastTerm", "lastterm", "RightMost", "Rightmost", "rightmost"
              sQuery = "(./descendant-or-self::eLeaf/parent::eTree)[last()]"
              bSingle = False 'look at the last possible node
            Case "Descendant", "descendant" 'November 24, 2017
              sQuery = "./descendant::eTree"
            Case "PrecHigh", "prechigh", "Preceding", "preceding"
              sQuery = "./preceding-sibling::eTree"
            Case "FollHigh", "follhigh", "Following", "following" 'May 28, 2021
              sQuery = "./following-sibling::eTree"
            Case Else
              MsgBox("modRu/RuOne: the type [" & strType & "] is not implemented")
              'Exit
              bInterrupt = True
              Return Nothing
          End Select

          ' Without conditions, the query's first node in document order is returned.
          If arArg.Length = 0 Then
            Return loNode1.SelectSingleNode(sQuery)
          Else
            'Get the possible children
            loNodes = loNode1.SelectNodes(sQuery)
            If bSingle Then
              'Check all children
              For i = 0 To loNodes.Count - 1
                'Does this child conform to the wishes?
                If RuCond(loNodes(i), arArg) Then Return loNodes(i)
              Next
            Else
              'Check all children, but in *reverse* order
              For i = loNodes.Count - 1 To 0 Step -1
                'Does this child conform to the wishes?
                If RuCond(loNodes(i), arArg) Then Return loNodes(i)
              Next
            End If

          End If
      End Select

      'Not found
      Return Nothing
    Catch ex As Exception
      'Error: show it
      HandleErr("modRu/RuOne error: ", ex)
      ' The error has already been reported, so the caller only sees Nothing.
      Return Nothing
    End Try
  End Function

#End Region

End Module
