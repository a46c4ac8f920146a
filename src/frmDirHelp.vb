Imports System.IO
Public Class frmDirHelp
  ' ==========================================================
  Private loc_fldThis As New FolderBrowserDialog
  ' Additional variables returned to the user
  Private loc_strDirBase As String = ""
  Private loc_strDirInput As String = ""
  Private loc_strDirQuery As String = ""
  Private loc_strDirOutput As String = ""
  ' ==========================================================

  Public ReadOnly Property DirBase() As String
    Get
      'return the answer
      Return loc_strDirBase
    End Get
  End Property

  Public ReadOnly Property DirInput() As String
    Get
      'return the answer
      Return loc_strDirInput
    End Get
  End Property

  Public ReadOnly Property DirQuery() As String
    Get
      'return the answer
      Return loc_strDirQuery
    End Get
  End Property

  Public ReadOnly Property DirOutput() As String
    Get
      'return the answer
      Return loc_strDirOutput
    End Get
  End Property

  Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
    'Indicate that we have chosen this answer
    DialogResult = Windows.Forms.DialogResult.OK
    'close the dialog box
    Me.Close()
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    'Indicate that we have chosen this answer
    DialogResult = Windows.Forms.DialogResult.Cancel
    'close the dialog box
    Me.Close()
  End Sub

  Private Sub frmDirHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'Do a minimal form initialisation
    '  (timer 1 will take it from there)
    Timer1.Enabled = True
  End Sub

  ''' <summary>
  ''' Load only enables this timer, so the checks run once after the form is up. The timer is
  ''' switched off first so that a slow check or an error cannot make it tick again.
  ''' </summary>
  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    Try
      'Switch off the timer
      Timer1.Enabled = False
      ' List directories
      loc_strDirBase = GlobalVariables.strWorkDir
      loc_strDirInput = GlobalVariables.strInputDir
      loc_strDirOutput = GlobalVariables.strOutputDir
      loc_strDirQuery = GlobalVariables.strQueryDir
      ' Do the initialisations
      DoInit()
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/Timer1 error: ", ex)
      Status("error", -1)
    End Try
  End Sub

  ''' <summary>
  ''' Every call rewrites all four boxes from the stored fields, so any text put into a box just
  ''' before a call is replaced by the matching field.
  ''' </summary>
  Private Sub DoInit()
    Dim strMissingDir As String = ""
    Try
      With tbDirBase
        .Text = loc_strDirBase
        Status("Checking " & loc_strDirBase, -1)
        .BackColor = IIf(Directory.Exists(loc_strDirBase), Color.LightGreen, Color.Red)
      End With

      With tbDirQuery
        .Text = loc_strDirQuery
        Status("Checking " & loc_strDirQuery, -1)
        .BackColor = IIf(Directory.Exists(loc_strDirQuery), Color.LightGreen, Color.Red)
      End With

      'Verify that the input file directory exists
      With tbDirInput
        .Text = loc_strDirInput
        Status("Checking " & loc_strDirInput, -1)
        .BackColor = IIf(Directory.Exists(loc_strDirInput), Color.LightGreen, Color.Red)
      End With
      With tbDirOutput
        .Text = loc_strDirOutput
        Status("Checking " & loc_strDirOutput, -1)
        .BackColor = IIf(Directory.Exists(loc_strDirOutput), Color.LightGreen, Color.Red)
      End With

      ' Verify the complete directory structure
      strMissingDir = Me.FirstMissingDir
      If strMissingDir = "" Then
        Status("Ready", -1)
      Else
        Status("[" & strMissingDir & "] directory does not exist", -1)
      End If
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/DoInit error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Checks the box texts, not the stored fields, in the order Base, Input, Output, Query, and
  ''' names only the first missing one. Directory.Exists gives False for an empty path, so an unset
  ''' folder counts as missing.
  ''' </summary>
  Private Function FirstMissingDir() As String
    Try
      If Not Directory.Exists(tbDirBase.Text) Then Return "Base"
      If Not Directory.Exists(tbDirInput.Text) Then Return "Input"
      If Not Directory.Exists(tbDirOutput.Text) Then Return "Output"
      If Not Directory.Exists(tbDirQuery.Text) Then Return "Query"
      Return "" ' ok
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/FirstMissingDir error: ", ex)
      ' An error also yields "", which the caller reports as Ready.
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Choosing a base also resets the query folder to base\Xq and the output folder to
  ''' base\&lt;project name&gt; in GlobalVariables.
  ''' </summary>
  Private Sub cmdDirBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirBase.Click
    Dim strName As String = ""
    Try
      'Ask user
      If GetDirName(loc_fldThis, loc_strDirBase, "Select the basic directory for work with CorpusStudio", loc_strDirBase) Then
        'Show user
        tbDirBase.Text = loc_strDirBase
        ' Refresh on main form
        frmMain.SetDirty(True)
        ' Adapt values
        GlobalVariables.strQueryDir = loc_strDirBase & "\Xq"
        tbDirQuery.Text = GlobalVariables.strQueryDir
        ' Calculate the directory name from the descriptor
        strName = modUtil.GetTableSetting(tdlCrp, "Name", "").Replace(" ", "_")
        ' Make sure that Name is not empty
        If strName = "" Then strName = "NewProject"
        ' Combine basedir with new name
        GlobalVariables.strOutputDir = loc_strDirBase & "\" & strName
        tbDirOutput.Text = GlobalVariables.strOutputDir
        ' DoInit shows the stored fields, which are returned as DirQuery and DirOutput
        loc_strDirQuery = GlobalVariables.strQueryDir
        loc_strDirOutput = GlobalVariables.strOutputDir
        ' Initialise
        DoInit()
      End If
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/cmdDirBase error: ", ex)
    End Try
  End Sub

  Private Sub cmdDirOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirOutput.Click
    Try
      'Ask user
      If GetDirName(loc_fldThis, loc_strDirOutput, "Select the output directory for this project", loc_strDirOutput) Then
        'Show user
        tbDirOutput.Text = loc_strDirOutput
        ' Initialise
        DoInit()
      End If
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/cmdDirOutput error: ", ex)
    End Try
  End Sub

  Private Sub cmdDirQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirQuery.Click
    Try
      'Ask user
      If GetDirName(loc_fldThis, loc_strDirQuery, "Select the Query directory for this project", loc_strDirQuery) Then
        'Show user
        tbDirQuery.Text = loc_strDirQuery
        ' Initialise
        DoInit()
      End If
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/cmdDirQuery error: ", ex)
    End Try
  End Sub

  Private Sub cmdDirInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirInput.Click
    Try
      'Ask user
      If GetDirName(loc_fldThis, loc_strDirInput, "Select the Input directory for this project", loc_strDirInput) Then
        'Show user
        tbDirInput.Text = loc_strDirInput
        ' Initialise
        DoInit()
      End If
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/cmdDirInput error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' The dialog stays open with the suggested directories, and OK takes them over.
  ''' </summary>
  Private Sub cmdSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuggest.Click
    Dim strName As String = "" ' Local name
    Try
      ' Provide suggestions for work directories
      loc_strDirBase = GetDocDir()
      ' Only the Xq and project folders are created here. CreateDirectory also makes any missing
      ' parents, so the base folder exists afterwards.
      loc_strDirQuery = loc_strDirBase & "\Xq" 'C:\Documents\Xq"
      tbDirQuery.Text = loc_strDirQuery
      ' Do we need to create the Xq directory
      If Not Directory.Exists(loc_strDirQuery) Then _
        Directory.CreateDirectory(loc_strDirQuery) '  Create "Xq" in C:\Documents
      ' Calculate the directory name from the descriptor
      strName = modUtil.GetTableSetting(tdlCrp, "Name", "").Replace(" ", "_")
      ' Make sure that Name is not empty
      If strName = "" Then strName = "NewProject"
      ' Combine basedir with new name
      loc_strDirOutput = loc_strDirBase & "\" & strName
      ' Example: base C:\Work and project name "My Corpus" give C:\Work\My_Corpus, and an empty
      ' name gives C:\Work\NewProject. Only spaces are replaced; other characters in the name pass
      ' through unchanged.
      tbDirOutput.Text = loc_strDirOutput

      ' Do we need to create the Projectname directory
      If Not Directory.Exists(loc_strDirOutput) Then _
        Directory.CreateDirectory(loc_strDirOutput) ' Create directory in C:\Documents
      ' Initialise
      DoInit()
    Catch ex As Exception
      'Calculate error message
      HandleErr("frmDirHelp/cmdSuggest error: ", ex)
    End Try
  End Sub
End Class
