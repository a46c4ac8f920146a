Imports System.Reflection
Imports CorpusStudio

''' <summary>
''' Tools > Execute: the construction lines of a project run over its files in two periods, with
''' the query program (.psd) and with the XQuery engine (.psdx).
''' </summary>
Public Class RunTests
  Implements IDisposable

  ''' <summary>
  ''' The folder is created as the field is set, and FullName gives its absolute path. It serves as
  ''' the source, output and query folder.
  ''' </summary>
  Private ReadOnly strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "run_" & Guid.NewGuid.ToString("N"))).FullName
  Private ReadOnly objGuard As New ErrorDialogGuard
  ' Period O1 has file textA, period M1 file textB
  Private Const PERIODS As String =
    "<?xml version='1.0' standalone='yes'?><CorpusPeriods><PeriodInfo><File>x</File>" &
    "<Period><PeriodId>1</PeriodId><Name>O1</Name><From>850</From><Until>950</Until>" &
    "<PeriodFile><FileId>1</FileId><PeriodId>1</PeriodId><Name>textA</Name></PeriodFile></Period>" &
    "<Period><PeriodId>2</PeriodId><Name>M1</Name><From>1150</From><Until>1250</Until>" &
    "<PeriodFile><FileId>2</FileId><PeriodId>2</PeriodId><Name>textB</Name></PeriodFile></Period>" &
    "</PeriodInfo></CorpusPeriods>"

  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    ' The current directory is moved out of strDir first, so it does not block the recursive
    ' delete.
    Directory.SetCurrentDirectory(Path.GetTempPath())
    Directory.Delete(strDir, True)
  End Sub

  ' A project of type intType over the files textA and textB (strExt) with one line: query strQuery
  ' on the source, its hits tagged "Hits"; the definition (when given) goes before the query
  Private Sub MakeProject(intType As Integer, strExt As String, strA As String, strB As String, strQuery As String, Optional strDef As String = "")
    File.WriteAllText(Path.Combine(strDir, "textA" & strExt), strA)
    File.WriteAllText(Path.Combine(strDir, "textB" & strExt), strB)
    File.WriteAllText(Path.Combine(strDir, "periods.xml"), PERIODS)
    ' The settings, with the query program built beside the program
    tdlSettings = Nothing
    ' tdlSettings is cleared so the settings are read anew from the copy beside the binaries.
    Assert.True(ReadSettingsXML(BinFile("CorpusStudioSettings.xml.txt")))
    ' Project type 1 runs the query program from QueryProgramDir.
    tdlSettings.Tables("ProjectType").Select("ProjectTypeID=1")(0).Item("Exe") =
      QueryProgramDir()
    intProjType = intType
    ' An empty project dataset of the schema, filled in below.
    Assert.True(CreateDataSet(strSchemaFile, tdlCrp))
    tdlCrp.Tables("General").Rows.Add(tdlCrp.Tables("General").NewRow)
    ' Source "*" plus strExt selects textA and textB, and the project, source, output and query
    ' folders are all strDir.
    For Each arSet As String() In {New String() {"Name", "proj"}, New String() {"SrcDir", strDir}, New String() {"DstDir", strDir},
                                   New String() {"QueryDir", strDir}, New String() {"Source", "*" & strExt}, New String() {"InpExt", strExt},
                                   New String() {"PrecNum", "1"}, New String() {"FollNum", "1"}}
      SetTableSetting(tdlCrp, arSet(0), arSet(1))
    Next
    ' bInterrupt is shared, and the interrupt test leaves it set.
    bInterrupt = False
    ' Reads the two periods, O1 and M1, with their files into the project.
    Assert.True(ReadPeriods(Path.Combine(strDir, "periods.xml"), False))
    With tdlCrp.Tables("Query")
      ' Values go in column order: query id 1, named "hits", which the QC line below refers to.
      .Rows.Add(1, "hits")
      .Rows(0).Item("Text") = strQuery
    End With
    ' The definition is added only when one is given, as id 1 named "lib".
    If strDef <> "" Then
      tdlCrp.Tables("Definition").Rows.Add(1, "lib")
      tdlCrp.Tables("Definition").Rows(0).Item("Text") = strDef
    End If
    tdlCrp.Tables("QC").Rows.Add(1, "Source", "hits", "out1", "Hits")
  End Sub

  Private Function Count(strPeriod As String) As Integer
    ' The period name goes into the filter between quotes, so it must hold no apostrophe. With no
    ' matching Oview row, (0) throws.
    Return CInt(tdlResult.Tables("Oview").Select("Out='Hits' AND Period='" & strPeriod & "'")(0).Item("Count"))
  End Function

  Private Function Psdx(ParamArray arSubject() As String) As String
    ' One forest per subject. In forest i (counting from 0) the IP-MAT has Id i*10+1, the NP-SBJ
    ' i*10+2 and the words i*10+3 onward, so the second forest's subject is eTree 12.
    Dim strXml As String = "<TEI><teiHeader/><forestGrp>"
    For intI As Integer = 0 To arSubject.Length - 1
      ' intF holds the loop index for the word lambda.
      Dim intF As Integer = intI
      strXml &= "<forest forestId='" & intI + 1 & "' TextId='t' Location='1." & intI + 1 & "'><eTree Id='" & intI * 10 + 1 & "' Label='IP-MAT'>" &
        "<eTree Id='" & intI * 10 + 2 & "' Label='NP-SBJ'>" &
        String.Join("", arSubject(intI).Split(" "c).Select(Function(w, j) "<eTree Id='" & intF * 10 + 3 + j & "' Label='N'><eLeaf Type='Vern' Text='" & w & "'/></eTree>")) &
        "</eTree></eTree></forest>"
    Next
    Return strXml & "</forestGrp></TEI>"
  End Function

  <Fact>
  Public Sub PsdRunCountsTheHitsPerPeriod()
    ' One clause per Format call: {0} is the constituent before the verb, {1} the ID number.
    Const CLAUSE As String = "( (IP-MAT {0} (VBD came))" & vbCrLf & "  (ID t,{1}))" & vbCrLf
    Dim bErrors As Boolean
    ' textA has three clauses, two of them with NP-SBJ; textB has two, one with it. That gives
    ' counts of 2 and 1 and three Result rows.
    MakeProject(ProjType.psd, ".psd",
      String.Format(CLAUSE, "(NP-SBJ (PRO he))", 1) & String.Format(CLAUSE, "(ADVP (ADV home))", 2) & String.Format(CLAUSE, "(NP-SBJ (N John))", 3),
      String.Format(CLAUSE, "(NP-SBJ (PRO she))", 1) & String.Format(CLAUSE, "(ADVP (ADV then))", 2),
      "node: IP*" & vbCrLf & "query: (IP* iDominates NP-SBJ)" & vbCrLf)
    Assert.True(ExecuteQueries(bErrors, True))
    Assert.Equal(2, Count("O1"))
    Assert.Equal(1, Count("M1"))
    Assert.Equal(3, tdlResult.Tables("Result").Rows.Count)
    ' The HTML report shows the hit from the third clause of textA.
    Assert.Contains("John", File.ReadAllText(Path.Combine(strDir, "proj-results.html")))
    Assert.Contains("Normalized_Mean", File.ReadAllText(Path.Combine(strDir, "proj-results.html")))
    Assert.True(File.Exists(Path.Combine(strDir, "proj-results.xml")))
    ' The query file made for the run is gone
    Assert.False(File.Exists(Path.Combine(strDir, "temp_hits.q")))
  End Sub

  <Fact>
  Public Sub PsdRunInterruptedWhileAppendingTheExamplesKeepsThem()
    Dim bErrors As Boolean
    Dim frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
    ' The user interrupts the run while the examples are added to the report
    Dim hdlInterrupt As EventHandler = Sub(s, e) bInterrupt = bInterrupt OrElse frmThis.ToolStripStatusLabel1.Text.StartsWith("Appending file")
    MakeProject(ProjType.psd, ".psd", "( (IP-MAT (NP-SBJ (PRO he)) (VBD came))" & vbCrLf & "  (ID t,1))" & vbCrLf, "",
      "node: IP*" & vbCrLf & "query: (IP* iDominates NP-SBJ)" & vbCrLf)
    AddHandler frmThis.ToolStripStatusLabel1.TextChanged, hdlInterrupt
    ' The False argument's effect and the return value go unchecked; the test looks only at the
    ' files left behind.
    ExecuteQueries(bErrors, False)
    RemoveHandler frmThis.ToolStripStatusLabel1.TextChanged, hdlInterrupt
    Assert.True(File.Exists(Path.Combine(strDir, "proj-QC1.html")))
    Assert.Contains("The examples can be found in", File.ReadAllText(Path.Combine(strDir, "proj-results.html")))
  End Sub

  <Fact>
  Public Sub XqueryRunWithRuFunction()
    Dim bErrors As Boolean
    ' Subjects of more than one word, in subcategory "long"
    MakeProject(ProjType.psdx, ".psdx", Psdx("the king", "he"), Psdx("the old man", "a dog", "she"),
      "for $t in .//eTree[@Label='NP-SBJ']" & vbCrLf & "where ru:words($t/@Id) > $min" & vbCrLf & "return ru:back($t, 'long')",
      "declare variable $min := 1;")
    ' $min is 1, so only subjects of two or more words are hits: the king in O1, and the old man
    ' and a dog in M1.
    Assert.True(ExecuteQueries(bErrors, True))
    Assert.Equal(1, Count("O1"))
    Assert.Equal(2, Count("M1"))
    ' In textB the hits are the subjects of forests 1 and 2, eTrees 2 and 12.
    Assert.Equal(New Object() {"2", "12"}, tdlResult.Tables("Result").Select("TextID='textB'", "ResId ASC").Select(Function(r) r.Item("eTreeId").ToString).ToArray())
    ' All three hits fall in subcategory long.
    Assert.Equal(3, tdlResult.Tables("Cat").Select("Name='long'").Sum(Function(r) CInt(r.Item("Count"))))
    Dim strHtml As String = File.ReadAllText(Path.Combine(strDir, "proj-results.html"))
    ' Each subcategory gets its own row, named by the output and the subcategory.
    Assert.Contains("Hits_long", strHtml)
    Assert.Contains("old man", strHtml)
  End Sub

  <Fact>
  Public Sub XquerySubcategoryWithoutHitsInAPeriodCountsZeroThere()
    Dim bErrors As Boolean
    ' Only period M1 has a subject of more than one word
    MakeProject(ProjType.psdx, ".psdx", Psdx("he"), Psdx("the old man"),
      "for $t in .//eTree[@Label='NP-SBJ']" & vbCrLf & "where ru:words($t/@Id) > 1" & vbCrLf & "return ru:back($t, 'long')")
    Assert.True(ExecuteQueries(bErrors, True))
    ' The Hits_long row shows 0 for O1 and 1 for M1, each count inside a link.
    Assert.Matches("Hits_long</td><td align=center><a [^>]*>0</a></td><td align=center><a [^>]*>1</a>",
                   File.ReadAllText(Path.Combine(strDir, "proj-results.html")))
  End Sub

  <Fact>
  Public Sub XquerySyntaxErrorIsListedAtItsLine()
    Dim bErrors As Boolean
    ' The parenthesis opened on the query's second line is never closed.
    MakeProject(ProjType.psdx, ".psdx", Psdx("he"), Psdx("she"),
      "for $t in .//eTree" & vbCrLf & "where ru:words($t/@Id) > (1" & vbCrLf & "return $t",
      "declare variable $min := 1;" & vbCrLf & "(: two lines :)")
    ' ExecuteQueries fails and sets bErrors, and the error lands in tdlQerr.
    Assert.False(ExecuteQueries(bErrors, True))
    Assert.True(bErrors)
    Dim dtrErr As DataRow = tdlQerr.Tables("entry").Rows(0)
    Assert.Equal("query", dtrErr.Item("Type"))
    Assert.Equal("hits", dtrErr.Item("Name"))
    ' The line is counted within the query text, not after the two definition lines.
    Assert.Equal(2, CInt(dtrErr.Item("Line")))
    ' Choosing the error shows that line of the query
    Dim frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
    ' The editors are set up first, with True, so XqErrGoto has a query editor to select in.
    GetType(frmMain).GetMethod("InitEditors", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {True})
    Assert.True(XqErrGoto(CInt(dtrErr.Item("entryId"))))
    ' XqErrGoto selects the whole faulty line in the query editor.
    Assert.Equal("where ru:words($t/@Id) > (1", frmThis.scQtext.Selection.Text.TrimEnd())
  End Sub

  <Fact>
  Public Sub ExecuteStartsWithAnEmptyLogWithClearLog()
    Dim frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
    MakeProject(ProjType.psdx, ".psdx", Psdx("he"), Psdx("she"), "for $t in .//eTree[@Label='NP-SBJ'] return $t")
    ' With ClearLog on, a run starts with an empty log.
    SetTableSetting(tdlSettings, "ClearLog", "True")
    ' Opening a project writes the recent projects in the settings file
    strSetFile = Path.Combine(strDir, "CorpusStudioSettings.xml")
    ' Marks the project as an XQuery psdx project in the saved file.
    SetTableSetting(tdlCrp, "ProjectType", "Xquery-psdx")
    tdlCrp.WriteXml(Path.Combine(strDir, "proj.crpx"))
    ' The project is opened through the form, as the user would open it.
    Assert.True(frmThis.OpenCrpFile(Path.Combine(strDir, "proj.crpx")))
    frmThis.LogOutput("An earlier run", False)
    ' RunQueries is private and takes no arguments.
    GetType(frmMain).GetMethod("RunQueries", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, Nothing)
    Assert.DoesNotContain("An earlier run", frmThis.tbMonLog.Text)
    Assert.Contains("Ready; the results are in", frmThis.tbMonLog.Text)
    ' Saving the log leaves it as it is
    frmThis.SaveLog()
    Assert.Contains("Ready; the results are in", frmThis.tbMonLog.Text)
  End Sub
End Class
