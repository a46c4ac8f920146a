' Builds an HTML report of how the rows of the Distri table spread over ranges of their Number
' column, split per type and per period group, and writes it next to the output name derived from
' the result file. Period groups come from the Member rows whose parent is the chosen division.
' Each group's periods become both a DataTable row filter and a "|" joined list. For each type,
' group totals are counted first, then ranges grow linearly or by multiplication until a stop
' condition holds. The code reads the shared tdlResult dataset and the module-level
' colRuDistriType, which is filled only when it is empty, so types found in an earlier call are
' reused.
Imports System.IO

Partial Module modRu

    ''' <summary>
    ''' Suffix appended to the base output name, placed before the optional division part and the
    ''' .htm extension.
    ''' </summary>
    Private RU_DISTRI As String

    ''' <summary>
    ''' Returns False when the Distri table is missing or empty, or when any step throws. Returns
    ''' True after the HTML file is written. strHtmlFile is set before writing, so it already holds
    ''' the path even if the write fails.
    ''' </summary>
    Public Function RuDistriResults(ByVal strPerDiv As String, _
                                    ByVal strDistriType As String, _
                                    ByVal intIntVal As Integer, _
                                    ByVal strResFile As String, _
                                    ByRef strHtmlFile As String) As Boolean
        ' op basis van strPerDiv een periode-onderverdeling kiezen
        Dim strOut As New StringColl
        Dim strType As String = ""
        Dim strMemberFilter As String = ""
        Dim strMemberValues As String = ""
        Dim strMemberKey As String = ""
        Dim strFileBase As String = ""

        Dim intColumnCount As Integer
        Dim intTypeId As Integer
        Dim intType As Integer
        Dim intCount As Integer
        Dim dblPerc As Double
        Dim intTypeTotal As Integer
        Dim i As Integer
        Dim intRow As Integer
        Dim intRowCount As Integer
        Dim intFromNr As Integer
        Dim intTillNr As Integer
        Dim strGroupNames As New StringColl

        Dim strPerType() As String = {"(all periods)", "(rough periods)"}
        Dim strPerText() As String = {"OE", "ME", "eModE", "LmodE"}
        Dim strPerAbbr() As String = {"O*", "M*", "E*", "B*"}

        Try
            If tdlResult.Tables("Distri") Is Nothing Then
                Return False
            End If
            If tdlResult.Tables("Distri").Rows.Count = 0 Then
                Return False
            End If

            ' voorbereiding
            If InStr(strResFile, "-results.xml") > 0 Then
                ' For example, "abc-results.xml" becomes "abc.crpx", and stripping the extension
                ' leaves "abc". The base name then matches the name of the source file, not the
                ' name of the results file.
                strFileBase = GlobalVariables.strOutputDir & "\" & _
                            IO.Path.GetFileNameWithoutExtension(strResFile.Replace("-results.xml", ".crpx")) & RU_DISTRI
            Else
                strFileBase = GlobalVariables.strOutputDir & "\" & IO.Path.GetFileNameWithoutExtension(strResFile) & RU_DISTRI
            End If

            ' A division "rough" gives base_rough.htm. An empty division gives base.htm.
            strHtmlFile = strFileBase & IIf(strPerDiv = "", "", "_" & strPerDiv) & ".htm"

            Dim xRowList As DataRow()
            Dim xTypeList As DataRow()
            Dim xDistri As DataRow()
            xTypeList = Nothing
            xDistri = Nothing
            ' Apostrophes are doubled so the value stays a valid string literal inside the filter
            ' expression. Sorting on Order makes the groups appear in the order of their first
            ' member.
            xRowList = tdlResult.Tables("Member").Select("Parent.Name = '" & strPerDiv.Replace("'", "''") & "'", "Order ASC")
            Dim strGroupPeriods() As String
            Dim intGroupCount() As Integer
            Dim i0 As Integer
            For i0 = 0 To xRowList.Length - 1
                strGroupNames.AddUnique(xRowList(i0)("Group").ToString, "")
            Next
            ' With no matching members the count is zero and both arrays end up empty, so no group
            ' columns are produced.
            ReDim strGroupPeriods(strGroupNames.Count - 1)
            ReDim intGroupCount(strGroupNames.Count - 1)

            For i0 = 0 To strGroupNames.Count - 1

                ' Group names are escaped the same way as the division, because they are inserted
                ' into the filter text.
                xRowList = tdlResult.Tables("Member").Select("Parent.Name = '" & strPerDiv.Replace("'", "''") & "' AND Group = '" & strGroupNames(i0).Replace("'", "''") & "'", "Order ASC")
                strMemberFilter = ""
                strMemberValues = ""
                For i = 0 To xRowList.Length - 1

                    If strMemberFilter <> "" Then
                        strMemberFilter &= " OR "
                    End If
                    If strMemberValues <> "" Then
                        strMemberValues &= "|"
                    End If
                    strMemberFilter &= "Period = '" & xRowList(i)("Period").ToString.Replace("'", "''") & "'"
                    strMemberValues &= xRowList(i)("Period").ToString
                Next
                ' A group with periods OE and ME yields "(Period = 'OE' OR Period = 'ME')" here
                ' and "OE|ME" in strMemberValues.
                strMemberFilter = "(" & strMemberFilter & ")"
                Debug.Print(strGroupNames(i0))
                ' Exmp of each group holds its row filter. strGroupPeriods holds the same
                ' periods joined by "|", which DoLike matches against.
                strGroupNames.Exmp(i0) = strMemberFilter
                strGroupPeriods(i0) = strMemberValues
            Next
            ' aanroep
            If colRuDistriType Is Nothing Then colRuDistriType = New StringColl
            ' Types are collected only while the collection is empty. Each type name is stored
            ' with its TypeId in Exmp.
            If colRuDistriType.Count() = 0 Then
                xDistri = tdlResult.Tables("Distri").Select("")
                For i0 = 0 To xDistri.Length - 1
                    colRuDistriType.AddUnique(xDistri(i0)("Type").ToString, _
                        xDistri(i0)("TypeId").ToString)
                Next
            End If

            strOut.Add("<h3>Distribution counting</h3>", "")
            For intType = 0 To colRuDistriType.Count - 1
                strType = colRuDistriType.Item(intType)
                ' The TypeId was stored as text, so it is converted back for use in the numeric
                ' filter.
                intTypeId = CInt(colRuDistriType.Exmp(intType))
                strOut.Add("<h4>Type: " & strType & "</h4>", "")
                strOut.Add("<table><tr><td>From</td><td>Until</td>", "")
                intColumnCount = strGroupNames.Count
                For i0 = 0 To intColumnCount - 1
                    strOut.Add("<td colspan='3' align='center'><b>" & strGroupNames(i0) & "</b></td>", "")
                Next
                strOut.Add("</tr>", "")
                strOut.Add("<tr><td></td><td></td>", "")
                For i0 = 0 To intColumnCount - 1
                    strOut.Add("<td align='center'>Count</td><td align='center'>Total</td><td align='center'>Perc</td>", "")
                Next
                strOut.Add("</tr>", "")
                ' With "lin" and an interval of 5, the ranges are 1-5, 6-10, 11-15 and so on. With
                ' "log" and an interval of 10, the ranges are 1-1, 2-10, 11-100 and 101-1000.
                Select Case strDistriType
                    Case "lin"
                        intFromNr = 1
                        intTillNr = intFromNr + intIntVal - 1
                    Case "log"
                        intFromNr = 1
                        intTillNr = 1
                End Select

                ' intTypeTotal starts as the sum of every group's row count for this type. Each
                ' counted row is subtracted later, so the loop can stop once every row has been
                ' placed in a range.
                intTypeTotal = 0
                For i0 = 0 To strGroupNames.Count - 1
                    strMemberFilter = strGroupNames.Exmp(i0)
                    xDistri = tdlResult.Tables("Distri").Select("TypeId=" & intTypeId & " AND " & strMemberFilter)
                    intRowCount = xDistri.Length
                    intGroupCount(i0) = intRowCount
                    intTypeTotal = intTypeTotal + intRowCount
                Next

                ' The body runs at least once, so each type gets at least one range row in its
                ' table.
                Do
                    strOut.Add("<tr><td>" & intFromNr & "</td><td>" & intTillNr & "</td>", "")
                    Status("Distribution [" & strType & "]: " & "(" & intFromNr & "-" & intTillNr & ") ", -1)
                    xDistri = tdlResult.Tables("Distri").Select( _
                        "TypeId=" & intTypeId & _
                        " AND Number >= " & intFromNr & _
                        " AND Number <= " & intTillNr)
                    For i = 0 To intColumnCount - 1
                        strMemberKey = strGroupNames.Item(i)
                        strMemberFilter = strGroupNames.Exmp(i)
                        strMemberValues = strGroupPeriods(i)
                        intCount = 0
                        Dim xDistriRow As DataRow
                        For intRow = 0 To xDistri.Length - 1
                            xDistriRow = xDistri(intRow)
                            ' A row counts for the group when DoLike accepts its period against
                            ' the group's "|" joined period list.
                            If DoLike(xDistriRow("Period").ToString, strMemberValues) Then
                                intCount += 1
                            End If
                            xDistriRow = Nothing
                        Next
                        intRowCount = intGroupCount(i)
                        If intRowCount = 0 Then
                            dblPerc = 0
                        Else
                            ' The percentage is taken against the group's total for this type. For
                            ' example, 3 of 12 rows gives 25.00. A group with no rows shows 0
                            ' instead of dividing by zero.
                            dblPerc = 100 * intCount / intRowCount
                        End If
                        strOut.Add("<td>" & intCount & "</td><td>" & intRowCount & "</td><td>" & Format(dblPerc, "0.00") & "</td>", "")
                        intTypeTotal = intTypeTotal - intCount
                    Next
                    strOut.Add("</tr>", "")
                    Select Case strDistriType
                        Case "lin"
                            intFromNr = intTillNr + 1
                            intTillNr = intFromNr + intIntVal - 1
                        Case "log"
                            intFromNr = intTillNr + 1
                            intTillNr = intTillNr * intIntVal
                    End Select
                    ' This checks whether any row of the type has a Number at or above the start
                    ' of the next range. If none does, the loop ends.
                    xDistri = tdlResult.Tables("Distri").Select( _
                        "TypeId=" & intTypeId & _
                        " AND Number >= " & intFromNr)
                Loop Until intTillNr > 1000 OrElse intTypeTotal <= 0 OrElse xDistri.Length = 0

                strOut.Add("</table>", "")
            Next intType
            ' toon de groepering
            strOut.Add("<p><h4>Period groups</h4><table><tr><td>Group</td><td>Contains</td></tr>", "")
            For i0 = 0 To strGroupNames.Count - 1
                strOut.Add("<tr><td>" & strGroupNames(i0) & "</td><td>" & strGroupPeriods(i0) & "</td></tr>", "")
            Next
            strOut.Add("</table>", "")

            Status("saving distribution results...", -1)

            ' WriteAllText replaces any existing file at this path.
            File.WriteAllText(strHtmlFile, strOut.Text)

            Status("done", -1)

            Return True

        Catch ex As Exception
            ' Any failure, including a bad filter expression or a failed file write, is passed to
            ' HandleErr and reported to the caller as False.
            HandleErr("modRu/RuDistriResults error: ", ex)
            Return False
        End Try

    End Function

End Module
