Imports System.Xml
Imports CorpusStudio

' Tests of the jobs of the modules: converting CorpusSearch output, reading a psdx file forest by
' forest, the settings chain, the Fisher test and the mapping of XQuery error lines.
Public Class ModulesTests
  Implements IDisposable

  ''' <summary>
  ''' Each test gets its own folder, named with a GUID in "N" format (32 hex digits, no dashes), so
  ''' tests that run side by side or one after another never see each other's files.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "cstest_" & Guid.NewGuid().ToString("N"))
  ''' <summary>
  ''' The guard starts its timer as soon as the test instance is built, so an error dialog raised at
  ''' any point in a test is closed and recorded.
  ''' </summary>
  Private ReadOnly objGuard As New ErrorDialogGuard

  Public Sub New()
    Directory.CreateDirectory(strDir)
  End Sub

  ''' <summary>
  ''' The guard is disposed first: this stops its timer and fails the test if an error dialog was
  ''' recorded. The folder is removed with everything the test wrote into it.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    Directory.Delete(strDir, True)
  End Sub

  ' Writes lines into a file of the temp folder and returns its path
  Private Function WriteFile(strName As String, ParamArray arLine() As String) As String
    Dim strFile As String = Path.Combine(strDir, strName)
    ' The lines are joined with vbLf and one more vbLf is added, so the file ends with a line
    ' break; for example, WriteFile("a", "x", "y") writes "x" & vbLf & "y" & vbLf.
    File.WriteAllText(strFile, String.Join(vbLf, arLine) & vbLf)
    Return strFile
  End Function

  <Fact>
  Public Sub OutToXml_ConvertsHitsWithTheirIdsAndText()
    Dim strOut As String = WriteFile("tempQC1.out",
      "/*", "PREFACE", "  query file  q.q", "*/", "",
      "/~*", "He slept <P_1> & snored.", "(ID mini,1.1)", "*~/",
      "/*", "1 IP-MAT:  1 IP-MAT, 3 NP-SBJ, 5 VBD", "*/",
      "(  (IP-MAT (NP-SBJ (PRO He))", "           (VBD slept)", "           (CODE <P_1>))", "  (ID mini,1.1))", "",
      "/~*", "No wake", "(ID mini,1.3)", "*~/",
      "/*", "1 IP-MAT:  1 IP-MAT, 2 INTJ", "8 IP-SUB:  8 IP-SUB, 9 VB", "*/",
      "(  (IP-MAT (INTJ No) (IP-SUB (VB wake)))", "  (ID mini,1.3))", "",
      "/*", "FOOTER", "  hits  3", "*/")
    Dim strXml As String = Path.Combine(strDir, "tempQC1.xml")
    Dim pdxOut As New XmlDocument

    Assert.True(modConv.OutToXml(strOut, strXml))
    pdxOut.Load(strXml)
    Dim ndxItems As XmlNodeList = pdxOut.SelectNodes("/CSout/Item")
    ' The second tree has two different hits, so it gives two items
    Assert.Equal(3, ndxItems.Count)
    ' The ID "(ID mini,1.1)" is split at its comma into the text id "mini" and the location "1.1".
    Assert.Equal("mini", ndxItems(0).Attributes("TextId").Value)
    Assert.Equal("1.1", ndxItems(0).Attributes("TextLoc").Value)
    ' The quote is compared only up to its first carriage return. The & and < come back as plain
    ' characters, because XML escapes them on save and unescapes them on load.
    Assert.Equal("He slept <P_1> & snored.", ndxItems(0).SelectSingleNode("Quote").InnerText.Split(CChar(vbCr))(0))
    Assert.Equal("1.3", ndxItems(2).Attributes("TextLoc").Value)
    ' The third item is the second hit in tree 1.3, so its Hit number is 2.
    Assert.Equal("2", ndxItems(2).Attributes("Hit").Value)
  End Sub

  <Fact>
  Public Sub OutToXml_ConvertsEveryLexiconEntry()
    ' Each lexicon line holds a word, its total, and [count POS] pairs; for example, dog 7 is 3 as
    ' N plus 4 as NS.
    Dim strOut As String = WriteFile("dict.out",
      "/*", "PREFACE", "*/", "", "Lexicon:", "",
      "dog 7: [3 N] [4 NS]", "cat 2: [2 N]", "run 5: [1 VB] [4 VBP]", "",
      "/*", "FOOTER", "*/")
    Dim strXml As String = Path.Combine(strDir, "dict.xml")
    Dim pdxOut As New XmlDocument

    Assert.True(modConv.OutToXml(strOut, strXml))
    pdxOut.Load(strXml)
    Dim ndxLex As XmlNodeList = pdxOut.SelectNodes("/CSout/ItemL")
    Assert.Equal(New String() {"dog", "cat", "run"}, ndxLex.Cast(Of XmlNode).Select(Function(n) n.Attributes("lex").Value).ToArray())
    ' The freq of a Pos comes from the count in its bracket: "[4 VBP]" on the run line gives 4.
    Assert.Equal("4", pdxOut.SelectSingleNode("/CSout/ItemL[@lex='run']/Pos[@value='VBP']/@freq").Value)
  End Sub

  <Fact>
  Public Sub OutToXml_KeepsOneLineQuotesAndTheLastLines()
    ' A quote on one line, and the last tree ends where the one-line footer starts the last line
    Dim strOut As String = WriteFile("tempQC2.out",
      "/~* He slept. *~/", "/*", "1 IP-MAT:  1 IP-MAT, 2 NP-SBJ", "*/",
      "(  (IP-MAT (NP-SBJ (PRO He)) (VBD slept))", "  (ID mini,1.1))", "",
      "/~* No. *~/", "/*", "1 IP-MAT:  1 IP-MAT, 2 INTJ", "*/", "(  (IP-MAT (INTJ No))", "  (ID mini,1.2))", "",
      "/* FOOTER hits 2 */")
    Dim strXml As String = Path.Combine(strDir, "tempQC2.xml")
    Dim pdxOut As New XmlDocument

    ' The test expects both one-line quote blocks to be read, and the last tree to be closed even
    ' though the footer is a single line.
    Assert.True(modConv.OutToXml(strOut, strXml))
    pdxOut.Load(strXml)
    Assert.Equal(New String() {"He slept.", "No."}, pdxOut.SelectNodes("/CSout/Item/Quote").Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray())
    Assert.Equal("1.2", pdxOut.SelectSingleNode("/CSout/Item[2]/@TextLoc").Value)
  End Sub

  <Fact>
  Public Sub XmlForest_ReadsEveryForestOfAPsdxFile()
    ' Two forests share one line and the third is on a line of its own, so the reading must not
    ' depend on line breaks. The header has a title that is checked at the end.
    Dim strFile As String = WriteFile("mini.psdx",
      "<?xml version=""1.0"" encoding=""utf-8""?>",
      "<TEI><teiHeader><fileDesc><title>mini</title></fileDesc></teiHeader>",
      "<forestGrp File=""mini.psdx"">",
      "<forest forestId=""1"" TextId=""mini"" Location=""1.1""><eTree Id=""1"" Label=""IP-MAT""><eTree Id=""2"" Label=""PRO""><eLeaf Type=""Vern"" Text=""He""/></eTree><eTree Id=""3"" Label=""VBD""><eLeaf Type=""Vern"" Text=""slept""/></eTree></eTree></forest><forest forestId=""2"" TextId=""mini"" Location=""1.2""><eTree Id=""4"" Label=""VB""><eLeaf Type=""Vern"" Text=""Wake""/></eTree></forest>",
      "<forest forestId=""3"" TextId=""mini"" Location=""1.3""><eTree Id=""5"" Label=""INTJ""><eLeaf Type=""Vern"" Text=""No""/></eTree></forest>",
      "</forestGrp></TEI>")
    Dim objForest As New XmlForest With {.ProcType = XmlForest.ForType.PsdxPerForest}
    Dim ndxForest As XmlNode = Nothing
    Dim lstLoc As New List(Of String)

    ' The context window is one forest before and one after the current one. For the first forest,
    ' GetContext must still hold its own words "He slept".
    GlobalVariables.intPrecNum = 1
    GlobalVariables.intFollNum = 1
    Assert.True(objForest.FirstForest(ndxForest, strFile))
    Assert.Contains("He slept", objForest.GetContext())
    ' NextForest returns True and sets the node to Nothing once it is past the last forest, and
    ' that ends the loop.
    While ndxForest IsNot Nothing
      lstLoc.Add(ndxForest.Attributes("Location").Value)
      Assert.True(objForest.NextForest(ndxForest))
    End While
    Assert.Equal(New String() {"1.1", "1.2", "1.3"}, lstLoc.ToArray())
    Assert.True(objForest.IsEnd())
    ' The teiHeader read along the way is kept in XmlVariables.ndxCurrentHeader.
    Assert.Equal("mini", XmlVariables.ndxCurrentHeader.SelectSingleNode("fileDesc/title").InnerText)
  End Sub

  <Fact>
  Public Sub XmlStream_ReadsAFileWithFewerForestsThanTheWindow()
    ' The file has no header and only two forests, while the window asks for one forest before and
    ' two after, which is more than the file holds.
    Dim strFile As String = WriteFile("two.psdx", "<TEI><forestGrp>",
      "<forest forestId=""1"" TextId=""two"" Location=""1.1""><eTree Id=""1"" Label=""VB""><eLeaf Type=""Vern"" Text=""Go""/></eTree></forest>",
      "<forest forestId=""2"" TextId=""two"" Location=""1.2""><eTree Id=""2"" Label=""INTJ""><eLeaf Type=""Vern"" Text=""No""/></eTree></forest>",
      "</forestGrp></TEI>")
    Dim ndxForest As XmlNode = Nothing
    Dim lstLoc As New List(Of String)

    GlobalVariables.intPrecNum = 1
    GlobalVariables.intFollNum = 2
    Assert.True(modXmlStream.StreamFirstForest(ndxForest, strFile))
    While ndxForest IsNot Nothing
      lstLoc.Add(ndxForest.Attributes("Location").Value)
      Assert.True(modXmlStream.StreamNextForest(ndxForest))
    End While
    Assert.Equal(New String() {"1.1", "1.2"}, lstLoc.ToArray())
  End Sub

  <Fact>
  Public Sub Settings_DefaultsFillTheGlobals()
    Dim strDefaults As String = BinFile("CorpusStudioSettings.xml.txt")

    ' With no dataset left from another test, the values checked below can only come from the
    ' defaults file.
    DatasetVariables.tdlSettings = Nothing
    GlobalVariables.intProjType = ProjType.psd
    ' ReadSettingsXML loads the file into the dataset, and ReadSettings then copies the dataset
    ' into the globals, so the calls must come in this order.
    Assert.True(modUtil.ReadSettingsXML(strDefaults))
    Assert.True(modUtil.ReadSettings())
    Assert.Equal(50, GlobalVariables.intMaxExamples)
    Assert.Equal(1000, GlobalVariables.intNormSize)
    Assert.False(GlobalVariables.bSyncExit)
    Assert.Equal("From ASC, Until ASC", GlobalVariables.strFromUntilPeriod)
    ' The CorpusSearch type's Exe is relative to the program folder
    Assert.Equal(Path.GetFullPath(Path.Combine(Windows.Forms.Application.StartupPath, "CorpusSearch")), GlobalVariables.strQueryExe)
  End Sub

  <Fact>
  Public Sub Settings_SavedAndReadBackKeepValuesAndTypes()
    Dim strDefaults As String = BinFile("CorpusStudioSettings.xml.txt")
    Dim strFile As String = Path.Combine(strDir, "CorpusStudioSettings.xml")

    DatasetVariables.tdlSettings = Nothing
    ' The project type is psdx, and for it the test expects an empty query program path.
    GlobalVariables.intProjType = ProjType.psdx
    Assert.True(modUtil.ReadSettingsXML(strDefaults))
    Dim tblSetting As DataTable = DatasetVariables.tdlSettings.Tables("Setting")
    ' The settings dialog keys the table on Name
    tblSetting.PrimaryKey = New DataColumn() {tblSetting.Columns("Name")}
    ' FromUntil is set to False, which should reverse the overview order to "Until ASC, From ASC".
    Assert.True(modUtil.SetTableSetting(DatasetVariables.tdlSettings, "FromUntil", "False"))
    Assert.True(modUtil.XmlSaveSettings(strFile))
    ' Reading refills the same dataset, so tables held by editors stay valid
    Assert.True(modUtil.ReadSettingsXML(strDefaults))
    Assert.True(modUtil.ReadSettingsXML(strFile))
    Assert.Same(tblSetting, DatasetVariables.tdlSettings.Tables("Setting"))
    Assert.True(modUtil.ReadSettings())
    Assert.Equal("Until ASC, From ASC", GlobalVariables.strFromUntilOview)
    Assert.Equal("", GlobalVariables.strQueryExe)
    ' After the round trip, ProjectTypeID must still be an Integer column and not text.
    Assert.Equal(GetType(Integer), DatasetVariables.tdlSettings.Tables("ProjectType").Columns("ProjectTypeID").DataType)
  End Sub

  <Fact>
  Public Sub Settings_UserFlagsNeverChangedKeepTheirDefaultsWhenSaved()
    ' A first run, with no stored values, reads the flags and saves them at its exit; the next start
    ' reads them
    For Each strFile As String In Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", SearchOption.AllDirectories)
      ' The user settings of the test runner, not of any other program
      If strFile.Contains(AppDomain.CurrentDomain.FriendlyName & "_") Then File.Delete(strFile)
    Next
    With CorpusStudio.My.MySettings.Default
      ' Reload, then Save, then Reload again copies a first run that exits and a second start that
      ' reads what was saved. The flags are stored as the strings "True" and "False".
      .Reload()
      Assert.Equal("True", .GenSyntaxColoring)
      .Save()
      .Reload()
      Assert.Equal("True", .GenSyntaxColoring)
      Assert.Equal("True", .UpdStartup)
      Assert.Equal("False", .GenActionInet)
    End With
  End Sub

  <Fact>
  Public Sub ContingencyTable_FisherTwoTailed()
    ' With margins 4 and 4 (n = 8), a table with top-left value a has probability
    ' C(4,a)C(4,4-a)/70. The tables no more likely than a = 3, namely a = 0, 1, 3 and 4, give
    ' (1+16+16+1)/70 = 0.4857.
    Assert.Equal(0.4857142857, New FalseDiscoveryRateClasses.ContingencyTable(3, 1, 1, 3).getFisher2TailPermutationTest(), 0.000000001)
    Assert.Equal(0.034965035, New FalseDiscoveryRateClasses.ContingencyTable(8, 2, 1, 5).getFisher2TailPermutationTest(), 0.000000001)
  End Sub

  <Fact>
  Public Sub GetXqErrLoc_MapsALineToItsPart()
    Dim arQinfo(0) As modMain.Qinfo
    ' GetXqErrLoc fills these by reference with the type of the part, its name and the line number
    ' within the part.
    Dim strType As String = "", strName As String = "", intPos As Integer = -1

    arQinfo(0) = New modMain.Qinfo
    arQinfo(0).Name = "myq"
    ' ReDim with upper bound 2 gives three elements, indexes 0 to 2.
    ReDim arQinfo(0).arQel(2)
    arQinfo(0).arQel(0).Name = "defs" : arQinfo(0).arQel(0).Type = "def" : arQinfo(0).arQel(0).Lines = 3
    arQinfo(0).arQel(1).Name = "ru" : arQinfo(0).arQel(1).Type = "ru" : arQinfo(0).arQel(1).Lines = 2
    arQinfo(0).arQel(2).Name = "myq" : arQinfo(0).arQel(2).Type = "query" : arQinfo(0).arQel(2).Lines = 4
    ' Line numbers count from 1: line 3 is the last line of the definitions
    Assert.Equal("Definition [defs] line 3", modXqErr.GetXqErrLoc(arQinfo, "temp_myq", 3, strType, strName, intPos))
    ' The first call passes "temp_myq" and this one passes "myq", and both are expected to find
    ' the same query.
    Assert.Equal("Query [myq] line 1", modXqErr.GetXqErrLoc(arQinfo, "myq", 6, strType, strName, intPos))
    Assert.Equal("query", strType)
    Assert.Equal(1, intPos)
    Assert.Equal("indeterminable", modXqErr.GetXqErrLoc(arQinfo, "myq", 10, strType, strName, intPos))
  End Sub
End Class
