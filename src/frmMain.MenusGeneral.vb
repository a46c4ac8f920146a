Imports System.IO
Imports System.Deployment.Application

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Where the program's own data files (the corpus languages) can be fetched from
    Private Const SITE_URL As String = "https://corpus.example/software/CorpusStudio/"

    ' ---------------------------------------------------------------------------------------
    '   Project files: open, recent, save, save log, wizard
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        Dim strFile As String = ""      ' The project file chosen

        Try
            ' A changed project is saved first; Cancel keeps it open
            If bDirty AndAlso Not SaveOne(True, False, True) Then Exit Sub
            If Not GetFileName(OpenFileDialog1, strWorkDir, strFile, "Corpus Research Project files|*.crpx") Then Exit Sub
            OpenCrpFile(strFile)
        Catch ex As Exception
            HandleErr("frmMain/FileOpen error: ", ex)
        End Try
    End Sub

    ' The recent project items hold their file in Tag (see ShowRecent)
    Private Sub mnuFileRecent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuFileRecent1.Click, mnuFileRecent2.Click, mnuFileRecent3.Click, mnuFileRecent4.Click, mnuFileRecent5.Click
        Dim strFile As String = CType(sender, ToolStripMenuItem).Tag    ' The project of this item

        Try
            If strFile = "" Then Exit Sub
            If bDirty AndAlso Not SaveOne(True, False, True) Then Exit Sub
            OpenCrpFile(strFile)
        Catch ex As Exception
            HandleErr("frmMain/FileRecent error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens project file strFile into tdlCrp and shows it on all tabs: the settings on the General
    ''' and Files tabs, the queries, construction lines, definitions and periods in their editors.
    ''' A file that cannot be read leaves the current project as it is.
    ''' </summary>
    Friend Function OpenCrpFile(ByVal strFile As String) As Boolean
        Dim bIsXquery As Boolean = False    ' The project type runs XQuery
        Dim tdlNew As DataSet = Nothing     ' The project as read

        Try
            Status("Opening " & strFile & "...", -1)
            If Not ReadDataset(strSchemaFile, strFile, tdlNew) Then Return False
            CrpDriveChange(tdlNew)
            tdlCrp = tdlNew
            strCRPfile = strFile
            ' Showing the project's values is no change to it
            bCrpInit = False
            InitCrpSettings()
            If Not InitEditors(bIsXquery) Then Return False
            ShowCrpInfo()
            MenuItems(True, False)
            tbComments.Enabled = True
            bCrpInit = True
            ShowCrpFile()
            ' With the setting SyncEntry the project is synchronised by Tools > Synchronise (not when locked)
            If GetSettingValue("SyncEntry") = "True" Then mnuToolsSynch_Click(Me, EventArgs.Empty)
            AdaptRecent(strCRPfile)
            InitSyntaxColoring()
            SetDirty(False)
            TabControl1.SelectedTab = tpGeneral
            Status("Project has been opened: " & strCRPfile, -1)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/OpenCrpFile error: ", ex)
            Return False
        End Try
    End Function

    ' The paths of project tdlThis (its directories, period file and the files of its queries and
    ' definitions) that start with drive X: of a pair X>Y of the setting DriveChange (pairs
    ' separated by ";") start with drive Y: instead; letters are compared without case
    Private Sub CrpDriveChange(ByVal tdlThis As DataSet)
        Dim arPairs() As String     ' The pairs X>Y of the setting
        Dim arPair() As String      ' One pair X>Y
        Dim strCol As String        ' The column of the path
        Dim strPath As String       ' A path of the project

        Try
            arPairs = Split(GetSettingValue("DriveChange"), ";")
            For Each strTable As String In New String() {"Setting", "PeriodInfo", "Query", "Definition"}
                strCol = If(strTable = "Setting", "Value", "File")
                For Each dtrThis As DataRow In tdlThis.Tables(strTable).Select(If(strTable = "Setting", "Name IN ('SrcDir','QueryDir','DstDir')", ""))
                    strPath = dtrThis.Item(strCol).ToString
                    ' The first pair whose drive the path has changes it
                    For Each strPair As String In arPairs
                        arPair = Split(strPair, ">")
                        If arPair.Length = 2 AndAlso Trim(arPair(0)) <> "" AndAlso Trim(arPair(1)) <> "" AndAlso _
                           strPath.StartsWith(Trim(arPair(0)) & ":", StringComparison.OrdinalIgnoreCase) Then
                            dtrThis.Item(strCol) = Trim(arPair(1)) & Mid(strPath, Len(Trim(arPair(0))) + 1)
                            Exit For
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            HandleErr("frmMain/CrpDriveChange error: ", ex)
        End Try
    End Sub

    ' Shows the Setting table of the project on the General and Files tabs (the reverse of SaveCrpInfo)
    Private Sub ShowCrpInfo()
        Dim dtCrp As Date       ' Date the project was made

        Try
            tbName.Text = GetTableSetting(tdlCrp, "Name", "")
            tbAuthor.Text = GetTableSetting(tdlCrp, "Author", "")
            tbGoal.Text = GetTableSetting(tdlCrp, "Goal", "")
            tbComments.Text = GetTableSetting(tdlCrp, "Comments", "")
            If Date.TryParse(GetTableSetting(tdlCrp, "DateCreated", ""), dtCrp) Then dtCreated.Value = dtCrp
            tbEdited.Text = GetTableSetting(tdlCrp, "DateChanged", "")
            cboProjType.SelectedIndex = cboProjType.FindStringExact(GetTableSetting(tdlCrp, "ProjectType", ""))
            tbGenPrec.Text = GetTableSetting(tdlCrp, "PrecNum", "2")
            tbGenFol.Text = GetTableSetting(tdlCrp, "FollNum", "1")
            tbGenInpExt.Text = GetTableSetting(tdlCrp, "InpExt", strSrcExt)
            chbShowPsd.Checked = (GetTableSetting(tdlCrp, "ShowPsd", "True") = "True")
            chbLocked.Checked = (GetTableSetting(tdlCrp, "Locked", "True") = "True")
            chbStream.Checked = (GetTableSetting(tdlCrp, "Stream", "False") = "True")
            SetCrpDir(tbSrcDir, GetTableSetting(tdlCrp, "SrcDir", ""))
            SetCrpDir(tbQueryDir, GetTableSetting(tdlCrp, "QueryDir", ""))
            SetCrpDir(tbDstDir, GetTableSetting(tdlCrp, "DstDir", ""))
            tbSource.Text = GetTableSetting(tdlCrp, "Source", "")
            ' The period file of the project (none for a project without periods)
            strPeriodFile = If(tdlCrp.Tables("PeriodInfo").Rows.Count > 0, tdlCrp.Tables("PeriodInfo").Rows(0).Item("File").ToString, "")
        Catch ex As Exception
            HandleErr("frmMain/ShowCrpInfo error: ", ex)
        End Try
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        Try
            ' A project that has no file yet gets one from the Save-As dialog
            SaveOne(False, False, True)
        Catch ex As Exception
            HandleErr("frmMain/FileSave error: ", ex)
        End Try
    End Sub

    Private Sub mnuFileSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveLog.Click
        Try
            If tbMonLog.Text = "" Then Status("The log is empty: there is nothing to save", -1) : Exit Sub
            SaveLog()
        Catch ex As Exception
            HandleErr("frmMain/FileSaveLog error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the name and type of a new project (frmQtype), and makes it as File > New does.
    ''' </summary>
    Private Sub mnuFileWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileWizard.Click
        Try
            Using frmWiz As New frmQtype
                If frmWiz.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Status("The project wizard was cancelled", -1) : Exit Sub
                ' SetNewCrpInformation selects this type for the new project
                If GetProjTypeId(frmWiz.TypeName) > 0 Then intProjType = GetProjTypeId(frmWiz.TypeName)
                mnuFileNew_Click(sender, e)
                ' Only a project that File > New made gets the name
                If bCrpInit AndAlso strCRPfile = "" Then tbName.Text = Trim(frmWiz.CrpName)
            End Using
        Catch ex As Exception
            HandleErr("frmMain/FileWizard error: ", ex)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    '   Tools: settings, update, synchronisation
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuToolsSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSettings.Click
        Try
            frmSetting.ShowDialog(Me)
            ' Take over what was applied
            ReadSettings()
            InitSyntaxColoring()
        Catch ex As Exception
            HandleErr("frmMain/ToolsSettings error: ", ex)
        End Try
    End Sub

    Private Sub mnuToolsUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsUpdate.Click
        Dim strUpd As String = ""   ' What the update check found

        Try
            Status("Looking for an update of CorpusStudio...", -1)
            ' Only a program installed from the network can be updated from there
            If AppDomain.CurrentDomain.ActivationContext IsNot Nothing Then strUpd = GetUpdateMsg()
            If strUpd = "" Then
                LogOutput("No update of CorpusStudio was found", True)
                Exit Sub
            End If
            If MsgBox(strUpd & vbCrLf & "Install it now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then InstallUpdate()
        Catch ex As Exception
            HandleErr("frmMain/ToolsUpdate error: ", ex)
        End Try
    End Sub

    ' Install the newer version from the place the program was installed from
    Private Sub InstallUpdate()
        Try
            ApplicationDeployment.CurrentDeployment.Update()
            LogOutput("CorpusStudio has been updated: the new version runs when the program is started again", True)
        Catch ex As Exception
            HandleErr("frmMain/InstallUpdate error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the corpus languages of the program's site and registers those that are new.
    ''' </summary>
    Private Sub mnuToolsUpdateSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsUpdateSite.Click
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "CorpusLang-site.xml")  ' The site's copy

        Try
            Status("Looking for corpus languages at " & SITE_URL & "...", -1)
            If DownloadFile(SITE_URL & "CorpusLang.xml", strFile, True) AndAlso File.Exists(strFile) Then
                CheckCrpLng(strFile)
                File.Delete(strFile)
                LogOutput("The corpus languages have been updated from " & SITE_URL, True)
            Else
                LogOutput("Nothing was found at " & SITE_URL, True)
            End If
        Catch ex As Exception
            HandleErr("frmMain/ToolsUpdateSite error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the definitions, queries and periods of an unlocked project to their files.
    ''' </summary>
    Private Sub mnuToolsSynch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSynch.Click
        Try
            If Not bCrpInit Then Status("There is no project to synchronise", -1) : Exit Sub
            If bLocked Then Status("The project is locked, so it is not synchronised (see the General tab)", -1) : Exit Sub
            SynchExit("Definition")
            SynchExit("Query")
            SynchExit("Period")
            Status("The files of the definitions, queries and periods have been synchronised", -1)
        Catch ex As Exception
            HandleErr("frmMain/ToolsSynch error: ", ex)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    '   Help
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Try
            With My.Application.Info
                MsgBox(.Title & " version " & .Version.ToString & vbCrLf & .Description, MsgBoxStyle.Information, "About " & .Title)
            End With
        Catch ex As Exception
            HandleErr("frmMain/HelpAbout error: ", ex)
        End Try
    End Sub

    ' No manual or quick help comes with the program
    Private Sub mnuHelpDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuHelpQuick.Click, mnuHelpManual.Click, mnuHelpManualPDF.Click
        Try
            MsgBox("The document """ & CType(sender, ToolStripMenuItem).Text.Replace("&", "") & """ is not available: " & _
                   "it does not come with this copy of CorpusStudio.", MsgBoxStyle.Information)
        Catch ex As Exception
            HandleErr("frmMain/HelpDoc error: ", ex)
        End Try
    End Sub

    Private Sub mnuHelpQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpQcorpusSearch.Click, mnuHelpQxquery.Click
        Try
            ShowHelpPage(IIf(sender Is mnuHelpQxquery, HELP_XQ, HELP_CS))
        Catch ex As Exception
            HandleErr("frmMain/HelpQ error: ", ex)
        End Try
    End Sub

    ' Open page strUrl in Internet Explorer where it is installed, else in the system's browser
    Private Sub ShowHelpPage(ByVal strUrl As String)
        Try
            Status("Opening " & strUrl, -1)
            If File.Exists(HELP_IEXPLORE) Then
                Process.Start(HELP_IEXPLORE, strUrl)
            Else
                Process.Start(strUrl)
            End If
        Catch ex As Exception
            HandleErr("frmMain/ShowHelpPage error: cannot open " & strUrl & ": ", ex)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    '   The General and Files tabs
    ' ---------------------------------------------------------------------------------------
    ' Stores setting strName of the project and marks it changed, unless the project is only shown
    Private Sub CrpFieldChanged(ByVal strName As String, ByVal strValue As String)
        Try
            If Not bCrpInit OrElse tdlCrp Is Nothing Then Exit Sub
            SetTableSetting(tdlCrp, strName, strValue)
            SetDirty(True)
        Catch ex As Exception
            HandleErr("frmMain/CrpFieldChanged error: ", ex)
        End Try
    End Sub

    Private Sub tbCrpText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tbName.TextChanged, tbAuthor.TextChanged, tbGoal.TextChanged, tbComments.TextChanged, tbSource.TextChanged
        Try
            ' The setting is named after the field
            CrpFieldChanged(Mid(CType(sender, Control).Name, 3), CType(sender, Control).Text)
        Catch ex As Exception
            HandleErr("frmMain/CrpText error: ", ex)
        End Try
    End Sub

    ' The project's options on the General tab, which the queries use as they are typed
    Private Sub tbGenOption_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tbGenPrec.TextChanged, tbGenFol.TextChanged, tbGenInpExt.TextChanged
        Try
            If sender Is tbGenPrec Then
                intPrecNum = GetNumber(tbGenPrec.Text)
                CrpFieldChanged("PrecNum", tbGenPrec.Text)
            ElseIf sender Is tbGenFol Then
                intFollNum = GetNumber(tbGenFol.Text)
                CrpFieldChanged("FollNum", tbGenFol.Text)
            Else
                strPrjSrcExt = tbGenInpExt.Text
                CrpFieldChanged("InpExt", tbGenInpExt.Text)
            End If
        Catch ex As Exception
            HandleErr("frmMain/GenOption error: ", ex)
        End Try
    End Sub

    Private Sub chbGen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles chbShowPsd.CheckedChanged, chbLocked.CheckedChanged, chbStream.CheckedChanged
        Dim chbThis As CheckBox = CType(sender, CheckBox)   ' The box that changed

        Try
            If chbThis Is chbLocked Then
                bLocked = chbLocked.Checked
                ' The status strip shows the lock
                SetDirty(bDirty)
            End If
            CrpFieldChanged(Mid(chbThis.Name, 4), IIf(chbThis.Checked, "True", "False"))
        Catch ex As Exception
            HandleErr("frmMain/chbGen error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A project type chosen: its number (intProjType), its engine (strQueryExe) and its menus.
    ''' </summary>
    Private Sub cboProjType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjType.SelectedIndexChanged
        Try
            If cboProjType.SelectedIndex < 0 Then Exit Sub
            strProjType = cboProjType.SelectedItem.ToString
            intProjType = GetProjTypeId(strProjType)
            ReadSettings()
            ShowHideMenus(strProjType)
            CrpFieldChanged("ProjectType", strProjType)
        Catch ex As Exception
            HandleErr("frmMain/ProjType error: ", ex)
        End Try
    End Sub

    ' Shows directory strDir in tbDir, and makes it the project's source, query or output directory
    Private Sub SetCrpDir(ByVal tbDir As TextBox, ByVal strDir As String)
        Dim strName As String = "DstDir"    ' Its setting in the project

        Try
            tbDir.Text = strDir
            If tbDir Is tbSrcDir Then
                strName = "SrcDir" : strInputDir = strDir : strLastInputDir = strDir
            ElseIf tbDir Is tbQueryDir Then
                strName = "QueryDir" : strQueryDir = strDir : strLastQueryDir = strDir
            Else
                strOutputDir = strDir : strLastOutputDir = strDir
            End If
            CrpFieldChanged(strName, strDir)
        Catch ex As Exception
            HandleErr("frmMain/SetCrpDir error: ", ex)
        End Try
    End Sub

    Private Sub cmdDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmdSrcDir.Click, cmdQueryDir.Click, cmdDstDir.Click
        Dim tbDir As TextBox = tbDstDir                     ' The field of this button
        Dim strWhat As String = "output files"              ' What the directory holds
        Dim strDir As String                                ' The directory chosen

        Try
            If sender Is cmdSrcDir Then tbDir = tbSrcDir : strWhat = "source files"
            If sender Is cmdQueryDir Then tbDir = tbQueryDir : strWhat = "queries"
            strDir = tbDir.Text
            If GetDirName(FolderBrowserDialog1, strDir, "Select the directory of the " & strWhat & " of this project", strWorkDir) Then
                SetCrpDir(tbDir, strDir)
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdDir error: ", ex)
        End Try
    End Sub

    ' The directory aid: it checks the directories of the project, and can suggest and make them
    Private Sub cmdDirSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirSuggest.Click
        Try
            Using frmDir As New frmDirHelp
                If frmDir.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                If frmDir.DirBase <> "" Then strWorkDir = frmDir.DirBase
                SetCrpDir(tbSrcDir, frmDir.DirInput)
                SetCrpDir(tbQueryDir, frmDir.DirQuery)
                SetCrpDir(tbDstDir, frmDir.DirOutput)
            End Using
        Catch ex As Exception
            HandleErr("frmMain/cmdDirSuggest error: ", ex)
        End Try
    End Sub

    ' All files of the source directory with the project's input extension
    Private Sub cmdSourceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSourceAll.Click
        Try
            tbSource.Text = "*" & IIf(InStr(strPrjSrcExt, ".") > 0, "", ".") & strPrjSrcExt
        Catch ex As Exception
            HandleErr("frmMain/cmdSourceAll error: ", ex)
        End Try
    End Sub

    ' Some files of the source directory, one a line (those in it without their directory)
    Private Sub cmdSourceSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSourceSelect.Click
        Dim lstFile As New List(Of String)  ' The files chosen

        Try
            With OpenFileDialog1
                .InitialDirectory = strInputDir
                .FileName = ""
                .Multiselect = True
                .CheckFileExists = True
                .Filter = "Source files|*" & IIf(InStr(strPrjSrcExt, ".") > 0, "", ".") & strPrjSrcExt & "|All files|*.*"
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                For Each strFile As String In .FileNames
                    If strInputDir <> "" AndAlso String.Equals(Path.GetDirectoryName(strFile), Path.GetFullPath(strInputDir).TrimEnd("\"c, "/"c), _
                                                               StringComparison.OrdinalIgnoreCase) Then strFile = Path.GetFileName(strFile)
                    lstFile.Add(strFile)
                Next
            End With
            tbSource.Text = String.Join(vbCrLf, lstFile.ToArray)
        Catch ex As Exception
            HandleErr("frmMain/cmdSourceSelect error: ", ex)
        End Try
    End Sub

End Class
