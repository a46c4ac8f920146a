Imports System.IO

Public Class frmSetting
  Private bInit As Boolean = False
  Private bDirty As Boolean = False
  Private bLngDirty As Boolean = False
  Private tblSettings As New DataTable
  Private tblProjType As New DataTable
  ''' <summary>
  ''' Fallback starting folder for the file dialogs.
  ''' </summary>
  Private Const def_DATA_DIR As String = "d:\data files"
  ''' <summary>
  ''' Application name under which the settings file Location is stored through SaveSetting.
  ''' </summary>
  Private Const THIS_APPLICATION As String = "CorpusStudio"
  ' ============= The various DGV handle objects to be used ======================================
  Private objPEed As DgvHandle           ' Project Editor
  Private objLngEd As DgvHandle          ' Language editor
  Private objLPed As DgvHandle           ' Editor for Language-Period
  Private objLDed As DgvHandle           ' Editor for Language-Definitions
  ''' <summary>
  ''' Records which language sub-editor had focus last. Clicking cmdNew or cmdRemove moves focus to
  ''' the button, so their Focused tests would fail without this remembered value.
  ''' </summary>
  Private loc_strLastFocus As String = "" ' General purpose to keep track of the last focus
  ' =============================================================================================

  Private Sub frmSetting_Load(sender As Object, e As System.EventArgs) _
        Handles Me.Load
    ' Set the owner
    Me.Owner = frmMain
    ' Start the timer for delayed Initialisation of the form
    Me.Timer1.Enabled = True
  End Sub

  ''' <summary>
  ''' Enabling an already enabled timer has no further effect. DoInit still waits for the message
  ''' loop, after the form is visible.
  ''' </summary>
  Private Sub frmSetting_Shown(sender As Object, e As System.EventArgs) _
        Handles Me.Shown
    ' Start the timer for delayed Initialisation of the form
    Me.Timer1.Enabled = True
  End Sub

  ''' <summary>
  ''' The timer is disabled before DoInit so a second tick cannot start it again while it is still
  ''' running.
  ''' </summary>
  Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) _
        Handles Timer1.Tick
    ' Do not fire again
    Me.Timer1.Enabled = False
    ' Call the initialisation
    DoInit()
    ' Indicate that we are ready
    Status("Ready", -1)
  End Sub

  ''' <summary>
  ''' Runs the first-time path until tdlSettings exists. Each later run takes the tables again and
  ''' rebuilds every editor.
  ''' </summary>
  Private Sub DoInit()
    Try
      ' Check if this is for the first time
      If Not Me.bInit Then
        ' Check if we have settings
        If tdlSettings Is Nothing Then
          ' Tell the user
          Status("No initialisation yet...", -1)
          ' And get out of here
          Exit Sub
        End If
        ' Indicate that we are done
        Me.bInit = True
        ' Checking
        Status("Settings taken from: " & strSetFile, -1)
      End If
      ' Take over settings table
      Me.tblSettings = tdlSettings.Tables("Setting")
      ' Make sure that we can rapidly find the settings
      Me.tblSettings.PrimaryKey = New DataColumn() {Me.tblSettings.Columns("Name")}
      ' Take over the project type list
      Me.tblProjType = tdlSettings.Tables("ProjectType")
      ' Make thhe project type tables primary key the name
      Me.tblProjType.PrimaryKey = New DataColumn() {Me.tblProjType.Columns("Name")}
      ' Initialize engines
      InitEngines()
      ' Initialize the editors
      If Not InitEditors() Then
        ' Clearing bInit keeps MakeDirty inert and makes the next DoInit retry the first-time
        ' checks.
        Status("frmSetting/DoInit error: Could not initialize the editor...", -1)
        Me.bInit = False
        Exit Sub
      End If
      ' Set tooltips
      Call SetToolTips()
      ' Show the settings
      ShowSettings()
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/DoInit error: ", ex)
      ' Setting a primary key on Name throws if two rows share a name. That case ends up here with
      ' bInit cleared.
      Me.bInit = False
    End Try
  End Sub

  ''' <summary>
  ''' Old handles are cleared first because DoInit may run more than once. The language editor is
  ''' built before the definition and period editors, whose existence dgvLang_SelectionChanged
  ''' checks.
  ''' </summary>
  Private Function InitEditors() As Boolean
    Try
      ' Refresh the DGV Objects that might already have been instantiated
      DgvClear(objPEed)   ' Project Editor
      DgvClear(objLngEd)  ' Language editor
      DgvClear(objLDed)   ' Language-Definitions 
      DgvClear(objLPed)   ' Language-Periods
      Call InitProjectTypeEditor()
      Call InitLangEditor()
      Call InitLngDefEditor()
      Call InitLngPerEditor()
      ' Clean up code
      InitEditors = True
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/InitEditors error: ", ex)
      Return False
    End Try
  End Function

  Private Function InitProjectTypeEditor() As Boolean
    Try
      ' Define the editor for Project Type = objPEed
      objPEed = New DgvHandle()
      With objPEed
        ' Initialiase
        .Init(Me, tdlSettings, "ProjectType", "ProjectTypeID", "ProjectTypeID", "Name", _
              "", "", "", dgvProjEdit, Nothing)
        ' Bind the controls
        .BindControl(tbName, "Name", "textbox")                    ' ProjType.Name
        .BindControl(tbInput, "Input", "textbox")                  ' ProjType.Input
        .BindControl(tbExeDir, "Exe", "textbox")                   ' ProjType.Exe
        .BindControl(tbSrcExt, "SrcExt", "textbox")                ' ProjType.SrcExt
        .BindControl(tbQext, "Qext", "textbox")                    ' ProjType.Qext
        .BindControl(tbDext, "Dext", "textbox")                    ' ProjType.Dext
        .BindControl(tbComSt, "ComBeg", "textbox")                 ' ProjType.ComBeg
        .BindControl(tbComEnd, "ComEnd", "textbox")                ' ProjType.ComEnd
        .BindControl(tbDefQuery, "DefaultQuery", "richtext")       ' ProjType.DefaultQuery
        .BindControl(tbDefaultDefFile, "DefaultDefFile", "textbox")     ' ProjType.DefaultDefFile 
        .BindControl(tbDefaultPerFile, "DefaultPerFile", "textbox")     ' ProjType.DefaultPerFile     
        ' The engine combo's items are filled by InitEngines, which DoInit calls before this, so a
        ' bound engine name can match an item.
        .BindControl(cboEngine, "Engine", "combo")                      ' ProjType.Engine             
        ' Set the parent table
        .ParentTable = "ProjectTypeList"
        ' Make multiselect impossible
        dgvProjEdit.MultiSelect = False
        ' Load the values into the grid
        .Refresh()
      End With
      Return True
    Catch ex As Exception
      ' Show error message
      HandleErr("InitProjectTypeEditor error: ", ex)
      Return False
    End Try
  End Function

  Private Function InitLangEditor() As Boolean
    Try
      ' Define the editor for Language objLngEd
      objLngEd = New DgvHandle()
      With objLngEd
        ' Initialiase
        .Init(Me, tdlCrpLng, "Lang", "LangId", "Name ASC, Type ASC", "Name;Type", _
              "", "", "", dgvLang, Nothing)
        ' Bind the controls
        .BindControl(tbLngName, "Name", "textbox")         ' Lang.Name
        .BindControl(tbLngEthno, "Ethn", "textbox")        ' Lang.Ethn
        .BindControl(tbLngDescr, "Descr", "richtext")      ' Lang.Descr
        .BindControl(tbLngType, "Type", "textbox")         ' Lang.Type
        ' Set the parent table
        .ParentTable = "LangList"
        ' Make multiselect impossible
        dgvLang.MultiSelect = False
        ' Load the values into the grid
        .Refresh()
      End With
      Return True
    Catch ex As Exception
      ' Show error message
      HandleErr("InitLangEditor error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' No ParentTable is set here. The link to a language row is made in cmdNew_Click through
  ''' SetParentRow.
  ''' </summary>
  Private Function InitLngPerEditor() As Boolean
    Try
      ' Define the editor for Language-Period objLPed
      objLPed = New DgvHandle()
      With objLPed
        ' Initialiase
        .Init(Me, tdlCrpLng, "LangPer", "PerId", "Name", "Name", _
              "", "", "", dgvLngPer, Nothing)
        ' Bind the controls
        .BindControl(tbLngPerName, "Name", "textbox")            ' LangPer.Name
        .BindControl(tbLngPerDescr, "Descr", "richtext")         ' LangPer.Descr
        ' Make multiselect impossible
        dgvLngPer.MultiSelect = False
        ' Load the values into the grid
        .Refresh()
      End With
      Return True
    Catch ex As Exception
      ' Show error message
      HandleErr("InitLngPerEditor error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The items must exist before binding. dgvLngDef_SelectionChanged relies on "(none)" being at
  ''' index 0.
  ''' </summary>
  Private Function InitLngDefEditor() As Boolean
    Try
      ' Define the items in the Status combo
      With cboStatus
        ' Remove all items
        .Items.Clear()
        ' Put the necessary items in the status combo
        .Items.Add("(none)")      ' Index = 0
        .Items.Add("Default")     ' Index = 1
        .Items.Add("Top")         ' Index = 2
      End With
      ' Define the editor for Language-Definitions= objLDed
      objLDed = New DgvHandle()
      With objLDed
        ' Initialiase
        .Init(Me, tdlCrpLng, "LangDef", "DefId", "Name", "Name;Status", _
              "", "", "", dgvLngDef, Nothing)
        ' Bind the controls
        .BindControl(tbLngDefName, "Name", "textbox")            ' LangDef.Name
        .BindControl(tbLngDefDescr, "Descr", "richtext")         ' LangDef.Descr
        .BindControl(cboStatus, "Status", "combo")               ' LangDef.Status
        ' Make multiselect impossible
        dgvLngDef.MultiSelect = False
        ' Load the values into the grid
        .Refresh()
      End With
      Return True
    Catch ex As Exception
      ' Show error message
      HandleErr("InitLngDefEditor error: ", ex)
      Return False
    End Try
  End Function

  Private Sub SetToolTips()
    ' Gain access to the tooltip object
    With Me.ToolTip1
      ' ------------------------ GENERAL ----------------------------------------------------------
      ' Attach a tooltip yo the WorkDir text Box
      .SetToolTip(tbWorkDir, "The base directory where CorpusResearchProjects are stored")
      ' Attach a tooltip to the drive change text Box
      .SetToolTip(tbDriveChange, "Automatically change drive X to Y when reading a CRPX file. " & _
                  "Syntax: X>Y;V>W;Z>W")
      ' Attach a tooltip to the maximum number of examples
      .SetToolTip(tbMaxExamples, "The maximum number of examples to be collected per item in the " & _
                  "result file")
      ' Enter a tooltip for the normalized text size
      .SetToolTip(tbGenNormSize, "The normalized size of a text file (in total number of " & _
                  "clauses)")
      ' ------------------------ PROJ-ED ----------------------------------------------------------
      ' Attach a tooltip yo the name of the type
      .SetToolTip(tbName, "Name of this project type")
      ' Attach a tooltip to the input description
      .SetToolTip(tbInput, "Description of the input for this project type")
      ' Attach a tooltip yo the source extension 
      .SetToolTip(tbSrcExt, "Extension of the source files for this project type")
      ' Attach a tooltip yo the query extension 
      .SetToolTip(tbQext, "Extension of the query files for this project type")
      ' Attach a tooltip yo the define extension 
      .SetToolTip(tbDext, "Extension of the definition files for this project type")
      ' Attach a tooltip yo the comment beginning
      .SetToolTip(tbComSt, "Symbols used to indicate the start of a comment")
      ' Attach a tooltip yo the comment end marking
      .SetToolTip(tbComEnd, "Symbols used to indicate the end of a comment")
      ' Attach a tooltip yo the exe directory 
      .SetToolTip(tbExeDir, "The engine's executable for this project type.")
      ' Attach a tooltip yo the engine 
      .SetToolTip(cboEngine, "Choose one of the pre-defined engines underlying your input")
      ' ------------------------ PREFERENCES ------------------------------------------------------
      .SetToolTip(chbClearLog, "Clear the log window before starting execution of a project")
      .SetToolTip(chbUpdStartup, "Check for updates every time the program CorpusStudio is " & _
                  "started")
      .SetToolTip(chbGenActionInet, "Keep track of my activities with CorpusStudio")
      .SetToolTip(chbGenSyntaxColoring, "User syntax coloring immediately at startup")
      .SetToolTip(chbKeepGarbage, "Don't delete the temporary query and output files")
      .SetToolTip(chbShowCmd, "Show the command prompt windows where the queries are executed")
      .SetToolTip(chbSwitchOutput, "Switch to the output monitor after execution of a project")
      .SetToolTip(chbSyncEntry, "Synchronize definition and query files when opening a project")
      .SetToolTip(chbSyncExit, "Synchronize definition and query files when closing a project " & _
                  "or when closing the program")
    End With
  End Sub

  ''' <summary>
  ''' Engine names are listed in the row order of the Qengine table. A missing table is reported by
  ''' the handler and leaves the combo empty.
  ''' </summary>
  Private Sub InitEngines()
    Try
      Dim i As Integer

      ' Remove arrangements
      Me.cboEngine.Items.Clear()
      ' Initialise the items
      Dim tblEngines As DataTable = tdlSettings.Tables("Qengine")
      For i = 0 To tblEngines.Rows.Count - 1
        Me.cboEngine.Items.Add(tblEngines.Rows(i).Item("Name"))
      Next i
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/InitEngines error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' A missing setting reads as "". Every check box that compares with "True" then shows unchecked,
  ''' and period order falls back to rbUntil.
  ''' </summary>
  Private Sub ShowSettings()
    Try
      ' Show General Settings
      Me.tbWorkDir.Text = GetTableSetting(tdlSettings, "WorkDir", "")
      Me.tbDriveChange.Text = GetTableSetting(tdlSettings, "DriveChange", "")
      ' ---------------------------- PREFERENCES ----------------------------------------------------
      Me.tbMaxExamples.Text = GetTableSetting(tdlSettings, "MaxExamples", "")
      Me.tbGenNormSize.Text = GetTableSetting(tdlSettings, "NormSize", "")
      Me.chbClearLog.Checked = (GetTableSetting(tdlSettings, "ClearLog", "") = "True")
      Me.chbKeepGarbage.Checked = (GetTableSetting(tdlSettings, "KeepGarbage", "") = "True")
      Me.chbShowCmd.Checked = (GetTableSetting(tdlSettings, "ShowCmd", "") = "True")
      Me.chbSwitchOutput.Checked = (GetTableSetting(tdlSettings, "SwitchOutput", "") = "True")
      Me.chbSyncEntry.Checked = (GetTableSetting(tdlSettings, "SyncEntry", "") = "True")
      Me.chbSyncExit.Checked = (GetTableSetting(tdlSettings, "SyncExit", "") = "True")
      ' These three flags live in My.Settings, not the XML file. Opening another settings file
      ' does not change them.
      Me.chbUpdStartup.Checked = (My.Settings.UpdStartup = "True")
      Me.chbGenSyntaxColoring.Checked = (My.Settings.GenSyntaxColoring = "True")
      Me.chbGenActionInet.Checked = (My.Settings.GenActionInet = "True")
      ' Only the exact string "True" selects rbFrom. DoSaving writes this from rbFrom.Checked.
      If GetTableSetting(tdlSettings, "FromUntil", "") = "True" Then
        Me.rbFrom.Checked = True
      Else
        Me.rbUntil.Checked = True
      End If
      ' Show the settings name bar
      Me.tbSettingsFile.Text = strSetFile
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/ShowSettings error: ", ex)
    End Try
  End Sub

  ' ================================================================================================
  ' GENERAL settings
  ' ================================================================================================
  Private Sub tbWorkDir_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbWorkDir.TextChanged
    Call MakeDirty()
  End Sub

  Private Sub tbDriveChange_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbDriveChange.TextChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub tbMaxExamples_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbMaxExamples.TextChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub tbGenNormSize_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbGenNormSize.TextChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub tbSchema_TextChanged(sender As System.Object, e As System.EventArgs)
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbShowCmd_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbShowCmd.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbKeepGarbage_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbKeepGarbage.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbSwitchOutput_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbSwitchOutput.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbClearLog_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbClearLog.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbSyncEntry_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbSyncEntry.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbSyncExit_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbSyncExit.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub rbFrom_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rbFrom.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub rbUntil_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rbUntil.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbUpdStartup_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbUpdStartup.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  Private Sub chbGenSyntaxColoring_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbGenSyntaxColoring.CheckedChanged
    Try
    ' Register the fact that we have changed
    Call MakeDirty()
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/chbGenSyntaxColoring error: ", ex)
    End Try
  End Sub

  Private Sub chbGenActionInet_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles chbGenActionInet.CheckedChanged
    ' Register the fact that we have changed
    Call MakeDirty()
  End Sub

  ''' <summary>
  ''' The form is hidden, not closed, whatever SaveSettings returns.
  ''' </summary>
  Private Sub TryExit()
    If Not SaveSettings(strSetFile, True) Then
      Status("Unable to change settings to file " & strSetFile, -1)
    End If

    Me.Hide()
  End Sub

  Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdCancel.Click
    ' Close this dialog
    Me.Close()
  End Sub

  ''' <summary>
  ''' Saves without asking, to the settings file currently in use.
  ''' </summary>
  Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdOk.Click
    ' Save the settings
    If Not SaveSettings(strSetFile, False) Then Status("Unable to change settings to file " & strSetFile, -1)
  End Sub

  ''' <summary>
  ''' Order matters: control values are copied into tdlSettings and accepted, project types are
  ''' re-parented, the XML file is written, user settings are saved, and then ReadSettings reloads
  ''' from what was saved.
  ''' </summary>
  Private Sub DoSaving(strFile As String)
    Dim ptlMain As DataRow
    Dim i As Integer

    Try
      ' Add the buffer stuff to the general settings
      SetTableSetting(tdlSettings, "WorkDir", tbWorkDir.Text)
      SetTableSetting(tdlSettings, "DriveChange", tbDriveChange.Text)
      SetTableSetting(tdlSettings, "MaxExamples", tbMaxExamples.Text)
      SetTableSetting(tdlSettings, "NormSize", tbGenNormSize.Text)
      ' Booleans are stored as the strings "True" and "False" to match the string comparisons in
      ' ShowSettings.
      SetTableSetting(tdlSettings, "ClearLog", IIf(chbClearLog.Checked, "True", "False"))
      SetTableSetting(tdlSettings, "KeepGarbage", IIf(chbKeepGarbage.Checked, "True", "False"))
      SetTableSetting(tdlSettings, "ShowCmd", IIf(chbShowCmd.Checked, "True", "False"))
      SetTableSetting(tdlSettings, "SwitchOutput", IIf(chbSwitchOutput.Checked, "True", "False"))
      SetTableSetting(tdlSettings, "SyncEntry", IIf(chbSyncEntry.Checked, "True", "False"))
      SetTableSetting(tdlSettings, "SyncExit", IIf(chbSyncExit.Checked, "True", "False"))
      ' Copy general settings to My.Settings
      My.Settings.UpdStartup = IIf(chbUpdStartup.Checked, "True", "False")
      My.Settings.GenActionInet = IIf(chbGenActionInet.Checked, "True", "False")
      My.Settings.GenSyntaxColoring = IIf(chbGenSyntaxColoring.Checked, "True", "False")
      SetTableSetting(tdlSettings, "FromUntil", IIf(rbFrom.Checked, "True", "False"))
      ' Confirm: the number of settings is fixed
      tdlSettings.AcceptChanges()

      ' Copy the table
      ptlMain = tdlSettings.Tables("ProjectTypeList").Rows(0)
      ' ProjectTypeList must have at least one row, or Rows(0) throws and nothing is written. By
      ' then the table changes have already been accepted.
      With Me.tblProjType
        ' Every project type row, including rows added in this dialog, is given the single list
        ' row as parent.
        For i = 1 To .Rows.Count
          .Rows(i - 1).SetParentRow(ptlMain)
        Next i
      End With

      ' Save settings
      XmlSaveSettings(strFile)

      ' Save the settings to My.Settings
      My.Settings.Save()
      ' Reset dirty settings
      bDirty = False
      ' Read settings
      ReadSettings()
      ' Disable OK-CMD
      Me.cmdOk.Enabled = False
      ' Make sure the button shows exit
      Me.cmdCancel.Text = ("E&xit")
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/DoSaving error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Saves in two independent parts. The settings file is written only when bDirty and bInit are
  ''' both set. The language file is written whenever bLngDirty is set, even if the user answered
  ''' No.
  ''' </summary>
  Private Function SaveSettings(strFile As String, Optional bAsk As Boolean = True) As Boolean
    ' Save the queries if they are changed into the correct project file
    Try
      ' Save the settings if necessary
      If bDirty AndAlso bInit Then
        If bAsk Then
          ' Ask if it is ok to save the settings
          Select Case MsgBox("Save settings before continuing?", MsgBoxStyle.YesNoCancel)
            Case MsgBoxResult.Ok, MsgBoxResult.Yes
              ' Perform the saving 
              Call DoSaving(strFile)
              ' Show what we are doing
              Status("Settings saved", -1)
            Case MsgBoxResult.No
              ' Don't save yet
              Status("Settings saved", -1)
            Case MsgBoxResult.Cancel
              ' Stop this action
              Status("Aborted", -1)
              ' Cancel returns before the language file step, so pending language edits stay
              ' unsaved and bLngDirty stays set.
              Return False
          End Select
        Else
          ' Perform the saving 
          Call DoSaving(strFile)
          ' Show what we are doing
          Status("Settings saved", -1)
        End If
      End If
      ' Save the CrpLng table (if necessary)
      If bLngDirty Then
        ' Writes all of tdlCrpLng. The flag is cleared only after WriteXml returns, so a failed
        ' write keeps it set for the next try.
        tdlCrpLng.WriteXml(strCrpLngFile)
        bLngDirty = False
      End If
      ' indicate the all is ok
      Return True
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/SaveSettings error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Location and strSetFile change only after ReadSettingsXML succeeds. A failed read leaves the
  ''' current file in use.
  ''' </summary>
  Private Sub cmdSetOpen_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdSetOpen.Click
    Dim strFile As String = ""

    Try
      ' Try to get the name of the settings file
      If GetFileName(OpenFileDialog1, def_DATA_DIR, strFile, _
          "CorpusStudio settings file (*.xml)|*.xml") Then
        ' Try read these settings
        If ReadSettingsXML(strFile) Then
          ' Store the location
          SaveSetting(THIS_APPLICATION, "Settings", "Location", strFile)
          ' Store the settings file
          strSetFile = strFile
          ' Show the settings anew
          Call ShowSettings()
        Else
          MsgBox("Unable to read the settings file " & strFile & vbCrLf & _
                 "Please repair this file manually, and try again")
        End If
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdSetOpen error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Saving to a new location goes through SaveSettings, which writes only when bDirty is set, so
  ''' the settings are marked dirty first: the new file is written even when nothing changed.
  ''' </summary>
  Private Sub cmdSetSaveAs_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdSetSaveAs.Click
    Try
      ' Try to save to a file
      If Not FileSaveAs(System.IO.Path.GetDirectoryName(strSetFile), strSetFile, _
            "CorpusStudio settings file (*.xml)|*.xml") Then
        Status("Unable to save the settings file to a different location", -1)
        Exit Sub
      End If
      ' Store the location
      SaveSetting(THIS_APPLICATION, "Settings", "Location", strSetFile)
      ' Show it, and mark the settings dirty so that they are written even when unchanged
      Me.tbSettingsFile.Text = strSetFile
      MakeDirty()
      ' Save settings to this location
      SaveSettings(strSetFile, False)
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdSetSaveAs error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Does nothing until bInit is set. It only moves from clean to dirty and enables Apply. DoSaving
  ''' clears the flag and disables Apply again.
  ''' </summary>
  Private Sub MakeDirty()
    ' Only if allowed
    If Not bDirty AndAlso bInit Then
      bDirty = True
      Me.cmdOk.Enabled = True
    End If
  End Sub

  Private Sub cmdWorkDir_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdWorkDir.Click
    Dim strDir As String = ""

    Try
      ' Get the directory name
      If GetDirName(FolderBrowserDialog1, strDir, _
        "Select the directory where Corpus Research Project files (.crpx) are stored", _
        strWorkDir) Then
        Me.tbWorkDir.Text = strDir
        ' Called directly as well because TextChanged does not fire when the chosen folder equals
        ' the current text.
        MakeDirty()
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdWorkDir error: ", ex)
    End Try

  End Sub

  ' ================================================================================================
  ' Project Editor
  ' ================================================================================================
  Private Sub tbName_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbName.TextChanged
    If CtlChanged(objPEed, tbName, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbInput_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbInput.TextChanged
    If CtlChanged(objPEed, tbInput, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub cboEngine_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) _
        Handles cboEngine.SelectedIndexChanged
    If CtlChanged(objPEed, cboEngine, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbExeDir_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbExeDir.TextChanged
    If CtlChanged(objPEed, Me.tbExeDir, Me.bInit, Nothing) Then Call MakeDirty()
  End Sub

  Private Sub tbSrcExt_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbSrcExt.TextChanged
    If CtlChanged(objPEed, tbSrcExt, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbQext_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbQext.TextChanged
    If CtlChanged(objPEed, tbQext, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbDext_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbDext.TextChanged
    If CtlChanged(objPEed, tbDext, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbComSt_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbComSt.TextChanged
    If CtlChanged(objPEed, tbComSt, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbComEnd_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbComEnd.TextChanged
    If CtlChanged(objPEed, tbComEnd, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbDefQuery_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbDefQuery.TextChanged
    If CtlChanged(objPEed, tbDefQuery, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbDefaultDefFile_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbDefaultDefFile.TextChanged
    If CtlChanged(objPEed, tbDefaultDefFile, Me.bInit, Nothing) Then MakeDirty()
  End Sub

  Private Sub tbDefaultPerFile_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbDefaultPerFile.TextChanged
    If CtlChanged(objPEed, tbDefaultPerFile, Me.bInit, Nothing) Then Call MakeDirty()
  End Sub

  Private Sub cmdExeDir_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdExeDir.Click
    Dim strFile As String = ""
    Dim strEngine As String = ""
    Dim strDir As String = def_DATA_DIR
    Try
      ' Get the name of the engine
      strEngine = Me.cboEngine.SelectedItem
      ' The dialog starts in def_DATA_DIR unless the current path's folder exists.
      ' GetDirectoryName throws on an invalid path, and the handler reports it.
      If Me.tbExeDir.Text <> "" Then
        If Directory.Exists(Path.GetDirectoryName(Me.tbExeDir.Text)) Then
          strDir = Path.GetDirectoryName(Me.tbExeDir.Text)
        End If
      End If
      ' Try to get the name of the text file
      If GetFileName(OpenFileDialog1, strDir, strFile, _
        "Executable for [" & strEngine & "] (*.*)|*.*") Then
        ' Put this name into the text box
        Me.tbExeDir.Text = strFile
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdExeDir error: ", ex)
    End Try
  End Sub

  Private Sub cmdDefaultDefFile_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdDefaultDefFile.Click
    Dim strFile As String = ""
    Dim strExt As String = ""
    Try
      ' Get the extension
      strExt = Trim(Me.tbDext.Text)
      If strExt = "" Then
        Status("First define the extension for the definitions file", -1)
        Exit Sub
      End If
      ' Try to get the name of the text file
      If GetFileName(OpenFileDialog1, def_DATA_DIR, strFile, _
        "CorpusStudio definitions file (*" & strExt & ")|*" & strExt) Then
        Me.tbDefaultDefFile.Text = strFile
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdDefaultDefFile error: ", ex)
    End Try
  End Sub

  Private Sub cmdDefaultPerFile_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdDefaultPerFile.Click
    Dim strFile As String = ""

    Try
      ' Try to get the name of the text file
      If GetFileName(OpenFileDialog1, def_DATA_DIR, strFile, _
        "CorpusStudio period definitions file (*.xml)|*.xml") Then
        Me.tbDefaultPerFile.Text = strFile
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdDefaultPerFile error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Depth-first search for the first focused control at any depth. ctlFoc is left untouched when
  ''' False is returned.
  ''' </summary>
  Private Function GetFocusedCtl(ByRef ctlThis As Control, _
                                 ByRef ctlFoc As Control) As Boolean
    Try
      ' Validate: input must be filled
      If ctlThis Is Nothing Then Return False
      ' For our information
      Debug.Print("GetFocusedCtl: " & ctlThis.Name)
      ' Check this value
      If ctlThis.Focused Then
        ' Return in the focused control
        ctlFoc = ctlThis
        ' Indicate that it is in there
        Return True
      End If
      ' Recursive call
      For Each tlThat As Control In ctlThis.Controls
        ' Check this one
        If tlThat.Focused Then
          ' Indicate that it is in there
          ctlFoc = tlThat
          ' Return in the focused control
          Return True
        Else
          ' Check the child
          If GetFocusedCtl(tlThat, ctlFoc) Then Return True
        End If
      Next tlThat
      ' We did not have any focus
      Return False
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/GetFocusedCtl error: ", ex)
      Return False
    End Try
  End Function

  Private Sub cmdNew_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdNew.Click
    Try
      ' Check where we are
      Select Case Me.TabControl1.SelectedTab.Name
        Case Me.tpProjEditor.Name           ' Selected Project editor tab
          TryAddNew(objPEed, "Project type")
        Case Me.tpLang.Name                 ' Selected language editor tab
          ' The period-link branch is chosen either by current focus or by the last recorded
          ' focus, because the click itself has already taken focus away from the grid.
          If dgvLngPer.Focused OrElse tbLngPerDescr.Focused OrElse tbLngPerName.Focused OrElse _
              loc_strLastFocus = "LngPer" Then
            Dim lngid As Integer
            Dim rowLng() As DataRow
            ' Get the selected language id
            lngid = objLngEd.SelectedId()
            ' Find the corresponding selection
            rowLng = tdlCrpLng.Tables("Lang").Select("LangId=" & lngid)
            ' Add a language-period link
            TryAddNew(objLPed, "Period file link", "LangId", lngid)
            ' Link this period to the language
            Dim rowPer() As DataRow = tdlCrpLng.Tables("LangPer").Select("PerId=" & objLPed.SelectedId())
            If rowPer.Length > 0 Then rowPer(0).SetParentRow(rowLng(0))
          ElseIf dgvLngDef.Focused OrElse tbLngDefDescr.Focused OrElse tbLngDefName.Focused OrElse _
              loc_strLastFocus = "LngDef" Then
            Dim lngid As Integer
            Dim rowLng() As DataRow
            ' Get the selected language id
            lngid = objLngEd.SelectedId()
            ' Find the corresponding selection
            rowLng = tdlCrpLng.Tables("Lang").Select("LangId=" & lngid)
            ' Add a language-definition link
            TryAddNew(objLDed, "Definition file link", "LangId", lngid)
            ' Link this definition to the language
            Dim rowDef() As DataRow = tdlCrpLng.Tables("LangDef").Select("DefId=" & objLDed.SelectedId())
            If rowDef.Length > 0 Then rowDef(0).SetParentRow(rowLng(0))
          Else
            ' This concerns the language itself
            TryAddNew(objLngEd, "Language")
          End If
          ' The language file is written on Apply (TryAddNew has made the settings dirty)
          bLngDirty = True
        Case Else
          ' Show this
          Status("Projects can only be added when you are on the project tab", -1)
      End Select
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdNew error: ", ex)
    End Try
  End Sub

  Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdRemove.Click
    Dim msgAns As MsgBoxResult

    Try
      ' Check where we are
      Select Case Me.TabControl1.SelectedTab.Name
        Case Me.tpProjEditor.Name           ' Selected Project editor tab
          ' Check if current project type is a user project type or not
          If objPEed.SelectedId() <= 5 Then
            Status("Cannot remove internal project type", -1)
            Exit Sub
          End If
          ' Ask if is is ok to remove this project type
          msgAns = MsgBox("Are you sure you want to remove project [" & Me.tbName.Text & "]?", _
            MsgBoxStyle.YesNoCancel)
          ' Check the answer
          If msgAns = MsgBoxResult.Yes Then
            If objPEed.Remove() Then
              Status("The project has been removed", -1)
            Else
              Status("The project could not be removed succesfully", -1)
            End If
          Else
            Status("The project was not removed", -1)
          End If
        Case Me.tpLang.Name                 ' Selected Language editor tab
          ' As in cmdNew, the last recorded focus counts, because the click has taken the focus
          If dgvLngPer.Focused OrElse loc_strLastFocus = "LngPer" Then
            If objLPed.Remove() Then
              Status("Period file link has been removed", -1)
            Else
              Status("This Period file link could not be removed", -1)
            End If
          ElseIf dgvLngDef.Focused OrElse loc_strLastFocus = "LngDef" Then
            If objLDed.Remove() Then
              Status("Definition file link has been removed", -1)
            Else
              Status("This Definition file link could not be removed", -1)
            End If
          Else
            If objLngEd.Remove() Then
              Status("Language has been removed", -1)
            Else
              Status("This language could not be removed", -1)
            End If
          End If
          ' The language file is written on Apply, as after a change of its text fields
          MakeDirty() : bLngDirty = True
        Case Else
          ' Show this
          Status("Projects can only be removed when you are on the project tab", -1)
      End Select
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/cmdRemove error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Adds a row through objThis. arFldVal holds extra field/value pairs that follow the Name pair.
  ''' For example, {"LangId", "7"} has Length 2, so ReDim arFld(3) gives four slots: "Name", the new
  ''' name, "LangId", "7".
  ''' </summary>
  Private Sub TryAddNew(ByRef objThis As DgvHandle, _
                        strElement As String, _
                        ParamArray arFldVal() As String)
    Dim strNam As String = ""           ' Name of the project type
    Dim arFld() As String               ' Field names to be used
    Dim i As Integer                    ' Counter

    Try
      ' Make sure we have an object
      If objThis Is Nothing Then Exit Sub
      ' Validate: maybe we don't have an element yet
      If strElement = "" Then strElement = "(element)"
      ' Try to come up with a name
      strNam = GetName("What is the name of the new " & strElement & "?")
      ' Check if a suitable name was given
      If strNam = "" Then
        MsgBox("You should provide the " & strElement & " with a name. Try again!")
        Exit Sub
      End If
      ' Check if this is an existing code
      If objThis.Exists("Name='" & strNam.Replace("'", "''") & "'") Then
        MsgBox("A " & strElement & " with this name is already present in the list." & vbCrLf & _
               "Try again with another name!")
        Exit Sub
      End If
      ' Fill the array with the correct combie name-indicated value
      ReDim arFld(arFldVal.Length + 1)
      arFld(0) = "Name"         ' The initial name of the project type
      arFld(1) = strNam
      ' Backtrack on the array
      For i = 0 To arFldVal.Length - 1
        arFld(i + 2) = arFldVal(i)
      Next i
      ' Add the project type to the list
      If objThis.AddNew(arFld) Then
        ' Now we are certainly dirty
        Call MakeDirty()
      Else
        ' Something went wrong
        Exit Sub
      End If
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/TryAddNew error: ", ex)
    End Try
  End Sub

  Private Sub dgvProjEdit_SelectionChanged(sender As System.Object, e As System.EventArgs) _
        Handles dgvProjEdit.SelectionChanged
    Dim strEngine As String = ""
    Dim bReadOnly As Boolean
    Dim ctlColor As Color

    Try
      ' Adapt the colour of the controls
      strEngine = Me.cboEngine.SelectedItem
      ' InStr is 1-based and returns 0 when absent, so any engine name containing "cs" in any case
      ' matches. Its default query text is replaced and locked. A missing selection gives an empty
      ' string and no match.
      If InStr(LCase(strEngine), "cs") > 0 Then
        Me.tbDefQuery.Text = "(You cannot define a default text for a CorpusSearch engine project)"
        Me.tbDefQuery.ReadOnly = True
        Me.tbDefQuery.BackColor = Color.Aqua
      Else
        Me.tbDefQuery.ReadOnly = False
        Me.tbDefQuery.BackColor = Color.White
      End If
      ' Determine whether this one is editable
      bReadOnly = (objPEed.SelectedId() <= 5)
      ' Used by conditional code: color of background
      ctlColor = IIf(bReadOnly, Color.Yellow, Color.White)
      ' Change the controls of the editor
      Me.tbInput.ReadOnly = bReadOnly
      Me.tbInput.BackColor = ctlColor
      Me.tbName.ReadOnly = bReadOnly
      Me.tbName.BackColor = ctlColor
      Me.tbSrcExt.ReadOnly = bReadOnly
      Me.tbSrcExt.BackColor = ctlColor
      Me.tbQext.ReadOnly = bReadOnly
      Me.tbQext.BackColor = ctlColor
      Me.tbDext.ReadOnly = bReadOnly
      Me.tbDext.BackColor = ctlColor
      Me.tbComEnd.ReadOnly = bReadOnly
      Me.tbComEnd.BackColor = ctlColor
      Me.tbComSt.ReadOnly = bReadOnly
      Me.tbComSt.BackColor = ctlColor
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/dgvProjEdit error: ", ex)
    End Try
  End Sub

  ' ================================================================================================
  ' Language Editor
  ' ================================================================================================
  Private Sub tbLngName_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngName.TextChanged
    ' Both statements after Then belong to the single-line If. The language file is marked dirty
    ' only when CtlChanged reports a change.
    If CtlChanged(objLngEd, tbLngName, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngEthno_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngEthno.TextChanged
    If CtlChanged(objLngEd, tbLngEthno, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngType_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngType.TextChanged
    If CtlChanged(objLngEd, tbLngType, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngDescr_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngDescr.TextChanged
    If CtlChanged(objLngEd, tbLngDescr, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngPerName_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngPerName.TextChanged
    If CtlChanged(objLPed, tbLngPerName, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngPerDescr_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngPerDescr.TextChanged
    If CtlChanged(objLPed, tbLngPerDescr, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngDefName_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngDefName.TextChanged
    If CtlChanged(objLDed, tbLngDefName, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngDefDescr_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles tbLngDefDescr.TextChanged
    If CtlChanged(objLDed, tbLngDefDescr, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub cboStatus_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) _
        Handles cboStatus.SelectedIndexChanged
    If CtlChanged(objLDed, cboStatus, Me.bInit, Nothing) Then MakeDirty() : bLngDirty = True
  End Sub

  Private Sub tbLngPerName_GotFocus(sender As Object, e As System.EventArgs) _
        Handles tbLngPerName.GotFocus
    loc_strLastFocus = "LngPer"
  End Sub

  Private Sub dgvLngPer_GotFocus(sender As Object, e As System.EventArgs) _
        Handles dgvLngPer.GotFocus
    loc_strLastFocus = "LngPer"
  End Sub

  Private Sub tbLngPerDescr_GotFocus(sender As Object, e As System.EventArgs) _
        Handles tbLngPerDescr.GotFocus
    loc_strLastFocus = "LngPer"
  End Sub

  Private Sub dgvLang_GotFocus(sender As Object, e As System.EventArgs) _
        Handles dgvLang.GotFocus
    ' Selecting the language grid makes a later New add a language. Focus in the language's own
    ' text boxes does not change the recorded value.
    loc_strLastFocus = "Language"
  End Sub

  Private Sub dgvLngDef_GotFocus(sender As Object, e As System.EventArgs) _
        Handles dgvLngDef.GotFocus
    loc_strLastFocus = "LngDef"
  End Sub

  Private Sub tbLngDefName_GotFocus(sender As Object, e As System.EventArgs) _
        Handles tbLngDefName.GotFocus
    loc_strLastFocus = "LngDef"
  End Sub

  Private Sub tbLngDefDescr_GotFocus(sender As Object, e As System.EventArgs) _
        Handles tbLngDefDescr.GotFocus
    loc_strLastFocus = "LngDef"
  End Sub

  ''' <summary>
  ''' Fires while InitLangEditor refreshes dgvLang, before the child editors exist, hence the guard.
  ''' A negative id, meaning no selection, leaves the previous child filters in place.
  ''' </summary>
  Private Sub dgvLang_SelectionChanged(sender As System.Object, e As System.EventArgs) _
        Handles dgvLang.SelectionChanged
    Dim lngId As Integer    ' Current language ID of the Language
    Try
      ' Validate
      If objLngEd Is Nothing OrElse objLDed Is Nothing OrElse objLPed Is Nothing Then Exit Sub
      ' Get the id of the language
      lngId = objLngEd.SelectedId()
      ' Validate
      If lngId < 0 Then Exit Sub
      ' Execute actions and validate them
      objLDed.Filter = "LangId =" & lngId
      objLPed.Filter = "LangId = " & lngId
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/dgvLang_SelChanged error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Only an empty Status is mapped here, to index 0 "(none)". Other values are left to the
  ''' binding.
  ''' </summary>
  Private Sub dgvLngDef_SelectionChanged(sender As System.Object, e As System.EventArgs) _
        Handles dgvLngDef.SelectionChanged
    Dim defId As Integer
    Dim rowLD() As DataRow

    Try
      ' Validate
      If objLngEd Is Nothing OrElse objLDed Is Nothing OrElse objLPed Is Nothing Then Exit Sub
      ' Respond to the status change
      With cboStatus
        ' Validate
        If .Items.Count <= 0 Then Exit Sub
        ' Get the current defId of the definition
        defId = objLDed.SelectedId()
        ' Validate
        If defId < 0 Then Exit Sub
        ' Get the Language-Definition row
        rowLD = tdlCrpLng.Tables("LangDef").Select("DefId=" & defId)
        ' Validate
        If rowLD.Length > 0 Then
          ' Check field contents
          If rowLD(0).Item("Status").ToString = "" Then .SelectedIndex = 0
        End If
      End With
    Catch ex As Exception
      ' Show error message
      HandleErr("frmSetting/dgvLngDef_SelChanged error: ", ex)
    End Try
  End Sub


  ' ===============================================================================================

End Class
