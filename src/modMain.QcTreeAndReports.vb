' Builds two kinds of view from the dataset: the chain of query/compare lines in the corpus
' dataset's QC table, and reports over the loaded result dataset. TreeHierarchy and MakeTree walk
' the QC chain recursively, through OneTreeH and SubTree. Each walk starts at the rows whose Input
' is a spelling of Source, then descends to rows whose Input is a parent's QCid plus "/out" or
' "/cmp". The shared intLevel tracks recursion depth, and objOutNames lets OneTdH flag an output
' name that appears twice in one HTML run. ShowOutLocations and CorpulectDistribution read the
' result tables (Out, Oview, Result, CatOut, General, PeriodFile) to produce HTML reports, helped
' by GetGroupSelect for period filters and DistinctRows for deduplication.
Imports VB = Microsoft.VisualBasic
Imports System.Xml.XPath
Imports System.IO
Imports System.Data
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Partial Module modMain
  '==================== Variables belonging only to this module
  Private intLevel As Integer
  ''' <summary>
  ''' Names already rendered by OneTdH in the current TreeHierarchy run, recreated at each run so
  ''' DOUBLE marks never carry over from an earlier page; intLevel above is the recursion depth,
  ''' raised on entry and lowered on exit of OneTreeH and SubTree.
  ''' </summary>
  Private objOutNames As StringColl

  ''' <summary>
  ''' The hierarchy of the construction lines (tdlCrp.QC) as an HTML page of nested tables.
  ''' </summary>
  Public Function TreeHierarchy() As String
    Try
      ' Both pieces of shared state must be reset before the recursion starts, otherwise
      ' indentation and duplicate detection would continue from a previous call.
      intLevel = 0
      objOutNames = New StringColl
      ' An error anywhere in the recursion, such as a non-numeric QCid, ends up in the handler
      ' below, and the caller gets an empty string instead of a partial page.
      Return "<html><body>" & OneTreeH(DatasetVariables.tdlCrp.Tables("QC"), "Source") & "</body></html>"
    Catch ex As Exception
      HandleErr("modMain/TreeHierarchy error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns the nested table for all rows fed by strInput, or an empty string when no row matches;
  ''' the caller relies on that empty result to decide whether to print a red "empty" marker under a
  ''' temporary output.
  ''' </summary>
  Private Function OneTreeH(ByRef tblThis As DataTable, ByVal strInput As String) As String
    ' ========================================================
    '   Purpose:    Show tree structure as hierarchical table
    '   Parameter:  RL =  Recursion Level
    ' ========================================================
    Dim strBack As String = ""
    Dim strQ As String = ""
    Dim strQ1 As String = ""
    Dim strQ2 As String = ""
    Dim strOut As String = ""
    Dim strCmp As String = ""
    Dim intId As Integer, i As Integer
    Dim arDrOne() As DataRow

    intLevel = intLevel + 1
    If strInput = "Source" Then
      ' Root rows may name their input with any of six spellings of Source, so all are matched
      ' explicitly.
      arDrOne = tblThis.Select("Input='Source' OR Input='source' OR Input='Src' OR Input='src' OR Input='S' OR Input='s'")
    Else
      ' Child rows are found by the parent's id plus branch, e.g. a row with Input "12/out" hangs
      ' below the out branch of QCid 12; the link is by id, not by output file name.
      arDrOne = tblThis.Select("Input='" & strInput & "'")
    End If
    If arDrOne.Length > 0 Then
      ' intLevel spaces indent the HTML source only; they do not affect how the page renders.
      strBack = StrDup(intLevel, " ") & "<table><tr>" & vbCrLf
      For i = 0 To arDrOne.Length - 1
        strBack &= StrDup(intLevel, " ") & "<td align=middle><table cellSpacing=0 cellPadding=0 border=1 style=""border: .5pt black solid"">"
        With arDrOne(i)
          ' QCid is converted to Integer by implicit conversion; a non-numeric value throws and
          ' aborts the whole page.
          intId = .Item("QCid").ToString()
          strQ = OneTdH("query", intId.ToString(), .Item("Query").ToString())
          ' A Boolean Cmp column prints as "True"; such a row gets its query across two columns
          ' with out and cmp branches side by side, any other row gets a single out branch.
          If .Item("Cmp").ToString() = "True" Then
            strBack &= StrDup(intLevel, " ") & "<tr><td colspan=2 align=middle>" & strQ & "</td></tr>" & vbCrLf
            ' An empty Output becomes just "/out", which OneTdH renders as a temporary "(tmp)"
            ' cell; a named Output such as "nouns" becomes "nouns/out" and is checked for
            ' duplicates.
            strOut = OneTdH("output", intId.ToString(), .Item("Output").ToString() & "/out")
            strCmp = OneTdH("output", intId.ToString(), .Item("Output").ToString() & "/cmp")
            strBack &= StrDup(intLevel, " ") & "<tr><td align=middle>" & strOut & "</td>"
            strBack &= StrDup(intLevel, " ") & "<td align=middle>" & strCmp & "</td></tr>" & vbCrLf
            ' Each branch is expanded by recursion before being placed in the second row of this
            ' cell's table.
            strQ1 = OneTreeH(tblThis, intId.ToString() & "/out")
            strQ2 = OneTreeH(tblThis, intId.ToString() & "/cmp")
            ' Only a temporary output (its cell contains "(tmp)") with no consumers is flagged as
            ' empty; a named output with no consumers just leaves the cell blank.
            If strQ1 = "" Then
              If InStr(strOut, "(tmp)") > 0 Then strQ1 = "<font color=red><b>empty</b></font>"
            End If
            If strQ2 = "" Then
              If InStr(strCmp, "(tmp)") > 0 Then strQ2 = "<font color=red><b>empty</b></font>"
            End If
            strBack &= StrDup(intLevel, " ") & "<tr><td align=middle>" & strQ1 & "</td>"
            strBack &= StrDup(intLevel, " ") & "<td align=middle>" & strQ2 & "</td></tr>" & vbCrLf
          Else
            strBack &= StrDup(intLevel, " ") & "<tr><td align=middle>" & strQ & "</td></tr>" & vbCrLf
            strOut = OneTdH("output", intId.ToString(), .Item("Output").ToString() & "/out")
            strBack &= StrDup(intLevel, " ") & "<tr><td align=middle>" & strOut & "</td></tr>" & vbCrLf
            strQ1 = OneTreeH(tblThis, intId.ToString() & "/out")
            If strQ1 = "" Then
              If InStr(strOut, "(tmp)") > 0 Then strQ1 = "<font color=red><b>empty</b></font>"
            End If
            strBack &= StrDup(intLevel, " ") & "<tr><td align=middle>" & strQ1 & "</td>"
            strBack &= StrDup(intLevel, " ") & "</tr>" & vbCrLf
          End If 'cmp=true?
        End With 'arDrOne(i)
        strBack &= StrDup(intLevel, " ") & "</table></td>" & vbCrLf
      Next i
      strBack &= StrDup(intLevel, " ") & "</tr></table>" & vbCrLf
    End If
    intLevel = intLevel - 1
    Return strBack
  End Function

  ''' <summary>
  ''' Renders one cell: strAdd is the QCid shown in front, strType picks query or output styling,
  ''' and for outputs strText decides between temporary, first-seen and repeated names.
  ''' </summary>
  Private Function OneTdH(ByVal strType As String, _
              ByVal strAdd As String, ByVal strText As String) As String
    ' ========================================================
    '   Part of the output for a tree
    ' ========================================================
    Dim strBack As String
    Dim blnProvided As Boolean

    Select Case strType
      Case "query" 'this is a query in a tree
        strBack = "<font color=red><b>" & strAdd & "&nbsp;</b></font>" & _
          "Query<br>" & strText
      Case "output" 'we are dealing with an output file in a tree
        Select Case strText
          Case "" 'we have an empty child
            strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                      "out<font color=green>(tmp)</font>"
          Case "/cmp" 'this is a cmp
            strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                      "<b>cmp</b><br><font color=green>(tmp)</font>"
          Case "/out" 'this is an empty out file
            strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                      "out<br><font color=green>(tmp)</font>"
          Case Else 'out/cmp after /out or /cmp
            ' Check wether output is already registered
            blnProvided = objOutNames.Exists(strText)
            objOutNames.Add(strText, "")
            ' The key joins the last three characters with the flag, e.g. a second "nouns/out"
            ' gives "out/True" and is shown as DOUBLE in purple.
            Select Case Right(strText, 3) & "/" & blnProvided.ToString()
              Case "out/False" 'first occurrence of out
                strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                          "Out<br><font color=green size=1>" & strText & "</font>"
              Case "out/True" 'second occurence of out
                strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                          "Out<b>DOUBLE</b><br><font color=purple size=1>" & strText & "</font>"
              Case "cmp/False" 'first occurrence of cmp
                strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                          "Cmp<br><font color=green size=1>" & strText & "</font>"
              Case "cmp/True" 'second occurrence of cmp
                strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & _
                          "Cmp<b>DOUBLE</b><br><font color=purple size=1>" & strText & "</font>"
              Case Else
                ' Any other ending yields an empty cell after warning the user.
                MsgBox("OneTdH error: unknown output file name extension [" & strText & "]")
                strBack = ""
            End Select
        End Select
      Case "empty" 'we have an empty child
        strBack = "<font color=blue>" & strAdd & "&nbsp;</font>" & strText
      Case Else
        strBack = ""
    End Select
    Return strBack
  End Function 'OneTdH

  ''' <summary>
  ''' Rebuilds the TreeView from scratch with a single "Source" root, under which SubTree attaches
  ''' every QC line reachable from the source spellings.
  ''' </summary>
  Public Sub MakeTree(ByRef tvThis As System.Windows.Forms.TreeView)
    ' ========================================================
    '   Purpose:    Make the tree as input for a tree view
    '   Parameters:
    '     tvThis - TreeView object
    ' ========================================================
    Dim tndFirst As TreeNode
    Dim tblTmp As DataTable

    tndFirst = New TreeNode("Source")
    tvThis.Nodes.Clear()
    tvThis.Nodes.Add(tndFirst)
    tblTmp = DatasetVariables.tdlCrp.Tables("QC")
    ' Reset so SubTree's depth counting starts from zero, as in TreeHierarchy.
    intLevel = 0
    Call SubTree(tblTmp, tndFirst, "Source")
  End Sub 'MakeTree

  ''' <summary>
  ''' Adds one query node per row fed by strInput, then an out node and, when Cmp is True, a cmp
  ''' node below it. Each branch node is filled by recursion before it is attached. Returns True
  ''' when at least one row matched, which the caller uses to treat its branch as a leaf when False.
  ''' </summary>
  Private Function SubTree(ByRef tblThis As DataTable, _
      ByRef tndTree As TreeNode, ByVal strInput As String) As Boolean
    ' ========================================================
    '   Purpose:    add query output below query input to tree
    '   Parameters:
    '     strInput    - name of input (corresponding with output)
    ' ========================================================
    Dim blnBack As Boolean
    Dim tndOne As TreeNode
    Dim tndOut As TreeNode
    Dim tndCmp As TreeNode
    Dim strOut As String = ""
    Dim strCmp As String = ""
    Dim intId As Integer
    Dim i As Integer
    Dim arDrOne() As DataRow

    intLevel = intLevel + 1
    If strInput = "Source" Then
      ' Same six spellings of Source as in OneTreeH, so both views start from the same root rows.
      arDrOne = tblThis.Select("Input='Source' OR Input='source' OR Input='Src' OR Input='src' OR Input='S' OR Input='s'")
    Else
      arDrOne = tblThis.Select("Input='" & strInput & "'")
    End If

    If arDrOne.Length = 0 Then
      blnBack = False
    Else
      For i = 0 To arDrOne.Length - 1
        With arDrOne(i)
          ' Implicit conversion of QCid to Integer; a non-numeric value throws here, and nothing
          ' in this method catches it.
          intId = .Item("QCid").ToString()
          tndOne = New TreeNode(intId.ToString() & " " & _
                                .Item("Query").ToString(), 5, 6)
          tndOne.ForeColor = Drawing.Color.Blue
          tndOne.Text &= " - " & .Item("Goal").ToString()
          tndOne.ToolTipText = .Item("Goal").ToString()
          ' The node Name is the QCid, and output nodes are named "id/out" or "id/cmp", matching
          ' the Input values that child rows use.
          tndOne.Name = intId.ToString()
          tndTree.Nodes.Add(tndOne)
          'Now the out node, which is always present. A cmp may or may
          'not be present
          If .Item("Cmp").ToString() = "True" Then ' We have a cmp too
            strOut = .Item("Output").ToString() & "/out"
            tndOut = New TreeNode(intId.ToString() & " " & strOut, 3, 4)
            tndOut.Name = intId.ToString() & "/out"
            ' Recursing with "id/out" attaches consumers of this branch under tndOut before tndOut
            ' itself is attached.
            If Not SubTree(tblThis, tndOut, intId.ToString() & "/out") Then
              'if the output file is not a query input then we check whether it was
              'an output at all. If not, then the node is red, else a plain node
              If .Item("Output").ToString() = "" Then
                tndOut.Text &= " (unused)"
                tndOut.ForeColor = Drawing.Color.Red
              End If
            End If
            tndOne.Nodes.Add(tndOut)
            strCmp = .Item("Output").ToString() & "/cmp"
            tndCmp = New TreeNode(intId.ToString() & " " & strCmp, 3, 4)
            tndCmp.Name = intId.ToString() & "/cmp"
            ' The cmp branch uses the same Output name with "/cmp", so both branches of one row
            ' share the name and differ only by suffix.
            If Not SubTree(tblThis, tndCmp, intId.ToString() & "/cmp") Then
              'if the output file is not a query input then we check whether it was
              'an output at all. If not, then the node is red, else a plain node
              If .Item("Output").ToString() = "" Then
                tndCmp.Text &= " (unused)"
                tndCmp.ForeColor = Drawing.Color.Red
              End If
            End If
            tndOne.Nodes.Add(tndCmp)
          Else
            strOut = .Item("Output").ToString() & "/out"
            tndOut = New TreeNode(intId.ToString() & " " & strOut, 3, 4)
            tndOut.Name = intId.ToString() & "/out"
            If Not SubTree(tblThis, tndOut, intId.ToString() & "/out") Then
              'if the output file is not a query input then we check whether it was
              'an output at all. If not, then the node is red, else a plain node
              If .Item("Output").ToString() = "" Then
                tndOut.Text &= " (unused)"
                tndOut.ForeColor = Drawing.Color.Red
              End If
            End If
            tndOne.Nodes.Add(tndOut)
          End If
        End With 'arDrOne(i)
      Next i
      ' Reached only when the loop ran, so True means this input has at least one consumer.
      blnBack = True
    End If

    intLevel = intLevel - 1
    Return blnBack
  End Function 'SubTree

  ''' <summary>
  ''' Writes an HTML page for one output line, saves it in the result's DstDir and opens it in the
  ''' main form's browser. The page has a header, a per-period file total table, per-subcategory
  ''' total tables and the detailed hit listing. objTotal, objSubCats and objSubs are filled
  ''' separately and appended to objStr in that order. Returns True only when the file was saved.
  ''' </summary>
  Public Function ShowOutLocations(ByVal intQcId As Integer) As Boolean
    ' ========================================================
    '   Purpose:    Show results of an output file per period
    '   Parameters:
    '     intQcId -   Query & Compare Id = id of output file
    ' ========================================================
    Dim intCount As Integer
    Dim blnResults As Boolean = True
    Dim blnNewFile As Boolean = False
    Dim strQueryLine As String, strPeriod As String
    Dim strFileName As String = ""
    Dim strPath As String = ""
    Dim strCat As String = ""
    Dim objCatOut As New StringColl
    Dim intOviewId As Integer, i As Integer, k As Integer, j As Integer, intOverallCount As Integer, intPercentage As Integer
    Dim arDrOne() As DataRow, arDrRes() As DataRow, arDrCat() As DataRow
    Dim objStr As New StringColl
    Dim objSubs As New StringColl
    Dim objSubCats As New StringColl
    Dim objTotal As New StringColl
    Dim drRes As DataRow

    Try
      ' Make sure we have results
      If tdlResult Is Nothing Then
        blnResults = False
      ElseIf tdlResult.Tables("Out").Rows.Count = 0 OrElse tdlResult.Tables("Result").Rows.Count = 0 Then
        blnResults = False
      End If
      If Not blnResults Then
        Call Status("Locating previous results...", -1)
        ' Ask the user to load results - If (s)he declines, return
        If Not LoadResults("There are no results available. " & _
                           "Would you like to load them?") Then
          Return False
        End If
      End If
      ' Check out variable
      If intQcId < 0 OrElse intQcId > tdlResult.Tables("Out").Rows.Count Then Return False

      ' Make header, title and heading
      strFileName = ""
      objStr.Add("<html><body><h1>Result locations<p>", "")
      intOverallCount = 0
      objTotal.Add("<table><tr><td><b>Number:</b></td><td><b>Period:</b></td><td><b>File name:</b></td>" & _
                   "<td><b>Count:</b></td></tr>", "")
      ' Go through files
      Call Status("Querying results...", -1)
      arDrOne = tdlResult.Tables("Out").Select("OutId=" & intQcId)
      ' With no Out row for this id, nothing is built and the method falls through to return
      ' False.
      If arDrOne.Length > 0 Then
        strQueryLine = arDrOne(0)("Descr").ToString
        ' The first General row carries the project metadata used both in the header and in the
        ' output file name; the "f" format gives a full date with short time.
        drRes = tdlResult.Tables("General").Rows(0)
        strPath = "<p><table><tr><td>Project:</td><td>" & drRes("ProjectName").ToString() & "</td></tr>" & vbCrLf & _
                  "<tr><td>Date:</td><td>" & Format(CDate(drRes("Created").ToString()), "f") & "</td></tr>" & vbCrLf & _
                  "<tr><td>Source:</td><td>" & drRes("SrcDir").ToString() & "</td></tr>" & vbCrLf & _
                  "<tr><td>Output:</td><td>" & drRes("DstDir").ToString() & "</td></tr>" & vbCrLf & _
                  "<tr><td>Query Line:</td><td><font color='red'>" & strQueryLine & "</font></td></tr>" & vbCrLf & _
                  "</table><p>" & vbCrLf
        objStr.Add(strPath, "")
        ' Subcategory names for this line are collected once each, in CatLine order, to drive the
        ' subcategory tables further down.
        arDrCat = tdlResult.Tables("CatOut").Select("QCline=" & intQcId, _
                  "CatLine ASC")
        For i = 0 To arDrCat.Length - 1
          strCat = arDrCat(i)("Name").ToString()
          objCatOut.AddUnique(strCat, "")
        Next
        ' Overview rows are matched on the output's description text, with single quotes doubled
        ' for the filter syntax, and sorted by the shared strFromUntilOview order.
        arDrOne = tdlResult.Tables("Oview").Select("Out='" & strQueryLine.Replace("'", "''") & "'", _
                                                   GlobalVariables.strFromUntilOview)
        For i = 0 To arDrOne.Length - 1
          With arDrOne(i)
            intOviewId = .Item("OviewId")
            strPeriod = .Item("Period").ToString
          End With
          objSubs.Add("<h2>Period " & strPeriod & "<p>", "")
          ' Sorting by File keeps all hits of one file consecutive, which the file-change
          ' detection below depends on.
          arDrRes = tdlResult.Tables("Result").Select("OviewId=" & intOviewId, _
                                                      "File ASC, forestId ASC")
          For j = 0 To arDrRes.Length - 1
            ' Progress within the period, e.g. for 50 results the fifth row gives (5*100)\50 = 10
            ' percent.
            intPercentage = ((j + 1) * 100) \ arDrRes.Length
            Call Status("Period " & i + 1 & "/" & arDrOne.Length, intPercentage)
            With arDrRes(j)
              ' A new file name closes the previous file's table and writes its total row before
              ' opening a new heading and table.
              If strFileName <> .Item("File").ToString() Then
                If blnNewFile Then
                  objSubs.Add("</table><br>", "")
                  blnNewFile = False
                  objTotal.Add("<tr><td>" & intOverallCount & "</td><td>" & strPeriod & "</td><td>" & Path.GetFileName(strFileName) & "</td>" & _
                               "<td>" & intCount & "</td></tr>", "")
                End If
                intCount = 1
                strFileName = .Item("File").ToString()
                ' Files are numbered across all periods, so two periods with 3 and 2 files give
                ' numbers 1 to 5 in the totals table.
                intOverallCount += 1
                objSubs.Add("<h3>" & Path.GetFileName(strFileName) & "<p>", "")
                objSubs.Add("<table><tr><td>Text ID</td><td>forestId</td>" & _
                            "<td>eTree Id</td><td>Subcat</td></tr>", "")
                blnNewFile = True
              Else
                intCount += 1
              End If
              objSubs.Add("<tr><td><font color='green'>" & .Item("Search").ToString() & "</font></td>" & _
                          "<td><font color='red'>" & .Item("forestId").ToString() & "</font></td>" & _
                          "<td>" & .Item("eTreeId").ToString() & "</td>" & _
                          "<td>" & .Item("Cat").ToString() & "</td></tr>", "")
            End With 'arDrRes(j)
          Next j
          ' Flushes the file still open when the period ends, whether it was the only file of the
          ' period or the last of several.
          If blnNewFile = True Then ' one-file period
            objSubs.Add("</table><br>", "")
            blnNewFile = False
            objTotal.Add("<tr><td>" & intOverallCount & "</td><td>" & strPeriod & "</td><td>" & Path.GetFileName(strFileName) & "</td>" & _
                               "<td>" & intCount & "</td></tr>", "")
          End If
        Next i

        ' make the total results
        objTotal.Add("</table><br>", "")
        ' Totals go in first, before the subcategory and detail sections built below.
        objStr.Add(objTotal.Text(), "")
        ' go through all subcats
        For j = 0 To objCatOut.Count() - 1
          strCat = objCatOut.Item(j)
          ' Numbering and the current file restart per subcategory so each subcategory table
          ' counts its own files from 1.
          intOverallCount = 0
          strFileName = ""
          objSubCats.Add("<h2>Subcat " & strCat & "</h2><p>", "")
          objSubCats.Add("<table><tr><td><b>Number:</b></td><td><b>Period:</b></td><td><b>File name:</b></td><td><b>Count:</b></td></tr>", "")

          For i = 0 To arDrOne.Length - 1
            With arDrOne(i)
              intOviewId = .Item("OviewId")
              strPeriod = .Item("Period").ToString
            End With
            arDrRes = tdlResult.Tables("Result").Select("OviewId=" & intOviewId & " AND " & _
                        "Cat='" & strCat.Replace("'", "''") & "'", "File ASC, forestId ASC")
            For k = 0 To arDrRes.Length - 1
              intPercentage = ((k + 1) * 100) \ arDrRes.Length
              Call Status("Subcat Period " & i + 1 & "/" & arDrOne.Length, intPercentage)
              With arDrRes(k)
                If strFileName <> .Item("File").ToString() Then
                  If blnNewFile Then
                    blnNewFile = False
                    objSubCats.Add("<tr><td>" & intOverallCount & "</td><td>" & strPeriod & "</td><td>" & Path.GetFileName(strFileName) & "</td>" & _
                             "<td>" & intCount & "</td></tr>", "")
                  End If
                  intCount = 1
                  strFileName = .Item("File").ToString()
                  intOverallCount += 1
                  blnNewFile = True
                Else
                  intCount += 1
                End If
              End With 'arDrRes(k)
            Next k
            ' Writes the count row for the file still open at the end of this period.
            If blnNewFile = True Then ' one-file period
              blnNewFile = False
              objSubCats.Add("<tr><td>" & intOverallCount & "</td><td>" & strPeriod & "</td><td>" & Path.GetFileName(strFileName) & "</td>" & _
                               "<td>" & intCount & "</td></tr>", "")
            End If
          Next i
          objSubCats.Add("</table>", "")
        Next

        objStr.Add(objSubCats.Text(), "")
        objStr.Add(objSubs.Text(), "")
        objStr.Add("</body></html>", "")
        drRes = tdlResult.Tables("General").Rows(0)
        ' The page is saved as DstDir\ProjectName_QueryLine_Locations.html, e.g. project "P" and
        ' line "np" give "P_np_Locations.html" in the output folder.
        strFileName = drRes("DstDir").ToString() & "\" & drRes("ProjectName").ToString() & "_" & _
                      strQueryLine & "_Locations.html"
        Call Status("Saving HTML results to file...", -1)
        If objStr.Save(strFileName) Then
          Call Status("Loading HTML results...", -1)
          ' Navigation happens only after a successful save, since the browser loads the file from
          ' disk.
          With frmMain.wbResults
            .AllowWebBrowserDrop = False
            .Navigate("file://" & strFileName)
          End With 'wbResults
          Call Status("Locations saved in: " & strFileName, -1)
          Return True
        End If
      End If
      Return False
    Catch excThis As Exception
      Call HandleErr("modMain/ShowOutLocations error: ", excThis)
      Return False
    End Try
  End Function 'ShowOutLocations

  ''' <summary>
  ''' Builds a DataTable filter that matches all periods of the members of one group in one
  ''' division. For example, members with PeriodId 3 and 5 give "PeriodId=3 OR PeriodId=5", and
  ''' names A and B give "Period='A' OR Period='B'". Returns an empty string when there is no corpus
  ''' dataset, no matching member, or an error.
  ''' </summary>
  Public Function GetGroupSelect(ByVal intDivId As Integer, ByVal strGroup As String, _
                                 ByVal bGiveIds As Boolean) As String
    ' ========================================================
    '   Purpose:    Get a select string in case there are
    '               members with more than 1 period
    '   Parameters:
    '     intDivId    - the current division id
    '     strGroup    - group name
    '     bGiveIds    - do we give period ids or period names
    ' ========================================================
    Dim drMembers As DataRow()
    Dim strBack As String = ""
    Dim i As Integer

    Try
      If DatasetVariables.tdlCrp Is Nothing Then Return ""
      drMembers = DatasetVariables.tdlCrp.Tables("Member").Select("DivisionId=" & _
              intDivId & " AND " & _
              "Group='" & strGroup.Replace("'", "''") & "'")
      If drMembers Is Nothing Then Return ""
      If drMembers.Length > 0 Then
        If bGiveIds Then
          ' The first term is written without OR, and the loop below prefixes every further term
          ' with " OR ".
          strBack = "PeriodId=" & drMembers(0)("PeriodId").ToString
        Else
          strBack = "Period='" & drMembers(0)("Period").ToString.Replace("'", "''") & "'"
        End If
        For i = 1 To drMembers.Length - 1
          If bGiveIds Then
            strBack &= " OR PeriodId=" & drMembers(i)("PeriodId").ToString
          Else
            strBack &= " OR Period='" & drMembers(i)("Period").ToString.Replace("'", "''") & "'"
          End If
        Next i
      End If
      Return strBack
    Catch excThis As Exception
      Call HandleErr("modMain/GetGroupSelect error: ", excThis)
      Return ""
    End Try
  End Function 'GetGroupSelect

  ''' <summary>
  ''' Keeps the first row for each distinct value of strField, in input order; e.g. Group values A,
  ''' A, B keep rows 1 and 3. A Nothing input returns Nothing, and an empty field name returns the
  ''' input array itself.
  ''' </summary>
  Public Function DistinctRows(ByRef dtrOrg As DataRow(), _
      ByVal strField As String) As DataRow()
    ' ========================================================
    '   Purpose:    get distinct rows from an array of rows
    '   Parameters:
    '     dtrOrg    - the original rows
    '     strField  - field to check for differences
    '   Returns:    a new array of rows
    ' ========================================================
    Dim i As Integer
    Dim drNew As DataRow()
    Dim intCount As Integer = 0
    Dim strTest As String = ""

    Try
      If dtrOrg Is Nothing Then Return Nothing
      If strField = "" Then Return dtrOrg
      ' Starts from an empty array and grows it by one element per kept row.
      ReDim drNew(-1)
      For i = 0 To dtrOrg.Length - 1
        ' Seen values are kept in strTest as a semicolon-separated list, maintained by
        ' AddSemiStack and tested with IsInSemiStack.
        If Not IsInSemiStack(strTest, dtrOrg(i).Item(strField).ToString(), ";") Then
          AddSemiStack(strTest, dtrOrg(i).Item(strField).ToString(), True, ";")
          ReDim Preserve drNew(intCount)
          drNew(intCount) = dtrOrg(i)
          intCount += 1
        End If
      Next i
      Return drNew
    Catch excThis As Exception
      Call HandleErr("modMain/DistinctRows error: ", excThis)
      Return Nothing
    End Try
  End Function 'DistinctRows

  ''' <summary>
  ''' Builds, for each division, a table with one column per distinct group plus a total column. Its
  ''' first row gives the number of period files per group; each further row is an output line with
  ''' the number of result files per group. The HTML is handed back through strHtml. Returns False
  ''' without touching strHtml when no results are loaded.
  ''' </summary>
  Public Function CorpulectDistribution(ByRef strHtml As String) As Boolean
    ' ========================================================
    '   Purpose:    Count corpulects for all division/group/output/params
    '   Parameters:
    '     strHtml   - will take the html result of this count
    ' ========================================================
    Dim j As Integer, k As Integer, a As Integer, i As Integer, m As Integer
    Dim intDivId As Integer, intOvId As Integer, intSum As Integer, intRowSum As Integer, intGroupSum As Integer
    Dim n As Integer
    Dim blnResults As Boolean = True
    Dim strOut As String, strPeriod As String
    Dim strFile As String = ""
    Dim strGroup As String = ""
    Dim strGroupSel As String = ""
    Dim drOut() As DataRow, drOvs() As DataRow, drResults() As DataRow, drDivisions() As DataRow
    Dim drGroups() As DataRow
    Dim objResults As New StringColl

    Try
      ' Make sure we have results
      If tdlResult Is Nothing Then
        blnResults = False
      ElseIf tdlResult.Tables("Out").Rows.Count = 0 OrElse tdlResult.Tables("Result").Rows.Count = 0 Then
        blnResults = False
      End If
      If Not blnResults Then Return False 'If not: return

      ' We first collect what we need to present
      ' Then: arrange and present
      strHtml = ""
      strFile = ""
      objResults.Add("<h3>Corpulect distribution</h3><p></p>", "")

      strGroup = ""
      ' An empty filter selects all divisions; they are processed in DivisionId order.
      drDivisions = DatasetVariables.tdlCrp.Tables("Division").Select("", "DivisionId ASC")
      For i = 0 To drDivisions.Length - 1
        intDivId = drDivisions(i)("DivisionId").ToString()
        objResults.Add("<h4>D[corp] Period Division: " & _
                       drDivisions(i)("Name").ToString() & "</h4>", "")
        objResults.Add("<table><tr><td><b>Description</b></td>", "")
        ' All distinct groups in this division
        drGroups = DistinctRows(DatasetVariables.tdlCrp.Tables("Member").Select("DivisionId=" & _
                intDivId, "Order ASC"), "Group")
        For k = 0 To drGroups.Count - 1
          strGroup = drGroups(k)("Group").ToString()
          objResults.Add("<td align='center'><b>" & strGroup & "</b></td>", "")
        Next k
        objResults.Add("<td><b>total</b></td></tr>", "")
        ' add a totals row
        objResults.Add("<tr><td>Number of files</td>", "")
        For k = 0 To drGroups.Count - 1
          strGroup = drGroups(k)("Group").ToString()
          'Get the files for this group
          objResults.Add("<td align='center'>" & tdlResult.Tables("PeriodFile").Select(GetGroupSelect(intDivId, strGroup, True)).Length & "</td>", "")
        Next
        ' The total column is the full PeriodFile row count, not the sum of the group columns.
        intGroupSum = tdlResult.Tables("PeriodFile").Rows.Count
        objResults.Add("<td align='center'>" & intGroupSum & "</td></tr></tr>", "")
        ' add a normal row
        ' Now go through all output files
        drOut = tdlResult.Tables("Out").Select("", "OutId ASC")
        For j = 0 To drOut.Length - 1
          intRowSum = 0
          strOut = drOut(j)("Descr").ToString
          objResults.Add("<tr><td>" & strOut & "</td>", "")
          ' Get all output for this file type
          For k = 0 To drGroups.Count - 1
            ' Progress over the groups of the current output row, e.g. group 2 of 4 gives 50
            ' percent.
            n = ((k + 1) * 100) \ drGroups.Count
            Call Status("Period group " & k + 1, n)
            intSum = 0
            intGroupSum = 0
            strFile = ""
            strGroup = drGroups(k)("Group").ToString()
            ' The name form of the filter is used here because Oview rows carry Period names.
            strGroupSel = GetGroupSelect(intDivId, strGroup, False)
            ' Restricts overview rows to this output line and to the periods of this group, both
            ' conditions combined with AND.
            drOvs = tdlResult.Tables("Oview").Select("Out='" & strOut.Replace("'", "''") & "' AND " & _
              "(" & strGroupSel & ")", GlobalVariables.strFromUntilOview)
            For a = 0 To drOvs.Length - 1
              With drOvs(a)
                intOvId = .Item("OviewId")
                strPeriod = .Item("Period").ToString
              End With
              drResults = tdlResult.Tables("Result").Select("OviewId=" & intOvId, "File ASC, forestId ASC")
              For m = 0 To drResults.Length - 1
                With drResults(m)
                  ' Counts a file each time the File-sorted results switch to a different name, so
                  ' a run of hits in one file counts once; e.g. files a, a, b give 2.
                  If strFile <> .Item("File").ToString() Then
                    strFile = .Item("File").ToString()
                    intSum += 1
                  End If
                  intGroupSum += 1
                End With
              Next m
            Next a
            objResults.Add("<td align='center'>" & intSum & "</td>", "")
            ' The row total is the sum of the per-group file counts just written.
            intRowSum += intSum
          Next k
          objResults.Add("<td align='center'>" & intRowSum & "</td></tr>", "")
        Next j 'j=each out file
        objResults.Add("</table></div><div>", "")
      Next i 'i=each division

      ' The collected fragments are joined only at the end, so strHtml stays empty if an error
      ' interrupts the build.
      strHtml = objResults.Text
      Return True

    Catch excThis As Exception
      Call HandleErr("modMain/CorpulectDistribution error: ", excThis)
      Return False
    End Try
  End Function 'CorpulectDistribution

  ''' <summary>
  ''' True only when tdlResult exists and both its Out and Result tables hold rows; a missing table
  ''' causes an exception that is reported and yields False.
  ''' </summary>
  Public Function DataLoaded() As Boolean
    ' ========================================================
    '   Purpose:    Check whether results have been loaded
    '   Parameters:
    ' ========================================================
    Dim blnResult As Boolean = True

    Try
      ' Make sure we have results
      If tdlResult Is Nothing Then
        blnResult = False
      ElseIf tdlResult.Tables("Out").Rows.Count = 0 OrElse tdlResult.Tables("Result").Rows.Count = 0 Then
        blnResult = False
      End If
      Return blnResult

    Catch excThis As Exception
      HandleErr("modMain/DataLoaded error: ", excThis)
      Return False
    End Try

  End Function

End Module 'modMain
