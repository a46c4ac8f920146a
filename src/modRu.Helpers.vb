Imports System.Xml
Partial Module modRu

    ''' <summary>
    ''' Makes sure that the results dataset, into which RuArd, RuAvd, RuAvg and RuChainSwitch store
    ''' their Ard rows, is there; it is made from the results schema when no run has made it yet.
    ''' </summary>
    Public Function RuInitArd() As Boolean
        Try
            If Not RuInitResult() Then Return False
            Return (tdlResult.Tables("Ard") IsNot Nothing)
        Catch ex As Exception
            HandleErr("modRu/RuInitArd error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as RuInitArd for the Distri table. colRuDistriType is made anew for an empty Distri
    ''' table, and otherwise from the rows already there, so a type's position stays its TypeId.
    ''' </summary>
    Public Function RuInitDistri() As Boolean
        Dim dtrThis As DataRow

        Try
            If Not RuInitResult() Then Return False
            If tdlResult.Tables("Distri") Is Nothing Then Return False
            If colRuDistriType Is Nothing OrElse tdlResult.Tables("Distri").Rows.Count = 0 Then
                colRuDistriType = New StringColl
                'Types counted before keep their TypeId, which goes in Exmp
                For Each dtrThis In tdlResult.Tables("Distri").Select("", "TypeId ASC")
                    colRuDistriType.AddUnique(dtrThis.Item("Type").ToString, dtrThis.Item("TypeId").ToString)
                Next
            End If
            Return True
        Catch ex As Exception
            HandleErr("modRu/RuInitDistri error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the results dataset from its schema when there is none.
    ''' </summary>
    Private Function RuInitResult() As Boolean
        Try
            If tdlResult IsNot Nothing Then Return True
            If Not CreateDataSet("CrpResult.xsd.txt", tdlResult) Then Return False
            'Select filters on period and type names are case-sensitive, as in InitOview
            tdlResult.CaseSensitive = True
            Return True
        Catch ex As Exception
            HandleErr("modRu/RuInitResult error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the eTree with this Id: from the current forest, or else from the rest of its
    ''' document (RuDist measures between forests). Nothing when there is none.
    ''' </summary>
    Public Function IdToNode(ByVal intId As Integer) As XmlNode
        Dim ndxThis As XmlNode

        Try
            If ndxCurrentForest Is Nothing Then Return Nothing
            'Look in the current forest
            ndxThis = ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & intId & "]")
            'Look in the whole document
            If ndxThis Is Nothing Then ndxThis = ndxCurrentForest.SelectSingleNode("//eTree[@Id=" & intId & "]")
            Return ndxThis
        Catch ex As Exception
            HandleErr("modRu/IdToNode error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tells whether node strId1 "dominates" node strId2 (is an ancestor of it), "precedes" it
    ''' (ends before it starts) or "follows" it (starts after it ends). Negra (ids as "s1.503") and
    ''' psdx (numeric eTree Ids) only.
    ''' </summary>
    Public Function RuRelates(ByVal strId1 As String, ByVal strId2 As String, ByVal strRel As String) As Boolean
        Dim ndxFirst As XmlNode         ' Node strId1
        Dim ndxSecond As XmlNode        ' Node strId2
        Dim intLeft As Integer          ' Offset of a leftmost terminal
        Dim intRight As Integer         ' Offset of a rightmost terminal

        Try
            If strId1 = "" OrElse strId2 = "" OrElse strRel = "" Then Return False
            Select Case intProjType
                Case ProjType.negra
                    ndxFirst = NegraNode(strId1)
                    ndxSecond = NegraNode(strId2)
                    If ndxFirst Is Nothing OrElse ndxSecond Is Nothing Then Return False
                    Select Case strRel
                        Case "dominates", "Dominates"
                            'Climb from the second node until the first one is met
                            ndxSecond = NegraParent(ndxSecond)
                            Do While ndxSecond IsNot Nothing
                                If ndxSecond Is ndxFirst Then Return True
                                ndxSecond = NegraParent(ndxSecond)
                            Loop
                            Return False
                        Case "precedes", "Precedes"
                            'The first node's last word lies before the second node's first word
                            If Not DoOneRef(NegraTerminal(strId1, "Rightmost"), intRight) Then Return False
                            If Not DoOneRef(NegraTerminal(strId2, "Leftmost"), intLeft) Then Return False
                            Return (intRight < intLeft)
                        Case "follows", "Follows"
                            If Not DoOneRef(NegraTerminal(strId1, "Leftmost"), intLeft) Then Return False
                            If Not DoOneRef(NegraTerminal(strId2, "Rightmost"), intRight) Then Return False
                            Return (intLeft > intRight)
                    End Select
                Case ProjType.psdx
                    If Not (IsNumeric(strId1) AndAlso IsNumeric(strId2)) Then Return False
                    ndxFirst = IdToNode(CInt(strId1))
                    If ndxFirst Is Nothing Then Return False
                    Select Case strRel
                        Case "dominates", "Dominates"
                            Return (ndxFirst.SelectSingleNode("./descendant::eTree[@Id=" & CInt(strId2) & "]") IsNot Nothing)
                        Case "precedes", "Precedes"
                            'XPath following excludes descendants, as precedence must
                            Return (ndxFirst.SelectSingleNode("./following::eTree[@Id=" & CInt(strId2) & "]") IsNot Nothing)
                        Case "follows", "Follows"
                            Return (ndxFirst.SelectSingleNode("./preceding::eTree[@Id=" & CInt(strId2) & "]") IsNot Nothing)
                    End Select
                Case Else
                    Return False
            End Select
            'An unknown relation stops the run, as an unknown type does in RuOne
            MsgBox("modRu/RuRelates: the relation [" & strRel & "] is not implemented")
            bInterrupt = True
            Return False
        Catch ex As Exception
            HandleErr("modRu/RuRelates error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the id of the node below Negra node ndxThis that RuOne asks for: its "Leftmost" or
    ''' "Rightmost" terminal, or the "First" descendant (depth first, in edge order) that meets the
    ''' conditions arArg (any descendant when there are none). "" when there is none.
    ''' </summary>
    Public Function DoNegra(ByRef ndxThis As XmlNode, ByVal strWhat As String, ParamArray arArg() As String) As String
        Dim ndxSon As XmlNode       ' Daughter that an edge points at
        Dim strId As String         ' Id found below a daughter

        Try
            If ndxThis Is Nothing Then Return ""
            Select Case strWhat
                Case "Leftmost", "Rightmost"
                    Return NegraTerminal(ndxThis.Attributes("id").Value, strWhat)
                Case "First"
                    For Each ndxEdge As XmlNode In ndxThis.SelectNodes("./edge")
                        ndxSon = NegraNode(ndxEdge.Attributes("idref").Value)
                        If ndxSon IsNot Nothing Then
                            'Check the daughter itself, then what lies below it
                            If arArg.Length = 0 OrElse RuCond(ndxSon, arArg) Then Return ndxSon.Attributes("id").Value
                            strId = DoNegra(ndxSon, strWhat, arArg)
                            If strId <> "" Then Return strId
                        End If
                    Next
            End Select
            Return ""
        Catch ex As Exception
            HandleErr("modRu/DoNegra error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts a text for output: "OE"/"english" through VernToEnglish, "html" escaped, "lower" or
    ''' "upper" case; an empty type leaves it as it is.
    ''' </summary>
    Public Function RuConv(ByVal strText As String, ByVal strType As String) As String
        Try
            Select Case strType
                Case ""
                    Return strText
                Case "OE", "oe", "english", "English"
                    Return VernToEnglish(strText)
                Case "html", "HTML"
                    Return StringToHtml(strText)
                Case "lower", "lcase"
                    Return LCase(strText)
                Case "upper", "ucase"
                    Return UCase(strText)
                Case Else
                    MsgBox("modRu/RuConv: the type [" & strType & "] is not implemented")
                    bInterrupt = True
                    Return strText
            End Select
        Catch ex As Exception
            HandleErr("modRu/RuConv error: ", ex)
            Return ""
        End Try
    End Function

End Module
