Imports System.Reflection
Imports System.Windows.Forms
Imports CorpusStudio

''' <summary>
''' The results of a run and the reports on them, through the main form's menus and buttons.
''' Project "proj": periods P1 (texts a, b) and P2 (text c), division "two" with groups early (P1)
''' and late (P2), lines 1 (Sbj, subcategories pro and np) and 2 (Obj).
''' </summary>
Public Class ResultsTests
  Implements IDisposable

  ''' <summary>
  ''' A fresh folder for each test instance, since xUnit builds the class anew per test. It is the
  ''' project folder, the source and output folder written into the results file, and where every
  ''' report lands. Dispose deletes it with all its contents.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "res_" & Guid.NewGuid.ToString("N"))
  ''' <summary>
  ''' Created with each test and disposed first in Dispose, so it spans the whole test, including
  ''' the constructor's Results click.
  ''' </summary>
  Private ReadOnly objGuard As New ErrorDialogGuard
  ''' <summary>
  ''' The default instance from My.Forms, so every test drives the same form; its handlers and
  ''' private members are reached by reflection below.
  ''' </summary>
  Private ReadOnly frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain

  Private Const PROJECT As String =
    "<CorpusResearchProject><General>" &
    "<Setting><Name>Name</Name><Value>proj</Value></Setting></General>" &
    "<Query><QueryId>1</QueryId><Name>sbj</Name></Query><Query><QueryId>2</QueryId><Name>obj</Name></Query>" &
    "<QC><QCid>1</QCid><Input>Source</Input><Query>sbj</Query><Output>sbj</Output><Result>Sbj</Result><Cmp>False</Cmp><Goal>subjects</Goal></QC>" &
    "<QC><QCid>2</QCid><Input>1/out</Input><Query>obj</Query><Output></Output><Result>Obj</Result><Cmp>False</Cmp><Goal>objects</Goal></QC>" &
    "<PeriodInfo><Period><PeriodId>1</PeriodId><Name>P1</Name><From>1000</From><Until>1100</Until></Period>" &
    "<Period><PeriodId>2</PeriodId><Name>P2</Name><From>1200</From><Until>1300</Until></Period>" &
    "<Division><DivisionId>1</DivisionId><Name>two</Name>" &
    "<Member><MemberId>1</MemberId><DivisionId>1</DivisionId><PeriodId>1</PeriodId><Period>P1</Period><Group>early</Group><Order>1</Order></Member>" &
    "<Member><MemberId>2</MemberId><DivisionId>1</DivisionId><PeriodId>2</PeriodId><Period>P2</Period><Group>late</Group><Order>2</Order></Member>" &
    "</Division></PeriodInfo></CorpusResearchProject>"

  ' A result row of overview line intOview
  Private Shared Function Res(intId As Integer, intOview As Integer, strFile As String, intForest As Integer, strCat As String) As String
    ' Search is "1." plus the forest, so forest 2 gives "1.2", and eTreeId is always 3. An empty
    ' strCat marks a hit without a subcategory, as every Obj row has.
    Return "<Result><ResId>" & intId & "</ResId><OviewId>" & intOview & "</OviewId><File>" & strFile & "</File><Search>1." & intForest &
           "</Search><forestId>" & intForest & "</forestId><eTreeId>3</eTreeId><Cat>" & strCat & "</Cat></Result>"
  End Function

  ''' <summary>
  ''' strRes is pasted in as the Oview's Result children, and intCount is set on its own. Sbj in P1
  ''' counts 10 while holding three rows, so reports that read Count differ from those that count
  ''' rows or files.
  ''' </summary>
  Private Shared Function Oview(intId As Integer, strPeriod As String, strOut As String, intCount As Integer, strRes As String) As String
    Return "<Oview><OviewId>" & intId & "</OviewId><Period>" & strPeriod & "</Period><Out>" & strOut & "</Out><Count>" & intCount & "</Count>" & strRes & "</Oview>"
  End Function

  ''' <summary>
  ''' QCline is fixed at 1 because only Sbj has subcategories. The counts are free values too: P1
  ''' has pro 8 and np 2, though its Result rows hold two pro and one np. The statistics and Fisher
  ''' reports use these counts.
  ''' </summary>
  Private Shared Function Cat(intId As Integer, intOview As Integer, strName As String, strPeriod As String, intCount As Integer) As String
    Return "<Cat><CatId>" & intId & "</CatId><OviewId>" & intOview & "</OviewId><Name>" & strName & "</Name><QCline>1</QCline><Period>" & strPeriod &
           "</Period><Count>" & intCount & "</Count></Cat>"
  End Function

  ''' <summary>
  ''' One lexicon entry: a word and its POS tag, with its frequency in a period for one construction
  ''' line.
  ''' </summary>
  Private Shared Function Lex(strPeriod As String, strWord As String, strPos As String, intFreq As Integer, intLine As Integer) As String
    Return "<Lex><Period>" & strPeriod & "</Period><Word>" & strWord & "</Word><Pos>" & strPos & "</Pos><Freq>" & intFreq & "</Freq><QCline>" & intLine & "</QCline></Lex>"
  End Function

  ''' <summary>
  ''' The results file as a run would leave it, with SrcDir and DstDir at strDir so the reports are
  ''' written there. Its numbers are chosen so each report's expected cells can be traced by hand.
  ''' </summary>
  Private Function Results() As String
    ' Per group the PeriodFile values add up: early (a and b) has 10+6=16 main clauses, 4+2=6
    ' subclauses and 100+50=150 words, and late (c) has 8, 3 and 80. The DistriList turns each
    ' "period:number" pair into a len Distri row with its index 0 to 5 as DistriId, giving early
    ' 1, 1, 2, 3 and late 2, 4.
    Return "<CrpOview><General><ProjectName>proj</ProjectName><Created>2024-03-05T14:30:00</Created><SrcDir>" & strDir & "</SrcDir><DstDir>" & strDir & "</DstDir></General>" &
      "<PeriodList><Period><PeriodId>1</PeriodId><Name>P1</Name><From>1000</From><Until>1100</Until>" &
      "<PeriodFile><FileId>1</FileId><PeriodId>1</PeriodId><Name>a</Name><IPmat>10</IPmat><IPsub>4</IPsub><Words>100</Words></PeriodFile>" &
      "<PeriodFile><FileId>2</FileId><PeriodId>1</PeriodId><Name>b</Name><IPmat>6</IPmat><IPsub>2</IPsub><Words>50</Words></PeriodFile></Period>" &
      "<Period><PeriodId>2</PeriodId><Name>P2</Name><From>1200</From><Until>1300</Until>" &
      "<PeriodFile><FileId>3</FileId><PeriodId>2</PeriodId><Name>c</Name><IPmat>8</IPmat><IPsub>3</IPsub><Words>80</Words></PeriodFile></Period>" &
      "<Division><DivisionId>1</DivisionId><Name>two</Name>" &
      "<Member><MemberId>1</MemberId><DivisionId>1</DivisionId><PeriodId>1</PeriodId><Period>P1</Period><Group>early</Group><Order>1</Order></Member>" &
      "<Member><MemberId>2</MemberId><DivisionId>1</DivisionId><PeriodId>2</PeriodId><Period>P2</Period><Group>late</Group><Order>2</Order></Member>" &
      "</Division></PeriodList>" &
      "<OutList><Out><OutId>1</OutId><Descr>Sbj</Descr></Out><Out><OutId>2</OutId><Descr>Obj</Descr></Out></OutList>" &
      "<OviewList>" &
      Oview(1, "P1", "Sbj", 10, Res(1, 1, "a.psdx", 1, "pro") & Res(2, 1, "a.psdx", 2, "pro") & Res(3, 1, "b.psdx", 1, "np")) &
      Oview(2, "P1", "Obj", 3, Res(4, 2, "b.psdx", 2, "")) &
      Oview(3, "P2", "Sbj", 6, Res(5, 3, "c.psdx", 1, "pro") & Res(6, 3, "c.psdx", 2, "np")) &
      Oview(4, "P2", "Obj", 5, Res(7, 4, "c.psdx", 3, "")) & "</OviewList>" &
      "<CatList>" & Cat(1, 1, "pro", "P1", 8) & Cat(2, 1, "np", "P1", 2) & Cat(3, 3, "pro", "P2", 1) & Cat(4, 3, "np", "P2", 5) & "</CatList>" &
      "<CatOutList><CatOut><CatOutId>1</CatOutId><Name>pro</Name><QCline>1</QCline><CatLine>1</CatLine></CatOut>" &
      "<CatOut><CatOutId>2</CatOutId><Name>np</Name><QCline>1</QCline><CatLine>2</CatLine></CatOut></CatOutList>" &
      "<DistriList>" & String.Join("", {"P1:1", "P1:1", "P1:2", "P1:3", "P2:2", "P2:4"}.Select(Function(s, i) "<Distri><DistriId>" & i &
        "</DistriId><Period>" & s.Split(":"c)(0) & "</Period><Type>len</Type><TypeId>0</TypeId><Number>" & s.Split(":"c)(1) & "</Number></Distri>")) & "</DistriList>" &
      "<LexList>" & Lex("P1", "he", "PRO", 5, 1) & Lex("P2", "he", "PRO", 2, 1) & Lex("P1", "saw", "VBD", 3, 1) & Lex("P2", "she", "PRO", 4, 2) & "</LexList>" &
      "</CrpOview>"
  End Function

  ' The project is open and Tools > Results has loaded its results file
  Public Sub New()
    Directory.CreateDirectory(strDir)
    File.WriteAllText(Path.Combine(strDir, "proj.crpx"), PROJECT)
    ' The results file is the project name plus "-results.xml", the file the first test expects
    ' Tools > Results to have loaded.
    File.WriteAllText(Path.Combine(strDir, "proj-results.xml"), Results())
    tdlCrp = Nothing
    ' The project is read against strSchemaFile into the shared tdlCrp, reset just before. The
    ' assertion stops the test at setup if the file does not load.
    Assert.True(ReadDataset(strSchemaFile, Path.Combine(strDir, "proj.crpx"), tdlCrp))
    ' These module-level values outlive a test, so each is set or cleared here. Because
    ' strCurrentResFile is emptied, the first test can only pass if the Results click below sets
    ' it.
    strCRPfile = Path.Combine(strDir, "proj.crpx")
    strOutputDir = strDir
    strFromUntilOview = ""
    tdlResult = Nothing
    strCurrentResFile = ""
    ' Loads the results into tdlResult through the menu handler, as the user would.
    Click("mnuToolsResults_Click")
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The guard is disposed before the shared state is cleared and the folder deleted; the
    ' deletion removes every report the test wrote.
    objGuard.Dispose()
    strCRPfile = ""
    tdlResult = Nothing
    Directory.Delete(strDir, True)
  End Sub

  ' The user clicks the item or button whose handler is strHandler
  Private Sub Click(strHandler As String)
    ' Looks up a non-public instance handler of frmMain by name and calls it with the form as
    ' sender and EventArgs.Empty. A misspelled name gives Nothing and a NullReferenceException,
    ' and an exception inside the handler comes back wrapped in a TargetInvocationException.
    GetType(frmMain).GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {frmThis, EventArgs.Empty})
  End Sub

  ' The report file strName written in the output folder, with its cells on one line
  Private Function Report(strName As String) As String
    ' strName is taken relative to strDir, the output folder named in the results file.
    Return File.ReadAllText(Path.Combine(strDir, strName))
  End Function

  ' A table row: its cells centered as the reports write them
  Private Shared Function Row(strHead As String, ParamArray arCell() As Integer) As String
    ' Row("<tr><td>Sbj</td><td>(all)</td>", 10, 6, 16) gives the head followed by three centered
    ' cells holding 10, 6 and 16. No closing </tr> is added, so more cells may follow a match.
    Return strHead & String.Join("", arCell.Select(Function(n) "<td align='center'>" & n & "</td>"))
  End Function

  <Fact>
  Public Sub ToolsResults_ShowsTheOverviewAndTheSubcategoriesOfTheSelectedLine()
    Assert.Equal(Path.Combine(strDir, "proj-results.xml"), strCurrentResFile.Replace("\", "/"))
    Assert.Same(frmThis.tpOutMon, frmThis.TabControl1.SelectedTab)
    ' One grid row per Oview element of the results file: Sbj and Obj in P1 and in P2.
    Assert.Equal(4, frmThis.dgvMonOview.Rows.Count)
    ' The user selects the overview line of Sbj in P2: its subcategories are pro (1) and np (5)
    frmThis.dgvMonOview.CurrentCell = frmThis.dgvMonOview.Rows(2).Cells("Out")
    ' Setting CurrentCell on row 2, the third Oview, is enough to fill the period box and the
    ' subcategory grid. np comes first there, with its P2 count of 5 from Cat 4.
    Assert.Equal("P2", frmThis.tbMonOviewP.Text)
    Assert.Equal(2, frmThis.dgvMonOviewCat.Rows.Count)
    Assert.Equal("np", frmThis.dgvMonOviewCat.Rows(0).Cells("Name").Value)
    Assert.Equal(5, frmThis.dgvMonOviewCat.Rows(0).Cells("Count").Value)
  End Sub

  <Fact>
  Public Sub ToolsStat_CountsClausesWordsHitsAndSubcategoriesPerGroup()
    Dim strHtml As String
    Click("mnuToolsStat_Click")
    strHtml = Report("proj_Numbers.html")
    ' The header lists the groups of division two, early before late.
    Assert.Contains("<td align='center'><b>early</b></td><td align='center'><b>late</b></td>", strHtml)
    ' Texts a and b are early, c is late
    Assert.Contains(Row("<tr><td>Number of main clauses</td><td></td>", 16, 8, 24), strHtml)
    Assert.Contains(Row("<tr><td>Number of subclauses</td><td></td>", 6, 3, 9), strHtml)
    Assert.Contains(Row("<tr><td>Number of words</td><td></td>", 150, 80, 230), strHtml)
    ' Sbj (all) takes the Oview counts, 10 in P1 and 6 in P2, not the number of Result rows.
    Assert.Contains(Row("<tr><td>Sbj</td><td>(all)</td>", 10, 6, 16), strHtml)
    ' The subcategory rows take the Cat counts: np 2 and 5, pro 8 and 1, with totals 7 and 9.
    Assert.Contains(Row("<tr><td>Sbj</td><td>np</td>", 2, 5, 7), strHtml)
    Assert.Contains(Row("<tr><td>Sbj</td><td>pro</td>", 8, 1, 9), strHtml)
    Assert.Contains(Row("<tr><td>Obj</td><td>(all)</td>", 3, 5, 8), strHtml)
    ' Writing the report also switches the form to the results tab.
    Assert.Same(frmThis.tpResults, frmThis.TabControl1.SelectedTab)
  End Sub

  <Fact>
  Public Sub ToolsConfusion_GivesTheSameTablesUnderItsOwnHeading()
    Click("mnuToolsConfusion_Click")
    ' The same counts as the statistics report, under its own heading in proj_Confusion.html.
    Assert.Contains("<h3>Confusion scores</h3>", Report("proj_Confusion.html"))
    Assert.Contains(Row("<tr><td>Sbj</td><td>pro</td>", 8, 1, 9), Report("proj_Confusion.html"))
  End Sub

  <Fact>
  Public Sub ToolsCgn_CountsTheFilesWithHitsPerGroup()
    Dim strHtml As String
    Click("mnuToolsCgn_Click")
    strHtml = Report("proj_Distribution.html")
    ' Files are counted per group: early has a and b, late has c, and the total cell 3 follows the
    ' two group cells.
    Assert.Contains(Row("<tr><td>Number of files</td>", 2, 1) & "<td align='center'>3</td>", strHtml)
    ' Sbj has hits in a and b (early) and c (late); Obj in b and c
    Assert.Contains(Row("<tr><td>Sbj</td>", 2, 1, 3), strHtml)
    ' Obj counts files, not hits: Result 4 lies in b (early) and Result 7 in c (late), giving 1, 1
    ' and 2.
    Assert.Contains(Row("<tr><td>Obj</td>", 1, 1, 2), strHtml)
  End Sub

  <Fact>
  Public Sub ToolsFisher_TestsEachSubcategoryBetweenTheGroups()
    Dim strHtml As String
    Click("mnuToolsFisher_Click")
    ' With margins 10, 6 and 9, 7 of 16, the hypergeometric weights for 3 to 9 early hits are 120,
    ' 1260, 3780, 4200, 1800, 270 and 10 out of 11440. The observed 270 plus the smaller 120 and
    ' 10 make 400, and 400/11440 is shown rounded to five places.
    strHtml = Report("proj_Significance.html")
    ' pro: 8 of 10 early against 1 of 6 late; the two-tailed p of (8 2 / 1 5) is 0.034965
    Assert.Contains(Row("<tr><td>Sbj</td><td>pro</td><td>early</td><td>late</td>", 8, 2, 1, 5) &
                    "<td align='center'><font color='darkgreen'>0.03497</font></td>", strHtml)
    ' The np table (2 8 / 5 1) is the pro table with its columns swapped, so its p is the same.
    Assert.Contains(Row("<tr><td>Sbj</td><td>np</td><td>early</td><td>late</td>", 2, 8, 5, 1) &
                    "<td align='center'><font color='darkgreen'>0.03497</font></td>", strHtml)
    ' Obj has no subcategories to test
    Assert.DoesNotContain("<td>Obj</td><td>", strHtml)
  End Sub

  <Fact>
  Public Sub Distribution_CountsTheNumbersPerRangeAndGroup()
    Dim strHtml As String
    ' Loading the results made the types of the distribution be read anew from them
    Assert.Null(modRu.colRuDistriType)
    ' Division two with linear ranges of width 2, written to proj_two.htm, named after the
    ' division.
    Assert.True(frmThis.DistriReport("two", "lin", 2))
    strHtml = Report("proj_two.htm")
    ' early (P1) has 1, 1, 2, 3 and late (P2) has 2, 4
    Assert.Contains("<tr><td>1</td><td>2</td><td>3</td><td>4</td><td>75.00</td><td>1</td><td>2</td><td>50.00</td></tr>", strHtml)
    ' Range 3 to 4 holds early's 3, one of four or 25.00 percent, and late's 4, one of two or
    ' 50.00 percent.
    Assert.Contains("<tr><td>3</td><td>4</td><td>1</td><td>4</td><td>25.00</td><td>1</td><td>2</td><td>50.00</td></tr>", strHtml)
    ' The largest number is 4, so no range starts at 5.
    Assert.DoesNotContain("<tr><td>5</td>", strHtml)
  End Sub

  <Fact>
  Public Sub Distribution_RefusesAStepThatNeverEnds()
    ' File.Delete does not throw on a missing file; removing any copy means the check below sees
    ' only what this call writes.
    File.Delete(Path.Combine(strDir, "proj_two.htm"))
    ' The "log" ranges with step 1 are refused: the call returns False and writes no report.
    Assert.False(frmThis.DistriReport("two", "log", 1))
    Assert.False(File.Exists(Path.Combine(strDir, "proj_two.htm")))
  End Sub

  <Fact>
  Public Sub Lexicon_SumsTheWordsOfTheLinePerGroup()
    Dim strHtml As String = ""
    Assert.True(frmThis.LexiconHtml(1, "two", strHtml))
    Assert.Contains(Row("<tr><td>he</td><td>PRO</td>", 5, 2, 7), strHtml)
    Assert.Contains(Row("<tr><td>saw</td><td>VBD</td>", 3, 0, 3), strHtml)
    ' "she" comes from line 2
    Assert.DoesNotContain("she", strHtml)
    Assert.True(frmThis.LexiconHtml(-1, "", strHtml))
    Assert.Contains(Row("<tr><td>she</td><td>PRO</td>", 0, 4, 4), strHtml)
  End Sub

  ' The construction editor of the open project, with its first line selected; the project's
  ' results are loaded again, as the editors of a project start without results
  Private Sub InitEditors()
    ' No project types are read here
    tdlSettings = Nothing
    GetType(frmMain).GetMethod("InitEditors", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {False})
    Click("mnuToolsResults_Click")
  End Sub

  <Fact>
  Public Sub OutLocations_ListsTheHitsOfTheSelectedLinePerFile()
    Dim strHtml As String
    InitEditors()
    ' The locations report for the selected line, Sbj, lists its Result rows per file: a.psdx 2,
    ' b.psdx 1 and c.psdx 2, numbered in that order.
    Click("cmdOutLocations_Click")
    strHtml = Report("proj_Sbj_Locations.html")
    Assert.Contains("<tr><td>1</td><td>P1</td><td>a.psdx</td><td>2</td></tr><tr><td>2</td><td>P1</td><td>b.psdx</td><td>1</td></tr>" &
                    "<tr><td>3</td><td>P2</td><td>c.psdx</td><td>2</td></tr>", strHtml)
    ' For subcategory np, only Results 3 (b) and 6 (c) count, with one hit each.
    Assert.Contains("<h2>Subcat np</h2><p><table><tr><td><b>Number:</b></td><td><b>Period:</b></td><td><b>File name:</b></td><td><b>Count:</b></td></tr>" &
                    "<tr><td>1</td><td>P1</td><td>b.psdx</td><td>1</td></tr><tr><td>2</td><td>P2</td><td>c.psdx</td><td>1</td></tr>", strHtml)
    ' The Created value of the results file appears in the current culture's full date and short
    ' time pattern ("f").
    Assert.Contains(Format(New Date(2024, 3, 5, 14, 30, 0), "f"), strHtml)
  End Sub

  <Fact>
  Public Sub OutOpen_ShowsTheOutputFileOfTheSelectedLine()
    File.WriteAllText(Path.Combine(strDir, "proj-QC1_out.psd"), "( (IP-MAT (NP-SBJ (PRO he))) (ID a,1.1))")
    InitEditors()
    ' The Open button shows the file's text unchanged and switches to the output view tab.
    Click("cmdOutOpen_Click")
    Assert.Equal("( (IP-MAT (NP-SBJ (PRO he))) (ID a,1.1))", frmThis.tbOutput.Text)
    Assert.Same(frmThis.tpOutView, frmThis.TabControl1.SelectedTab)
  End Sub

  <Fact>
  Public Sub OutCreateDb_WritesTheDatabaseOfTheSelectedLine()
    Dim tdlDb As New DataSet
    InitEditors()
    Click("cmdOutCreateDb_Click")
    ' The database is read back with the CrpResult schema. It holds one Out (Sbj), its two Oview
    ' rows (P1 and P2), their 3+2=5 Result rows, and all three PeriodFile rows and both Member
    ' rows.
    Assert.True(ReadDataset("CrpResult.xsd.txt", Path.Combine(strDir, "proj_Sbj_Dbase.xml"), tdlDb))
    Assert.Equal("proj", tdlDb.Tables("General").Rows(0).Item("ProjectName"))
    Assert.Equal(1, tdlDb.Tables("Out").Rows.Count)
    Assert.Equal(2, tdlDb.Tables("Oview").Rows.Count)
    Assert.Equal(5, tdlDb.Tables("Result").Rows.Count)
    Assert.Equal(3, tdlDb.Tables("PeriodFile").Rows.Count)
    Assert.Equal(2, tdlDb.Tables("Member").Rows.Count)
  End Sub

  <Fact>
  Public Sub OutButtons_TakeTheOutputLineOfTheSelectedLine()
    Dim objQCed As DgvHandle
    ' Line 1 has no output now, so the run's output line 1 (Sbj) is line 2's
    tdlCrp.Tables("QC").Rows(0).Item("Output") = ""
    tdlCrp.Tables("QC").Rows(1).Item("Output") = "obj"
    InitEditors()
    ' objQCed is private, so it is read by reflection to select lines by their id.
    objQCed = CType(GetType(frmMain).GetField("objQCed", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmThis), DgvHandle)
    Assert.True(objQCed.SelectDgvId(2))
    Click("cmdOutLocations_Click")
    Assert.True(File.Exists(Path.Combine(strDir, "proj_Sbj_Locations.html")))
    Assert.True(objQCed.SelectDgvId(1))
    Click("cmdOutCreateDb_Click")
    Assert.Equal("Line 1 has no output", frmThis.ToolStripStatusLabel1.Text)
    Assert.Empty(Directory.GetFiles(strDir, "*_Dbase.xml"))
  End Sub

  <Fact>
  Public Sub TreeAndHierarchy_FollowTheConstructionLines()
    ' Rebuilds the tree from the construction lines of tdlCrp.
    Click("mnuViewUpdTree_Click")
    Assert.Equal("Source", frmThis.tvTree.Nodes(0).Text)
    Assert.Equal("1 sbj - subjects", frmThis.tvTree.Nodes(0).Nodes(0).Text)
    ' Line 2 reads the output of line 1; its own output has no name and feeds nothing
    Assert.Equal("2 obj - objects", frmThis.tvTree.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Text)
    Assert.Equal("2 /out (unused)", frmThis.tvTree.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Nodes(0).Text)
    Click("mnuViewExpand_Click")
    ' Expand all leaves the first line's node expanded.
    Assert.True(frmThis.tvTree.Nodes(0).Nodes(0).IsExpanded)
    Assert.Contains("<font color=red><b>2&nbsp;</b></font>Query<br>obj", TreeHierarchy())
    Assert.Contains("out<br><font color=green>(tmp)</font>", TreeHierarchy())
  End Sub
End Class
