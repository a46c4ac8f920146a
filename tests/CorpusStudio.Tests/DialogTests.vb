Imports System.Drawing
Imports System.Windows.Forms
Imports CorpusStudio

''' <summary>
''' The dialogs, driven through their own controls and handlers (shown modeless, never modal).
''' </summary>
Public Class DialogTests

  ' Let the dialog's timer and events run for a while
  Friend Shared Sub Pump(ByVal intMs As Integer)
    Dim dtEnd As Date = Now.AddMilliseconds(intMs)
    While Now < dtEnd
      Application.DoEvents()
      Threading.Thread.Sleep(10)
    End While
  End Sub

  ' A folder of its own for one test
  Private Function TempDir() As String
    Dim strDir As String = Path.Combine(Path.GetTempPath(), "csdlg_" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(strDir)
    Return strDir
  End Function

  ' Make the row intRow of a grid the current one, as a click on it does
  Private Sub ClickRow(ByVal dgvThis As DataGridView, ByVal intRow As Integer)
    dgvThis.CurrentCell = dgvThis.Rows(intRow).Cells("Name")
  End Sub

  <Fact>
  Public Sub Distri_ReturnsTheChosenDivisionTypeAndStep()
    Dim arDiv() As String = {"Century", "Genre"}
    Using frm As New frmDistri
      frm.Init(arDiv)
      Assert.Equal("Century", frm.PerDiv)
      Assert.Equal("lin", frm.Dtype)
      Assert.Equal(2, frm.Dstep)
      ' The user picks the second division, a logarithmic distribution and a step of 5
      frm.lboPerDiv.SelectedIndex = 1
      frm.rbDistriLog.Checked = True
      frm.tbDistriSize.Text = "5"
      Assert.Equal("Genre", frm.PerDiv)
      Assert.Equal("log", frm.Dtype)
      Assert.Equal(5, frm.Dstep)
      ' No period division at all
      frm.rbPDnone.Checked = True
      Assert.Equal("", frm.PerDiv)
    End Using
  End Sub

  <Fact>
  Public Sub Distri_SizeBeyondTheIntegersIsReportedAndKeepsTheStep()
    Using frm As New frmDistri
      frm.Init(New String() {"Century"})
      Dim objGuard As New ErrorDialogGuard
      frm.tbDistriSize.Text = "99999999999"
      Assert.Equal(2, frm.Dstep)
      ' The overflow is reported in the program's error dialog
      Assert.ThrowsAny(Of Exception)(Sub() objGuard.Dispose())
    End Using
  End Sub

  <Fact>
  Public Sub Lex_ReturnsTheChosenLineAndDivision()
    Dim arQid() As String = {"1: NP subject", "2: NP object", "3: PP"}
    Dim arDiv() As String = {"Century", "Genre"}
    Using frm As New frmLex
      frm.Init(arQid, arDiv)
      ' The first line is preselected, and counts as line 1 as when it is clicked
      Assert.Equal(1, frm.QCline)
      Assert.Equal("Century", frm.PerDiv)
      frm.lboQCline.SelectedIndex = 2
      frm.lboPerDiv.SelectedIndex = 1
      Assert.Equal(3, frm.QCline)
      Assert.Equal("Genre", frm.PerDiv)
      ' All query lines
      frm.rbQcAll.Checked = True
      Assert.True(frm.QCall)
      Assert.Equal(-1, frm.QCline)
    End Using
  End Sub

  <Fact>
  Public Sub PerSelect_PeriodAndChangedRoundTrip()
    Dim tblPer As DataTable
    Dim arName() As String = {"O1", "O2", "M1"}
    Dim i As Integer

    ' A project with three periods
    tdlCrp = New DataSet("CorpusResearchProject")
    tdlCrp.Tables.Add("PeriodInfo").Columns.Add("PeriodInfo_Id", GetType(Integer))
    tblPer = tdlCrp.Tables.Add("Period")
    tblPer.Columns.Add("PeriodId", GetType(Integer))
    tblPer.Columns.Add("Name", GetType(String))
    tblPer.Columns.Add("From", GetType(Integer))
    tblPer.Columns.Add("Until", GetType(Integer))
    tblPer.Columns.Add("Descr", GetType(String))
    For i = 0 To 2
      tblPer.Rows.Add(i + 1, arName(i), 900 + i * 100, 1000 + i * 100, "Period " & arName(i))
    Next i
    strFromUntil = "From ASC, Until ASC"
    Using frm As New frmPerSelect
      ' The caller preselects the file's period
      frm.Period = 2
      frm.Show()
      Pump(400)
      Assert.Equal("O2", frm.tbPerName.Text)
      Assert.Equal(2, frm.Period)
      Assert.False(frm.Changed)
      ' The user picks another period
      ClickRow(frm.dgvPerList, 2)
      Assert.Equal(3, frm.Period)
      Assert.True(frm.Changed)
      Assert.Equal("M1", frm.tbPerName.Text)
      ' Closing a modal dialog hides it: shown again for another file, it starts afresh
      frm.Hide()
      frm.Period = 1
      frm.Show()
      Pump(400)
      Assert.Equal("O1", frm.tbPerName.Text)
      Assert.Equal(1, frm.Period)
      Assert.False(frm.Changed)
    End Using
  End Sub

  <Fact>
  Public Sub Qtype_ReturnsNameAndChosenProjectType()
    Dim tblType As DataTable

    ' Settings with two internal project types and one of the user
    tdlSettings = New DataSet("CorpusStudioSettings")
    tblType = tdlSettings.Tables.Add("ProjectType")
    tblType.Columns.Add("ProjectTypeID", GetType(Integer))
    tblType.Columns.Add("Name", GetType(String))
    tblType.Rows.Add(1, "Penn-psd")
    tblType.Rows.Add(2, "Xquery-psdx")
    tblType.Rows.Add(6, "My-type")
    Using frm As New frmQtype
      frm.CrpName = "MyCorpus"
      frm.Show()
      Pump(400)
      ' Type 2 is the default
      Assert.Equal("Xquery-psdx", frm.tbProjType.Text)
      ClickRow(frm.dgvProjectType, 2)
      Assert.Equal("MyCorpus", frm.CrpName)
      frm.cmdOk.PerformClick()
      Assert.Equal(DialogResult.OK, frm.DialogResult)
      Assert.Equal("My-type", frm.TypeName)
    End Using
  End Sub

  <Fact>
  Public Sub Qname_ReturnsTheQueryInformation()
    Dim tblDef As DataTable

    ' A CorpusSearch project with two definition files
    intProjType = 1
    tdlCrp = New DataSet("CorpusResearchProject")
    tblDef = tdlCrp.Tables.Add("Definition")
    tblDef.Columns.Add("DefId", GetType(Integer))
    tblDef.Columns.Add("Name", GetType(String))
    tblDef.Rows.Add(1, "eng.def")
    tblDef.Rows.Add(2, "old.def")
    Using frm As New frmQname
      frm.Show()
      Pump(400)
      Assert.True(frm.tbNode.Visible)
      frm.tbName.Text = "SbjVerb"
      frm.tbNode.Text = " IP-MAT* "
      frm.cboDef.SelectedIndex = 1
      frm.cmdOk.PerformClick()
      Assert.Equal(DialogResult.OK, frm.DialogResult)
      Assert.Equal("SbjVerb", frm.Qname)
      Assert.Equal("IP-MAT*", frm.Node)
      Assert.Equal("\**", frm.Ignore)
      Assert.Equal("old.def", frm.Definition)
    End Using
  End Sub

  <Fact>
  Public Sub DirHelp_MarksMissingDirectories()
    Dim strBase As String = TempDir()

    ' The output directory does not exist yet
    strWorkDir = strBase
    strInputDir = Directory.CreateDirectory(Path.Combine(strBase, "in")).FullName
    strQueryDir = Directory.CreateDirectory(Path.Combine(strBase, "Xq")).FullName
    strOutputDir = Path.Combine(strBase, "out")
    Using frm As New frmDirHelp
      frm.Show()
      Pump(400)
      Assert.Equal(Color.LightGreen, frm.tbDirBase.BackColor)
      Assert.Equal(Color.LightGreen, frm.tbDirInput.BackColor)
      Assert.Equal(Color.LightGreen, frm.tbDirQuery.BackColor)
      Assert.Equal(Color.Red, frm.tbDirOutput.BackColor)
      frm.cmdOk.PerformClick()
      Assert.Equal(DialogResult.OK, frm.DialogResult)
      Assert.Equal(strOutputDir, frm.DirOutput)
    End Using
    Directory.Delete(strBase, True)
  End Sub

  <Fact>
  Public Sub Syntax_InitialisesOnce()
    Using frm As New frmSyntax
      frm.Show()
      Pump(400)
      ' The timer that starts the initialisation must not keep firing
      Assert.False(frm.Timer1.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub Setting_RemoveTakesTheChosenPeriodLinkOfTheLanguage()
    Dim strDir As String = TempDir()
    Dim objGuard As New ErrorDialogGuard

    ' The shipped settings, and one language with one period link
    strSetFile = Path.Combine(strDir, "CorpusStudioSettings.xml")
    File.Copy(BinFile("CorpusStudioSettings.xml.txt"), strSetFile)
    tdlSettings = Nothing
    Assert.True(ReadSettingsXML(strSetFile))
    tdlCrpLng = Nothing
    Assert.True(ReadDataset("CorpusLangSettings.xsd", BinFile("CorpusLang.xml"), tdlCrpLng))
    tdlCrpLng.Tables("LangPer").Rows.Add(1, 1, "OE")
    tdlCrpLng.Tables("LangPer").Rows(0).SetParentRow(tdlCrpLng.Tables("Lang").Rows(0))
    strCrpLngFile = Path.Combine(strDir, "CorpusLang.xml")
    Using frm As New frmSetting
      frm.Show()
      Pump(400)
      frm.TabControl1.SelectedTab = frm.tpLang
      Pump(100)
      ' The user clicks the link, then the Remove button, which takes the focus, then Apply
      frm.dgvLngPer.Focus()
      frm.cmdRemove.Focus()
      frm.cmdRemove.PerformClick()
      frm.cmdOk.PerformClick()
    End Using
    objGuard.Dispose()
    Assert.Equal(1, tdlCrpLng.Tables("Lang").Rows.Count)
    Assert.Equal(0, tdlCrpLng.Tables("LangPer").Rows.Count)
    Assert.Contains("English", File.ReadAllText(strCrpLngFile))
    Assert.DoesNotContain("OE", File.ReadAllText(strCrpLngFile))
    Directory.Delete(strDir, True)
  End Sub

  <Fact>
  Public Sub Setting_ApplyWritesTheSettingsFile()
    Dim strDir As String = TempDir()
    Dim strDefaults As String = BinFile("CorpusStudioSettings.xml.txt")
    Dim strText As String

    ' The shipped default settings, with one project type of the user
    strSetFile = Path.Combine(strDir, "CorpusStudioSettings.xml")
    File.Copy(strDefaults, strSetFile)
    tdlSettings = New DataSet
    tdlSettings.ReadXml(strSetFile, XmlReadMode.ReadSchema)
    tdlSettings.Tables("ProjectType").Rows.Add(6, "My-type")
    tdlSettings.Tables("ProjectType").Rows(5).SetParentRow(tdlSettings.Tables("ProjectTypeList").Rows(0))
    tdlCrpLng = New DataSet
    tdlCrpLng.ReadXmlSchema(BinFile("CorpusLangSettings.xsd"))
    tdlCrpLng.ReadXml(BinFile("CorpusLang.xml"))
    strCrpLngFile = Path.Combine(strDir, "CorpusLang.xml")
    Using frm As New frmSetting
      frm.Show()
      Pump(400)
      ' Internal project types are locked, those of the user are not
      frm.TabControl1.SelectedTab = frm.tpProjEditor
      ClickRow(frm.dgvProjEdit, 1)
      Assert.True(frm.tbInput.ReadOnly)
      ClickRow(frm.dgvProjEdit, 5)
      Assert.False(frm.tbInput.ReadOnly)
      ' The user edits a general setting and the project type, then applies
      frm.tbInput.Text = "Texts of my own"
      frm.tbMaxExamples.Text = "77"
      frm.cmdOk.PerformClick()
      Assert.False(frm.cmdOk.Enabled)
    End Using
    strText = File.ReadAllText(strSetFile)
    Assert.Contains("<Value>77</Value>", strText)
    Assert.Contains("<Input>Texts of my own</Input>", strText)
    Directory.Delete(strDir, True)
  End Sub
End Class
