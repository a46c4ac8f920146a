Imports System.Xml
Imports CorpusStudio

''' <summary>
''' The ru: query functions (modRu, modNegra) on small psdx and Negra forests.
''' </summary>
Public Class RuTests
  ' Two psdx forests: "he saw the king ." and "she slept"
  Private Const PSDX As String =
    "<TEI><forest forestId='1'>" &
    "<eTree Id='1' Label='IP-MAT'>" &
    "<eTree Id='2' Label='NP-SBJ'><fs type='coref'><f name='IPdist' value='3'/></fs><eLeaf Type='Vern' Text='he'/></eTree>" &
    "<eTree Id='3' Label='VBD'><eLeaf Type='Vern' Text='saw'/></eTree>" &
    "<eTree Id='4' Label='NP-OB1'><eTree Id='5' Label='D'><eLeaf Type='Vern' Text='the'/></eTree>" &
    "<eTree Id='6' Label='N'><eLeaf Type='Vern' Text='king'/></eTree></eTree>" &
    "<eTree Id='7' Label='.'><eLeaf Type='Punct' Text='.'/></eTree></eTree></forest>" &
    "<forest forestId='4'><eTree Id='8' Label='IP-MAT'><eTree Id='9' Label='NP-SBJ'><eLeaf Type='Vern' Text='she'/></eTree>" &
    "<eTree Id='10' Label='VBD'><eLeaf Type='Vern' Text='slept'/></eTree></eTree></forest></TEI>"
  ' One Negra sentence: [S [NP Der Mann] schlaeft]
  Private Const NEGRA As String =
    "<corpus><body><s id='s1'><graph root='s1.501'><terminals>" &
    "<t id='s1.1' word='Der' pos='ART'/><t id='s1.2' word='Mann' pos='NN'/><t id='s1.3' word='schlaeft' pos='VVFIN'/>" &
    "</terminals><nonterminals>" &
    "<nt id='s1.500' cat='NP'><edge label='NK' idref='s1.1'/><edge label='NK' idref='s1.2'/></nt>" &
    "<nt id='s1.501' cat='S'><edge label='SB' idref='s1.500'/><edge label='HD' idref='s1.3'/></nt>" &
    "</nonterminals></graph></s></body></corpus>"

  ''' <summary>
  ''' Sets the shared values the ru: functions read in these tests: the project type and the forest
  ''' chosen by strForest. It also clears bInterrupt, and the returned document lets a test pick
  ''' nodes itself.
  ''' </summary>
  Private Function LoadForest(strXml As String, strForest As String, intType As Integer) As XmlDocument
    Dim pdxThis As New XmlDocument
    pdxThis.LoadXml(strXml)
    intProjType = intType
    ndxCurrentForest = pdxThis.SelectSingleNode(strForest)
    bInterrupt = False
    Return pdxThis
  End Function

  Private Function Id(ndxThis As XmlNode, Optional strAttr As String = "Id") As String
    ' "(nothing)" turns a missing node into a readable assertion mismatch instead of a
    ' NullReferenceException. Negra nodes carry their id in "id", psdx nodes in "Id".
    If ndxThis Is Nothing Then Return "(nothing)"
    Return ndxThis.Attributes(strAttr).Value
  End Function

  <Fact>
  Public Sub PsdxRelationsAndWords()
    LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    ' Forest 1 has four words: he, saw, the and king. The Punct leaf "." is not counted, and node
    ' 4 holds two words.
    Assert.Equal(4, RuWords("1"))
    Assert.Equal(2, RuWords("4"))
    Assert.Equal("1", Id(RuOne("4", "parent")))
    ' iFollows of the subject is the node right after it, the verb 3.
    Assert.Equal("3", Id(RuOne("2", "iFollows")))
    ' The condition is a label pattern: NP-OB* matches NP-OB1, node 4.
    Assert.Equal("4", Id(RuOne("1", "child", "NP-OB*")))
    ' FirstTerm and LastTerm give the ends of the NP, the eTrees D (5) and N (6).
    Assert.Equal("5", Id(RuOne("4", "FirstTerm")))
    Assert.Equal("6", Id(RuOne("4", "LastTerm")))
    Assert.False(bInterrupt)
  End Sub

  <Fact>
  Public Sub PsdxRelatesAndDistanceAcrossForests()
    Dim intDist As Integer
    LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    Assert.True(RuRelates("1", "5", "dominates"))
    Assert.False(RuRelates("5", "1", "dominates"))
    Assert.True(RuRelates("2", "4", "precedes"))
    Assert.True(RuRelates("4", "2", "follows"))
    ' Node 1 dominates 5, so it does not precede it.
    Assert.False(RuRelates("1", "5", "precedes"))
    ' Id 9 lies in the forest with forestId 4
    Assert.Equal("9", Id(IdToNode(9)))
    ' The forest distance is the difference of the forestIds, 4 - 1 = 3.
    Assert.True(RuDist("2", "9", "forest", intDist))
    Assert.Equal(3, intDist)
  End Sub

  <Fact>
  Public Sub NegraSentence()
    LoadForest(NEGRA, "//s", ProjType.negra)
    Assert.Equal("NP", NegraNode("s1.500").Attributes("cat").Value)
    ' Leftmost and Rightmost return terminal ids: Der (s1.1) and schlaeft (s1.3).
    Assert.Equal("s1.1", NegraTerminal("s1.501", "Leftmost"))
    Assert.Equal("s1.3", NegraTerminal("s1.501", "Rightmost"))
    Assert.Equal("s1.501", Id(RuOne("s1.500", "parent"), "id"))
    ' With a condition the daughter node comes back, not its edge
    Assert.Equal("s1.500", Id(RuOne("s1.501", "child", "NP"), "id"))
    ' Descendant reaches the terminal Mann below the NP, matching the condition NN on its pos.
    Assert.Equal("s1.2", Id(RuOne("s1.501", "Descendant", "NN"), "id"))
    Assert.Equal("s1.3", Id(RuOne("s1.501", "LastTerm"), "id"))
    ' The largest constituent before the verb, within its parent, is the NP
    Assert.Equal("s1.500", Id(RuOne("s1.3", "PrecHigh"), "id"))
    ' Domination passes through the NP to its terminal.
    Assert.True(RuRelates("s1.501", "s1.2", "dominates"))
    ' The NP, over s1.1 and s1.2, ends before the verb starts.
    Assert.True(RuRelates("s1.500", "s1.3", "precedes"))
    Assert.False(RuRelates("s1.3", "s1.500", "precedes"))
    Assert.False(bInterrupt)
  End Sub

  <Fact>
  Public Sub NegraImmediateNeighboursOfNonTerminals()
    ' [S [NP Der Mann] sieht [NP den Hund]]: the neighbour is the nearest terminal of a sibling
    Using objGuard As New ErrorDialogGuard
      ' The three Replace calls add the terminals den and Hund, a second NP s1.502 over them, and
      ' an OA edge from S to that NP, giving the sentence in the comment.
      LoadForest(NEGRA.Replace("<t id='s1.3' word='schlaeft' pos='VVFIN'/>", "<t id='s1.3' word='sieht' pos='VVFIN'/><t id='s1.4' word='den' pos='ART'/><t id='s1.5' word='Hund' pos='NN'/>") _
        .Replace("<nt id='s1.501' cat='S'>", "<nt id='s1.502' cat='NP'><edge label='NK' idref='s1.4'/><edge label='NK' idref='s1.5'/></nt><nt id='s1.501' cat='S'>") _
        .Replace("idref='s1.3'/></nt>", "idref='s1.3'/><edge label='OA' idref='s1.502'/></nt>"), "//s", ProjType.negra)
      Assert.Equal("s1.3", Id(RuOne("s1.500", "iFollows"), "id"))
      ' The condition is matched against the edge label: with OA the neighbour is den, the first
      ' terminal of the OA sibling, rather than the verb.
      Assert.Equal("s1.4", Id(RuOne("s1.500", "iFollows", "OA"), "id"))
      ' The second NP ends the sentence, so nothing follows it.
      Assert.Null(RuOne("s1.502", "iFollows"))
      Assert.Equal("s1.3", Id(RuOne("s1.502", "iPrecedes"), "id"))
      ' With SB the neighbour is Mann, the last terminal of the subject NP.
      Assert.Equal("s1.2", Id(RuOne("s1.502", "iPrecedes", "SB"), "id"))
      ' The first NP and the root S start the sentence, so nothing precedes them.
      Assert.Null(RuOne("s1.500", "iPrecedes"))
      Assert.Null(RuOne("s1.501", "iPrecedes"))
    End Using
  End Sub

  <Fact>
  Public Sub AllNodesThatMeetTheConditions()
    LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    ' Children come back in document order. NP* matches NP-SBJ and NP-OB1, and without a condition
    ' the "." node 7 is included too.
    Assert.Equal(New String() {"2", "4"}, RuAll("1", "child", "NP*").Select(Function(n) Id(n)).ToArray())
    Assert.Equal(New String() {"2", "3", "4", "7"}, RuAll("1", "child").Select(Function(n) Id(n)).ToArray())
  End Sub

  <Fact>
  Public Sub NegraClauseAsHtml()
    Dim pdxThis As XmlDocument = LoadForest(NEGRA, "//s", ProjType.negra)
    ' The clause of the terminal Mann as HTML: the word is bold, with its NP label and its sibling
    ' Der.
    Dim strHtml As String = OnePsd(pdxThis.SelectSingleNode("//t[@id='s1.2']"))
    Assert.Contains("<b>Mann </b>", strHtml)
    Assert.Contains("NP", strHtml)
    Assert.Contains("Der", strHtml)
  End Sub

  <Fact>
  Public Sub ArdAveragesPerPeriod()
    LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    tdlResult = Nothing
    strCurrentPeriod = "O1"
    ' Two gap values, 2 and 4, are stored for the current period O1 in a fresh tdlResult.
    Assert.True(RuAvg(2, "gap"))
    Assert.True(RuAvg(4, "gap"))
    ' The IPdist feature of eTree 2 is 3
    Assert.True(RuArd("2", "coref"))
    ' One Ard row per call: two for gap and one for coref.
    Assert.Equal(3, tdlResult.Tables("Ard").Rows.Count)
    Dim strHtml As String = RuArdHtml()
    ' gap in the rough period OE: count 2, ARD 3.000, Sdev 1.000
    Assert.Contains("<i>2</i></td><td align='center'>3.000</td><td align='center'><font size='1'>1.000", strHtml)
    ' Each table that is opened is also closed.
    Assert.Equal(2, CountOf(strHtml, "<table>"))
    Assert.Equal(2, CountOf(strHtml, "</table>"))
  End Sub

  <Fact>
  Public Sub DistributionReportAfterCounting()
    Dim strDir As String = Path.Combine(Path.GetTempPath(), "ru_" & Guid.NewGuid.ToString("N"))
    Dim strHtmlFile As String = ""
    Directory.CreateDirectory(strDir)
    tdlResult = Nothing
    ' Count: period O'1 gets 1 and 3, period M1 gets 2 (names may hold an apostrophe)
    strCurrentPeriod = "O'1"
    ' Each call stores one len number for strCurrentPeriod: O'1 gets 1 and 3, and M1 gets 2.
    Assert.True(RuDistri(1, "len"))
    Assert.True(RuDistri(3, "len"))
    strCurrentPeriod = "M1"
    Assert.True(RuDistri(2, "len"))
    ' Division "r'ough" puts both periods in group "ear'ly"
    Dim dtrDiv As DataRow = AddOneDataRow(tdlResult, "Division", "DivisionId", "PeriodList")
    dtrDiv.Item("Name") = "r'ough"
    For Each strPer As String In {"O'1", "M1"}
      Dim dtrMem As DataRow = tdlResult.Tables("Member").NewRow
      ' Ids 1 and 2, taken from the row count before each Add.
      dtrMem.Item("MemberId") = tdlResult.Tables("Member").Rows.Count + 1
      dtrMem.Item("Period") = strPer
      dtrMem.Item("Group") = "ear'ly"
      dtrMem.Item("Order") = 1
      ' The member is tied to the division through the dataset's parent relation.
      dtrMem.SetParentRow(dtrDiv)
      tdlResult.Tables("Member").Rows.Add(dtrMem)
    Next
    Using objGuard As New ErrorDialogGuard
      strOutputDir = strDir
      ' Linear ranges of width 2. The report path comes back in strHtmlFile, named from the
      ' project and the division with the apostrophe kept.
      Assert.True(RuDistriResults("r'ough", "lin", 2, "proj-results.xml", strHtmlFile))
      Dim strText As String = File.ReadAllText(strHtmlFile)
      Assert.EndsWith("proj_r'ough.htm", strHtmlFile)
      ' Range 1-2 holds 2 of the 3 numbers of group ear'ly, range 3-4 the third
      Assert.Contains("<tr><td>1</td><td>2</td><td>2</td><td>3</td><td>66.67</td></tr>", strText)
      Assert.Contains("<tr><td>3</td><td>4</td><td>1</td><td>3</td><td>33.33</td></tr>", strText)
    End Using
    Directory.Delete(strDir, True)
  End Sub

  <Fact>
  Public Sub NodeTextConverted()
    Dim pdxThis As XmlDocument = LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    Dim ndxNP As XmlNode = pdxThis.SelectSingleNode("//eTree[@Id='4']")
    ' Trim drops the spaces around the words, and "upper" converts the text to capitals.
    Assert.Equal("the king", GetNodeText(ndxNP).Trim)
    Assert.Equal("THE KING", GetNodeText(ndxNP, "upper").Trim)
  End Sub

  <Fact>
  Public Sub PeriodGroupOfCurrentPeriod()
    LoadForest(PSDX, "//forest[1]", ProjType.psdx)
    tdlCrp = New DataSet
    ' An empty project dataset from the schema, given one division, rough, that maps O1 to group
    ' OE.
    tdlCrp.ReadXmlSchema(BinFile("CorpusResearchProject.xsd"))
    Dim dtrDiv As DataRow = tdlCrp.Tables("Division").NewRow
    dtrDiv.Item("Name") = "rough"
    tdlCrp.Tables("Division").Rows.Add(dtrDiv)
    Dim dtrMem As DataRow = tdlCrp.Tables("Member").NewRow
    dtrMem.Item("Period") = "O1"
    dtrMem.Item("Group") = "OE"
    dtrMem.SetParentRow(dtrDiv)
    tdlCrp.Tables("Member").Rows.Add(dtrMem)
    strCurrentPeriod = "O1"
    ' RuPeriodGroup uses strCurrentPeriod, O1, and so gives OE.
    Assert.Equal("OE", RuPeriodGroup("rough"))
    Assert.Equal("OE", PeriodGroup("rough", "O1"))
    ' A period outside the division gives an empty string; with no division, the period name
    ' itself comes back.
    Assert.Equal("", PeriodGroup("rough", "M1"))
    Assert.Equal("M1", PeriodGroup("", "M1"))
  End Sub

  Private Function CountOf(strText As String, strPart As String) As Integer
    ' Each removal shortens the text by strPart.Length, so removing two "<table>" (7 characters
    ' each) takes off 14, and 14 \ 7 = 2. Only non-overlapping occurrences count, and an empty
    ' strPart divides by zero.
    Return (strText.Length - strText.Replace(strPart, "").Length) \ strPart.Length
  End Function
End Class
