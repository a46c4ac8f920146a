Imports System.Reflection
Imports CorpusStudio

''' <summary>
''' The project file jobs of the main form (save, open, recent projects, summary), its General tab
''' and the settings that Tools > Settings changes.
''' </summary>
Public Class ProjectTests
  Implements IDisposable

  ''' <summary>
  ''' A directory of its own per instance, deleted by Dispose.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "pj_" & Guid.NewGuid.ToString("N"))
  Private ReadOnly objGuard As New ErrorDialogGuard
  Private ReadOnly frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain

  Public Sub New()
    Directory.CreateDirectory(strDir)
    ' The shipped settings, in a settings file of this test
    strSetFile = Path.Combine(strDir, "CorpusStudioSettings.xml")
    ' The shipped settings are copied, so recent projects and settings saved by the tests change
    ' only this copy.
    File.Copy(BinFile("CorpusStudioSettings.xml.txt"), strSetFile)
    ' Emptied before the read, so no settings dataset left by an earlier test on the shared form
    ' remains.
    tdlSettings = Nothing
    Assert.True(ReadSettingsXML(strSetFile))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    Directory.Delete(strDir, True)
  End Sub

  ' Calls the private member strName of the main form
  Private Function Run(strName As String, ParamArray arArg() As Object) As Object
    ' Reflection finds only a non-public instance method. A wrong name gives Nothing and so a
    ' NullReferenceException, and an overloaded name an AmbiguousMatchException. An exception
    ' inside the method reaches the test wrapped in a TargetInvocationException. Event handlers
    ' are called with a sender and EventArgs.
    Return GetType(frmMain).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, arArg)
  End Function

  ' A new project, made as File > New makes it after its dialog (frmProjType)
  Private Sub NewProject()
    ' The steps run in this order: empty file name, a dataset from the project schema, default
    ' settings, editors, then bCrpInit set through reflection, before the new information is
    ' filled in and stored in the dataset.
    strCRPfile = ""
    Assert.True(CreateDataSet(strSchemaFile, tdlCrp))
    Run("InitCrpSettings")
    Assert.True(Run("InitEditors", False))
    GetType(frmMain).GetField("bCrpInit", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmThis, True)
    Run("SetNewCrpInformation")
    Run("SaveCrpInfo")
  End Sub

  <Fact>
  Public Sub ProjectSavedAndOpenedAgainKeepsItsFields()
    NewProject()
    frmThis.tbName.Text = "demo"
    frmThis.cboProjType.SelectedIndex = frmThis.cboProjType.FindStringExact("Penn-psd")
    frmThis.tbGenPrec.Text = "3"
    frmThis.chbLocked.Checked = False
    frmThis.tbSource.Text = "a.psd" & vbCrLf & "b.psd"
    ' SetCrpDir sets the box and the directory it stands for; after reopening, the source
    ' directory is also the input directory.
    Run("SetCrpDir", frmThis.tbSrcDir, strDir)
    strCRPfile = Path.Combine(strDir, "demo.crpx")
    ' The File > Save handler is called directly with the form as sender; strCRPfile, set just
    ' above, decides where it writes.
    Run("mnuFileSave_Click", frmThis, EventArgs.Empty)
    Assert.True(File.Exists(strCRPfile))
    ' AdaptRecent enters the project in the recent list, as the first item that mnuFileRecent1
    ' opens below.
    frmThis.AdaptRecent(strCRPfile)
    ' Another project, left without saving; the first comes back through File > Recent projects
    NewProject()
    frmThis.tbName.Text = "other"
    ' The directory is emptied, so the strDir seen after reopening can only come from the saved
    ' file.
    Run("SetCrpDir", frmThis.tbSrcDir, "")
    ' Marked unchanged, so opening the recent project does not ask about saving this one.
    frmThis.SetDirty(False)
    Run("mnuFileRecent_Click", frmThis.mnuFileRecent1, EventArgs.Empty)
    ' Both the form fields and the globals they drive come back: the type name and ProjType.psd,
    ' the precision text "3" and the number 3, and the lock box and bLocked.
    Assert.Equal(Path.Combine(strDir, "demo.crpx"), strCRPfile)
    Assert.Equal("demo", frmThis.tbName.Text)
    Assert.Equal("Penn-psd", frmThis.cboProjType.Text)
    Assert.Equal(ProjType.psd, intProjType)
    Assert.Equal("3", frmThis.tbGenPrec.Text)
    Assert.Equal(3, intPrecNum)
    Assert.False(frmThis.chbLocked.Checked)
    Assert.False(bLocked)
    Assert.Contains("b.psd", frmThis.tbSource.Text)
    Assert.Equal(strDir, frmThis.tbSrcDir.Text)
    Assert.Equal(strDir, strInputDir)
    ' Showing the project is no change to it
    Assert.False(frmThis.Text.EndsWith("*"))
    ' The settings file keeps the recent project
    Assert.Contains("demo.crpx", File.ReadAllText(strSetFile))
  End Sub

  <Fact>
  Public Sub NewProjectKeepsTheChangedProjectWhenItsSavingIsCancelled()
    ' A WinForms timer ticks on the UI thread through the message loop, which each modal dialog
    ' runs, so it can answer them while mnuFileNew_Click waits.
    Dim tmrUser As New Windows.Forms.Timer With {.Interval = 300}
    Dim lstAnswer As New List(Of Windows.Forms.DialogResult)
    ' The user answers each dialog that File > New shows with the next answer of the list
    AddHandler tmrUser.Tick, Sub()
                               ' OpenForms is copied with ToArray because closing a form changes
                               ' the collection. Setting DialogResult on a modal form closes it,
                               ' and each answer is used once.
                               For Each frmDlg As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToArray()
                                 If frmDlg.Modal AndAlso frmDlg.Visible AndAlso lstAnswer.Count > 0 Then frmDlg.DialogResult = lstAnswer(0) : lstAnswer.RemoveAt(0)
                               Next
                             End Sub
    tmrUser.Start()
    strWorkDir = strDir
    ' Cancel in the question to save, and Cancel in the file dialog after Yes there
    For Each arAnswer In {({Windows.Forms.DialogResult.Cancel}), ({Windows.Forms.DialogResult.Yes, Windows.Forms.DialogResult.Cancel})}
      ' Round one cancels the save question; round two says Yes and then cancels the file dialog
      ' that follows. In both rounds File > New must keep the same dataset object and the " *"
      ' mark of the changed project.
      NewProject()
      frmThis.tbName.Text = "changed"
      frmThis.SetDirty(True)
      Dim tdlOld As DataSet = tdlCrp
      ' One answer more, for a dialog that must not come
      lstAnswer.AddRange(arAnswer)
      ' This extra Cancel is left over only if no further dialog came, which Assert.Single checks
      ' after the call.
      lstAnswer.Add(Windows.Forms.DialogResult.Cancel)
      Run("mnuFileNew_Click", frmThis, EventArgs.Empty)
      Assert.Same(tdlOld, tdlCrp)
      Assert.EndsWith(" *", frmThis.Text)
      ' No other dialog came
      Assert.Single(lstAnswer)
      lstAnswer.Clear()
    Next
    tmrUser.Dispose()
  End Sub

  <Fact>
  Public Sub NewProjectTakesTheSourceExtensionOfItsType()
    ' The type is set before NewProject, which takes from it the source extension for the box, the
    ' *.psd filter in the sources and the InpExt setting.
    intProjType = ProjType.psd
    NewProject()
    Assert.Equal(".psd", frmThis.tbGenInpExt.Text)
    Assert.Equal("*.psd", frmThis.tbSource.Text)
    Assert.Equal(".psd", GetTableSetting(tdlCrp, "InpExt"))
  End Sub

  <Fact>
  Public Sub OpenedProjectHasNothingOfThePeriodFileAndResultsBefore()
    ' A project without periods
    NewProject()
    ' A project without periods is saved first, so opening it below reads a real file.
    strCRPfile = Path.Combine(strDir, "b.crpx")
    Run("mnuFileSave_Click", frmThis, EventArgs.Empty)
    ' The project before had a period file, loaded results and their tree
    strPeriodFile = Path.Combine(strDir, "per2.xml")
    ' This is the state of a project opened before: a period file, a results dataset, a result
    ' file and a tree. OpenCrpFile must empty each of them.
    tdlResult = New DataSet
    strCurrentResFile = Path.Combine(strDir, "a-results.xml")
    MakeTree(frmThis.tvTree)
    Assert.True(frmThis.OpenCrpFile(strCRPfile))
    Assert.Equal("", strPeriodFile)
    Assert.Null(tdlResult)
    Assert.Equal("", strCurrentResFile)
    Assert.Equal(0, frmThis.tvTree.Nodes.Count)
  End Sub

  <Fact>
  Public Sub OpeningAMissingFileKeepsTheProject()
    NewProject()
    Dim tdlOld As DataSet = tdlCrp
    ' For a file that does not exist, OpenCrpFile returns False; the current dataset and the empty
    ' project file name stay as they were.
    Assert.False(frmThis.OpenCrpFile(Path.Combine(strDir, "none.crpx")))
    Assert.Same(tdlOld, tdlCrp)
    Assert.Equal("", strCRPfile)
  End Sub

  <Fact>
  Public Sub SummaryWrittenInTheOutputDirectory()
    NewProject()
    frmThis.tbName.Text = "demo"
    frmThis.tbGoal.Text = "Count subjects"
    ' The summary goes to the output directory (tbDstDir) under the project name followed by
    ' "-summary.htm".
    Run("SetCrpDir", frmThis.tbDstDir, strDir)
    strCRPfile = Path.Combine(strDir, "demo.crpx")
    Run("mnuFilePrjSum_Click", frmThis, EventArgs.Empty)
    Dim strText As String = File.ReadAllText(Path.Combine(strDir, "demo-summary.htm"))
    Assert.Contains("Corpus research project demo", strText)
    Assert.Contains("Count subjects", strText)
  End Sub

  <Fact>
  Public Sub GeneralTabFieldIsStoredAndMarksTheProjectChanged()
    NewProject()
    ' Marked unchanged first, so the " *" below comes from editing the goal.
    frmThis.SetDirty(False)
    frmThis.tbGoal.Text = "Count subjects"
    Assert.Equal("Count subjects", GetTableSetting(tdlCrp, "Goal"))
    Assert.EndsWith(" *", frmThis.Text)
    frmThis.tbGenFol.Text = "4"
    Assert.Equal(4, intFollNum)
    Assert.Equal("4", GetTableSetting(tdlCrp, "FollNum"))
    ' Checked goes to True and then to False, so the change to False is a real change that runs
    ' its handler. The status strip then says Unlocked, and the Locked setting is "False".
    frmThis.chbLocked.Checked = True
    frmThis.chbLocked.Checked = False
    Assert.False(bLocked)
    Assert.Equal("Unlocked", frmThis.tsLock.Text)
    Assert.Equal("False", GetTableSetting(tdlCrp, "Locked"))
    ' The project type brings its engine and its menus
    frmThis.cboProjType.SelectedIndex = frmThis.cboProjType.FindStringExact("Penn-psd")
    Assert.Equal(ProjType.psd, intProjType)
    ' The psd type takes a query program whose path ends in CorpusSearch and hides the Xquery
    ' menu. psdx empties the program path and shows the menu, and the type name is stored as the
    ' ProjectType setting.
    Assert.EndsWith("CorpusSearch", strQueryExe)
    Assert.False(frmThis.XqueryToolStripMenuItem.Available)
    frmThis.cboProjType.SelectedIndex = frmThis.cboProjType.FindStringExact("Xquery-psdx")
    Assert.Equal(ProjType.psdx, intProjType)
    Assert.Equal("", strQueryExe)
    Assert.True(frmThis.XqueryToolStripMenuItem.Available)
    Assert.Equal("Xquery-psdx", GetTableSetting(tdlCrp, "ProjectType"))
  End Sub

  <Fact>
  Public Sub OpeningSynchronisesOnlyAnUnlockedProjectWithSyncEntry()
    Dim strQfile As String = Path.Combine(strDir, "q1.q")
    ' With SyncEntry on, the project is saved once unlocked and once locked; each save writes q1.q
    ' in the query directory, which is then overwritten by hand.
    SetTableSetting(tdlSettings, "SyncEntry", "True")
    For Each bLock As Boolean In {False, True}
      NewProject()
      frmThis.cboProjType.SelectedIndex = frmThis.cboProjType.FindStringExact("Penn-psd")
      frmThis.chbLocked.Checked = bLock
      Run("SetCrpDir", frmThis.tbQueryDir, strDir)
      Assert.True(frmThis.QuerySet(True, "q1", "IP*", "", "", False, False, False))
      strCRPfile = Path.Combine(strDir, "s.crpx")
      Run("mnuFileSave_Click", frmThis, EventArgs.Empty)
      ' The query file, edited by hand
      File.WriteAllText(strQfile, "edited")
      Assert.True(frmThis.OpenCrpFile(strCRPfile))
      ' Opening the unlocked project wrote the query file again from the project's text; the
      ' locked one left the hand edit.
      If bLock Then Assert.Equal("edited", File.ReadAllText(strQfile)) Else Assert.Contains("query: (IP* exists)", File.ReadAllText(strQfile))
    Next
  End Sub

  <Fact>
  Public Sub OpenedProjectPathsTakeTheDriveChange()
    ' Entries are separated by "; ", each "from>to". x:\corpus and X:\queries both become Y:, so
    ' the drive letter matches without regard to case. c:\out has no entry, and q>R matches no
    ' path here.
    SetTableSetting(tdlSettings, "DriveChange", "q>R; X>Y")
    ' A minimal project file written by hand: paths in the General settings, a query, a definition
    ' and PeriodInfo, each of which the asserts below find rewritten.
    File.WriteAllText(Path.Combine(strDir, "d.crpx"), "<CorpusResearchProject><General>" &
      "<Setting><Name>SrcDir</Name><Value>x:\corpus</Value></Setting><Setting><Name>QueryDir</Name><Value>X:\queries</Value></Setting>" &
      "<Setting><Name>DstDir</Name><Value>c:\out</Value></Setting></General>" &
      "<Query><QueryId>1</QueryId><Name>q1</Name><File>x:\queries\q1.q</File></Query>" &
      "<Definition><DefId>1</DefId><Name>d1</Name><File>X:\queries\d1.def</File></Definition>" &
      "<PeriodInfo><File>x:\per.xml</File></PeriodInfo></CorpusResearchProject>")
    Assert.True(frmThis.OpenCrpFile(Path.Combine(strDir, "d.crpx")))
    Assert.Equal("Y:\corpus", frmThis.tbSrcDir.Text)
    Assert.Equal("Y:\queries", frmThis.tbQueryDir.Text)
    Assert.Equal("c:\out", frmThis.tbDstDir.Text)
    Assert.Equal("Y:\queries\q1.q", tdlCrp.Tables("Query").Rows(0).Item("File"))
    Assert.Equal("Y:\queries\d1.def", tdlCrp.Tables("Definition").Rows(0).Item("File"))
    Assert.Equal("Y:\per.xml", strPeriodFile)
  End Sub

  <Fact>
  Public Sub SettingsAppliedAreReadBack()
    tdlCrpLng = Nothing
    ' The language settings are read from the shipped file but will be saved to a file in the test
    ' directory, so OK leaves the shipped one unchanged.
    Assert.True(ReadDataset("CorpusLangSettings.xsd", BinFile("CorpusLang.xml"), tdlCrpLng))
    strCrpLngFile = Path.Combine(strDir, "CorpusLang.xml")
    ' Set False first, so the True found after OK can only come from the dialog.
    bSyncExit = False
    Using frm As New frmSetting
      frm.Show()
      ' The form is shown and given time before its fields are set.
      DialogTests.Pump(400)
      frm.chbSyncExit.Checked = True
      frm.tbMaxExamples.Text = "12"
      frm.TabControl1.SelectedTab = frm.tpLang
      frm.tbLngDescr.Text = "Old English"
      ' OK both applies the settings to the globals and writes them to the files, as the next
      ' asserts check in that order.
      frm.cmdOk.PerformClick()
    End Using
    ' The program takes the settings over at once, and they are in the files
    Assert.True(bSyncExit)
    Assert.Equal(12, intMaxExamples)
    ' The value is zeroed and the settings dataset dropped, so 12 can only come back by reading
    ' the settings file again.
    intMaxExamples = 0
    tdlSettings = Nothing
    Assert.True(ReadSettingsXML(strSetFile) AndAlso ReadSettings())
    Assert.Equal(12, intMaxExamples)
    Dim tdlLng As DataSet = Nothing
    Assert.True(ReadDataset("CorpusLangSettings.xsd", strCrpLngFile, tdlLng))
    Assert.Equal("Old English", tdlLng.Tables("Lang").Rows(0).Item("Descr"))
  End Sub
End Class
