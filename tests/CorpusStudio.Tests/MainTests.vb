Imports System.Reflection
Imports System.Xml
Imports CorpusStudio

''' <summary>
''' The main form's start-up and the modMain parts that run the CorpusSearch query program.
''' </summary>
Public Class MainTests
  Implements IDisposable

  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "mn_" & Guid.NewGuid.ToString("N"))
  Private ReadOnly objGuard As New ErrorDialogGuard
  Private Const PSD As String =
    "( (IP-MAT (NP-SBJ (PRO he)) (VBD came))" & vbCrLf & "  (ID t1,1))" & vbCrLf & vbCrLf &
    "( (IP-MAT (VBD came) (ADVP (ADV home)))" & vbCrLf & "  (ID t1,2))" & vbCrLf & vbCrLf &
    "( (IP-MAT (NP-SBJ (N John)) (VBD left))" & vbCrLf & "  (ID t1,3))" & vbCrLf

  Public Sub New()
    Directory.CreateDirectory(strDir)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    Directory.SetCurrentDirectory(Path.GetTempPath())
    Directory.Delete(strDir, True)
  End Sub

  ' The arguments as ExecuteQueriesCsearchFast builds them for one line and one file
  Private Function CsArgs(strQuery As String, strInput As String, strOut As String) As String
    Dim strExe As String = QueryProgramDir()
    Return "-classpath """ & strExe & """ csearch/CorpusSearch """ & strQuery & """ """ & strInput & """ -out """ & strOut & ".out"" "
  End Function

  <Fact>
  Public Sub StartUpRunsToTheStatusLine()
    Dim strOldLoc As String = GetSetting("CorpusStudio", "Settings", "Location", "")
    Dim strOldXdg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Dim frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
    Dim lstCopied As New List(Of String)
    Try
      ' The program reads its own files from Application.StartupPath, which is the test runner's
      ' folder here: the ones missing there are put there for this test only
      For Each strName As String In New String() {"CorpusStudioSettings.xml.txt", "CorpusLang.xml", "CorpusLangSettings.xsd", "Qerror.xsd"}
        Dim strTo As String = Path.Combine(System.Windows.Forms.Application.StartupPath, strName)
        If Not File.Exists(strTo) Then
          File.Copy(BinFile(strName), strTo)
          lstCopied.Add(strTo)
        End If
      Next
      ' A new machine: no settings location stored, an empty settings folder
      SaveSetting("CorpusStudio", "Settings", "Location", "")
      Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strDir)
      GetType(frmMain).GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {frmThis, EventArgs.Empty})
      Assert.StartsWith("Settings have been loaded from: ", frmThis.ToolStripStatusLabel1.Text)
      Assert.True(File.Exists(Path.Combine(strDir, "CorpusStudio", "CorpusStudioSettings.xml")))
      Assert.True(File.Exists(Path.Combine(strDir, "CorpusStudio", "CorpusLang.xml")))
      Assert.True(tdlCrpLng.Tables("Lang").Rows.Count > 0)
      Assert.NotNull(tdlQerr)
      Assert.Equal("", frmThis.tbComments.Text)
      ' No project yet: no XQuery snippets and no recent project are offered
      Assert.False(frmThis.XqueryToolStripMenuItem.Available)
      Assert.True(frmThis.mnuHelpQcorpusSearch.Available)
      Assert.False(frmThis.mnuFileRecent.Enabled)
    Finally
      SaveSetting("CorpusStudio", "Settings", "Location", strOldLoc)
      Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strOldXdg)
      lstCopied.ForEach(Sub(strFile) File.Delete(strFile))
    End Try
  End Sub

  <Fact>
  Public Sub QueryLineRunsOverPsdFileWithComplement()
    Dim strQuery As String = Path.Combine(strDir, "subj.q")
    Dim strInput As String = Path.Combine(strDir, "t1.psd")
    Dim dtlPsd As New XmlDocument
    Dim colErr As New StringColl
    File.WriteAllText(strInput, PSD)
    File.WriteAllText(strQuery, "print_complement: f" & vbCrLf & "node: IP*" & vbCrLf & "query: (IP* iDominates NP-SBJ)" & vbCrLf)
    GlobalVariables.strOutputDir = strDir
    ' A line that asks for a complement turns print_complement on, without a second such line
    Assert.True(AddCmpLine(strQuery, True))
    Assert.Equal(1, File.ReadAllText(strQuery).Split(New String() {"print_complement"}, StringSplitOptions.None).Length - 1)
    Assert.True(DoParseCsearch("tempQC1", CsArgs(strQuery, strInput, "tempQC1"), dtlPsd, colErr), colErr.Text)
    Dim ndlItems As XmlNodeList = dtlPsd.SelectNodes("//Item")
    Assert.Equal(2, ndlItems.Count)
    Assert.Equal("1", ndlItems(0).Attributes("TextLoc").Value)
    Assert.Equal("3", ndlItems(1).Attributes("TextLoc").Value)
    ' The tree without a subject is in the complement, in the output directory
    Assert.Contains("(ADV home)", File.ReadAllText(Path.Combine(strDir, "tempQC1.cmp")))
  End Sub

  <Fact>
  Public Sub QueryProgramErrorIsReported()
    Dim strQuery As String = Path.Combine(strDir, "bad.q")
    Dim strInput As String = Path.Combine(strDir, "t1.psd")
    Dim dtlPsd As New XmlDocument
    Dim colErr As New StringColl
    File.WriteAllText(strInput, PSD)
    File.WriteAllText(strQuery, "node: IP*" & vbCrLf)
    GlobalVariables.strOutputDir = strDir
    ' A query file without query: is not in order, and the program refuses it
    Assert.False(AddCmpLine(strQuery, True))
    Assert.False(DoParseCsearch("tempQC1", CsArgs(strQuery, strInput, "tempQC1"), dtlPsd, colErr))
    Assert.Contains("query", colErr.Text)
  End Sub

  <Fact>
  Public Sub ConstructorLinesMustTakeEarlierInput()
    Dim frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
    Dim strMsg As String = ""
    tdlCrp = New DataSet
    tdlCrp.ReadXmlSchema(BinFile("CorpusResearchProject.xsd"))
    tdlCrp.Tables("Query").Rows.Add(1, "subj")
    tdlCrp.Tables("QC").Rows.Add(1, "Source", "subj", "out1")
    tdlCrp.Tables("QC").Rows.Add(2, "1/out", "subj", "out2")
    Assert.True(frmThis.VerifyQC(strMsg))
    ' Input from a later line, and a query that is not there
    tdlCrp.Tables("QC").Rows.Add(3, "4/cmp", "subj", "out3")
    tdlCrp.Tables("QC").Rows.Add(4, "Source", "none", "out4")
    Assert.False(frmThis.VerifyQC(strMsg))
    Assert.Contains("Line 3 takes its input from line 4", strMsg)
    Assert.Contains("query [none]", strMsg)
  End Sub

  <Fact>
  Public Sub DistinctRowsOfNoRowsIsEmpty()
    Dim tblThis As New DataTable
    tblThis.Columns.Add("Group")
    Assert.Empty(DistinctRows(tblThis.Select(""), "Group"))
    tblThis.Rows.Add("a") : tblThis.Rows.Add("b") : tblThis.Rows.Add("a")
    Assert.Equal(2, DistinctRows(tblThis.Select(""), "Group").Length)
  End Sub
End Class
