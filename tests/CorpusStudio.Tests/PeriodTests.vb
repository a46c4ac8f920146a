Imports CorpusStudio

''' <summary>
''' The period jobs of the main form (Periods menu and tab): the period file, the files of the
''' periods with their counts, the divisions, the checks and the word counts.
''' </summary>
Public Class PeriodTests
  Implements IDisposable

  ''' <summary>
  ''' Each instance of the class, and so each test, gets a directory of its own under the temp path,
  ''' named with a new Guid. Dispose deletes it with everything the test wrote there.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "pe_" & Guid.NewGuid.ToString("N"))
  Private ReadOnly strFile As String = Path.Combine(strDir, "periods.xml")
  Private ReadOnly objGuard As New ErrorDialogGuard
  ''' <summary>
  ''' This is the default form instance of My.Forms, so every test works on the same frmMain and the
  ''' same shared globals. The constructor therefore sets up again the project state that the tests
  ''' read.
  ''' </summary>
  Private ReadOnly frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
  ' Two forests with five words: he, wende, Hierusalem (four syllables), ge-hyran (hyphenated), word
  Private Const PSDX As String =
    "<TEI><forestGrp><forest forestId='1'><eTree Id='1' Label='IP-MAT'><eTree Id='2' Label='NP-SBJ'><eLeaf Type='Vern' Text='he'/></eTree>" &
    "<eTree Id='3' Label='VBD'><eLeaf Type='Vern' Text='wende'/></eTree><eTree Id='4' Label='NPR'><eLeaf Type='Vern' Text='Hierusalem'/></eTree>" &
    "<eTree Id='5' Label='.'><eLeaf Type='Punct' Text='.'/></eTree></eTree></forest>" &
    "<forest forestId='2'><eTree Id='6' Label='IP-MAT'><eTree Id='7' Label='VB'><eLeaf Type='Vern' Text='ge-hyran'/></eTree>" &
    "<eTree Id='8' Label='N'><eLeaf Type='Vern' Text='word'/></eTree></eTree></forest></forestGrp></TEI>"

  ' A project whose periods are imported from a period file that the program wrote itself
  Public Sub New()
    ' The schema is read before the data, so the columns take the types of CorpusPeriods.xsd
    ' instead of types inferred from the XML text.
    Dim tdlPeriods As New DataSet
    Directory.CreateDirectory(strDir)
    tdlPeriods.ReadXmlSchema(BinFile("CorpusPeriods.xsd"))
    tdlPeriods.ReadXml(New StringReader(OviewTests.PERIODS))
    ' The first PeriodInfo row gets the path of this test's own file, so the written file names
    ' itself. After the import tbPfile shows this path, and a save writes back to it.
    tdlPeriods.Tables("PeriodInfo").Rows(0).Item("File") = strFile
    tdlPeriods.WriteXml(strFile)
    ' An empty project dataset with the project schema, which PerImport fills; the first test
    ' finds two Period rows in it afterwards.
    tdlCrp = New DataSet
    tdlCrp.ReadXmlSchema(BinFile("CorpusResearchProject.xsd"))
    frmThis.InitPerEditor()
    ' Word counts and the integrity check look for the period files in the input directory with
    ' this extension. So textA.psdx is found once a test writes it there, while textB never is.
    strInputDir = strDir
    strOutputDir = strDir
    strPrjSrcExt = ".psdx"
    ' An import that fails makes the constructor fail, and so every test of the class.
    Assert.True(frmThis.PerImport(strFile))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The guard goes first, then the directory with the period file and any report or text file
    ' the test wrote.
    objGuard.Dispose()
    Directory.Delete(strDir, True)
  End Sub

  Private Function FileRow(intFileId As Integer) As DataRow
    ' Select returns an array, and taking its first item throws when no row has the id. A file row
    ' that is not there thus fails the test instead of passing unseen.
    Return tdlCrp.Tables("PeriodFile").Select("FileId=" & intFileId)(0)
  End Function

  <Fact>
  Public Sub PeriodFileImportedAndSavedUnchanged()
    ' The file is read before saving so the text after PerSave(False) can be compared character
    ' for character: an imported, unchanged period set must be written back exactly as it was.
    Dim strBefore As String = File.ReadAllText(strFile)
    Assert.Equal(2, tdlCrp.Tables("Period").Rows.Count)
    Assert.Equal(strFile, frmThis.tbPfile.Text)
    Assert.Equal("O1", frmThis.tbPerName.Text)
    Assert.True(frmThis.PerSave(False))
    Assert.Equal(strBefore, File.ReadAllText(strFile))
  End Sub

  <Fact>
  Public Sub FileMovedToAnotherPeriod()
    ' File 1 moves to period 2; the relation Period_PeriodFile then leads from the file row to the
    ' period named M1.
    Assert.True(frmThis.PerFileToPeriod(1, 2))
    Assert.Equal(2, FileRow(1).Item("PeriodId"))
    Assert.Equal("M1", FileRow(1).GetParentRow("Period_PeriodFile").Item("Name"))
    ' A period that does not exist leaves the file where it is
    Assert.False(frmThis.PerFileToPeriod(1, 9))
    ' The move to period 9 returned False and left PeriodId at 2.
    Assert.Equal(2, FileRow(1).Item("PeriodId"))
  End Sub

  <Fact>
  Public Sub FileMovedToAnotherPeriodDiffersFromThePeriodFile()
    ' DifferPeriods compares the periods in memory with the period file: they are equal right
    ' after the import and differ as soon as one file has moved.
    Assert.False(DifferPeriods(strFile))
    Assert.True(frmThis.PerFileToPeriod(1, 2))
    Assert.True(DifferPeriods(strFile))
  End Sub

  <Fact>
  Public Sub FilesAddedOnceToSelectedPeriod()
    ' Of the two paths only textC is new, so 1 is returned. Its row gets the name without
    ' directory or extension, and the selected period 1; textB, already known, keeps period 2.
    Assert.Equal(1, frmThis.PerAddFiles(New String() {Path.Combine(strDir, "textC.psdx"), Path.Combine(strDir, "textB.psdx")}))
    Assert.Equal(1, tdlCrp.Tables("PeriodFile").Select("Name='textC'")(0).Item("PeriodId"))
    Assert.Equal(2, tdlCrp.Tables("PeriodFile").Select("Name='textB'")(0).Item("PeriodId"))
  End Sub

  <Fact>
  Public Sub CountsClearedForOneFileThenAll()
    ' With True only the file selected in the editor is cleared (1 row): its IPmat and Words
    ' become DBNull, while file 2 keeps its IPmat of 20. With False both files are cleared and 2
    ' is returned.
    frmThis.objPFed.SelectDgvId(1)
    Assert.Equal(1, frmThis.PerCountClear(True))
    Assert.True(IsDBNull(FileRow(1).Item("IPmat")))
    Assert.True(IsDBNull(FileRow(1).Item("Words")))
    Assert.Equal(20, FileRow(2).Item("IPmat"))
    Assert.Equal(2, frmThis.PerCountClear(False))
    Assert.True(IsDBNull(FileRow(2).Item("IPsub")))
  End Sub

  <Fact>
  Public Sub WordsOfPsdxFileCounted()
    Dim strReport As String
    ' Written into the input directory, so file 1 (textA) is counted; PerWordCount returns the
    ' path of the report it wrote.
    File.WriteAllText(Path.Combine(strDir, "textA.psdx"), PSDX)
    strReport = frmThis.PerWordCount(True)
    ' Five Vern leaves are counted: he, wende, Hierusalem, ge-hyran and word. The Punct leaf is
    ' not counted, and the hyphenated word counts once.
    Assert.Equal(5, FileRow(1).Item("Words"))
    ' textB is not in the input directory: its count stays
    Assert.Equal(200, FileRow(2).Item("Words"))
    Dim strText As String = File.ReadAllText(strReport)
    Assert.Contains("Total" & vbTab & "5" & vbTab & "2", strText)
    ' Report lines begin with a number and then the word: 4 for Hierusalem and 3 for ge-hyran, as
    ' the syllables noted at PSDX.
    Assert.Contains(vbCrLf & "4" & vbTab & "Hierusalem", strText)
    ' The report also holds a key made of the label, an underscore and the word in lower case.
    Assert.Contains("NPR_hierusalem", strText)
    Assert.Contains(vbCrLf & "3" & vbTab & "ge-hyran", strText)
  End Sub

  <Fact>
  Public Sub DivisionMemberAddedMovedAndRemoved()
    ' PerNewRow makes a division with the first free name, Division1, and selects it; its id is
    ' read back from the editor's selection.
    Assert.True(frmThis.PerNewRow(frmThis.objPDed, "Division"))
    Dim intDivId As Integer = frmThis.objPDed.SelectedId()
    Assert.Equal("Division1", tdlCrp.Tables("Division").Select("DivisionId=" & intDivId)(0).Item("Name"))
    ' PerGroupAdd(period id, group name) works on the selected division. Both periods go into
    ' "late", which makes one Group row and two Member rows, each with Order 1.
    Assert.True(frmThis.PerGroupAdd(1, "late"))
    Assert.True(frmThis.PerGroupAdd(2, "late"))
    Assert.Equal(1, tdlCrp.Tables("Group").Select("Name='late'").Length)
    Assert.Equal(2, tdlCrp.Tables("Member").Select("DivisionId=" & intDivId & " AND Group='late' AND Order=1").Length)
    ' A period is in one group of a division: it moves, and its new group comes second
    Assert.True(frmThis.PerGroupAdd(1, "early"))
    ' The rows are sorted by Order so that index 1 is the moved member. There are still two
    ' members, because the move changes the row of period 1 instead of adding one. The form lists
    ' the groups in Order, joined by "; ".
    Dim dtrMem() As DataRow = tdlCrp.Tables("Member").Select("DivisionId=" & intDivId, "Order ASC")
    Assert.Equal(2, dtrMem.Length)
    Assert.Equal("early", dtrMem(1).Item("Group"))
    Assert.Equal(2, dtrMem(1).Item("Order"))
    Assert.Equal("late; early", frmThis.tbPerDivisionGroup.Text)
    ' Remove from group: the selected member
    frmThis.objPMed.SelectDgvId(dtrMem(1).Item("MemberId"))
    ' PerRemoveRow deletes the member just selected in objPMed; the division keeps one member, and
    ' its group text drops "early".
    Assert.True(frmThis.PerRemoveRow(frmThis.objPMed, "member"))
    Assert.Equal(1, tdlCrp.Tables("Member").Select("DivisionId=" & intDivId).Length)
    Assert.Equal("late", frmThis.tbPerDivisionGroup.Text)
  End Sub

  <Fact>
  Public Sub NewPeriodsGetNamesNotInUse()
    ' The second new period gets Period2 because the first one took the free name before it; with
    ' the two imported periods that makes 4 rows.
    Assert.True(frmThis.PerNewRow(frmThis.objPed, "Period"))
    Assert.True(frmThis.PerNewRow(frmThis.objPed, "Period"))
    Assert.Equal("Period2", tdlCrp.Tables("Period").Select("PeriodId=" & frmThis.objPed.SelectedId())(0).Item("Name"))
    Assert.Equal(4, tdlCrp.Tables("Period").Rows.Count)
  End Sub

  <Fact>
  Public Sub RenamedPeriodRenamesItsMembers()
    ' Typing in the name box alone renames the selected period, and the Member rows that name it
    ' by text follow; member 1 belongs to O1 in the imported data.
    frmThis.tbPerName.Text = "O1x"
    Assert.Equal(1, tdlCrp.Tables("Period").Select("Name='O1x'").Length)
    Assert.Equal("O1x", tdlCrp.Tables("Member").Select("MemberId=1")(0).Item("Period"))
  End Sub

  <Fact>
  Public Sub IntegrityFindsAndRepairMendsProblems()
    Dim dtrNew As DataRow = tdlCrp.Tables("Member").NewRow
    ' textA is written so that textB is the only period file not in the input directory.
    File.WriteAllText(Path.Combine(strDir, "textA.psdx"), PSDX)
    ' A member with a wrong period id, and one whose period is gone
    tdlCrp.Tables("Member").Select("MemberId=2")(0).Item("PeriodId") = 7
    ' Member 2 now carries PeriodId 7, which the repair below sets back to 2. This new member of
    ' the first division has a period id and a name that no period has.
    dtrNew.Item("MemberId") = 3 : dtrNew.Item("PeriodId") = 8 : dtrNew.Item("Period") = "gone" : dtrNew.Item("Group") = "early"
    dtrNew.SetParentRow(tdlCrp.Tables("Division").Rows(0))
    tdlCrp.Tables("Member").Rows.Add(dtrNew)
    ' textB is not in the input directory
    Assert.Equal(3, frmThis.PerIntegrity(False))
    ' Three problems are found: member 2's period id, member 3's period and textB. With False they
    ' are only counted and no row changes. With True the same three are mended: member 2 gets
    ' period 2 again, and member 3 and the textB file row are removed. After that a check finds 0.
    Assert.Equal(3, tdlCrp.Tables("Member").Rows.Count)
    Assert.Equal(3, frmThis.PerIntegrity(True))
    Assert.Equal(2, tdlCrp.Tables("Member").Select("MemberId=2")(0).Item("PeriodId"))
    Assert.Equal(0, tdlCrp.Tables("Member").Select("MemberId=3").Length)
    Assert.Equal(0, tdlCrp.Tables("PeriodFile").Select("Name='textB'").Length)
    Assert.Equal(0, frmThis.PerIntegrity(False))
  End Sub
End Class
