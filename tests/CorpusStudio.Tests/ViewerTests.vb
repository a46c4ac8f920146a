Imports System.Reflection
Imports CorpusStudio

''' <summary>
''' The file viewer tab: the project's corpus files listed, filtered and shown with their locations.
''' </summary>
Public Class ViewerTests
  Implements IDisposable

  ''' <summary>
  ''' A fresh folder per test instance keeps runs apart; Dispose deletes it with all its files.
  ''' </summary>
  Private ReadOnly strDir As String = Path.Combine(Path.GetTempPath(), "vw_" & Guid.NewGuid.ToString("N"))
  Private ReadOnly objGuard As New ErrorDialogGuard
  ''' <summary>
  ''' The form is the shared default instance, so every setting a test changes is put back in
  ''' Dispose.
  ''' </summary>
  Private ReadOnly frmThis As frmMain = CorpusStudio.My.MyProject.Forms.frmMain
  Private ReadOnly lstStatus As New List(Of String)

  ' Every status message shown
  Private Sub StatusShown(sender As Object, e As EventArgs)
    ' The tests only read the tail of this list, so older messages do no harm.
    lstStatus.Add(frmThis.ToolStripStatusLabel1.Text)
  End Sub

  ' A psdx text with one forest per location
  Private Shared Function Psdx(ParamArray arLoc() As String) As String
    ' Psdx("1.1", "1.2") gives forests 1 and 2, located at 1.1 and 1.2, with the leaves w1 and w2.
    Return "<TEI><teiHeader/><forestGrp>" & String.Join("", arLoc.Select(Function(s, i) "<forest forestId='" & i + 1 & "' TextId='t' Location='" & s &
           "'><eTree Id='" & i + 1 & "' Label='IP-MAT'><eTree Label='PRO'><eLeaf Type='Vern' Text='w" & i + 1 & "'/></eTree></eTree></forest>")) & "</forestGrp></TEI>"
  End Function

  Public Sub New()
    Directory.CreateDirectory(Path.Combine(strDir, "sub"))
    File.WriteAllText(Path.Combine(strDir, "beta.psdx"), Psdx("2.1"))
    ' The test expects this file to be listed first by name even though it sits in a subfolder,
    ' and notes.txt not to be listed.
    File.WriteAllText(Path.Combine(strDir, "sub", "alpha.psdx"), Psdx("1.1", "1.2"))
    File.WriteAllText(Path.Combine(strDir, "notes.txt"), "not a corpus file")
    ' These are shared settings, not fields of this class.
    strInputDir = strDir
    strPrjSrcExt = "psdx"
    intProjType = ProjType.psdx
    AddHandler frmThis.ToolStripStatusLabel1.TextChanged, AddressOf StatusShown
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    objGuard.Dispose()
    RemoveHandler frmThis.ToolStripStatusLabel1.TextChanged, AddressOf StatusShown
    ' The handler is removed before the viewer is reset, so the reset adds nothing to the list.
    ViewerSetInit()
    frmThis.TabControl1.SelectedTab = frmThis.tpGeneral
    strPrjSrcExt = ".psdx"
    intProjType = 0
    Directory.Delete(strDir, True)
  End Sub

  ' The user opens the viewer tab
  Private Sub OpenViewer()
    frmThis.TabControl1.SelectedTab = frmThis.tpViewer
    ' The private tab handler is called by reflection, doing what a user's tab switch would.
    GetType(frmMain).GetMethod("TabControl1_SelectedIndexChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmThis, New Object() {frmThis, EventArgs.Empty})
  End Sub

  <Fact>
  Public Sub Viewer_ListsTheCorpusFilesAndShowsTheChosenOneWithItsLocations()
    OpenViewer()
    Assert.True(ViewerIsInit())
    Assert.Equal({"alpha", "beta"}, frmThis.lboViewFile.Items.Cast(Of DataRowView).Select(Function(r) r.Item("Name").ToString))
    ' The first file is shown last, all its forests with their location
    Assert.Equal({"alpha.psdx 50%", "alpha.psdx 100%", "Loaded", "Ready"}, lstStatus.Skip(lstStatus.Count - 4).Select(Function(s) s.Substring(s.LastIndexOf("/") + 1)))
    Assert.DoesNotContain(lstStatus, Function(s) s.StartsWith("ViewFile error"))
    ' The user types part of a name: the file left is listed and shown
    lstStatus.Clear()
    ' "et" matches beta but not alpha.
    frmThis.tbViewFile.Text = "et"
    Assert.Equal(1, frmThis.lboViewFile.Items.Count)
    ' Beta has a single forest, so it reports only 100%, just before "Loaded".
    Assert.EndsWith("beta.psdx 100%", lstStatus(lstStatus.Count - 2))
    Assert.Equal("Loaded", lstStatus.Last)
    ' Clearing the filter leaves the shared form unfiltered for the next test.
    frmThis.tbViewFile.Text = ""
  End Sub

  <Fact>
  Public Sub Viewer_FindsNoLocationInAnotherProjectType()
    ' The files stay psdx while the project says psd, so the location of the first line is not
    ' found.
    intProjType = ProjType.psd
    OpenViewer()
    Assert.Contains("ViewFile error: cannot find location of line 1", lstStatus)
    Assert.DoesNotContain("Loaded", lstStatus)
  End Sub
End Class
