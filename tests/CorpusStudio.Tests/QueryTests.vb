Imports System.Reflection
Imports CorpusStudio

''' <summary>
''' The queries, definitions and query constructor of the main form: their menus, fields and the
''' editor commands, on a project made in the test.
''' </summary>
Public Class QueryTests
  Implements IDisposable

  ''' <summary>
  ''' A directory of its own per instance, deleted by Dispose.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "qt_" & Guid.NewGuid.ToString("N"))
  Private ReadOnly objGuard As New ErrorDialogGuard
  Private ReadOnly frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain

  ' A new project of a CorpusSearch type, with its editors as File > New makes them
  Public Sub New()
    Directory.CreateDirectory(strDir)
    tdlSettings = Nothing
    intProjType = 1
    strQueryDir = ""
    tdlCrp = Nothing
    Assert.True(CreateDataSet(strSchemaFile, tdlCrp))
    ' The editors are built on the new dataset. The project is then marked unchanged, so a test
    ' can take the " *" in the title as a sign that an edit was stored.
    ShowProject()
    frmThis.SetDirty(False)
  End Sub

  ' The editors made on tdlCrp, as File > New and Open do
  Private Sub ShowProject()
    ' InitEditors is private and so is called through reflection; it also shows a project read
    ' back from a file.
    Assert.True(GetType(frmMain).GetMethod("InitEditors", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {False}))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    Directory.Delete(strDir, True)
  End Sub

  ' The project written and read again, as File > Save and Open do
  Private Function SavedAndOpened() As DataSet
    ' Each call writes the same p.crpx. The dataset read back through the schema is a new one, and
    ' tdlCrp is left as it was, so a test can check what a save keeps without changing the project
    ' shown.
    Dim strFile As String = Path.Combine(strDir, "p.crpx")
    Dim tdlBack As DataSet = Nothing
    tdlCrp.WriteXml(strFile)
    Assert.True(ReadDataset(strSchemaFile, strFile, tdlBack))
    Return tdlBack
  End Function

  ' The editor of the query constructor
  Private Function QcEditor() As DgvHandle
    ' objQCed is a private field; CType throws if it holds another type.
    Return CType(GetType(frmMain).GetField("objQCed", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmThis), DgvHandle)
  End Function

  ' The line selected in the query constructor
  Private Function QcSelected() As Integer
    Return QcEditor().SelectedId()
  End Function

  ' The user selects line intId of the query constructor
  Private Sub QcSelect(intId As Integer)
    ' SelectDgvId reports whether the line was found, so selecting a line that does not exist
    ' fails the test.
    Assert.True(QcEditor().SelectDgvId(intId))
  End Sub

  ''' <summary>
  ''' The form title ends in "*" while the project has unsaved changes.
  ''' </summary>
  Private Function Dirty() As Boolean
    Return frmThis.Text.EndsWith("*")
  End Function

  <Fact>
  Public Sub QueryMadeTypedAndMovedUp()
    ' The arguments are: new query or not, name, node, ignore pattern, definition name and three
    ' flags. A second query named obj is refused.
    Assert.True(frmThis.QuerySet(True, "subj", "IP*", "\**", "", True, False, False))
    Assert.True(frmThis.QuerySet(True, "obj", "IP-MAT*", "", "", False, True, False))
    Assert.False(frmThis.QuerySet(True, "obj", "IP*", "", "", False, False, False))
    ' The text that the query program reads
    Assert.Contains("node: IP-MAT*", frmThis.scQtext.Text)
    ' scQtext holds the query made last, obj; its seventh argument True gives "print_indices: t",
    ' and its node gives the query line.
    Assert.Contains("print_indices: t", frmThis.scQtext.Text)
    Assert.Contains("query: (IP-MAT* exists)", frmThis.scQtext.Text)
    frmThis.SetDirty(False)
    ' Both edits are written into the query row, and either one marks the project changed.
    frmThis.scQtext.Text &= "/* checked */"
    frmThis.tbQgoal.Text = "Objects"
    Assert.True(Dirty())
    ' Up moves the selected query before the other
    frmThis.mnuQueryUp.PerformClick()
    ' obj, made second, is now first and still selected; moving it up once more returns False.
    Assert.Equal("obj", frmThis.tbQname.Text)
    Assert.False(frmThis.EdMove(frmThis.objQed, "Query", "QueryId", "QueryId", "", -1))
    Dim tdlBack As DataSet = SavedAndOpened()
    ' Sorted by QueryId, obj comes first, so the move is stored in the ids. Its goal, edited text
    ' and Changed value survive the save, and subj keeps its ignore line.
    Dim arQuery() As DataRow = tdlBack.Tables("Query").Select("", "QueryId ASC")
    Assert.Equal("obj", arQuery(0).Item("Name"))
    Assert.Equal("Objects", arQuery(0).Item("Goal"))
    Assert.EndsWith("/* checked */", arQuery(0).Item("Text").ToString)
    Assert.False(IsDBNull(arQuery(0).Item("Changed")))
    Assert.Contains("add_to_ignore: \**", arQuery(1).Item("Text").ToString)
    ' Opened again, the editors show it in that order
    tdlCrp = tdlBack
    ' Editors rebuilt on the read-back dataset show the first query, obj.
    ShowProject()
    Assert.Equal("obj", frmThis.tbQname.Text)
    Assert.Equal("Objects", frmThis.tbQgoal.Text)
  End Sub

  <Fact>
  Public Sub QueryWithoutANameIsRefusedWithThatReason()
    ' A different status is set first, so "no name" can only come from the refusal. A name of one
    ' space counts as no name, both for a new query and for a change to q1, which keeps its name
    ' and stays the only row.
    Status("Project has been opened")
    Assert.False(frmThis.QuerySet(True, " ", "IP*", "", "", False, False, False))
    Assert.Contains("no name", frmThis.ToolStripStatusLabel1.Text)
    Assert.True(frmThis.QuerySet(True, "q1", "IP*", "", "", False, False, False))
    Status("Settings saved")
    Assert.False(frmThis.QuerySet(False, "", "IP*", "", "", False, False, False))
    Assert.Contains("no name", frmThis.ToolStripStatusLabel1.Text)
    Assert.Equal("q1", frmThis.tbQname.Text)
    Assert.Equal(1, tdlCrp.Tables("Query").Rows.Count)
  End Sub

  <Fact>
  Public Sub NewCorpusSearchQueryAfterTheSettingsWereApplied()
    ' Tools > Settings puts a sentence in the default query of a CorpusSearch type, and Apply keeps it
    Assert.True(ReadSettingsXML(BinFile("CorpusStudioSettings.xml.txt")))
    ' The sentence that Tools > Settings puts in the default query of type 1. The new query's text
    ' is still built from its node, without that sentence.
    tdlSettings.Tables("ProjectType").Select("ProjectTypeID=1")(0).Item("DefaultQuery") = "(You cannot define a default text for a CorpusSearch engine project)"
    Assert.True(frmThis.QuerySet(True, "after", "IP*", "", "", False, False, False))
    Assert.Contains("query: (IP* exists)", frmThis.scQtext.Text)
    Assert.DoesNotContain("You cannot", frmThis.scQtext.Text)
  End Sub

  <Fact>
  Public Sub ChangedQueryKeepsTheOptionsNotChangedInTheDialog()
    ' The timer ticks on the UI thread while the modal dialog runs. It stops at the first dialog
    ' found, so the answer is given once: only a new name, then OK.
    Dim tmrUser As New Windows.Forms.Timer With {.Interval = 600}
    frmThis.DefNew("all")
    frmThis.DefNew("lex")
    ' Definitions all and lex are made first, so the query can name lex in its define line.
    Assert.True(frmThis.QuerySet(True, "psq1", "IP-MAT*", "CODE", "lex", False, False, False))
    ' The user gives the query only a new name in the dialog of Query > Change
    AddHandler tmrUser.Tick, Sub()
                               For Each frmQ As frmQname In Windows.Forms.Application.OpenForms.OfType(Of frmQname)().ToArray()
                                 tmrUser.Stop()
                                 frmQ.tbName.Text = "psq2"
                                 frmQ.cmdOk.PerformClick()
                               Next
                             End Sub
    tmrUser.Start()
    ' QueryAsk(False) opens the change dialog for the selected query. Its node, ignore CODE,
    ' "print_indices: f" and "define: lex" all survive a change of name only.
    Assert.True(GetType(frmMain).GetMethod("QueryAsk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {False}))
    Assert.Equal("psq2", frmThis.tbQname.Text)
    Assert.Contains("node: IP-MAT*", frmThis.scQtext.Text)
    Assert.Contains("add_to_ignore: CODE", frmThis.scQtext.Text)
    Assert.Contains("print_indices: f", frmThis.scQtext.Text)
    Assert.Contains("define: lex", frmThis.scQtext.Text)
  End Sub

  <Fact>
  Public Sub ConstructorLineTakesAnEarlierOutput()
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    frmThis.mnuQCadd.PerformClick()
    frmThis.mnuQCadd.PerformClick()
    Assert.Equal(2, QcSelected())
    ' The second line can only read the source or line 1
    Assert.Equal(New Object() {"Source", "1/out", "1/cmp"}, frmThis.cboQcInput.Items.Cast(Of Object).ToArray())
    frmThis.SetDirty(False)
    ' Index 1 is 1/out. The Cmp box is stored as the text "True", and the line takes the selected
    ' query, subj.
    frmThis.cboQcInput.SelectedIndex = 1
    frmThis.chbQcCmp.Checked = True
    Assert.True(Dirty())
    Dim tdlBack As DataSet = SavedAndOpened()
    Assert.Equal("1/out", tdlBack.Tables("QC").Select("QCid=2")(0).Item("Input"))
    Assert.Equal("True", tdlBack.Tables("QC").Select("QCid=2")(0).Item("Cmp"))
    Assert.Equal("subj", tdlBack.Tables("QC").Select("QCid=2")(0).Item("Query"))
    Dim strMsg As String = ""
    ' VerifyQC gives back its message in strMsg, which the assert shows if it fails.
    Assert.True(frmThis.VerifyQC(strMsg), strMsg)
  End Sub

  <Fact>
  Public Sub MovedLineKeepsItsInputsAndVerifyFlagsTheOrder()
    Dim strMsg As String = ""
    Dim tblQC As DataTable = tdlCrp.Tables("QC")
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    frmThis.mnuQCadd.PerformClick()
    frmThis.mnuQCadd.PerformClick()
    frmThis.cboQcInput.SelectedIndex = frmThis.cboQcInput.FindStringExact("1/out")
    frmThis.mnuQCadd.PerformClick()
    frmThis.cboQcInput.SelectedIndex = frmThis.cboQcInput.FindStringExact("2/cmp")
    frmThis.mnuQCadd.PerformClick()
    ' Line 4 with a feature, moved up: lines 3 and 4 change places, inputs and features follow
    Assert.True(frmThis.DbFeatAdd())
    frmThis.tbDbFeatName.Text = "Subject"
    frmThis.mnuQCup.PerformClick()
    Assert.Equal(3, QcSelected())
    Assert.Equal("2/cmp", tblQC.Select("QCid=4")(0).Item("Input"))
    Assert.Equal(3, tdlCrp.Tables("DbFeat").Select("Name='Subject'")(0).Item("QCid"))
    Assert.Equal("Subject", frmThis.tbDbFeatName.Text)
    Assert.True(frmThis.VerifyQC(strMsg), strMsg)
    ' Line 2 (input from line 1) up: it now reads line 2, which comes after it, and VerifyQC tells
    QcSelect(2)
    frmThis.mnuQCup.PerformClick()
    Assert.Equal("2/out", tblQC.Select("QCid=1")(0).Item("Input"))
    Assert.Equal("Source", tblQC.Select("QCid=2")(0).Item("Input"))
    Assert.Equal("1/cmp", tblQC.Select("QCid=4")(0).Item("Input"))
    Assert.False(frmThis.VerifyQC(strMsg))
    Assert.Contains("Line 1 takes its input from line 2", strMsg)
    ' Up at the top changes nothing
    Assert.Equal(1, QcSelected())
    ' The moved line stays selected at 1, so another Up returns False and changes no input or
    ' count.
    Assert.False(frmThis.QcMove(-1))
    Assert.Equal("2/out", tblQC.Select("QCid=1")(0).Item("Input"))
    Assert.Equal(4, tblQC.Select("").Length)
  End Sub

  <Fact>
  Public Sub RemovedLineLeavesNoGapAndEmptiesItsReaders()
    Dim strMsg As String = ""
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    ' Three lines are made, each after the first reading the out of the line before it.
    For i As Integer = 1 To 3
      frmThis.mnuQCadd.PerformClick()
      If i > 1 Then frmThis.cboQcInput.SelectedIndex = frmThis.cboQcInput.FindStringExact((i - 1) & "/out")
    Next
    QcSelect(1)
    Assert.True(frmThis.QcRemove())
    Dim tblQC As DataTable = tdlCrp.Tables("QC")
    Assert.Equal("1,2", String.Join(",", tblQC.Select("", "QCid ASC").Select(Function(r) r.Item("QCid").ToString)))
    Assert.Equal("", tblQC.Select("QCid=1")(0).Item("Input"))
    Assert.Equal("1/out", tblQC.Select("QCid=2")(0).Item("Input"))
    Assert.False(frmThis.VerifyQC(strMsg))
    Assert.Contains("Line 1 has an input that is not understood", strMsg)
  End Sub

  <Fact>
  Public Sub SnippetGoesOnAFreeLineAtTheCaret()
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    ' The query tab is selected, and the snippet commands below then write into scQtext.
    frmThis.TabControl1.SelectedTab = frmThis.tpQuery
    ' In the middle of a line: a new line after it
    frmThis.scQtext.Text = "abc" & vbLf & "defgh"
    ' With the caret at 1, inside "abc", the snippet gets a line of its own after that line
    ' instead of splitting it. vbCr is removed in the comparison, so CrLf and Lf line ends compare
    ' alike.
    frmThis.scQtext.Selection.Start = 1
    frmThis.mnuEditXqVarDecl.PerformClick()
    Assert.Equal("abc" & vbLf & "declare variable $this as xs:string := """";" & vbLf & "defgh", frmThis.scQtext.Text.Replace(vbCr, ""))
    ' At the start of the text, and in an empty text
    frmThis.scQtext.Text = "xyz"
    ' At position 0 the snippet still goes after the line, not before it. In an empty text it
    ' becomes the whole text, without a line break.
    frmThis.scQtext.Selection.Start = 0
    frmThis.mnuEditXqSomeSat.PerformClick()
    Assert.Equal("xyz" & vbLf & "   some $var in $xpath satisfies ()", frmThis.scQtext.Text.Replace(vbCr, ""))
    frmThis.scQtext.Text = ""
    frmThis.mnuEditXqSomeSat.PerformClick()
    Assert.Equal("   some $var in $xpath satisfies ()", frmThis.scQtext.Text)
    ' On an empty line between two others: there
    frmThis.scQtext.Text = "a" & vbLf & vbLf & "b"
    ' Position 2 is the empty middle line, so the snippet fills that line and no line is added.
    frmThis.scQtext.Selection.Start = 2
    frmThis.mnuEditXqSomeSat.PerformClick()
    Assert.Equal("a" & vbLf & "   some $var in $xpath satisfies ()" & vbLf & "b", frmThis.scQtext.Text.Replace(vbCr, ""))
    ' The query keeps it
    Assert.Equal(frmThis.scQtext.Text, tdlCrp.Tables("Query").Select("")(0).Item("Text"))
  End Sub

  <Fact>
  Public Sub DefinitionMadeAndItsTextStored()
    ' A second definition with the same name is refused.
    Assert.True(frmThis.DefNew("lex"))
    Assert.False(frmThis.DefNew("lex"))
    frmThis.SetDirty(False)
    ' Text and goal edits reach the definition row, mark the project changed and fill
    ' tbDefChanged.
    frmThis.scDefText.Text = "declare variable $subj := ""NP-SBJ"";"
    frmThis.tbDefGoal.Text = "Labels"
    Assert.True(Dirty())
    Assert.NotEqual("", frmThis.tbDefChanged.Text)
    Dim dtrDef As DataRow = SavedAndOpened().Tables("Definition").Select("")(0)
    Assert.Equal("lex", dtrDef.Item("Name"))
    Assert.Equal("Labels", dtrDef.Item("Goal"))
    Assert.Equal("declare variable $subj := ""NP-SBJ"";", dtrDef.Item("Text"))
    Assert.False(IsDBNull(dtrDef.Item("Changed")))
  End Sub

  <Fact>
  Public Sub JumpToTheDefinitionOfAVariableOrValueAndBack()
    frmThis.DefNew("lex")
    ' The definition starts with a comment line, so the declaration to jump to is not at the start
    ' of the text.
    frmThis.scDefText.Text = "(: labels :)" & vbLf & "declare variable $subj := ""NP-SBJ"";"
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    frmThis.scQtext.Text = "for $x in //eTree[@Label = $subj or @Label = 'NP-SBJ']"
    frmThis.TabControl1.SelectedTab = frmThis.tpQuery
    ' The caret sits two characters into $subj, inside the name. Jump to opens the definitions
    ' tab, selects the declaration and shows its value NP-SBJ in the status.
    frmThis.scQtext.Select(frmThis.scQtext.Text.IndexOf("$subj") + 2, 0)
    frmThis.mnuEditJumpTo.PerformClick()
    Assert.Same(frmThis.tpDefinitions, frmThis.TabControl1.SelectedTab)
    Assert.Equal("declare variable $subj", frmThis.scDefText.Selection.Text)
    Assert.Contains("NP-SBJ", frmThis.ToolStripStatusLabel1.Text)
    ' Jump back returns to the query tab, and to the caret position the jump came from.
    frmThis.mnuEditJumpBack.PerformClick()
    Assert.Same(frmThis.tpQuery, frmThis.TabControl1.SelectedTab)
    Assert.Equal(frmThis.scQtext.Text.IndexOf("$subj") + 2, frmThis.scQtext.Selection.Start)
    ' A value that a variable holds: to that variable
    frmThis.scQtext.Select(frmThis.scQtext.Text.IndexOf("NP-SBJ") + 1, 0)
    ' With the caret inside the literal 'NP-SBJ', the jump goes to the variable whose value it is.
    frmThis.mnuEditJumpTo.PerformClick()
    Assert.Equal("declare variable $subj", frmThis.scDefText.Selection.Text)
    ' One jump is left to return from, so JumpBack is True once and then False.
    Assert.True(frmThis.JumpBack())
    Assert.False(frmThis.JumpBack())
  End Sub

  <Fact>
  Public Sub FindWrapsAndReplaceChangesEveryPlace()
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    ' EditFind ignores case. From 0 it finds NP at 2, then np at 7, then wraps round to 2, and a
    ' word not in the text returns False. EditReplace returns the number of places changed, 2, and
    ' the new text reaches the query row.
    frmThis.scQtext.Text = "a NP b np c"
    frmThis.scQtext.Selection.Start = 0
    Assert.True(frmThis.EditFind(frmThis.scQtext, "np"))
    Assert.Equal(2, frmThis.scQtext.Selection.Start)
    Assert.True(frmThis.EditFind(frmThis.scQtext, "np"))
    Assert.Equal(7, frmThis.scQtext.Selection.Start)
    Assert.True(frmThis.EditFind(frmThis.scQtext, "np"))
    Assert.Equal(2, frmThis.scQtext.Selection.Start)
    Assert.False(frmThis.EditFind(frmThis.scQtext, "vp"))
    Assert.Equal(2, frmThis.EditReplace(frmThis.scQtext, "np", "PP"))
    Assert.Equal("a PP b PP c", tdlCrp.Tables("Query").Select("")(0).Item("Text"))
  End Sub

  <Fact>
  Public Sub RenamedQueryIsFollowedByItsLines()
    ' One line is added for subj. Renaming the query in its box renames it in that line's Query
    ' column and in the line's combo.
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    frmThis.mnuQCadd.PerformClick()
    frmThis.tbQname.Text = "subject"
    Assert.Equal("subject", tdlCrp.Tables("QC").Select("QCid=1")(0).Item("Query"))
    Assert.Equal("subject", frmThis.cboQcQuery.Text)
    ' A copy has a name of its own
    Assert.True(frmThis.QueryCopy())
    ' QueryCopy adds "_copy" to the name, copies the text of query 1 and offers both names for the
    ' lines.
    Assert.Equal("subject_copy", frmThis.tbQname.Text)
    Assert.Equal(tdlCrp.Tables("Query").Select("QueryId=1")(0).Item("Text"), frmThis.scQtext.Text)
    Assert.Equal(New Object() {"subject", "subject_copy"}, frmThis.cboQcQuery.Items.Cast(Of Object).ToArray())
  End Sub

  <Fact>
  Public Sub QueryAndDefinitionsReadFromFiles()
    Dim strQuery As String = Path.Combine(strDir, "sbj.q")
    Dim strOther As String = Path.Combine(strDir, "other.crpx")
    Dim tdlOther As DataSet = Nothing
    ' The file starts with a comment holding Goal and Comment tags. EdAddFile(True, path) names
    ' the query after the file without its extension and takes the goal from the tag. The text
    ' starts at the node line, without that header.
    File.WriteAllText(strQuery, "/* <Goal>Subjects</Goal><Comment>Any</Comment> */" & vbCrLf & "node: IP*" & vbCrLf & "query: (IP* iDominates NP-SBJ)")
    Assert.True(frmThis.EdAddFile(True, strQuery))
    Assert.Equal("sbj", frmThis.tbQname.Text)
    Assert.Equal("Subjects", frmThis.tbQgoal.Text)
    Assert.StartsWith("node: IP*", frmThis.scQtext.Text)
    ' Another project's definitions that this one does not have
    frmThis.DefNew("lex")
    ' The other project has lex, which this one already has, and verbs. DefImport adds only verbs
    ' and returns 1, and lex keeps its own empty text instead of "other".
    Assert.True(CreateDataSet(strSchemaFile, tdlOther))
    ' Values are given in column order; the second is the name and the last the text, as the
    ' asserts below read them.
    tdlOther.Tables("Definition").Rows.Add(1, "lex", "", "", "", Nothing, Nothing, "other")
    tdlOther.Tables("Definition").Rows.Add(2, "verbs", "", "Verbs", "", Nothing, Nothing, "finite: VB*")
    tdlOther.WriteXml(strOther)
    Assert.Equal(1, frmThis.DefImport(strOther))
    Assert.Equal("", tdlCrp.Tables("Definition").Select("Name='lex'")(0).Item("Text"))
    Assert.Equal("finite: VB*", tdlCrp.Tables("Definition").Select("Name='verbs'")(0).Item("Text"))
  End Sub

  <Fact>
  Public Sub ComplementOfTheSelectedLineIsShown()
    ' The complement file is named after the project (p), the line (QC1) and "_cmp", in the output
    ' directory. The private click handler, called through reflection, shows its text in tbOutput
    ' and switches to the output tab.
    strOutputDir = strDir
    SetTableSetting(tdlCrp, "Name", "p")
    frmThis.QuerySet(True, "subj", "IP*", "", "", False, False, False)
    frmThis.mnuQCadd.PerformClick()
    File.WriteAllText(Path.Combine(strDir, "p-QC1_cmp.psd"), "( (IP-MAT (VBD came)) (ID t1,2))")
    GetType(frmMain).GetMethod("cmdCmpOpen_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {frmThis.cmdCmpOpen, EventArgs.Empty})
    Assert.Contains("(VBD came)", frmThis.tbOutput.Text)
    Assert.Same(frmThis.tpOutView, frmThis.TabControl1.SelectedTab)
  End Sub
End Class
