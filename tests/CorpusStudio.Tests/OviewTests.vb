Imports System.Xml
Imports CorpusStudio

''' <summary>
''' The results overview and period jobs of modOview.
''' </summary>
Public Class OviewTests
  ''' <summary>
  ''' Two periods, each with one text, and one division whose two members put both periods in group
  ''' "early". The constant is Friend so other test classes can use it too.
  ''' </summary>
  Friend Const PERIODS As String =
    "<?xml version='1.0' standalone='yes'?><CorpusPeriods><PeriodInfo>" &
    "<File>x</File><Goal>test</Goal><Comment>two periods</Comment>" &
    "<Created>2020-01-01T00:00:00</Created><Changed>2020-01-02T00:00:00</Changed>" &
    "<Period><PeriodId>1</PeriodId><Name>O1</Name><From>850</From><Until>950</Until><Descr>early</Descr>" &
    "<PeriodFile><FileId>1</FileId><PeriodId>1</PeriodId><Name>textA</Name><Descr>a</Descr><Search>*</Search><IPmat>10</IPmat><IPsub>5</IPsub><Words>100</Words></PeriodFile></Period>" &
    "<Period><PeriodId>2</PeriodId><Name>M1</Name><From>1150</From><Until>1250</Until><Descr>middle</Descr>" &
    "<PeriodFile><FileId>2</FileId><PeriodId>2</PeriodId><Name>textB</Name><Descr>b</Descr><Search>*</Search><IPmat>20</IPmat><IPsub>8</IPsub><Words>200</Words></PeriodFile></Period>" &
    "<Group><Name>early</Name></Group>" &
    "<Division><DivisionId>1</DivisionId><Name>rough</Name><Descr>r</Descr>" &
    "<Member><MemberId>1</MemberId><DivisionId>1</DivisionId><PeriodId>1</PeriodId><Period>O1</Period><Group>early</Group><Order>1</Order></Member>" &
    "<Member><MemberId>2</MemberId><DivisionId>1</DivisionId><PeriodId>2</PeriodId><Period>M1</Period><Group>early</Group><Order>2</Order></Member>" &
    "</Division></PeriodInfo></CorpusPeriods>"

  Private Function NewDir() As String
    ' A fresh GUID-named folder for each call; the test that makes it deletes it at its end.
    Dim strDir As String = Path.Combine(Path.GetTempPath(), "ov_" & Guid.NewGuid.ToString("N"))
    Directory.CreateDirectory(strDir)
    Return strDir
  End Function

  Private Function NewProject() As DataSet
    Dim tdlThis As New DataSet
    ' An empty dataset with the project schema, so tables such as Period, Member, QC, General and
    ' Setting exist from the start.
    tdlThis.ReadXmlSchema(BinFile("CorpusResearchProject.xsd"))
    Return tdlThis
  End Function

  <Fact>
  Public Sub PeriodFileReadAndWrittenBackUnchanged()
    Dim strDir As String = NewDir()
    Dim strFile As String = Path.Combine(strDir, "periods.xml")
    Dim strCopy As String = Path.Combine(strDir, "copy.xml")
    Dim tdlCopy As New DataSet
    File.WriteAllText(strFile, PERIODS)
    tdlCrp = NewProject()
    ' bInterrupt is shared global state, so it is cleared before a job that may check it.
    bInterrupt = False
    Assert.True(ReadPeriods(strFile, False))
    Assert.Equal(2, tdlCrp.Tables("Period").Rows.Count)
    Assert.Equal(2, tdlCrp.Tables("Member").Rows.Count)
    ' Write the periods to another file: same content but for the file name
    tdlCrp.Tables("PeriodInfo").Rows(0).Item("File") = strCopy
    Assert.True(WritePeriods())
    ' DifferPeriods returns False when the file on disk matches the periods in memory.
    Assert.False(DifferPeriods(strCopy))
    tdlCopy.ReadXmlSchema(BinFile("CorpusPeriods.xsd"))
    tdlCopy.ReadXml(strCopy)
    Assert.Equal("textB", tdlCopy.Tables("PeriodFile").Select("PeriodId=2")(0).Item("Name"))
    Assert.Equal(8, tdlCopy.Tables("PeriodFile").Select("PeriodId=2")(0).Item("IPsub"))
    ' The Division_Member relation must survive the write, so a member still finds its division.
    Assert.Equal("rough", tdlCopy.Tables("Member").Rows(1).GetParentRow("Division_Member").Item("Name"))
    Directory.Delete(strDir, True)
  End Sub

  ''' <summary>
  ''' Period P1 has three texts of 200, 400 and 100 clauses with 2, 2 and 0 hits. Normalized to
  ''' 1000 clauses that is 10, 5 and 0: mean 5, sdev sqrt(50/3).
  ''' </summary>
  <Fact>
  Public Sub MeanAndSdevOfNormalizedHits()
    Dim dtrThis As DataRow
    tdlResult = New DataSet
    tdlResult.ReadXmlSchema(BinFile("CrpResult.xsd.txt"))
    intNormSize = 1000
    strFromUntilPeriod = ""
    dtrThis = AddOneDataRow(tdlResult, "Period", "PeriodId", "PeriodList")
    dtrThis.Item("Name") = "P1"
    ' The clauses of a text are IPmat plus IPsub: 150+50 = 200, 300+100 = 400 and 60+40 = 100. The
    ' spread is (25+0+25)/3, so the divisor is N = 3, not N-1.
    For Each arFile As Object() In {New Object() {"f1", 150, 50}, New Object() {"f2", 300, 100}, New Object() {"f3", 60, 40}}
      dtrThis = AddOneDataRowWithParent(tdlResult, "PeriodFile", "FileId", tdlResult.Tables("Period").Rows(0))
      dtrThis.Item("Name") = arFile(0)
      dtrThis.Item("IPmat") = arFile(1)
      dtrThis.Item("IPsub") = arFile(2)
    Next
    dtrThis = AddOneDataRow(tdlResult, "Out", "OutId", "OutList")
    dtrThis.Item("Descr") = "o1"
    Dim dtrOview As DataRow = AddOneDataRow(tdlResult, "Oview", "OviewId", "OviewList")
    dtrOview.Item("Period") = "P1"
    dtrOview.Item("Out") = "o1"
    ' The Result rows give the file with a folder and the .psdx extension, yet they are expected
    ' to count for the period texts f1 and f2. f3 has no row and counts as 0 hits.
    For Each strFile As String In {"f1", "f1", "f2", "f2"}
      dtrThis = AddOneDataRowWithParent(tdlResult, "Result", "ResId", dtrOview)
      dtrThis.Item("File") = "out/" & strFile & ".psdx"
    Next
    bInterrupt = False
    Assert.True(CalculateMeanSdev())
    Assert.Equal("5.000", dtrOview.Item("Mean"))
    Assert.Equal(Format(Math.Sqrt(50 / 3), "0.000"), dtrOview.Item("Sdev"))
    ' N counts all three texts of the period, including f3, which has no hits.
    Assert.Equal(3, dtrOview.Item("N"))
  End Sub

  ''' <summary>
  ''' Subcategory "it's" of line o1 has 2 hits in the one text of P1, of 200 clauses: 10 per 1000.
  ''' </summary>
  <Fact>
  Public Sub MeanOfASubcategoryWhoseNameHasAnApostrophe()
    Dim dtrThis As DataRow, dtrOview As DataRow, dtrCat As DataRow
    Dim strHtml As String = ""
    ' An apostrophe would end a string literal in a DataTable filter expression. The guard turns
    ' any error dialog raised while the name is handled into a failure of this test.
    Using objGuard As New ErrorDialogGuard
      tdlResult = New DataSet
      tdlResult.ReadXmlSchema(BinFile("CrpResult.xsd.txt"))
      intNormSize = 1000
      strFromUntilPeriod = ""
      AddOneDataRow(tdlResult, "Period", "PeriodId", "PeriodList").Item("Name") = "P1"
      dtrThis = AddOneDataRowWithParent(tdlResult, "PeriodFile", "FileId", tdlResult.Tables("Period").Rows(0))
      dtrThis.Item("Name") = "f1" : dtrThis.Item("IPmat") = 150 : dtrThis.Item("IPsub") = 50
      AddOneDataRow(tdlResult, "Out", "OutId", "OutList").Item("Descr") = "o1"
      dtrOview = AddOneDataRow(tdlResult, "Oview", "OviewId", "OviewList")
      dtrOview.Item("Period") = "P1" : dtrOview.Item("Out") = "o1"
      dtrThis = AddOneDataRow(tdlResult, "CatOut", "CatOutId", "CatOutList")
      dtrThis.Item("Name") = "it's" : dtrThis.Item("QCline") = 1
      dtrCat = AddOneDataRow(tdlResult, "Cat", "CatId", "CatList")
      dtrCat.Item("Name") = "it's" : dtrCat.Item("QCline") = 1 : dtrCat.Item("Period") = "P1" : dtrCat.Item("OviewId") = dtrOview.Item("OviewId")
      For intI As Integer = 1 To 2
        dtrThis = AddOneDataRowWithParent(tdlResult, "Result", "ResId", dtrOview)
        dtrThis.Item("File") = "out/f1.psdx" : dtrThis.Item("Cat") = "it's"
      Next
      bInterrupt = False
      Assert.True(DoMeanSdev(strHtml, True))
      Assert.Equal("10.000", dtrCat.Item("Mean"))
      ' In the HTML the subcategory shows with a leading underscore, and its normalized value
      ' appears as 10.
      Assert.Contains("<td nowrap>_it's</td><td align='center'>10</td>", strHtml)
    End Using
  End Sub

  <Fact>
  Public Sub SecondRunHasOneOviewRowPerPeriodAndOutput()
    Dim strDir As String = NewDir()
    Dim strHeader As String = ""
    Dim strFile As String = Path.Combine(strDir, "periods.xml")
    File.WriteAllText(strFile, PERIODS)
    ' Only textA of the two period texts is present in the source folder, as a minimal psdx with
    ' one forest.
    File.WriteAllText(Path.Combine(strDir, "textA.psdx"), "<TEI><forest forestId='1'/></TEI>")
    tdlCrp = NewProject()
    bInterrupt = False
    Assert.True(ReadPeriods(strFile, False))
    Dim dtrGen As DataRow = tdlCrp.Tables("General").NewRow
    ' The Setting rows below are children of this General row, which is how the project keeps
    ' SrcDir, Source and Name.
    tdlCrp.Tables("General").Rows.Add(dtrGen)
    For Each arSet As String() In {New String() {"SrcDir", strDir}, New String() {"Source", "*.psdx"}, New String() {"Name", "proj"}}
      Dim dtrSet As DataRow = tdlCrp.Tables("Setting").NewRow
      dtrSet.Item("Name") = arSet(0)
      dtrSet.Item("Value") = arSet(1)
      dtrSet.SetParentRow(dtrGen)
      tdlCrp.Tables("Setting").Rows.Add(dtrSet)
    Next
    Dim dtrQC As DataRow = tdlCrp.Tables("QC").NewRow
    ' The Result text of the QC line, "Subjects", becomes the Out value of the overview row.
    dtrQC.Item("Output") = "out1"
    dtrQC.Item("Result") = "Subjects"
    tdlCrp.Tables("QC").Rows.Add(dtrQC)
    strInputDir = strDir
    strOutputDir = strDir
    ' Only textA is there, so only period O1 gets a row for output Subjects
    Assert.True(InitOviewOutHeader(strHeader, False, Nothing))
    Assert.Contains("<b>O1</b>", strHeader)
    Assert.Equal(1, tdlResult.Tables("Oview").Rows.Count)
    ' The second run must reuse the row made by the first one, not add another.
    Assert.True(InitOviewOutHeader(strHeader, False, Nothing))
    Assert.Equal(1, tdlResult.Tables("Oview").Rows.Count)
    Assert.Equal("Subjects", tdlResult.Tables("Oview").Rows(0).Item("Out"))
    Directory.Delete(strDir, True)
  End Sub

  <Fact>
  Public Sub PsdClausesWithTheirContext()
    Dim strDir As String = NewDir()
    Dim strFile As String = Path.Combine(strDir, "text.psd")
    ' arLine starts with one empty element and the other arrays as Nothing; ReadPsd fills all
    ' three by reference.
    Dim arLine() As String = {""}, arId() As String = Nothing, arContext() As String = Nothing
    File.WriteAllText(strFile,
      "/*" & vbCrLf & "header" & vbCrLf & "*/" & vbCrLf &
      "( (IP-MAT (NP-SBJ (PRO firstword)) (VBD came))" & vbCrLf & "  (ID text,1.1))" & vbCrLf &
      "( (IP-MAT (NP-SBJ (PRO secondword)) (VBD went))" & vbCrLf & "  (ID text,1.2))" & vbCrLf)
    Assert.True(ReadPsd(strFile, arLine, arId, arContext))
    Assert.Equal(2, arLine.Length)
    Assert.Equal("1.2", arId(1))
    ' The second clause gets the first one as preceding context
    Dim strContext As String = PsdContext(arLine, 1, 2, 0)
    Assert.Contains("firstword", strContext)
    Assert.Contains("secondword", strContext)
    Directory.Delete(strDir, True)
  End Sub

  <Fact>
  Public Sub PsdFileEndingInALoneBracketIsRead()
    Dim strDir As String = NewDir()
    Dim strFile As String = Path.Combine(strDir, "text.psd")
    Dim arLine() As String = {""}, arId() As String = Nothing, arContext() As String = Nothing
    ' After one complete tree the file ends with a line that only opens a new tree.
    File.WriteAllText(strFile, "( (IP-MAT (NP-SBJ (PRO he)) (VBD came))" & vbCrLf & "  (ID text,1.1))" & vbCrLf & "(" & vbCrLf)
    ' The reading runs as a task, so a read that never ends shows up as a failed wait instead of
    ' stopping the whole test run.
    Dim tskRead As Task(Of Boolean) = Task.Run(Function() ReadPsd(strFile, arLine, arId, arContext))
    ' The reading ends
    Assert.True(tskRead.Wait(5000))
    Assert.True(tskRead.Result)
    ' Only the complete tree gives an entry.
    Assert.Equal("1.1", arId(0))
    Directory.Delete(strDir, True)
  End Sub
End Class
