' Answers tree-relation queries over the nodes in ndxCurrentForest, in one of two tree formats
' chosen by intProjType: negra-style nt, t and edge elements, or psdx eTree elements. RuAll finds
' a start node by id and collects the nodes related to it. RuCondList then keeps only those that
' RuCond accepts, matching attribute values through DoLike. XmlListToArray turns XPath results
' into arrays and, for negra, swaps each edge for the node its idref names. RuWords counts
' vernacular leaves, and PeriodGroup and RuPeriodGroup look up a group in the Division and Member
' tables of tdlCrp.
Imports System.Xml
Partial Module modRu

	''' <summary>
	''' Returns the parent of the first edge whose idref equals this node's id, or Nothing when
	''' there is no such edge. For an edge, the parent of the first edge with the same idref is
	''' returned. For any other node name, strId stays empty, so the query looks for an edge with an
	''' empty idref.
	''' </summary>
	Private Function NegraParent(ByRef ndxThis As XmlNode) As XmlNode
		Dim ndxEdge As XmlNode = Nothing
		Dim strId As String = ""

		Try
			If ndxThis Is Nothing Then Return Nothing

			Select Case ndxThis.Name
				Case "nt"
					strId = ndxThis.Attributes("id").Value
				Case "t"
					strId = ndxThis.Attributes("id").Value
				Case "edge"
					strId = ndxThis.Attributes("idref").Value
			End Select

			' The leading "//" searches the whole owner document, not only the subtree under
			' ndxCurrentForest as CheckEdge's ".//" does.
			ndxEdge = ndxCurrentForest.SelectSingleNode("//edge[@idref='" & strId & "']")

			If ndxEdge Is Nothing Then Return Nothing

			Return ndxEdge.ParentNode
		Catch ex As Exception
			HandleErr("modRu/NegraParent error: ", ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Takes either one bare pattern or name/pattern pairs. With psdx pairs, any matching Label
	''' pair is enough; with negra pairs, every pair must hold. An odd pair count indexes past the
	''' array, and the Catch turns that into False.
	''' </summary>
	Private Function RuCond(ByRef ndxThis As XmlNode, ParamArray arArg() As String) As Boolean
		Dim strCond As String
		Dim strAttrib As String
		Dim intStart As Integer
		Dim bAll As Boolean = True
		Try
			If ndxThis Is Nothing OrElse arArg.Length = 0 Then Return (False)
			strCond = arArg(0)
			If strCond = "" Then Return (False)

			Select Case intProjType
				Case ProjType.psdx
					' A single pattern for psdx is tested only against the Label of an eTree.
					If arArg.Length = 1 Then
						If ndxThis.Name = "eTree" Then
							Return (DoLike(ndxThis.Attributes("Label").Value, strCond))
						Else
							Return (False)
						End If
					End If
					' For example, ("Label","NP*","Label","PP*") returns True if either pattern
					' matches. A pair naming anything but "Label" ends the test with False.
					For intStart = 0 To arArg.Length - 1 Step 2
						Select Case arArg(intStart)
							Case "Label"
								If DoLike(ndxThis.Attributes("Label").Value, arArg(intStart + 1)) Then
									Return (True)
								Else
									Continue For
								End If
							Case Else
								Return (False)
						End Select
					Next
					Return (False)
				Case ProjType.negra
					' A single pattern for nt is tried on cat and then on the label of the edge
					' pointing at the node. For t it is tried on pos and then on that edge label.
					If arArg.Length = 1 Then
						Select Case ndxThis.Name
							Case "nt"
								If DoLike(ndxThis.Attributes("cat").Value, strCond) Then
									Return (True)
								Else
									If CheckEdge(ndxThis, strCond) Then
										Return (True)
									Else
										Return (False)
									End If
								End If
							Case "t"
								If DoLike(ndxThis.Attributes("pos").Value, strCond) Then
									Return (True)
								Else
									If CheckEdge(ndxThis, strCond) Then
										Return (True)
									Else
										Return (False)
									End If
								End If
							Case "edge"
								Return (DoLike(ndxThis.Attributes("label").Value, strCond))
							Case Else
								Return (False)
						End Select
					End If
					' Every pair must pass: ("cat","NP","label","SB") needs both the category and
					' the incoming edge label to match. The first failure returns False, and so
					' does an attribute name not listed for the node type.
					For intStart = 0 To arArg.Length - 1 Step 2
						strAttrib = arArg(intStart)
						strCond = arArg(intStart + 1)
						Select Case ndxThis.Name
							Case "nt"
								Select Case strAttrib
									Case "cat"
										If Not (DoLike(ndxThis.Attributes("cat").Value, strCond)) Then Return (False)

									Case "label"
										If Not (CheckEdge(ndxThis, strCond)) Then Return (False)

									Case Else
										Return (False)
								End Select

							Case "t"
								Select Case strAttrib
									Case "word"
										If Not (DoLike(ndxThis.Attributes("word").Value, strCond)) Then Return (False)
									Case "morph"
										If Not (DoLike(ndxThis.Attributes("morph").Value, strCond)) Then Return (False)
									Case "label"
										If Not (CheckEdge(ndxThis, strCond)) Then Return (False)
									Case "pos"
										If Not (DoLike(ndxThis.Attributes("pos").Value, strCond)) Then Return (False)
									Case Else
										Return (False)
								End Select

							Case "edge"
								Select Case strAttrib
									Case "label"
										If Not (DoLike(ndxThis.Attributes("label").Value, strCond)) Then Return (False)
									Case Else
										Return (False)
								End Select
						End Select
					Next
					Return (True)
				Case ProjType.tbau
					Return (False)
			End Select

		Catch ex As Exception
			HandleErr("modRu/RuCond error: ", ex)
			Return (False)
		End Try

	End Function

	''' <summary>
	''' Finds the edge inside the current forest whose idref is this nt or t node's id, and matches
	''' its label. A node with no incoming edge fails.
	''' </summary>
	Private Function CheckEdge(ByRef ndxThis As XmlNode, ByVal strCond As String) As Boolean
		Dim ndxEdge As XmlNode
		Try
			If ndxThis Is Nothing Then Return (False)
			If ndxThis.Name <> "nt" AndAlso ndxThis.Name <> "t" Then Return (False)
			ndxEdge = ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & ndxThis.Attributes("id").Value & "']")
			If ndxEdge Is Nothing Then Return (False)
			Return (DoLike(ndxEdge.Attributes("label").Value, strCond))

		Catch ex As Exception
			HandleErr("modRu/CheckEdge error: ", ex)
			Return (False)
		End Try
	End Function


	''' <summary>
	''' Returns the nodes standing in relation strType to node strId1, filtered by the arArg
	''' conditions. An empty argument, an unknown or wrong-typed node, an unknown relation or any
	''' error gives Nothing.
	''' </summary>
	Public Function RuAll(ByVal strId1 As String, ByVal strType As String, ParamArray arArg() As String) As XmlNode()
		Dim intRef1 As Integer
		Dim intRef2 As Integer
		Dim arReturn(0) As XmlNode
		Dim strId2 As String
		Dim ndxThis As XmlNode
		Dim ndxList As XmlNodeList
		Dim ndxOthers As XmlNodeList
		Dim ndxTemp As XmlNode
		Dim I As Integer
		Dim intCount As Integer = 0

		Try
			If strId1 = "" OrElse strType = "" Then Return (Nothing)

			Select Case intProjType
				Case ProjType.negra
					ndxThis = NegraNode(strId1)
					If ndxThis Is Nothing Then Return (Nothing)
					If Not DoLike(ndxThis.Name, "t|nt") Then Return (Nothing)
					' Nonterminals and terminals are listed separately because nonterminals are
					' placed through their boundary terminals.
					ndxList = ndxCurrentForest.SelectNodes(".//nt")
					ndxOthers = ndxCurrentForest.SelectNodes(".//t")
					Select Case strType
						Case "Precedes", "precedes"
							' A candidate precedes when its position from DoOneRef is below that
							' of the start's leftmost terminal. With the start beginning at 7, a
							' nonterminal ending at 6 is kept and one ending at 7 is not. Any
							' DoOneRef failure aborts the whole query.
							strId1 = NegraTerminal(strId1, "Leftmost")
							If Not (DoOneRef(strId1, intRef1)) Then Return (Nothing)
							For I = 0 To ndxOthers.Count - 1
								strId2 = ndxOthers.Item(I).Attributes("id").Value
								If Not (DoOneRef(strId2, intRef2)) Then Return (Nothing)
								If intRef2 < intRef1 Then
									' arReturn starts as one empty slot and grows by one per hit,
									' so with no hits it holds a single Nothing. Terminals come
									' before nonterminals in the result.
									ReDim Preserve arReturn(intCount)
									arReturn(intCount) = ndxOthers.Item(I)
									intCount += 1
								End If
							Next
							For I = 0 To ndxList.Count - 1
								strId2 = NegraTerminal(ndxList.Item(I).Attributes("id").Value, "Rightmost")
								If Not (DoOneRef(strId2, intRef2)) Then Return (Nothing)
								If intRef2 < intRef1 Then
									ReDim Preserve arReturn(intCount)
									arReturn(intCount) = ndxList.Item(I)
									intCount += 1
								End If
							Next
							Return (RuCondList(arReturn, arArg))
						Case "Follows", "follows"
							' Mirrors Precedes: each candidate's leftmost terminal must lie
							' strictly after the start's rightmost terminal.
							strId1 = NegraTerminal(strId1, "Rightmost")
							If Not (DoOneRef(strId1, intRef1)) Then Return (Nothing)
							For I = 0 To ndxOthers.Count - 1
								strId2 = ndxOthers.Item(I).Attributes("id").Value
								If Not (DoOneRef(strId2, intRef2)) Then Return (Nothing)
								If intRef2 > intRef1 Then
									ReDim Preserve arReturn(intCount)
									arReturn(intCount) = ndxOthers.Item(I)
									intCount += 1
								End If
							Next
							For I = 0 To ndxList.Count - 1
								strId2 = NegraTerminal(ndxList.Item(I).Attributes("id").Value, "Leftmost")
								If Not (DoOneRef(strId2, intRef2)) Then Return (Nothing)
								If intRef2 > intRef1 Then
									ReDim Preserve arReturn(intCount)
									arReturn(intCount) = ndxList.Item(I)
									intCount += 1
								End If
							Next
							Return (RuCondList(arReturn, arArg))
						Case "Sibling", "sibling" ' check edges and non-terminals
							' Siblings are the other edges under the parent of the edge that
							' points at the start node; XmlListToArray resolves them to nodes.
							ndxTemp = ndxCurrentForest.SelectSingleNode(".//edge[@idref='" & strId1 & "']")
							If ndxTemp Is Nothing Then Return (Nothing)
							ndxOthers = ndxTemp.ParentNode.SelectNodes("./child::edge[not(@idref='" & strId1 & "')]")
							Return (RuCondList(XmlListToArray(ndxOthers), arArg))
						Case "Child", "child", "iDominates", "iDoms"
							' Each child edge is resolved to the node it references. With no child
							' edges, XmlListToArray gives Nothing, and so does this call.
							ndxOthers = ndxThis.SelectNodes("./child::edge")
							Return (RuCondList(XmlListToArray(ndxOthers), arArg))
					End Select
				Case ProjType.psdx
					If Not IsNumeric(strId1) Then Return (Nothing)
					' If no eTree has this Id, ndxThis is Nothing and the next SelectNodes throws,
					' which the Catch turns into Nothing.
					ndxThis = ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & CInt(strId1) & "]")

					Select Case strType
						Case "Precedes", "precedes"
							' The XPath preceding and following axes leave out ancestors and
							' descendants, and results come in document order.
							Return (RuCondList(XmlListToArray(ndxThis.SelectNodes("./preceding::eTree")), arArg))
						Case "Follows", "follows"
							Return (RuCondList(XmlListToArray(ndxThis.SelectNodes("./following::eTree")), arArg))
						Case "Sibling", "sibling" ' check edges and non-terminals
							Return (RuCondList(XmlListToArray(ndxThis.SelectNodes("./preceding-sibling::eTree | ./following-sibling::eTree")), arArg))
						Case "Child", "child", "iDominates", "iDoms"
							Return (RuCondList(XmlListToArray(ndxThis.SelectNodes("./child::eTree")), arArg))
					End Select
			End Select
			Return (Nothing)
		Catch ex As Exception
			HandleErr("modRu/RuAll error: ", ex)
			Return (Nothing)
		End Try
	End Function

	''' <summary>
	''' Keeps the entries for which RuCond holds, in their original order. If none pass, the result
	''' is a one-element array holding Nothing rather than an empty array.
	''' </summary>
	Private Function RuCondList(ByRef ndxList() As XmlNode, ParamArray arArg() As String) As XmlNode()
		Dim arReturn() As XmlNode
		Dim I As Integer
		Dim intCount As Integer = 0

		Try
			If ndxList Is Nothing Then Return (Nothing)
			' With no conditions, the list is returned unchanged.
			If arArg.Length = 0 Then Return (ndxList)
			ReDim arReturn(0)
			For I = 0 To UBound(ndxList)
				If RuCond(ndxList(I), arArg) Then
					ReDim Preserve arReturn(intCount)
					arReturn(intCount) = ndxList(I)
					intCount += 1
				End If
			Next
			Return (arReturn)

		Catch ex As Exception
			HandleErr("modRu/RuCondList error: ", ex)
			Return (Nothing)
		End Try

	End Function

	''' <summary>
	''' An empty or missing list gives Nothing, not an empty array. For negra, edges are replaced by
	''' NegraNode of their idref and other nodes are kept as they are.
	''' </summary>
	Private Function XmlListToArray(ByRef ndxList As XmlNodeList) As XmlNode()
		Dim ndxListArray() As XmlNode
		Dim intCount As Integer
		Dim I As Integer
		Try
			If ndxList Is Nothing Then Return (Nothing)
			intCount = ndxList.Count()
			If intCount = 0 Then Return (Nothing)
			ReDim ndxListArray(intCount - 1)
			For I = 0 To intCount - 1
				Select Case intProjType
					Case ProjType.psdx, ProjType.tbau
						ndxListArray(I) = ndxList(I)
					Case ProjType.negra
						If ndxList(I).Name = "edge" Then
							ndxListArray(I) = NegraNode(ndxList(I).Attributes("idref").Value)
						Else
							ndxListArray(I) = ndxList(I)
						End If
				End Select
			Next
			Return (ndxListArray)

		Catch ex As Exception
			HandleErr("modRu/XmlListToArray error: ", ex)
			Return (Nothing)
		End Try
	End Function


	''' <summary>
	''' Counts eLeaf elements of Type 'Vern' at or below the psdx eTree with this Id. -1 marks
	''' another format, a non-numeric id, a missing node or an error, so it can be told apart from a
	''' real count of 0.
	''' </summary>
	Public Function RuWords(ByVal strId1 As String) As Integer
		Dim ndxThis As XmlNode
		Try
			Select Case intProjType
				Case ProjType.negra
					Return (-1)
				Case ProjType.tbau
					Return (-1)
				Case ProjType.psd
					Return (-1)
				Case ProjType.psdx
					If Not IsNumeric(strId1) Then Return (-1)
					ndxThis = ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & CInt(strId1) & "]")
					If ndxThis Is Nothing Then Return (-1)
					Return (ndxThis.SelectNodes("./descendant-or-self::eLeaf[@Type='Vern']").Count)
			End Select
			Return (-1)
		Catch ex As Exception
			HandleErr("modRu/RuWords error: ", ex)
			Return (-1)
		End Try
	End Function

	''' <summary>
	''' Looks up DivisionId by division name, then takes the Group of the first Member row with that
	''' DivisionId and period. Single quotes are doubled for the DataTable.Select expression. An
	''' empty division returns the period unchanged, and a missing row returns "".
	''' </summary>
	Public Function PeriodGroup(ByVal strDiv As String, ByVal strPeriod As String) As String
		Dim rwDivs() As DataRow
		Dim strGroup As String = ""
		Dim intInd As Integer

		Try
			If strDiv = "" Then Return (strPeriod)

			rwDivs = tdlCrp.Tables("Division").Select("Name = '" & strDiv.Replace("'", "''") & "'")
			If rwDivs.Length = 0 Then Return ("")
			intInd = rwDivs(0).Item("DivisionId")
			rwDivs = tdlCrp.Tables("Member").Select("DivisionId=" & intInd & " AND Period = '" & strPeriod.Replace("'", "''") & "'")
			If rwDivs.Length = 0 Then Return ("")
			strGroup = rwDivs(0).Item("Group")
			Return (strGroup)
		Catch ex As Exception
			HandleErr("modRu/PeriodGroup error: ", ex)
			Return ("")
		End Try
	End Function

	''' <summary>
	''' Same lookup as PeriodGroup, but the period comes from strCurrentPeriod, and it applies only
	''' to psdx; other formats return "".
	''' </summary>
	Public Function RuPeriodGroup(ByVal strDiv As String) As String
		Dim rwDivs() As DataRow
		Dim strGroup As String = ""
		Dim intInd As Integer

		Try
			Select Case intProjType
				Case ProjType.negra
					Return ("")
				Case ProjType.tbau
					Return ("")
				Case ProjType.psd
					Return ("")
				Case ProjType.psdx
					rwDivs = tdlCrp.Tables("Division").Select("Name = '" & strDiv.Replace("'", "''") & "'")
					If rwDivs.Length = 0 Then Return ("")
					intInd = rwDivs(0).Item("DivisionId")
					rwDivs = tdlCrp.Tables("Member").Select("DivisionId=" & intInd & " AND Period = '" & strCurrentPeriod.Replace("'", "''") & "'")
					If rwDivs.Length = 0 Then Return ("")
					strGroup = rwDivs(0).Item("Group")
			End Select
			Return (strGroup)
		Catch ex As Exception
			HandleErr("modRu/RuPeriodGroup error: ", ex)
			Return ("")
		End Try
	End Function

End Module
