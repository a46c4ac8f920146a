' Records measurements into the Ard and Distri tables of the shared tdlResult data set and turns
' them into HTML summary tables. RuChainSwitch, RuArd, RuAvd and RuAvg each add one Ard row tagged
' with strCurrentPeriod and a type name, with a distance in IPdist and an optional divider in
' forestDist. RuDistri adds one Distri row with a number and a TypeId obtained through
' colRuDistriType. RuDist only computes a word or forest distance between two nodes and returns it
' ByRef without storing anything. The recording functions have to run before RuArdHtml and
' RuDistriHtml, which read the collected rows and return an empty string when their table is
' missing or empty; every public function catches its own exceptions, reports them through
' HandleErr and returns False or an empty string.
Imports System.Xml
Imports System.Data
Imports System.Linq
Partial Module modRu

    ''' <summary>
    ''' RuDistriHtml walks this collection by position and filters Distri rows on TypeId equal to
    ''' that position, so the TypeId stored by RuDistri must match the index of its type name here
    ''' for any rows to be counted.
    ''' </summary>
    Public colRuDistriType As StringColl

    ''' <summary>
    ''' Adds an Ard row whose distance is the IPdist value of the node's coref feature. It returns
    ''' False when the id isn't numeric, the type is empty, the Ard table can't be prepared or
    ''' IdToNode finds no node; a feature value that CInt can't convert ends in the Catch and also
    ''' returns False.
    ''' </summary>
    Public Function RuChainSwitch(ByVal strId1 As String, ByVal strType As String) As Boolean
        Try
            'Check parameters
            If Not (IsNumeric(strId1)) Then
                RuChainSwitch = False
                Exit Function
            End If
            If strType = "" Then
                RuChainSwitch = False
                Exit Function
            End If
            'Make sure the Ard table is good to go
            If Not (RuInitArd()) Then
                RuChainSwitch = False
                Exit Function
            End If
            Dim ndxFirst As XmlNode = IdToNode(CInt(strId1))
            If ndxFirst Is Nothing Then
                RuChainSwitch = False
                Exit Function
            End If
            'Get the IP feature
            Dim strInfo As String = GetFeature(ndxFirst, "coref", "IPdist")
            ' An empty feature is not an error here: no row is stored, but the call still returns
            ' True.
            If strInfo <> "" Then
                Dim intDist As Integer = CInt(strInfo)
                'Store this situation for future ARD counting
                Dim rowThis As DataRow = AddOneDataRow(tdlResult, "Ard", "ArdId", "ArdList")
                With rowThis
                    .Item("Period") = strCurrentPeriod
                    .Item("Type") = strType
                    .Item("IPdist") = intDist
                    ' A forestDist of 0 tells RuArdHtml to use IPdist unchanged instead of
                    ' dividing it.
                    .Item("forestDist") = 0
                End With
            End If
            RuChainSwitch = True
        Catch dError As Exception
            HandleErr("modRu/RuChainSwitch error: ", dError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds an Ard row whose distance is the signed difference of the IPnum attributes of two
    ''' nodes, first minus second; for example IPnum 12 and 9 give 3, while 9 and 12 give -3.
    ''' </summary>
    Public Function RuAvd(ByVal strId1 As String, ByVal strId2 As String, ByVal strType As String) As Boolean
        Dim ndxFirst As XmlNode
        Dim ndxSecond As XmlNode
        Dim intIPdist As Integer
        Dim rowThis As DataRow

        Try
            'Check parameters
            If Not (IsNumeric(strId1) AndAlso IsNumeric(strId2)) Then
                RuAvd = False
                Exit Function
            End If
            If strType = "" Then
                RuAvd = False
                Exit Function
            End If
            'Make sure the Ard table is good to go
            If Not (RuInitArd()) Then
                RuAvd = False
                Exit Function
            End If
            'Get the first object
            ndxFirst = IdToNode(CInt(strId1))
            'Others can be the same or different
            If strId1 = strId2 Then
                ndxSecond = ndxFirst
            Else : ndxSecond = IdToNode(CInt(strId2))
            End If
            ' With a debugger attached, a missing second node pauses execution before the normal
            ' False return.
            If ndxSecond Is Nothing AndAlso System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            If ndxFirst Is Nothing OrElse ndxSecond Is Nothing Then
                RuAvd = False
                Exit Function
            End If
            'Get the IP distance
            If ndxFirst.Attributes("IPnum") Is Nothing OrElse ndxSecond.Attributes("IPnum") Is Nothing Then
                RuAvd = False
                Exit Function
            End If
            'Calculate the distance
            intIPdist = CInt(CDbl(ndxFirst.Attributes("IPnum").Value) - CDbl(ndxSecond.Attributes("IPnum").Value))
            'Store this situation for future ARD counting
            rowThis = AddOneDataRow(tdlResult, "Ard", "ArdId", "ArdList")
            With rowThis
                .Item("Period") = strCurrentPeriod
                .Item("Type") = strType
                .Item("IPdist") = intIPdist
                .Item("forestDist") = 0
            End With
            RuAvd = True

        Catch dError As Exception
            HandleErr("modRu/RuAvd error: ", dError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Stores a caller-supplied number as IPdist and intDivider as forestDist. RuArdHtml averages
    ''' IPdist/forestDist for such rows, so RuAvg(10, t, 4) counts as 2.5, while the default divider
    ''' of 0 makes it count as 10.
    ''' </summary>
    Public Function RuAvg(ByVal intNumber As Integer, ByVal strType As String, Optional ByVal intDivider As Integer = 0) As Boolean
        Dim rowThis As DataRow
        Try
            'Check parameters
            If strType = "" Then
                RuAvg = False
                Exit Function
            End If
            'Make sure the Ard table is good to go
            If Not (RuInitArd()) Then
                RuAvg = False
                Exit Function
            End If
            'Store this situation for future ARD counting
            rowThis = AddOneDataRow(tdlResult, "Ard", "ArdId", "ArdList")
            With rowThis
                .Item("Period") = strCurrentPeriod
                .Item("Type") = strType
                .Item("IPdist") = intNumber
                .Item("forestDist") = intDivider
            End With
            RuAvg = True
        Catch dError As Exception
            HandleErr("modRu/RuAvg error: ", dError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Adds a Distri row holding a count for a type, which RuDistriHtml later sorts into number
    ''' intervals; unlike the Ard functions it needs no node.
    ''' </summary>
    Public Function RuDistri(ByVal intNumber As Integer, ByVal strType As String) As Boolean
        Dim rowThis As DataRow
        Try
            'Check parameters
            If strType = "" Then
                RuDistri = False
                Exit Function
            End If
            'Make sure the Distri table is good to go
            If Not (RuInitDistri()) Then
                RuDistri = False
                Exit Function
            End If
            rowThis = AddOneDataRow(tdlResult, "Distri", "DistriId", "DistriList")
            With rowThis
                .Item("Period") = strCurrentPeriod
                .Item("Type") = strType
                'The colRuDistriType is a specific collection for the Distri table that ties IDs with names
                ' Add the new type to this collection if it isn't already there, with its TypeId as Exmp
                colRuDistriType.AddUnique(strType, colRuDistriType.Count)
                'Get the type ID number
                .Item("TypeId") = colRuDistriType.Find(strType)
                .Item("Number") = intNumber
            End With
            RuDistri = True
        Catch dError As Exception
            HandleErr("modRu/RuDistri error: ", dError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Computes a distance between two nodes into intDist and stores no row. Only psdx projects are
    ''' handled; any other project type returns False.
    ''' </summary>
    Public Function RuDist(ByVal strId1 As String, ByVal strId2 As String, ByVal strType As String, ByRef intDist As Integer) As Boolean
        Dim ndxFirstForest As XmlNode
        Dim ndxSecondForest As XmlNode
        Dim ndxResult As XmlNodeList

        Try
            'Check parameters
            If Not (IsNumeric(strId1) AndAlso IsNumeric(strId2)) Then
                RuDist = False
                Exit Function
            End If
            If strType = "" Then
                RuDist = False
                Exit Function
            End If
            'Initialise
            intDist = 0
            'Check for identity
            If strId1 = strId2 Then
                RuDist = True
                Exit Function
            End If
            Dim ndxFirst As XmlNode = IdToNode(CInt(strId1))
            Dim ndxSecond As XmlNode = IdToNode(CInt(strId2))
            If ndxFirst Is Nothing OrElse ndxSecond Is Nothing Then
                RuDist = False
                Exit Function
            End If
            Select Case intProjType
                Case ProjType.psdx
                    ' ancestor-or-self with [1] picks the nearest enclosing forest element, or the
                    ' node itself if it is a forest.
                    ndxFirstForest = ndxFirst.SelectSingleNode("./ancestor-or-self::forest[1]")
                    ndxSecondForest = ndxSecond.SelectSingleNode("./ancestor-or-self::forest[1]")
                    If ndxSecondForest Is Nothing OrElse ndxFirstForest Is Nothing Then
                        RuDist = False
                        Exit Function
                    End If
                    Select Case strType
                        Case "word", "Word"
                            'Restrict the nodes to vernacular leaves only, within the right scope
                            ndxResult = ndxFirstForest.ParentNode.SelectNodes("./descendant::eLeaf[(@Type='Vern') and (parent::eTree[(@Id < " & strId1 & ") and (@Id > " & strId2 & ")])]")
                            intDist = ndxResult.Count
                            RuDist = True
                            Exit Function
                        Case "forest", "Forest", "sentence", "Sentence"
                            ' Absolute difference of the forestId values, so the order of the two
                            ' ids doesn't matter; forests 7 and 4 give 3.
                            intDist = CInt(Math.Abs(CDbl(ndxFirstForest.Attributes("forestId").Value) - CDbl(ndxSecondForest.Attributes("forestId").Value)))
                            RuDist = True
                            Exit Function
                    End Select
                Case Else
                    RuDist = False
                    Exit Function
            End Select
            ' Reached for a psdx project when strType matches none of the cases above: the result
            ' is True with intDist left at 0.
            RuDist = True
        Catch dError As Exception
            HandleErr("modRu/RuDist error: ", dError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same recording as RuChainSwitch, but the node is searched by its Id attribute only inside
    ''' ndxCurrentForest, so an id outside the current forest returns False.
    ''' </summary>
    Public Function RuArd(ByVal strId1 As String, ByVal strType As String) As Boolean
        Try
            'Check parameters
            If Not (IsNumeric(strId1)) Then
                RuArd = False
                Exit Function
            End If
            If strType = "" Then
                RuArd = False
                Exit Function
            End If
            'Make sure the Ard table is good to go
            If Not (RuInitArd()) Then
                RuArd = False
                Exit Function
            End If
            'Obtain the source/ first object
            Dim ndxFirst As XmlNode = ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & CInt(strId1) & "]")
            If ndxFirst Is Nothing Then
                RuArd = False
                Exit Function
            End If
            'Get the IP feature of the source
            Dim strInfo As String = GetFeature(ndxFirst, "coref", "IPdist")
            If strInfo <> "" Then
                Dim intDist As Integer = CInt(strInfo)
                'Store this situation for future ARD counting
                Dim rowThis As DataRow = AddOneDataRow(tdlResult, "Ard", "ArdId", "ArdList")
                With rowThis
                    .Item("Period") = strCurrentPeriod
                    .Item("Type") = strType
                    .Item("IPdist") = intDist
                    .Item("forestDist") = 0
                End With
            End If
            RuArd = True
        Catch dError As Exception
            HandleErr("modRu/RuArd error: ", dError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds two tables, one per pass: the first has a column group per row of the Period table,
    ''' the second four rough periods matched by the LIKE patterns in strPerAbbr. Each distinct type
    ''' yields two rows, one for all its Ard rows and one for those with IPdist&gt;0, and each
    ''' period cell shows count, mean and standard deviation.
    ''' </summary>
    Public Function RuArdHtml() As String
        'Calculate ard averages and show the information as an HTML table
        Dim Reply As New StringColl
        Dim dtrArd(), dtrPer(), dtrFound() As DataRow
        Dim strType As String = ""
        Dim strPeriod As String = ""
        Dim intCount As Integer
        Dim dblAvg, dblQuad, dblDist As Double
        Dim intPer As Integer, intPeriod As Integer, intLength As Integer
        Dim intStart As Integer, intRow As Integer, intExact As Integer
        Dim strExactType() As String = New String() {"(all)", "(>0)"}
        Dim strPerType() As String = New String() {"(all periods)", "(rough periods)"}
        ' strPerText and strPerAbbr are indexed in parallel by intPeriod in the second pass, so
        ' they must keep the same length and order.
        Dim strPerText() As String = New String() {"OE", "ME", "eModE", "LmodE"}
        Dim strPerAbbr() As String = New String() {"O*", "M*", "E*", "B*"}

        Try
            'Check whether the necessary table is there and of the right size
            If tdlResult.Tables("Ard") Is Nothing Then Return ""
            If tdlResult.Tables("Ard").Rows.Count = 0 Then Return ""
            'Add a title
            Reply.Add("<h3>Average counting</h3>", "")
            'Treat all periods or just for those
            dtrPer = Nothing
            dtrFound = Nothing
            For intPer = 0 To 1
                ' strType holds the current type name and is cleared for each pass, so the first
                ' type of a pass is always printed.
                strType = ""
                'Add a table frame for title and other information
                Reply.Add("<table><tr><td><b>Type</b></td>", "")
                'Compile the titles for the table
                If intPer = 0 Then
                    'The four period names
                    dtrPer = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
                    intLength = dtrPer.Length
                    For intStart = 0 To intLength - 1
                        Reply.Add("<td colspan='3' align='center'><b>" & dtrPer(intStart).Item("Name") & "</b></td>", "")
                    Next intStart
                    Reply.Add("</tr>", "")
                Else
                    intLength = strPerText.Length
                    For intStart = 0 To intLength - 1
                        Reply.Add("<td colspan='3' align='center'><b>" & strPerText(intStart) & "</b></td>", "")
                    Next intStart
                    Reply.Add("</tr>", "")
                End If
                'Add subtitles
                Reply.Add("<tr><td></td>", "")
                For intStart = 0 To intLength - 1
                    Reply.Add("<td align='center'>Count</td><td align='center'>ARD</td><td align='center'>Sdev</td>", "")
                Next intStart
                Reply.Add("</tr>", "")
                'Walk all types
                dtrArd = tdlResult.Tables("Ard").Select("", "Type ASC")
                For intStart = 0 To dtrArd.Length - 1
                    'Try the type
                    If strType <> dtrArd(intStart).Item("Type") Then
                        'Show this type
                        strType = dtrArd(intStart).Item("Type")
                        'Walk exactness
                        For intExact = 0 To 1
                            Reply.Add("<tr><td>" & strType & " " & strExactType(intExact) & "</td>", "")
                            'Walk the different periods
                            For intPeriod = 0 To intLength - 1
                                If intPer = 0 Then
                                    'The four period names
                                    strPeriod = dtrPer(intPeriod).Item("Name").ToString
                                Else
                                    strPeriod = strPerAbbr(intPeriod)
                                End If
                                If intExact = 0 Then
                                    'All senses count
                                    dtrFound = tdlResult.Tables("Ard").Select("Type='" & strType & "' AND Period LIKE '" & strPeriod & "'")
                                Else
                                    'Only counts that are larger than 0
                                    dtrFound = tdlResult.Tables("Ard").Select("Type='" & strType & "' AND Period LIKE'" & strPeriod & "' AND IPdist>0")
                                End If
                                ' Totals are reset per cell so each period is computed only from
                                ' its own rows.
                                intCount = 0
                                dblAvg = 0
                                dblQuad = 0
                                For intRow = 0 To dtrFound.Length - 1
                                    intCount += 1
                                    ' Rows with forestDist 0 use IPdist directly; others use the
                                    ' ratio, as stored by RuAvg with a divider.
                                    If dtrFound(intRow).Item("forestDist") = 0 Then
                                        dblDist = CDbl(dtrFound(intRow).Item("IPdist"))
                                    Else
                                        dblDist = CDbl(dtrFound(intRow).Item("IPdist") / dtrFound(intRow).Item("forestDist"))
                                    End If
                                    dblAvg += dblDist
                                Next intRow
                                ' With no matching rows both figures stay 0 and the cell shows
                                ' 0.000 for ARD and Sdev.
                                If intCount > 0 Then

                                    dblAvg = dblAvg / intCount
                                    For intRow = 0 To dtrFound.Length - 1
                                        If dtrFound(intRow).Item("forestDist") = 0 Then
                                            dblDist = CDbl(dtrFound(intRow).Item("IPdist"))
                                        Else
                                            dblDist = CDbl(dtrFound(intRow).Item("IPdist") / dtrFound(intRow).Item("forestDist"))
                                        End If
                                        dblQuad += (dblDist - dblAvg) ^ 2
                                    Next intRow
                                    ' Population standard deviation, dividing by the count rather
                                    ' than count minus one; distances 2 and 4 give a mean of 3 and
                                    ' an Sdev of 1.
                                    dblQuad = Math.Sqrt(dblQuad / intCount)
                                End If
                                Reply.Add("<td align='center'><i>" & intCount & "</i></td><td align='center'>" & Format(dblAvg, "0.000") _
                                    & "</td><td align='center'><font size='1'>" & Format(dblQuad, "0.000") & "</font></td>", "")
                            Next intPeriod
                            Reply.Add("</tr>", "")
                        Next intExact
                    End If
                Next intStart
                Reply.Add("</table>", "")
            Next intPer
            'Completed
            RuArdHtml = Reply.Text

        Catch dError As Exception
            HandleErr("modRu/RuArd error: ", dError)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' For each pass and each name in colRuDistriType, writes a table of how many Distri rows fall
    ''' into doubling Number ranges per period, next to the total rows for that type and period and
    ''' the percentage.
    ''' </summary>
    Public Function RuDistriHtml() As String
        'Calculate distribution numbers and show the information as an HTML table
        Dim Reply As New StringColl
        Dim dtrFound(), dtrPer() As DataRow
        Dim strType As String = ""
        Dim strPeriod As String = ""
        Dim intCount As Integer
        Dim intTotal As Integer
        Dim intType As Integer, intPer As Integer, intPeriod As Integer
        Dim intLeft As Integer, intRight As Integer, intM As Integer, intLength As Integer
        Dim strPerType() As String = New String() {"(all periods)", "(rough periods)"}
        Dim strPerText() As String = New String() {"OE", "ME", "eModE", "LmodE"}
        Dim strPerAbbr() As String = New String() {"O*", "M*", "E*", "B*"}

        Try
            'Check whether the necessary table is there and of the right size
            If tdlResult.Tables("Distri") Is Nothing Then Return ""
            If tdlResult.Tables("Distri").Rows.Count = 0 Then Return ""
            dtrPer = Nothing
            dtrFound = Nothing
            'Add a title
            Reply.Add("<h3>Distribution counting</h3>", "")
            'Treat all periods or just for those
            For intPer = 0 To 1
                'Walk all types
                For intType = 0 To colRuDistriType.Count - 1
                    'Try the type
                    strType = colRuDistriType(intType)
                    'Show this type
                    Reply.Add("<h4>Type: " & strType & "</h4>", "")
                    ' Headers are rebuilt for every type because each type gets its own table.
                    Reply.Add("<table><tr><td>From</td><td>Until</td>", "")
                    'Compile the titles for the table
                    If intPer = 0 Then
                        'The four period names
                        dtrPer = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
                        intLength = dtrPer.Length
                        For intM = 0 To intLength - 1
                            Reply.Add("<td colspan='3' align='center'><b>" & dtrPer(intM).Item("Name") & "</b></td>", "")
                        Next intM
                        Reply.Add("</tr>", "")
                    Else
                        intLength = strPerText.Length
                        For intM = 0 To intLength - 1
                            Reply.Add("<td colspan='3' align='center'><b>" & strPerText(intM) & "</b></td>", "")
                        Next intM
                        Reply.Add("</tr>", "")
                    End If
                    'Add subtitles
                    Reply.Add("<tr><td></td><td></td>", "")
                    For intM = 0 To intLength - 1
                        Reply.Add("<td align='center'>Count</td><td align='center'>Total</td><td align='center'>Perc</td>", "")
                    Next intM
                    Reply.Add("</tr>", "")
                    'Walk the different counting intervals
                    intLeft = 1
                    intRight = 1
                    Do
                        Reply.Add("<tr><td>" & intLeft & "</td><td>" & intRight & "</td>", "")
                        'Walk the different periods
                        For intPeriod = 0 To intLength - 1
                            If intPer = 0 Then
                                'The four period names
                                strPeriod = dtrPer(intPeriod).Item("Name").ToString
                            Else
                                strPeriod = strPerAbbr(intPeriod)
                            End If
                            ' Total covers all rows of this type and period regardless of Number,
                            ' and quotes in the period name are doubled to fit the filter syntax.
                            intTotal = tdlResult.Tables("Distri").Select("TypeId=" & intType & " AND Period LIKE '" & strPeriod.Replace("'", "''") & "'").Length
                            dtrFound = tdlResult.Tables("Distri").Select("TypeId=" & intType & " AND Period LIKE '" & strPeriod.Replace("'", "''") _
                                                                           & "' AND Number >= " & intLeft & " AND Number <= " & intRight)
                            intCount = dtrFound.Length
                            ' The / operator divides as floating point, so a period without rows
                            ' raises no exception; for example 3 of 12 rows prints 25.00.
                            Reply.Add("<td>" & intCount & "</td><td>" & intTotal & "</td><td>" & Format((100 * intCount / intTotal), "0.00") & "</td>", "")
                        Next intPeriod
                        Reply.Add("</tr>", "")
                        intLeft = intRight + 1
                        intRight = intRight * 2
                    Loop Until intRight > 1000
                    Reply.Add("</table>", "")
                Next intType
            Next intPer
            'Completed
            RuDistriHtml = Reply.Text

        Catch dError As Exception
            HandleErr("modRu/RuDistri error: ", dError)
            Return ""
        End Try
    End Function

End Module
