' Builds HTML report tables of corpus counts per period group, with one table for each period
' division in the Division table. CorpulectNumbers and ConfusionNumbers produce the same count
' grid and differ only in their heading. That grid starts with size rows taken from PeriodFile
' through GetIpCount, followed by clause-type totals from MainCatGroupCount and subcategory totals
' from SubcatGroupCount. SubCatSignificance and SubCatSignificanceORG instead compare each
' subcategory's share of its clause type between neighbouring groups, using a 2x2 contingency
' table and its p-value. Every function reads the shared tdlResult and DatasetVariables.tdlCrp
' datasets, appends HTML fragments to a StringColl, passes the joined text back through the ByRef
' strHtml, and returns False on missing data or any caught exception.
Option Strict On
Option Explicit On
Imports net.sf.saxon.s9api
Imports net.sf.saxon.lib
Imports javax.xml.transform
Imports javax.xml.transform.stream
Imports System.Xml.XPath

Imports CorpusStudio.CorpusStudioDataSet

Partial Module modMain

    ''' <summary>
    ''' Returns True with strHtml holding one HTML table per period division: one column per group
    ''' plus a total column. If DataLoaded reports no data, it returns False before strHtml is
    ''' touched. If an exception is caught, it returns False with strHtml already emptied.
    ''' </summary>
    Public Function CorpulectNumbers(ByRef strHtml As String) As Boolean

        Const THIS_PROC As String = "modMain/CorpulectNumbers"

        Dim dtrDivRows() As DataRow
        Dim dtrGroupRows() As DataRow

        Dim strOutDescr As String
        Dim strSqlSelect As String = ""
        Dim strGroup As String = ""
        Dim strCatDescr As String = ""

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim intDivisionId As Integer
        Dim intQCline As Integer
        Dim intMainCount As Integer
        Dim intSubCatCount As Integer
        Dim intTotMain As Integer
        Dim intTotSubCat As Integer
        Dim intPercProgress As Integer

        ' This array and the next are parallel: strCategories(j) is the row label for the
        ' PeriodFile column strFldNames(j), so a new size row must be added to both arrays at the
        ' same index.
        Dim strCategories() As String = {"main clauses", "subclauses", "words"}
        Dim strFldNames() As String = {"IPmat", "IPsub", "Words"}

        Dim dtrOutput() As DataRow
        Dim dtrCatOut() As DataRow
        Dim OutputFields As StringColl = New StringColl()

        Dim dtrGroupPerRows() As DataRow

        Try

            ' Does the dataset exist?
            If Not DataLoaded() Then Return False

            ' Cleared before building starts and filled only at the very end, so a caught
            ' exception leaves the caller with an empty string rather than stale HTML.
            strHtml = ""

            OutputFields.Add("<h3>Corpulect numbers</h3><p></p>", "")

            ' Get the periods to process
            strGroup = ""
            ' Divisions are taken in ascending DivisionId order, and each one gets its own heading
            ' and table.
            dtrDivRows = DatasetVariables.tdlCrp.Tables("Division").Select("", "DivisionId ASC")
            For m = 0 To dtrDivRows.Length - 1

                intDivisionId = CInt(dtrDivRows(m).Item("DivisionId").ToString())
                OutputFields.Add("<h4>Period Division: " & dtrDivRows(m).Item("Name").ToString & "</h4>", "")
                OutputFields.Add("<table><tr><td><b>Description</b></td><td><b>SubCat</b></td>", "")
                strSqlSelect = "DivisionId=" & intDivisionId & ""
                ' The division's Member rows, sorted by Order and passed through DistinctRows on
                ' Group, fix the column order. Every later loop indexes dtrGroupRows the same way,
                ' so data cells line up with the group headers written just below.
                dtrGroupRows = DistinctRows(DatasetVariables.tdlCrp.Tables("Member").Select(strSqlSelect, "Order ASC"), "Group")

                For i = 0 To dtrGroupRows.Count - 1
                    strGroup = dtrGroupRows(i).Item("Group").ToString
                    OutputFields.Add("<td align='center'><b>" & strGroup & "</b></td>", "")
                Next
                OutputFields.Add("<td><b>total</b></td></tr>", "")

                ' One size row per field, each with one cell per group; intTotMain is reset here
                ' so the last cell totals only this row.
                For j = 0 To strFldNames.Length - 1
                    intTotMain = 0
                    OutputFields.Add("<tr><td>Number of " & strCategories(j) & "</td><td></td>", "")
                    For i = 0 To dtrGroupRows.Count - 1

                        strGroup = dtrGroupRows(i).Item("Group").ToString
                        ' GetGroupSelect with True gives the filter for this group's PeriodFile
                        ' rows; the count helpers further down call it with False for the Cat and
                        ' Oview tables.
                        dtrGroupPerRows = tdlResult.Tables("PeriodFile").Select(GetGroupSelect(intDivisionId, strGroup, True))
                        ' GetIpCount returns -1 after reporting an error, and that value is shown
                        ' and added to the total like any other count.
                        intMainCount = GetIpCount(dtrGroupPerRows, strFldNames(j))
                        intTotMain += intMainCount

                        OutputFields.Add("<td align='center'>" & CStr(intMainCount) & "</td>", "")

                    Next
                    OutputFields.Add("<td align='center'>" & CStr(intTotMain) & "</td></tr></tr>", "")
                Next

                ' Get the clause types
                dtrOutput = tdlResult.Tables("Out").Select("", "OutId ASC")
                ' Each Out row is a clause type. Its OutId is matched against QCline in CatOut,
                ' and its Descr against the Out column of Oview inside MainCatGroupCount.
                For i = 0 To dtrOutput.Length - 1
                    intTotMain = 0
                    intQCline = CInt(dtrOutput(i).Item("OutId").ToString)
                    strOutDescr = dtrOutput(i).Item("Descr").ToString

                    OutputFields.Add("<tr><td>" & strOutDescr & "</td><td>(all)</td>", "")
                    ' iterate through the groups
                    For j = 0 To dtrGroupRows.Count - 1
                        ' Integer division gives the progress value, e.g. with 3 groups the status
                        ' reads 33, 66, then 100. It restarts for every clause type and every
                        ' subcategory, so it shows progress within one row, not over the whole
                        ' report.
                        intPercProgress = ((j + 1) * 100) \ dtrGroupRows.Count
                        Status("Period group " & j + 1, intPercProgress)
                        strGroup = dtrGroupRows(j).Item("Group").ToString
                        ' The "(all)" row holds the clause type's total for each group; the
                        ' subcategory rows below split the same clause type.
                        intMainCount = MainCatGroupCount(intDivisionId, strGroup, strOutDescr)
                        OutputFields.Add("<td align='center'>" & intMainCount & "</td>", "")
                        intTotMain += intMainCount
                    Next

                    OutputFields.Add("<td align='center'>" & CStr(intTotMain) & "</td></tr>", "")

                    ' Select the categories that belong to the clausetypes
                    dtrCatOut = tdlResult.Tables("CatOut").Select("QCline=" & intQCline, "Name ASC, CatLine ASC")
                    For j = 0 To dtrCatOut.Length - 1
                        intTotSubCat = 0
                        strCatDescr = dtrCatOut(j).Item("Name").ToString

                        OutputFields.Add("<tr><td>" & strOutDescr & "</td><td>" & strCatDescr & "</td>", "")

                        ' iterate through the groups
                        For k = 0 To dtrGroupRows.Count - 1
                            intPercProgress = ((k + 1) * 100) \ dtrGroupRows.Count
                            Status("Period group " & k + 1, intPercProgress)

                            strGroup = dtrGroupRows(k).Item("Group").ToString
                            ' Counts are summed from the Cat table by subcategory name, QC line
                            ' and group; a -1 error result is added into the row total unchanged.
                            intSubCatCount = SubcatGroupCount(intDivisionId, strGroup, intQCline, strCatDescr)
                            OutputFields.Add("<td align='center'>" & intSubCatCount & "</td>", "")
                            intTotSubCat += intSubCatCount
                        Next
                        OutputFields.Add("<td align='center'>" & intTotSubCat & "</td></tr>", "")
                    Next

                Next
                ' Closes this division's table and opens a div for whatever follows, so each
                ' division's output is a separate block.
                OutputFields.Add("</table></div><div>", "")
            Next
            ' The fragments are joined only here, once every division has been written.
            strHtml = OutputFields.Text
            Return True
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Runs the same queries and writes the same layout as CorpulectNumbers; only the heading and
    ''' the error-source name differ, so a change to the grid must be made in both.
    ''' </summary>
    Public Function ConfusionNumbers(ByRef strHtml As String) As Boolean

        Const THIS_PROC As String = "modMain/ConfusionNumbers"

        Dim dtrDivRows() As DataRow
        Dim dtrGroupRows() As DataRow

        Dim strOutDescr As String
        Dim strSqlSelect As String = ""
        Dim strGroup As String = ""
        Dim strCatDescr As String = ""

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim intDivisionId As Integer
        Dim intQCline As Integer
        Dim intMainCount As Integer
        Dim intSubCatCount As Integer
        Dim intTotMain As Integer
        Dim intTotSubCat As Integer
        Dim intPercProgress As Integer

        Dim strCategories() As String = {"main clauses", "subclauses", "words"}
        Dim strFldNames() As String = {"IPmat", "IPsub", "Words"}

        Dim dtrOutput() As DataRow
        Dim dtrCatOut() As DataRow
        Dim OutputFields As StringColl = New StringColl()

        Dim dtrGroupPerRows() As DataRow

        Try

            ' Does the dataset exist?
            If Not DataLoaded() Then Return False

            strHtml = ""

            OutputFields.Add("<h3>Confusion scores</h3><p></p>", "")

            ' Get the periods to process
            strGroup = ""
            dtrDivRows = DatasetVariables.tdlCrp.Tables("Division").Select("", "DivisionId ASC")
            ' Same per-division loop as in CorpulectNumbers: heading, group header row, size rows,
            ' then clause-type and subcategory rows.
            For m = 0 To dtrDivRows.Length - 1

                intDivisionId = CInt(dtrDivRows(m).Item("DivisionId").ToString())
                OutputFields.Add("<h4>Period Division: " & dtrDivRows(m).Item("Name").ToString & "</h4>", "")
                OutputFields.Add("<table><tr><td><b>Description</b></td><td><b>SubCat</b></td>", "")
                strSqlSelect = "DivisionId=" & intDivisionId & ""
                dtrGroupRows = DistinctRows(DatasetVariables.tdlCrp.Tables("Member").Select(strSqlSelect, "Order ASC"), "Group")

                For i = 0 To dtrGroupRows.Count - 1
                    strGroup = dtrGroupRows(i).Item("Group").ToString
                    OutputFields.Add("<td align='center'><b>" & strGroup & "</b></td>", "")
                Next
                OutputFields.Add("<td><b>total</b></td></tr>", "")

                For j = 0 To strFldNames.Length - 1
                    intTotMain = 0
                    OutputFields.Add("<tr><td>Number of " & strCategories(j) & "</td><td></td>", "")
                    For i = 0 To dtrGroupRows.Count - 1

                        strGroup = dtrGroupRows(i).Item("Group").ToString
                        ' The group filter comes from GetGroupSelect with True, exactly as in
                        ' CorpulectNumbers, so both reports show identical size rows.
                        dtrGroupPerRows = tdlResult.Tables("PeriodFile").Select(GetGroupSelect(intDivisionId, strGroup, True))
                        intMainCount = GetIpCount(dtrGroupPerRows, strFldNames(j))
                        intTotMain += intMainCount

                        OutputFields.Add("<td align='center'>" & CStr(intMainCount) & "</td>", "")

                    Next
                    OutputFields.Add("<td align='center'>" & CStr(intTotMain) & "</td></tr></tr>", "")
                Next

                ' Get the clause types
                dtrOutput = tdlResult.Tables("Out").Select("", "OutId ASC")
                For i = 0 To dtrOutput.Length - 1
                    intTotMain = 0
                    intQCline = CInt(dtrOutput(i).Item("OutId").ToString)
                    strOutDescr = dtrOutput(i).Item("Descr").ToString

                    OutputFields.Add("<tr><td>" & strOutDescr & "</td><td>(all)</td>", "")
                    ' iterate through the groups
                    For j = 0 To dtrGroupRows.Count - 1
                        ' Progress restarts at each clause type, computed as (j + 1) * 100 divided
                        ' by the number of groups.
                        intPercProgress = ((j + 1) * 100) \ dtrGroupRows.Count
                        Status("Period group " & j + 1, intPercProgress)
                        strGroup = dtrGroupRows(j).Item("Group").ToString
                        intMainCount = MainCatGroupCount(intDivisionId, strGroup, strOutDescr)
                        OutputFields.Add("<td align='center'>" & intMainCount & "</td>", "")
                        intTotMain += intMainCount
                    Next

                    OutputFields.Add("<td align='center'>" & CStr(intTotMain) & "</td></tr>", "")

                    ' Select the categories that belong to the clausetypes
                    dtrCatOut = tdlResult.Tables("CatOut").Select("QCline=" & intQCline, "Name ASC, CatLine ASC")
                    For j = 0 To dtrCatOut.Length - 1
                        intTotSubCat = 0
                        strCatDescr = dtrCatOut(j).Item("Name").ToString

                        OutputFields.Add("<tr><td>" & strOutDescr & "</td><td>" & strCatDescr & "</td>", "")

                        ' iterate through the groups
                        For k = 0 To dtrGroupRows.Count - 1
                            intPercProgress = ((k + 1) * 100) \ dtrGroupRows.Count
                            Status("Period group " & k + 1, intPercProgress)

                            strGroup = dtrGroupRows(k).Item("Group").ToString
                            intSubCatCount = SubcatGroupCount(intDivisionId, strGroup, intQCline, strCatDescr)
                            OutputFields.Add("<td align='center'>" & intSubCatCount & "</td>", "")
                            intTotSubCat += intSubCatCount
                        Next
                        OutputFields.Add("<td align='center'>" & intTotSubCat & "</td></tr>", "")
                    Next

                Next
                OutputFields.Add("</table></div><div>", "")
            Next
            strHtml = OutputFields.Text
            Return True
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Sums one named column over the given rows, skipping values that are empty or not numeric. A
    ''' missing or empty array yields 0, and any exception yields -1 after HandleErr has reported
    ''' it.
    ''' </summary>
    Private Function GetIpCount(ByRef dtrArray() As DataRow, ByVal strFieldName As String) As Integer

        Const THIS_PROC As String = "modMain/GetIpCount"
        Dim intIpCount As Integer = 0
        Dim strCount As String
        Dim intVal As Integer

        Try
            ' Returning 0 for Nothing or no rows makes a group without PeriodFile rows show 0
            ' instead of raising an error.
            If dtrArray Is Nothing Then
                Return 0
            ElseIf dtrArray.Length = 0 Then
                Return 0
            End If

            For i = 0 To dtrArray.Length - 1
                strCount = dtrArray(i).Item(strFieldName).ToString
                If strCount <> "" Then
                    ' CInt rounds fractional text to even, so "2.5" adds 2 and "3.5" adds 4. Text
                    ' beyond the Integer range throws and sends the function to the -1 path.
                    If IsNumeric(strCount) Then
                        intVal = CInt(strCount)
                        intIpCount += intVal
                    End If
                End If
            Next
            Return intIpCount
        Catch ex As Exception
            ' give the error, but go on with other files
            HandleErr(THIS_PROC & " error: ", ex)
            ' Returning -1 rather than rethrowing lets the caller carry on with the remaining
            ' groups and fields.
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Writes one table row per subcategory for each pair of neighbouring groups. Each row holds
    ''' both groups' subcategory counts, the remainder of the clause type, and a p-value coloured by
    ''' the 0.05 threshold.
    ''' </summary>
    Public Function SubCatSignificance(ByRef strHtml As String) As Boolean

        Const THIS_PROC As String = "modMain/SubCatSignificance"

        Dim dtrOutRows() As DataRow
        Dim dtrDivRows() As DataRow
        Dim dtrGroupRows() As DataRow

        Dim strOutDescr As String
        Dim strSqlSelect As String = ""
        Dim strGroup As String = ""
        Dim strPrevGroup As String = ""
        Dim strCatDescr As String = ""
        Dim strColor As String = ""

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim intDivisionId As Integer
        Dim intQCline As Integer
        Dim intPerGrpMainCount As Integer
        Dim intPerGrpSubCount As Integer
        Dim intPercProgress As Integer

        Dim dblPValue As Double = 0
        Dim ContTable As FalseDiscoveryRateClasses.ContingencyTable = Nothing

        Dim dtrCatOut() As DataRow
        Dim IntermediateOutputFields As StringColl = New StringColl()


        Dim PerGroupQcLineCounts() As Integer
        Dim PerGroupSubCatCounts() As Integer

        Dim intPrevGroupSubCatCount As Integer
        Dim intPrevGroupOutCount As Integer
        Dim intPerGroupSubCatCount As Integer
        Dim intPerGroupOutCount As Integer

        Try

            ' Does the dataset exist?
            If tdlResult Is Nothing Then
                Return False
            Else
                If tdlResult.Tables("Out").Rows.Count = 0 _
                   OrElse tdlResult.Tables("Result").Rows.Count = 0 Then
                    Return False
                End If
            End If

            strHtml = ""

            IntermediateOutputFields.Add("<h3>Subcategory significance</h3><p></p>", "")

            ' Get the periods to process
            strGroup = ""
            dtrDivRows = DatasetVariables.tdlCrp.Tables("Division").Select("", "DivisionId ASC")
            For m = 0 To dtrDivRows.Length - 1

                intDivisionId = CInt(dtrDivRows(m).Item("DivisionId").ToString())
                IntermediateOutputFields.Add("<h4>Subcat significance Period Division: " & dtrDivRows(m).Item("Name").ToString & "</h4>", "")
                ' Column meaning: #pg1 is the subcategory count in the earlier group and #pg1-rest
                ' is the rest of that group's clause-type total; #pg2 and #pg2-rest are the same
                ' for the later group.
                IntermediateOutputFields.Add("<table><tr><td><b>Description</b></td><td><b>SubCat</b></td><td><b>PerGrp1</b></td><td><b>PerGrp2</b></td><td align='center'><b>#pg1</b><td align='center'><b>#pg1-rest</b></td><td align='center'><b>#pg2</b><td align='center'><b>#pg2-rest</b></td><td align='center'><b>Fischer's p</b></td></tr>", "")
                strSqlSelect = "DivisionId=" & intDivisionId & ""
                ' the groups (periods) to select
                dtrGroupRows = DistinctRows(DatasetVariables.tdlCrp.Tables("Member").Select(strSqlSelect, "Order ASC"), "Group")
                ' all the main clause categories (e.g. "main clauses", "words")
                dtrOutRows = tdlResult.Tables("Out").Select("", "OutId ASC")

                ' get the totals of the subcats(catout)

                ' Get the clause types
                For i = 0 To dtrOutRows.Length - 1
                    ' Progress here follows clause types rather than groups, e.g. 4 clause types
                    ' give 25, 50, 75 and 100.
                    intPercProgress = ((i + 1) * 100) \ dtrOutRows.Length
                    Status("QC line " & i + 1, intPercProgress)
                    intQCline = CInt(dtrOutRows(i).Item("OutId").ToString)
                    ' select the subcats by qcline
                    strOutDescr = dtrOutRows(i).Item("Descr").ToString
                    dtrCatOut = tdlResult.Tables("CatOut").Select("QCline=" & intQCline, "Name ASC, CatLine ASC")

                    ' A test needs at least two subcategories. With zero or one, no rows are
                    ' written for this clause type and a warning is logged instead.
                    If dtrCatOut.Length > 1 Then
                        ' Clause-type totals per group are collected once per clause type and
                        ' reused for every subcategory, which keeps MainCatGroupCount calls to one
                        ' per group.
                        PerGroupQcLineCounts = New Integer(dtrGroupRows.Count - 1) {}
                        For j = 0 To dtrGroupRows.Count - 1
                            strGroup = dtrGroupRows(j).Item("Group").ToString

                            ' get the total counts of the main category
                            intPerGrpMainCount = MainCatGroupCount(intDivisionId, strGroup, strOutDescr)
                            PerGroupQcLineCounts(j) = intPerGrpMainCount
                        Next

                        IntermediateOutputFields.Add("</tr>", "")
                        For k = 0 To dtrCatOut.Length - 1
                            ' now, iterate again
                            strCatDescr = dtrCatOut(k).Item("Name").ToString
                            ' A fresh count array and an empty previous-group label for each
                            ' subcategory ensure comparisons never span two subcategories.
                            PerGroupSubCatCounts = New Integer(dtrGroupRows.Count - 1) {}
                            strPrevGroup = ""
                            For j = 0 To dtrGroupRows.Count - 1
                                strGroup = dtrGroupRows(j).Item("Group").ToString
                                intPerGrpSubCount = SubcatGroupCount(intDivisionId, strGroup, intQCline, strCatDescr)
                                PerGroupSubCatCounts(j) = intPerGrpSubCount
                                ' Comparisons start at the second group and pair it with the one
                                ' before. With n groups there are n - 1 rows per subcategory, and
                                ' a single group produces none.
                                If j > 0 Then
                                    ' define the contigency tables
                                    intPrevGroupSubCatCount = PerGroupSubCatCounts(j - 1)
                                    ' Worked example: clause-type totals of 100 and 80 with
                                    ' subcategory counts of 30 and 20 give the cells 30, 70, 20,
                                    ' 60.
                                    intPrevGroupOutCount = PerGroupQcLineCounts(j - 1) - intPrevGroupSubCatCount
                                    intPerGroupSubCatCount = PerGroupSubCatCounts(j)
                                    intPerGroupOutCount = PerGroupQcLineCounts(j) - intPerGroupSubCatCount

                                    'write output
                                    IntermediateOutputFields.Add("<tr><td>" & strOutDescr & "</td><td>" & strCatDescr & "</td><td>" & strPrevGroup & "</td><td>" & strGroup & "</td>" &
                                    "<td align='center'>" & intPrevGroupSubCatCount & "</td><td align='center'>" & intPrevGroupOutCount & "</td><td align='center'>" & intPerGroupSubCatCount & "</td><td align='center'>" & intPerGroupOutCount & "</td>", "")

                                    ' determine significance of prev-per difference and add to crosstable
                                    ContTable = New FalseDiscoveryRateClasses.ContingencyTable(intPrevGroupSubCatCount, intPrevGroupOutCount,
                                                                                              intPerGroupSubCatCount, intPerGroupOutCount)
                                    ' The p-value comes from the ContingencyTable built from those
                                    ' four cells, read in the same order as the columns just
                                    ' written.
                                    dblPValue = ContTable.getFisher2TailPermutationTest()
                                    ' Values above 0.05 are coloured red and all others dark
                                    ' green, so exactly 0.05 shows green. Format$ pads to five
                                    ' decimals, e.g. 0.0312 becomes 0.03120.
                                    strColor = IIf(dblPValue > 0.05, "red", "darkgreen").ToString
                                    IntermediateOutputFields.Add("<td align='center'><font color='" & strColor & "'>" & Format$(dblPValue, "0.00000") & "</font></td>", "")
                                    IntermediateOutputFields.Add("</tr>", "")
                                End If
                                ' Stored after the comparison so the next iteration labels its
                                ' earlier group correctly.
                                strPrevGroup = strGroup
                            Next

                        Next
                    Else
                        ' The QC line number in the warning is the one-based position in the
                        ' OutId-sorted list, not the OutId itself.
                        frmMain.LogOutput("Warning: QC line " & i + 1 & " [" & strOutDescr & "] does not have enough information to allow for a Fisher test", False)
                    End If

                Next
                IntermediateOutputFields.Add("</table></div><div>", "")
            Next
            strHtml = IntermediateOutputFields.Text
            Return True
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Gives the same comparison as SubCatSignificance in a wide layout. Columns are groups; each
    ''' clause type gets a total row, then each subcategory gets a count row followed by a p-value
    ''' row.
    ''' </summary>
    Public Function SubCatSignificanceORG(ByRef strHtml As String) As Boolean

        Const THIS_PROC As String = "modMain/SubCatSignificanceORG"

        Dim dtrOutRows() As DataRow
        Dim dtrDivRows() As DataRow
        Dim dtrGroupRows() As DataRow

        Dim strOutDescr As String
        Dim strSqlSelect As String = ""
        Dim strGroup As String = ""
        Dim strCatDescr As String = ""
        Dim strColor As String = ""

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim intDivisionId As Integer
        Dim intQCline As Integer
        Dim intSubCatCount As Integer
        Dim intPercProgress As Integer

        Dim PerGroupQcLineCounts() As Integer
        Dim PerGroupSubCatCounts() As Integer
        Dim dblPValue As Double = 0
        Dim ContTable As FalseDiscoveryRateClasses.ContingencyTable = Nothing

        Dim dtrCatOut() As DataRow
        Dim OutputFields As StringColl = New StringColl()


        Try

            ' Does the dataset exist?
            If tdlResult Is Nothing Then
                Return False
            Else
                If tdlResult.Tables("Out").Rows.Count = 0 _
                   OrElse tdlResult.Tables("Result").Rows.Count = 0 Then
                    Return False
                End If
            End If

            strHtml = ""

            OutputFields.Add("<h3>Subcategory significance</h3><p></p>", "")

            ' Get the periods to process
            strGroup = ""
            dtrDivRows = DatasetVariables.tdlCrp.Tables("Division").Select("", "DivisionId ASC")
            For m = 0 To dtrDivRows.Length - 1

                intDivisionId = CInt(dtrDivRows(m).Item("DivisionId").ToString())
                OutputFields.Add("<h4>Subcat significance Period Division: " & dtrDivRows(m).Item("Name").ToString & "</h4>", "")
                OutputFields.Add("<table><tr><td><b>Description</b></td><td><b>SubCat</b></td>", "")
                strSqlSelect = "DivisionId=" & intDivisionId & ""
                ' the groups (periods) to select
                dtrGroupRows = DistinctRows(DatasetVariables.tdlCrp.Tables("Member").Select(strSqlSelect, "Order ASC"), "Group")
                For i = 0 To dtrGroupRows.Count - 1
                    strGroup = dtrGroupRows(i).Item("Group").ToString
                    OutputFields.Add("<td align='center'><b>" & strGroup & "</b></td>", "")
                Next
                OutputFields.Add("</tr>", "")

                ' all the main clause categories (e.g. "main clauses", "words")
                dtrOutRows = tdlResult.Tables("Out").Select("", "OutId ASC")

                ' get the totals of the subcats(catout)

                ' Get the clause types
                For i = 0 To dtrOutRows.Length - 1
                    ' Progress follows clause types, as in SubCatSignificance.
                    intPercProgress = ((i + 1) * 100) \ dtrOutRows.Length
                    Status("QC line " & i + 1, intPercProgress)
                    intQCline = CInt(dtrOutRows(i).Item("OutId").ToString)
                    ' select the subcats by qcline
                    strOutDescr = dtrOutRows(i).Item("Descr").ToString
                    dtrCatOut = tdlResult.Tables("CatOut").Select("QCline=" & intQCline, "Name ASC, CatLine ASC")

                    ' With zero or one subcategory, this clause type is skipped silently, without
                    ' the warning SubCatSignificance logs.
                    If dtrCatOut.Length > 1 Then
                        PerGroupQcLineCounts = New Integer(dtrGroupRows.Count - 1) {}
                        ' now, iterate again
                        OutputFields.Add("<tr><td>" & strOutDescr & "</td><td>(total)</td>", "")
                        For j = 0 To dtrGroupRows.Count - 1
                            strGroup = dtrGroupRows(j).Item("Group").ToString

                            ' get the total counts of the main category
                            intSubCatCount = MainCatGroupCount(intDivisionId, strGroup, strOutDescr)
                            OutputFields.Add("<td align='center'>" & intSubCatCount & "</td>", "")
                            PerGroupQcLineCounts(j) = intSubCatCount
                        Next
                        OutputFields.Add("</tr>", "")

                        For k = 0 To dtrCatOut.Length - 1
                            ' now, iterate again
                            OutputFields.Add("<tr><td>" & strOutDescr & "</td>", "")
                            strCatDescr = dtrCatOut(k).Item("Name").ToString
                            OutputFields.Add("<td>" & strCatDescr & "</td>", "")
                            ' New array per subcategory, filled in group order so index j matches
                            ' the group column.
                            PerGroupSubCatCounts = New Integer(dtrGroupRows.Count - 1) {}
                            For j = 0 To dtrGroupRows.Count - 1
                                strGroup = dtrGroupRows(j).Item("Group").ToString
                                intSubCatCount = SubcatGroupCount(intDivisionId, strGroup, intQCline, strCatDescr)
                                OutputFields.Add("<td align='center'>" & intSubCatCount & "</td>", "")
                                ' make an array of the subcatcounts for later comparisons
                                PerGroupSubCatCounts(j) = intSubCatCount
                            Next
                            OutputFields.Add("</tr>", "")

                            'write output
                            OutputFields.Add("<tr><td>-</td><td> p-value (Fish2)</td>", "")
                            ' Each table holds, for both groups, the subcategory count and the
                            ' clause-type remainder, e.g. totals 100 and 80 with counts 30 and 20
                            ' give 30, 70, 20, 60.
                            For j = 1 To dtrGroupRows.Count - 1
                                ' define the contigency table
                                ContTable = New FalseDiscoveryRateClasses.ContingencyTable(PerGroupSubCatCounts(j - 1), PerGroupQcLineCounts(j - 1) - PerGroupSubCatCounts(j - 1),
                                                                                          PerGroupSubCatCounts(j), PerGroupQcLineCounts(j) - PerGroupSubCatCounts(j))
                                ' determine significance and add to crosstable
                                dblPValue = ContTable.getFisher2TailPermutationTest()
                                ' Same colouring rule as in SubCatSignificance: red above 0.05,
                                ' dark green at or below.
                                strColor = IIf(dblPValue > 0.05, "red", "darkgreen").ToString
                                OutputFields.Add("<td align='center'><font color='" & strColor & "'>" & Format$(dblPValue, "0.00000") & "</font></td>", "")

                            Next
                            OutputFields.Add("</tr>", "")
                        Next
                    End If

                Next
                OutputFields.Add("</table></div><div>", "")
            Next
            strHtml = OutputFields.Text
            Return True
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Sums the Count column of Cat rows matching the subcategory name, the QC line and the group
    ''' filter. It returns -1 when tdlResult is Nothing or an exception is caught.
    ''' </summary>
    Private Function SubcatGroupCount(ByVal intDivId As Integer, ByVal strGroup As String, ByVal intQCline As Integer, ByVal strSubCat As String) As Integer

        Const THIS_PROC As String = "modMain/SubcatGroupCount"
        Dim dtrCount() As DataRow

        Dim strSelect As String
        Dim intTotCount As Integer = 0

        Try
            If tdlResult Is Nothing Then Return -1
            strSelect = GetGroupSelect(intDivId, strGroup, False)
            ' Doubling single quotes keeps a name like it's valid inside the DataTable.Select
            ' string literal as it''s. The group filter is parenthesised so its own AND/OR terms
            ' are evaluated before being joined with the name and QC line conditions.
            dtrCount = tdlResult.Tables("Cat").Select("Name='" & strSubCat.Replace("'", "''") & "' AND QCline=" & intQCline & " AND (" & strSelect & ")")
            For i = 0 To dtrCount.Length - 1
                ' An empty or non-numeric Count makes CInt throw, which sends the whole call to
                ' the -1 result.
                intTotCount += CInt(dtrCount(i).Item("Count").ToString)
            Next
            Return intTotCount
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return -1
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Sums the Count column of Oview rows whose Out value equals the clause-type description and
    ''' that pass the group filter; it returns -1 when tdlResult is Nothing or on any exception.
    ''' </summary>
    Private Function MainCatGroupCount(ByVal intDivId As Integer, ByVal strGroup As String, ByVal strMainCat As String) As Integer

        Const THIS_PROC As String = "modMain/MainCatGroupCount"
        Dim dtrCount() As DataRow

        Dim strSelect As String
        Dim intTotCount As Integer = 0

        Try
            If tdlResult Is Nothing Then Return -1
            strSelect = GetGroupSelect(intDivId, strGroup, False)
            ' Quotes are escaped and the group filter parenthesised for the same reasons as in
            ' SubcatGroupCount.
            dtrCount = tdlResult.Tables("Oview").Select("Out='" & Replace(strMainCat, "'", "''") & "' AND (" & strSelect & ")")
            For i = 0 To dtrCount.Length - 1
                intTotCount += CInt(dtrCount(i).Item("Count").ToString)
            Next
            Return intTotCount
        Catch ex As Exception
            HandleErr(THIS_PROC & " error: ", ex)
            Return -1
        Finally

        End Try

    End Function

End Module
