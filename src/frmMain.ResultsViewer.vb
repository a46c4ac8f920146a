Option Strict Off
Option Explicit On

' The results of a run and the reports made from them (Tools menu, the overview grids, the output
' view and the result, hierarchy and tree pages), and the file viewer tab.
Partial Public Class frmMain

    Private loc_strViewDir As String = ""       ' Input directory the viewer lists
    Private loc_strViewExt As String = ""       ' Extension of the files it lists

    ''' <summary>
    ''' Fills the page that is opened: the viewer with the project's corpus files, the hierarchy of
    ''' the construction lines (unless the project summary is shown there), and the tree of the
    ''' construction lines when it has not been made yet.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            If TabControl1.SelectedTab Is tpViewer Then
                ViewerShow()
            ElseIf TabControl1.SelectedTab Is tpHierView Then
                If Not bNoHierarchy AndAlso tdlCrp IsNot Nothing Then wbText.DocumentText = TreeHierarchy()
            ElseIf TabControl1.SelectedTab Is tpTreeView Then
                If tvTree.Nodes.Count = 0 AndAlso tdlCrp IsNot Nothing Then MakeTree(tvTree)
            End If
        Catch ex As Exception
            HandleErr("frmMain/TabControl1_SelectedIndexChanged error: ", ex)
        End Try
    End Sub

    ' The viewer lists the files of the project's input directory; it is made again for another one
    Private Sub ViewerShow()
        Dim strExt As String = strPrjSrcExt     ' Extension of the corpus files

        Try
            If strInputDir = "" OrElse Not IO.Directory.Exists(strInputDir) Then
                Status("The viewer needs an existing input directory of the project", -1)
                Exit Sub
            End If
            If strExt = "" Then strExt = strSrcExt
            If Not strExt.StartsWith(".") Then strExt = "." & strExt
            If ViewerIsInit() AndAlso loc_strViewDir = strInputDir AndAlso loc_strViewExt = strExt Then Exit Sub
            loc_strViewDir = strInputDir
            loc_strViewExt = strExt
            ViewerInit(Me, strInputDir, strExt)
        Catch ex As Exception
            HandleErr("frmMain/ViewerShow error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the file chosen in the viewer's list (once ViewerInit has bound the list).
    ''' </summary>
    Private Sub lboViewFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lboViewFile.SelectedIndexChanged
        Try
            If lboViewFile.DataSource IsNot Nothing Then ViewFileSelectionChanged()
        Catch ex As Exception
            HandleErr("frmMain/lboViewFile_SelectedIndexChanged error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only the viewer's files whose name holds the text typed.
    ''' </summary>
    Private Sub tbViewFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbViewFile.TextChanged
        Try
            If ViewerIsInit() Then ViewFileTextChanged()
        Catch ex As Exception
            HandleErr("frmMain/tbViewFile_TextChanged error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Load: loads a results file chosen by the user and shows its overview.
    ''' </summary>
    Private Sub mnuToolsLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsLoad.Click
        Try
            If LoadResults("") Then ShowResOview()
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsLoad_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Results: loads the project's own results file and shows its overview, and the
    ''' report of the run beside it on the results page.
    ''' </summary>
    Private Sub mnuToolsResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsResults.Click
        Dim strFile As String = ""  ' The results file
        Dim strHtml As String       ' The report of its run

        Try
            If Not LoadCurrentResults(strFile) Then Exit Sub
            ShowResOview()
            strHtml = IO.Path.ChangeExtension(strFile, ".html")
            If IO.File.Exists(strHtml) Then
                wbResults.Navigate("file://" & strHtml)
                SetTab(tpResults)
            End If
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsResults_Click error: ", ex)
        End Try
    End Sub

    ' The overview grids show the results now loaded; the types of their distribution are read anew
    Private Sub ShowResOview()
        Try
            colRuDistriType = Nothing
            InitResOviewEditor()
            InitResOviewCatEditor()
            SetTab(tpOutMon)
            TabControl3.SelectedTab = tpMonOview
        Catch ex As Exception
            HandleErr("frmMain/ShowResOview error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The subcategory grid shows the subcategories of the overview line selected.
    ''' </summary>
    Private Sub dgvMonOview_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvMonOview.SelectionChanged
        Dim drvThis As DataRowView  ' The selected overview line

        Try
            If objOviewCatEd Is Nothing OrElse dgvMonOview.CurrentRow Is Nothing Then Exit Sub
            drvThis = TryCast(dgvMonOview.CurrentRow.DataBoundItem, DataRowView)
            If drvThis Is Nothing OrElse IsDBNull(drvThis.Item("OviewId")) Then Exit Sub
            objOviewCatEd.Filter = "OviewId=" & drvThis.Item("OviewId")
        Catch ex As Exception
            HandleErr("frmMain/dgvMonOview_SelectionChanged error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows on the results page where the hits of the selected construction line are.
    ''' </summary>
    Private Sub cmdOutLocations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutLocations.Click
        Dim intOutId As Integer = SelectedOutId()   ' The output line of the selected line

        Try
            If intOutId > 0 AndAlso ShowOutLocations(intOutId) Then SetTab(tpResults)
        Catch ex As Exception
            HandleErr("frmMain/cmdOutLocations_Click error: ", ex)
        End Try
    End Sub

    ' The output line (OutId) of the construction line selected: a run numbers its output lines
    ' from 1 over the lines that have an Output name. 0 when no line is selected or the line has
    ' no output; the status line says so.
    Private Function SelectedOutId() As Integer
        Dim arQC() As DataRow       ' The lines with an output up to the selected one

        Try
            If objQCed Is Nothing OrElse objQCed.SelectedId() < 0 Then
                Status("First select a line in the Query constructor", -1)
                Return 0
            End If
            arQC = tdlCrp.Tables("QC").Select("QCid<=" & objQCed.SelectedId() & " AND Output<>''", "QCid ASC")
            If arQC.Length = 0 OrElse CInt(arQC(arQC.Length - 1).Item("QCid")) <> objQCed.SelectedId() Then
                Status("Line " & objQCed.SelectedId() & " has no output", -1)
                Return 0
            End If
            Return arQC.Length
        Catch ex As Exception
            HandleErr("frmMain/SelectedOutId error: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Shows an output file chosen by the user.
    ''' </summary>
    Private Sub cmdOutFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutFile.Click
        Dim strFile As String = tbOutFileName.Text  ' The file chosen

        Try
            If GetFileName(OpenFileDialog1, strOutputDir, strFile, "Output files (*.psd;*.out)|*.psd;*.out") Then ShowOutFile(strFile)
        Catch ex As Exception
            HandleErr("frmMain/cmdOutFile_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the output file of the selected construction line: the one the run collects for the
    ''' line, or else the file of its Output name.
    ''' </summary>
    Private Sub cmdOutOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutOpen.Click
        Dim intLine As Integer      ' Position of the line (1 = first)
        Dim dtrQC() As DataRow      ' The lines
        Dim strFile As String       ' Its output file

        Try
            If objQCed Is Nothing OrElse objQCed.SelectedId() < 0 Then
                Status("First select a line in the Query constructor", -1)
                Exit Sub
            End If
            dtrQC = tdlCrp.Tables("QC").Select("", "QCid ASC")
            For intLine = 1 To dtrQC.Length
                If CInt(dtrQC(intLine - 1).Item("QCid")) = objQCed.SelectedId() Then Exit For
            Next
            If intLine > dtrQC.Length Then Exit Sub
            strFile = strOutputDir & "\" & GetTableSetting(tdlCrp, "Name", "") & "-QC" & intLine & "_out.psd"
            If Not IO.File.Exists(strFile) Then
                strFile = strOutputDir & "\" & dtrQC(intLine - 1).Item("Output").ToString & "." & strOutExt
            End If
            If IO.File.Exists(strFile) Then
                ShowOutFile(strFile)
            Else
                Status("Line " & intLine & " has no output file (yet): " & strFile, -1)
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdOutOpen_Click error: ", ex)
        End Try
    End Sub

    ' Show the text of output file strFile on the output page
    Private Sub ShowOutFile(ByVal strFile As String)
        Try
            tbOutFileName.Text = strFile
            tbOutput.Text = IO.File.ReadAllText(strFile)
            SetTab(tpOutView)
        Catch ex As Exception
            HandleErr("frmMain/ShowOutFile error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the results database of the selected construction line: a results file (as
    ''' CrpResult.xsd.txt) with the project's general information, the periods and divisions, and
    ''' the line's output with its overview lines and hits.
    ''' </summary>
    Private Sub cmdOutCreateDb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutCreateDb.Click
        Dim strFile As String = ""  ' The database file
        Dim intOutId As Integer = SelectedOutId()   ' The output line of the selected line

        Try
            If intOutId <= 0 Then Exit Sub
            If Not DataLoaded() AndAlso Not LoadResults("There are no results available. Would you like to load them?") Then Exit Sub
            If Not InitOutDb() Then Exit Sub
            If CopyOutToDb(intOutId, strFile) Then
                LogOutput("Results database made: " & strFile, False)
                Status("Results database saved in: " & strFile, -1)
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdOutCreateDb_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the results of output line intOutId from tdlResult into the database tdlDbase and
    ''' writes it as DstDir\ProjectName_Output_Dbase.xml (strFile).
    ''' </summary>
    Function CopyOutToDb(ByVal intOutId As Integer, ByRef strFile As String) As Boolean
        Dim dtrOut() As DataRow     ' The output line
        Dim dtrNew As DataRow = Nothing ' A copied row

        Try
            dtrOut = tdlResult.Tables("Out").Select("OutId=" & intOutId)
            If dtrOut.Length = 0 Then
                Status("The results hold no output line " & intOutId, -1)
                Return False
            End If
            ' The list rows, then the periods and divisions with their files and members
            For Each strList As String In New String() {"PeriodList", "OutList", "OviewList", "CatList", "CatOutList"}
                CreateListRow(tdlDbase, strList)
            Next
            If Not CopyDataRows(tdlResult, tdlDbase, "Period", "PeriodList", "") Then Return False
            If Not CopyDataRows(tdlResult, tdlDbase, "PeriodFile", "Period", "PeriodId") Then Return False
            If Not CopyDataRows(tdlResult, tdlDbase, "Division", "PeriodList", "") Then Return False
            If Not CopyDataRows(tdlResult, tdlDbase, "Member", "Division", "DivisionId") Then Return False
            ' The output line, its overview lines with their hits, and its subcategories
            If Not CopyOneDatarow(tdlResult, tdlDbase, "Out", "OutId", intOutId, "OutList", "", 0, dtrNew) Then Return False
            For Each dtrOview As DataRow In tdlResult.Tables("Oview").Select("Out='" & dtrOut(0).Item("Descr").ToString.Replace("'", "''") & "'")
                If Not CopyOneDatarow(tdlResult, tdlDbase, "Oview", "OviewId", dtrOview.Item("OviewId"), "OviewList", "", 0, dtrNew) Then Return False
                For Each dtrRes As DataRow In dtrOview.GetChildRows("Oview_Result")
                    If Not CopyOneDatarow(tdlResult, tdlDbase, "Result", "ResId", dtrRes.Item("ResId"), "Oview", "OviewId", dtrOview.Item("OviewId"), dtrNew) Then Return False
                Next
                For Each dtrCat As DataRow In tdlResult.Tables("Cat").Select("OviewId=" & dtrOview.Item("OviewId"))
                    If Not CopyOneDatarow(tdlResult, tdlDbase, "Cat", "CatId", dtrCat.Item("CatId"), "CatList", "", 0, dtrNew) Then Return False
                Next
            Next
            For Each dtrCat As DataRow In tdlResult.Tables("CatOut").Select("QCline=" & intOutId)
                If Not CopyOneDatarow(tdlResult, tdlDbase, "CatOut", "CatOutId", dtrCat.Item("CatOutId"), "CatOutList", "", 0, dtrNew) Then Return False
            Next
            strFile = strOutputDir & "\" & tdlDbase.Tables("General").Rows(0).Item("ProjectName").ToString & "_" & _
                      dtrOut(0).Item("Descr").ToString & "_Dbase.xml"
            tdlDbase.WriteXml(strFile)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/CopyOutToDb error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' View > Update tree: makes the tree of the construction lines again and shows it.
    ''' </summary>
    Private Sub mnuViewUpdTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewUpdTree.Click
        Try
            If tdlCrp Is Nothing Then Exit Sub
            MakeTree(tvTree)
            SetTab(tpTreeView)
        Catch ex As Exception
            HandleErr("frmMain/mnuViewUpdTree_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' View > Expand: opens every branch of the tree.
    ''' </summary>
    Private Sub mnuViewExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewExpand.Click
        Try
            tvTree.ExpandAll()
        Catch ex As Exception
            HandleErr("frmMain/mnuViewExpand_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' View > Back: the results page shown before.
    ''' </summary>
    Private Sub mnuViewResBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewResBack.Click
        Try
            wbResults.GoBack()
        Catch ex As Exception
            HandleErr("frmMain/mnuViewResBack_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' View > Forward: the results page shown after this one.
    ''' </summary>
    Private Sub mnuViewResForw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewResForw.Click
        Try
            wbResults.GoForward()
        Catch ex As Exception
            HandleErr("frmMain/mnuViewResForw_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Statistics: the corpulect numbers per period division and group.
    ''' </summary>
    Private Sub mnuToolsStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsStat.Click
        Dim strHtml As String = ""  ' The report

        Try
            If ReportReady() AndAlso CorpulectNumbers(strHtml) Then ShowReport(strHtml, "Numbers", "Corpulect numbers")
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsStat_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Cgn: the corpulect distribution (files with hits per group).
    ''' </summary>
    Private Sub mnuToolsCgn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsCgn.Click
        Dim strHtml As String = ""  ' The report

        Try
            If ReportReady() AndAlso CorpulectDistribution(strHtml) Then ShowReport(strHtml, "Distribution", "Corpulect distribution")
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsCgn_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Confusion: the confusion scores per period division and group.
    ''' </summary>
    Private Sub mnuToolsConfusion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsConfusion.Click
        Dim strHtml As String = ""  ' The report

        Try
            If ReportReady() AndAlso ConfusionNumbers(strHtml) Then ShowReport(strHtml, "Confusion", "Confusion scores")
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsConfusion_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Fisher: the significance of the subcategories between consecutive groups (two-tailed
    ''' Fisher test).
    ''' </summary>
    Private Sub mnuToolsFisher_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsFisher.Click
        Dim strHtml As String = ""  ' The report

        Try
            If ReportReady() AndAlso SubCatSignificance(strHtml) Then ShowReport(strHtml, "Significance", "Subcategory significance")
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsFisher_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Distribution: the distribution of the counted types over the groups of the division,
    ''' scale and step chosen in frmDistri.
    ''' </summary>
    Private Sub mnuToolsDistribution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsDistribution.Click
        Dim arPerDiv() As String    ' The period divisions of the results

        Try
            If Not ReportReady() Then Exit Sub
            arPerDiv = ResDivisions()
            If arPerDiv.Length = 0 Then
                Status("The results have no period division", -1)
                Exit Sub
            End If
            frmDistri.Init(arPerDiv)
            If frmDistri.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            DistriReport(frmDistri.PerDiv, frmDistri.Dtype, frmDistri.Dstep)
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsDistribution_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the distribution report of division strPerDiv with scale strType ("lin" or "log") and
    ''' step intStep, and shows it. A step that never passes the highest number is refused.
    ''' </summary>
    Function DistriReport(ByVal strPerDiv As String, ByVal strType As String, ByVal intStep As Integer) As Boolean
        Dim strResFile As String = strCurrentResFile    ' The results file
        Dim strHtmlFile As String = ""                  ' The report

        Try
            If (strType = "lin" AndAlso intStep < 1) OrElse (strType = "log" AndAlso intStep < 2) Then
                Status("A " & strType & " distribution needs a step of at least " & IIf(strType = "lin", 1, 2), -1)
                Return False
            End If
            If strResFile = "" Then strResFile = strOutputDir & "\" & GetTableSetting(tdlCrp, "Name", "") & "-results.xml"
            If Not RuDistriResults(strPerDiv, strType, intStep, strResFile, strHtmlFile) Then
                Status("There is no distribution in these results", -1)
                Return False
            End If
            wbResults.Navigate("file://" & strHtmlFile)
            SetTab(tpResults)
            Status("Distribution saved in: " & strHtmlFile, -1)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/DistriReport error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tools > Lexicon: the lexicon of the construction line and division chosen in frmLex.
    ''' </summary>
    Private Sub mnuToolsLexicon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsLexicon.Click
        Dim arQid() As String       ' The construction lines
        Dim arPerDiv() As String    ' The period divisions of the results
        Dim dtrQC() As DataRow      ' The lines
        Dim strHtml As String = ""  ' The report
        Dim intI As Integer         ' Counter

        Try
            If Not ReportReady() Then Exit Sub
            dtrQC = tdlCrp.Tables("QC").Select("", "QCid ASC")
            arPerDiv = ResDivisions()
            If dtrQC.Length = 0 OrElse arPerDiv.Length = 0 Then
                Status("The lexicon needs construction lines and a period division", -1)
                Exit Sub
            End If
            ReDim arQid(dtrQC.Length - 1)
            For intI = 0 To dtrQC.Length - 1
                arQid(intI) = dtrQC(intI).Item("QCid").ToString & " " & dtrQC(intI).Item("Query").ToString & " " & dtrQC(intI).Item("Result").ToString
            Next
            frmLex.Init(arQid, arPerDiv)
            If frmLex.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If LexiconHtml(frmLex.QCline, frmLex.PerDiv, strHtml) Then ShowReport(strHtml, "Lexicon", "Lexicon")
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsLexicon_Click error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The lexicon of the run (its Lex rows) as an HTML table: each word and part of speech with
    ''' its frequency per group of division strPerDiv (per period when it is ""), and the total.
    ''' intQCline is the position of the construction line whose lexicon is shown; -1 is all lines.
    ''' </summary>
    Function LexiconHtml(ByVal intQCline As Integer, ByVal strPerDiv As String, ByRef strHtml As String) As Boolean
        Dim colHtml As New StringColl           ' The report
        Dim lstCol As New List(Of String)       ' The columns: groups or periods
        Dim dicPeriod As New Dictionary(Of String, String)  ' Column of each period
        Dim dicFreq As New Dictionary(Of String, Integer)   ' Frequency per word, pos and column
        Dim lstWord As New List(Of String)      ' The words with their pos, in order
        Dim dtrDiv() As DataRow                 ' The division
        Dim strKey As String                    ' Word and pos
        Dim strCol As String                    ' Column of a row
        Dim intTotal As Integer                 ' Total of a word
        Dim intFreq As Integer                  ' Its frequency in a column

        Try
            ' The columns
            If strPerDiv = "" Then
                For Each dtrThis As DataRow In tdlResult.Tables("Period").Select("", "From ASC")
                    lstCol.Add(dtrThis.Item("Name").ToString)
                    dicPeriod(dtrThis.Item("Name").ToString) = dtrThis.Item("Name").ToString
                Next
            Else
                dtrDiv = tdlResult.Tables("Division").Select("Name='" & strPerDiv.Replace("'", "''") & "'")
                If dtrDiv.Length = 0 Then Return False
                For Each dtrThis As DataRow In dtrDiv(0).GetChildRows("Division_Member").OrderBy(Function(r) r.Item("Order"))
                    If Not lstCol.Contains(dtrThis.Item("Group").ToString) Then lstCol.Add(dtrThis.Item("Group").ToString)
                    dicPeriod(dtrThis.Item("Period").ToString) = dtrThis.Item("Group").ToString
                Next
            End If
            ' Sum the frequencies
            For Each dtrThis As DataRow In tdlResult.Tables("Lex").Select(IIf(intQCline > 0, "QCline=" & intQCline, ""), "Word ASC, Pos ASC")
                If Not dicPeriod.TryGetValue(dtrThis.Item("Period").ToString, strCol) Then Continue For
                strKey = dtrThis.Item("Word").ToString & vbTab & dtrThis.Item("Pos").ToString
                If Not lstWord.Contains(strKey) Then lstWord.Add(strKey)
                strKey &= vbTab & strCol
                dicFreq(strKey) = If(dicFreq.ContainsKey(strKey), dicFreq(strKey), 0) + CInt(dtrThis.Item("Freq"))
            Next
            ' The table
            colHtml.Add("<h3>Lexicon of " & IIf(intQCline > 0, "QC line " & intQCline, "all QC lines") & "</h3><p>" & _
                        IIf(strPerDiv = "", "Periods", "Period division: " & HtmlText(strPerDiv)) & "</p>", "")
            colHtml.Add("<table><tr><td><b>Word</b></td><td><b>POS</b></td>", "")
            For Each strCol In lstCol
                colHtml.Add("<td align='center'><b>" & HtmlText(strCol) & "</b></td>", "")
            Next
            colHtml.Add("<td><b>total</b></td></tr>", "")
            For Each strKey In lstWord
                colHtml.Add("<tr><td>" & HtmlText(Split(strKey, vbTab)(0)) & "</td><td>" & HtmlText(Split(strKey, vbTab)(1)) & "</td>", "")
                intTotal = 0
                For Each strCol In lstCol
                    intFreq = If(dicFreq.ContainsKey(strKey & vbTab & strCol), dicFreq(strKey & vbTab & strCol), 0)
                    intTotal += intFreq
                    colHtml.Add("<td align='center'>" & intFreq & "</td>", "")
                Next
                colHtml.Add("<td align='center'>" & intTotal & "</td></tr>", "")
            Next
            colHtml.Add("</table>", "")
            strHtml = colHtml.Text
            Return True
        Catch ex As Exception
            HandleErr("frmMain/LexiconHtml error: ", ex)
            Return False
        End Try
    End Function

    ' The names of the period divisions of the loaded results
    Private Function ResDivisions() As String()
        Try
            Return tdlResult.Tables("Division").Select("", "DivisionId ASC").Select(Function(r) r.Item("Name").ToString).ToArray
        Catch ex As Exception
            HandleErr("frmMain/ResDivisions error: ", ex)
            Return New String() {}
        End Try
    End Function

    ' True when a project is open and results are loaded (the user is offered to load them)
    Private Function ReportReady() As Boolean
        Try
            If tdlCrp Is Nothing Then
                Status("First open a project", -1)
                Return False
            End If
            If strOutputDir = "" OrElse Not IO.Directory.Exists(strOutputDir) Then
                Status("First set an existing output directory for the project", -1)
                Return False
            End If
            If DataLoaded() Then Return True
            If Not LoadResults("There are no results available. Would you like to load them?") Then Return False
            ShowResOview()
            Return DataLoaded()
        Catch ex As Exception
            HandleErr("frmMain/ReportReady error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes report strHtml as DstDir\ProjectName_strName.html and shows it on the results page.
    ''' </summary>
    Function ShowReport(ByVal strHtml As String, ByVal strName As String, ByVal strTitle As String) As Boolean
        Dim strFile As String       ' The report file

        Try
            strFile = strOutputDir & "\" & GetTableSetting(tdlCrp, "Name", "") & "_" & strName & ".html"
            IO.File.WriteAllText(strFile, "<html><head><meta charset='utf-8'><title>" & HtmlText(strTitle) & "</title></head><body><div>" & _
                                 strHtml & "</div></body></html>", System.Text.Encoding.UTF8)
            wbResults.Navigate("file://" & strFile)
            SetTab(tpResults)
            Status(strTitle & " saved in: " & strFile, -1)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/ShowReport error: ", ex)
            Return False
        End Try
    End Function
End Class
