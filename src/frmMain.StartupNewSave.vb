Imports System.Xml
Imports System.Text
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' ---------------------------------------------------------------------------------------
    '   Name :          FileNew
    '   Goal :          Make a new project
    '   History:
    '       7/jan/11 encapsulated from frmMain
    '   Name change - july 2013: GlobalDirectives -> CrpValues
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        ' Steps depend on earlier ones: the data set first, then its Setting rows, then the
        ' editors and form fields. The project is marked dirty last, so it counts as unsaved until
        ' written.
        Dim bIsXquery As Boolean = False
        Try
            ' First save if dirty; Cancel (of the question or of the file dialog) keeps the project
            If bDirty Then
                If Not SaveOne(True, True, True) Then Exit Sub
                bDirty = False
            End If
            ' Empty the crp file, and the period file until one is chosen or read
            strCRPfile = ""
            strPeriodFile = ""
            ' Make a new set of tables
            If Not CreateDataSet(strSchemaFile, tdlCrp) Then Exit Sub
            ' initialise common settings
            InitCrpSettings()
            ' Initialise editors
            If Not InitEditors(bIsXquery) Then Exit Sub
            ' A failure or Cancel in the project-type dialog is only logged. The new project is
            ' set up anyway.
            If Not ProjectExpository() Then
                LogOutput("There was an error in using the project expository", False) ' No error message
            End If
            ' Show hidden stuff
            MenuItems(True, False)
            ' Unlock
            tbComments.Enabled = True
            ' This enables the project summary, which also needs strCRPfile, so a new project must
            ' be saved before a summary can be made.
            bCrpInit = True
            ' Initialise general CRP information
            SetNewCrpInformation()
            ' Save the settings I know
            SaveCrpInfo()
            ' Show tab
            TabControl1.SelectedTab = tpFiles
            ' Set syntax coloring
            InitSyntaxColoring()
            ' Initialise dirty
            SetDirty(True)
            ' Issue another message
            Status("Please set input, output and query directories for this project...", -1)
        Catch ex As Exception
            HandleErr("frmMain/FileNew: ", ex)
        End Try
    End Sub

    Private Function ProjectExpository() As Boolean
        ' Assigning Nothing to a Boolean gives False, so every Exit Function before the end
        ' reports failure: Cancel, or a failed ReadPeriods.
        ProjectExpository = Nothing
        Dim asDefFile() As String   ' For the defintion files
        Dim sDefMfile As String     ' Definition main file
        Dim slDefFiles As New StringColl
        Dim sLangName As String     ' Project Language (string name)

        Try
            ' Get the information
            With frmProjType
                ' Ignore and OK both end with True. Ignore keeps the new project without period or
                ' definition files.
                Select Case .ShowDialog
                    Case Windows.Forms.DialogResult.Cancel
                        Exit Function
                    Case Windows.Forms.DialogResult.Ignore
                        ' nothing
                    Case Windows.Forms.DialogResult.OK
                        ' Description of contents of project 
                        ' (only used if user wants a descriptive text at the start)
                        strMyPerFile = .PerFile                     ' Period input file
                        asDefFile = .DefFiles                       ' Definition input files
                        sDefMfile = .DefMfile                       ' Definition main file
                        sLangName = .LangName
                        ' Only the language name is stored in the Setting table.
                        SetTableSetting(tdlCrp, "Language", sLangName)
                        ' Allow period and definition files to be downloadable
                        TryDownload(strMyPerFile, True)
                        ' Check whether there is a "period" file
                        If strMyPerFile <> "" AndAlso File.Exists(strMyPerFile) Then
                            ' Make sure this is the period file
                            strPeriodFile = strMyPerFile
                            tbPfile.Text = strPeriodFile
                            ' Set dirty
                            SetDirty(True)
                            ' Read periods
                            If Not ReadPeriods(strPeriodFile, True) Then Exit Function
                        End If

                        ' Set the main def file
                        slDefFiles.Add(sDefMfile, "")
                        ' See if there are any auxiliary files
                        If Not (asDefFile Is Nothing) Then
                            ' Auxiliary files come after the main file, so they are read into the
                            ' definition editor after it.
                            For i As Integer = 0 To asDefFile.Length - 1
                                ' Add one at a time
                                slDefFiles.Add(asDefFile(i), "")
                            Next
                        End If
                        ' Add each file mentioned 
                        For i As Integer = 0 To slDefFiles.Count - 1
                            ' Entries are trimmed and empty ones skipped, so an empty main or
                            ' auxiliary name is harmless.
                            strMyDefFile = Trim(slDefFiles(i))
                            If strMyDefFile <> "" Then
                                ' Allow definition files to be downloadable
                                TryDownload(strMyDefFile, True)
                                ' A file that does not exist here is skipped without a message.
                                If strMyDefFile <> "" AndAlso File.Exists(strMyDefFile) Then
                                    ' Read into the definition editor
                                    ReadIntoDefEditor(strMyDefFile)
                                    ' Possibly add the definition to [dgvDefList]
                                    ' But select it (which will remember it as well)
                                    objDed.SelectName(Path.GetFileNameWithoutExtension(strMyDefFile))
                                    ' SetDirty
                                    SetDirty(True)
                                End If
                            End If
                        Next
                End Select
            End With

            ' Make sure we exit positively
            ProjectExpository = True

        Catch ex As Exception
            HandleErr("frmMain/ProjectExpository: ", ex)
            ProjectExpository = False
        End Try
    End Function

    ''' <summary>
    ''' Fills form fields with defaults for a new project. Directory fields that already hold text
    ''' keep it.
    ''' </summary>
    Private Sub SetNewCrpInformation()
        Try
            ' Add author, goal, comments, and content-settings
            tbAuthor.Text = My.User.Name
            tbGoal.Text = "<TODO: state the goal of this project here>"
            ' Format "d" gives the short date of the current culture.
            tbComments.Text = "<TODO: State details here>" & vbCrLf & vbCrLf &
                              "History:" & vbCrLf & My.User.Name & vbTab & Format(Now(), "d") & vbTab & "Created" & vbCrLf
            dtCreated.Value = Now()
            ' Now becomes text in the current culture's date format, so the stored form differs
            ' between machines.
            tbEdited.Text = Now
            ' tbGenPrec defaults to 2 preceding lines and tbGenFol to 1.
            tbGenPrec.Text = "2"
            tbGenFol.Text = "1"
            chbShowPsd.Checked = True    '  % set by [print_n_lines_before]
            chbLocked.Checked = True
            chbStream.Checked = False

            ' Validate the Projecttype
            If cboProjType.SelectedIndex < 0 Then
                ' Runs only when no project type is selected. A stored type above 0 is used,
                ' otherwise type 2.
                Dim sProjType As String = ""
                ' First try to read from the "recent" value
                If intProjType > 0 Then sProjType = GetProjTypeName(intProjType) Else sProjType = GetProjTypeName(ProjType.psdx)
                cboProjType.SelectedIndex = cboProjType.FindString(sProjType)
            End If

            ' Add recent stuff, in case this is a new project
            If tbDstDir.Text = "" Then
                ' Directory fields are filled from the last used ones only when empty, and the
                ' matching global is set along with them.
                tbDstDir.Text = strLastOutputDir
                strOutputDir = strLastOutputDir
            End If
            If tbQueryDir.Text = "" Then
                tbQueryDir.Text = strLastQueryDir
                strQueryDir = strLastQueryDir
            End If
            If tbSrcDir.Text = "" Then
                tbSrcDir.Text = strLastInputDir
                strInputDir = strLastInputDir
            End If

            ' Add sources
            If InStr(strSrcExt, ".") > 0 Then
                ' Both forms give the same wildcard: ".psd" gives "*.psd" and "psd" gives "*.psd".
                ' The test looks for a dot anywhere, not only at the start.
                tbSource.Text = "*" & strSrcExt
            Else
                tbSource.Text = "*." & strSrcExt
            End If
            tbGenInpExt.Text = strSrcExt
            strPrjSrcExt = strSrcExt

            ' Set Query area to empty
            tbQname.Text = ""
            scQtext.Text = ""
            tbQfile.Text = ""
            tbQcomment.Text = ""
            tbQgoal.Text = ""
            dteQdate.Value = Now

            ' Set Monitor area to empty
            tbMonInputFiles.Text = ""
            tbMonLine.Text = ""
            tbMonLog.Text = ""
            tbMonOutputFile.Text = ""
            tbMonQueryFile.Text = ""
            tbMonQueryName.Text = ""

        Catch ex As Exception
            HandleErr("frmMain/SetNewCrpInformation: ", ex)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    '   Name :          FileSaveAs
    '   Goal :          Save the current project to a user-defined file
    '   History:
    '       7/jan/11 encapsulated from frmMain
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Try
            ' Never asks first and always shows the file dialog. bOverWrite True skips the
            ' overwrite question in SaveOpenWork.
            SaveOne(False, True, True)

        Catch ex As Exception
            HandleErr("frmMain/FileSaveAs: ", ex)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    '   Name :          FileExit
    '   Goal :          Handle File-Exit menu
    '   History:
    '       7/jan/11 encapsulated from frmMain
    ' ---------------------------------------------------------------------------------------
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Try
            ' First prepare for exiting
            If Not FileExitPrepare() Then Exit Sub

            ' Actually quit the program
            End

        Catch ex As Exception
            ' Do not take risks: still exit
            Dim iReply As MsgBoxResult = MsgBox("frmMain/FileExit: " & ex.Message & vbCrLf &
                    ex.StackTrace & vbCrLf & "Exit anyway?",
                    MsgBoxStyle.YesNoCancel)
            ' Only Yes quits. No and Cancel both keep the program running.
            If iReply = MsgBoxResult.Yes Then
                End
            Else
                Status("Exiting has been aborted", -1)
            End If
        End Try
    End Sub

    Private Function FileExitPrepare() As Boolean
        Dim iReply As MsgBoxResult      ' What user said
        ' Captured before the synchronisation step, so the save prompt below still runs when the
        ' project was dirty on entry, whatever SynchExit does to bDirty.
        Dim bWasDirty As Boolean = bDirty ' This affects whether or not [bLocked] should be restored to its original value

        Try
            ' "locked" versus synchronize
            If bSyncExit Then
                If bDirty Then
                    If Not bLocked Then
                        ' We have to ask it
                        iReply = MsgBox("The current project is not locked, so synchronization will take place." &
                            vbCrLf & "Continue with synchronization?", MsgBoxStyle.OkCancel)
                        Select Case iReply
                            Case MsgBoxResult.Ok
                                SynchExit("Definition")
                                SynchExit("Query")
                                SynchExit("Period")
                            Case MsgBoxResult.Cancel
                                Return False
                        End Select
                    Else
                    End If
                End If
            End If

            ' save log file
            SaveLog()
            ' Make sure new settings will be rememberd when re-starting here
            My.Settings.Save()

            ' File right now
            If bWasDirty OrElse (Not bLocked AndAlso bDirty) Then
                ' Returning False keeps the program running. SaveOne returns False on Cancel, when
                ' the Constructor Editor fails verification, or when the file dialog is dismissed.
                If Not SaveOne(True, False, True) Then Return False
            End If

            ' Finished file exit preparation positively
            Return True

        Catch ex As Exception
            HandleErr("frmMain/FileExitPrepare: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Needs an initialised project that already has a file name, otherwise it returns silently.
    ''' </summary>
    Private Sub mnuFilePrjSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrjSum.Click
        Dim sProjSum As String                  ' Project summary
        Dim sPrjSumFile As String               ' File the [sProjSum] is saved in
        Try
            ' Check whether this is possible
            If Not bCrpInit OrElse strCRPfile = "" Then Exit Sub

            ' Avoid possibly going through the whole hierarchy
            bNoHierarchy = True

            ' Actually do the summary
            Status("Making summary...", -1)
            ' Summarize
            sProjSum = MakePrjSum()
            ' Save the summary and show it
            Status("Saving and loading...", -1)
            ' An existing summary with the same name is overwritten. Characters in tbName that are
            ' invalid in a file name make the write fail into the Catch.
            sPrjSumFile = strOutputDir & "\" & tbName.Text & "-summary.htm"
            ' Encoding.UTF8 writes a byte-order mark at the start of the file.
            File.WriteAllText(sPrjSumFile, sProjSum, Encoding.UTF8)
            ' Show the results
            With wbText
                .AllowWebBrowserDrop = False
                .Navigate("file://" & sPrjSumFile)
            End With
            Status("Results saved in: " & sPrjSumFile, -1)

            ' Show the hierarchy
            SetTab(tpHierView)

            ' No avoidance of going through hierarchy
            bNoHierarchy = False


        Catch ex As Exception
            HandleErr("frmMain/FilePrjSum: ", ex)
            ' Also reset on failure, so a failed summary does not leave the hierarchy skipped.
            bNoHierarchy = False
        End Try
    End Sub

    ''' <summary>
    ''' Startup work runs here once. The timer is switched off first, so it never runs again, even
    ''' when a later step fails.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim iDefaultHanging As Integer = 7
        Try
            ' This timer has to be turned off
            Timer1.Enabled = False

            ' Make sure nothing important is enabled
            MenuItems(False, False)
            ShowHideMenus("")
            ' Indicate we are busy
            tbComments.Text &= "PLEASE WAIT..."
            ' Read the settings file
            Status("Reading settings file. Please wait...", -1)
            strSetFile = GetSettingsFile()

            ' Get all combo stuff
            Status("Toolbar information...", -1)
            ShowCrpFile()

            ' Link the ToolTips
            Status("Tooltips...", -1)
            SetToolTips()

            ' Set hanging indents
            tbMonLog.SelectionHangingIndent = iDefaultHanging
            ' The hanging indent is in pixels and applies to the current selection, so it affects
            ' text added from the insertion point on.
            tbQcComment.SelectionHangingIndent = iDefaultHanging

            ' Initialise some namespaces
            conTb.AddNamespace("tb", "http://www.norsano/letteren/xpath/tb")

            ' Read the corpus language file
            strCrpLngFile = GetSetDir("CorpusStudio") & "\CorpusLang.xml"
            TryDownload(strCrpLngFile, True)
            If Not ReadDataset("CorpusLangSettings.xsd", strCrpLngFile, tdlCrpLng) Then
                Status("Could not load corpus language definitions", -1)
                ' Early exits leave bInit False, the menus disabled and "PLEASE WAIT..." in
                ' tbComments, because the clearing happens only at the end.
                bInit = False
                Exit Sub
            End If
            ' Check whether the languages that exist are already registered
            CheckCrpLng()

            ' Items used for Xquery syntax coloring
            ScintillaInit("Xquery")

            ' Initialize Xquery syntax error handling
            If Not InitXqErr() Then
                Status("Could not initialize syntax error handling", -1)
                bInit = False
                Exit Sub
            End If

            ' Check if we have to remember the recent
            Status("Recent check...", -1)
            CheckRecent()

            ' See whether settings was correct
            If strSetFile = "" Then
                ' Alert the user and return
                Status("Settings have not been loaded yet", -1)
                bInit = False
            Else
                Status("Settings have been loaded from: " & strSetFile, -1)
                ' At this point bInit depends only on whether a settings file was found. The
                ' earlier exits cover the other failures.
                bInit = True
            End If

            ' Possibly reset what we wrote earlier
            tbComments.Text = ""

            ' Look for any update messages
            LookForUpdMsg(strSoftwareMsg)

        Catch ex As Exception
            HandleErr("frmMain/Timer1 error: ", ex)
        End Try
    End Sub

    Private Sub SetToolTips()
        With ToolTip1
            .SetToolTip(tbAuthor, "Author(s) of this Corpus Research Project")
            .SetToolTip(tbComments, "Comments for this CRP, including history of changes")
            .SetToolTip(tbDefChanged, "When this definition was last changed")
            .SetToolTip(tbDefComment, "Additional comments or explanations pertaining to this definition")
            .SetToolTip(tbDefFile, "Location of the backup file for this definition")
            .SetToolTip(tbDefGoal, "General goal of this definition")
            .SetToolTip(tbDefName, "Name of this definition file (without extension)")
            .SetToolTip(scDefText, "Content of the definition")
            .SetToolTip(tbDstDir, "Directory where the output files should be placed")
            .SetToolTip(tbEdited, "When this project was last changed")
            .SetToolTip(tbGoal, "Goal of this Corpus Research Project - concise")
            .SetToolTip(tbMonInputFiles, "Input file(s) used for the current construction line")
            .SetToolTip(tbMonLine, "The Constructor line number of the current construction line")
            .SetToolTip(tbMonLog, "History of commands and other information produced while executing a sequence of queries")
            .SetToolTip(tbMonOutputFile, "The output file generated by the current construction line")
            .SetToolTip(tbMonQueryFile, "The query file used in the current construction line")
            .SetToolTip(tbMonQueryName, "The query name used in the current construction line")
            .SetToolTip(tbName, "Name of this Corpus Research Project")
            .SetToolTip(tbOutFileName, "The name of the output file currently shown (press ... to open it in notepad)")
            .SetToolTip(tbOutput, "Text of the output file selected in the Constructor Editor or the Tree tab")
            .SetToolTip(tbQcComment, "Additional explanations or information pertaining to this construction line")
            .SetToolTip(tbQcGoal, "What is to be achieved by this construction line")
            .SetToolTip(tbQchanged, "When this query was last changed")
            .SetToolTip(tbQcomment, "Additional information or explanations pertaining to this query")
            .SetToolTip(tbQcOutput, "Name of output file (without extension) for this construction line (leave blank for temporary output)")
            .SetToolTip(tbQcResult, "Tag (short description) that identifies the result-line")
            .SetToolTip(tbQcOutFeat, "Feature fields to be added to each result stored in the database for one QCline")
            .SetToolTip(tbQfile, "Location of the backup file for this query")
            .SetToolTip(tbQgoal, "Goal of this query in general")
            .SetToolTip(tbQname, "Name of this query (don't use spaces, and don't provide an extension)")
            .SetToolTip(scQtext, "Content of the query")
            .SetToolTip(tbQueryDir, "Directory where (1) queries are most likely to be found, and (2) a backup is kept of queries without matching file")
            .SetToolTip(tbSource, "List of source files to be considered for this Corpus Research Project")
            .SetToolTip(tbSrcDir, "Directory where all the source files should be located")
            .SetToolTip(tbGenPrec, "Number of preceding lines to include in the output")
            .SetToolTip(tbGenInpExt, "Extension used for input files (starting with a period)")
            .SetToolTip(cboProjType, "Type of query language used (Penn-Treebank or Xquery)")
            .SetToolTip(cboQcInput, "Input is taken from (1) Source or (2) the output or complement of a preceding construction line")
            .SetToolTip(cboQcQuery, "Query used in this construction line")
            .SetToolTip(chbQcCmp, "Produce a complement file in this construction line (irrespective of what [print_complement] says)")
            .SetToolTip(chbQcNoExmp, "Only count, but do NOT include examples (in order to increase speed)")
            .SetToolTip(chbQcOutput, "Show the output of this query on the results or not")
            .SetToolTip(dtCreated, "When this project was first created")
            .SetToolTip(dtDefCreated, "When this definition was first created")
            .SetToolTip(dteQdate, "When this query was first created")
            .SetToolTip(dgvDefList, "The definition (files) currently contained in this project")
            .SetToolTip(dgvQcLine, "Which query has to be done in what order")
            .SetToolTip(dgvQueryList, "The query (files) currently contained in this project")
        End With
    End Sub

    ''' <summary>
    ''' The project-dependent menus and the whole tab control are switched together.
    ''' </summary>
    Private Sub MenuItems(ByVal bProjectLoaded As Boolean, ByVal bIsXML As Boolean)
        mnuFileSave.Enabled = bProjectLoaded
        mnuFileSaveAs.Enabled = bProjectLoaded
        mnuToolsExecute.Enabled = bProjectLoaded
        TabControl1.Enabled = bProjectLoaded
        mnuFileWizard.Enabled = bProjectLoaded
    End Sub

    Public Sub StoreSelections(ByRef intQedId As Integer, ByRef intCedId As Integer, ByRef intDedId As Integer, ByRef intPedId As Integer, ByRef intPFedId As Integer)
        ' First store the IDs we will eventually re-show
        intQedId = objQed.SelectedId()
        intCedId = objQCed.SelectedId()
        intDedId = objDed.SelectedId()
        intPedId = objPed.SelectedId()
        intPFedId = objPFed.SelectedId()
    End Sub

    ''' <summary>
    ''' Only IDs of 0 or more are re-selected. A negative ID leaves that editor unchanged.
    ''' </summary>
    Public Sub SetSelections(ByVal intQedId As Integer, ByVal intCedId As Integer, ByVal intDedId As Integer, ByVal intPedId As Integer, ByVal intPFedId As Integer)
        ' Re-select the original selections
        If intQedId >= 0 Then objQed.SelectDgvId(intQedId)
        If intCedId >= 0 Then objQCed.SelectDgvId(intCedId)
        If intDedId >= 0 Then objDed.SelectDgvId(intDedId)
        If intPedId >= 0 Then objPed.SelectDgvId(intPedId)
        If intPFedId >= 0 Then objPFed.SelectDgvId(intPFedId)
    End Sub

    Private Function SaveOne(ByVal bDoAsk As Boolean, ByVal bSaveAs As Boolean, ByVal bOverWrite As Boolean) As Boolean
        Dim sMsg As String = ""         ' Possible processing error message
        ' Possibly save current
        Dim iQedId As Integer = -1        ' ID selected in QueryEditor
        Dim iCedId As Integer = -1        ' ID selected in ConstructorEditor
        Dim iDedId As Integer = -1        ' ID selected in DefEditor
        Dim iPedId As Integer = -1        ' ID selected in PeriodEditor
        Dim iPFedId As Integer = -1       ' ID selected in PeriodFormatEditor

        ' Do we need to save?
        If bDirty OrElse bSaveAs Then
            ' Check whether the ConstructorEditor is doing OK
            If Not VerifyQC(sMsg) Then
                ' A failed check blocks the save and returns False, which also stops an exit in
                ' progress.
                MsgBox("Cannot save the results. There is a problem in the Constructor Editor:" & vbCrLf & sMsg)
                Return False
            End If
            ' Read contents of all viewers into their tables
            AdaptQnameToQC() ' Make sure QC reflects queries
            ' The selected IDs are kept here and re-selected after saving, so each editor shows
            ' the same row afterwards.
            StoreSelections(iQedId, iCedId, iDedId, iPedId, iPFedId)
            ' Accept changes
            tdlCrp.AcceptChanges()

            ' Do we need to ask here?
            If bDoAsk Then
                ' Save current translations?
                Select Case MsgBox("Would you like to save changes to the current Corpus Research Project?", MsgBoxStyle.YesNoCancel)
                    ' AcceptChanges has already run, so after No the table counts as unchanged
                    ' although nothing was written. No still returns True, letting the caller go
                    ' ahead.
                    Case MsgBoxResult.Cancel
                        Return False
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Yes
                        If Not SaveOpenWork(bSaveAs, bOverWrite) Then Return False
                End Select
            Else
                If Not SaveOpenWork(bSaveAs, bOverWrite) Then Return False
            End If

        End If

        ' Re-select original selection(s)
        SetSelections(iQedId, iCedId, iDedId, iPedId, iPFedId)

        ' Return positively
        Return True
    End Function

    Private Function SaveOpenWork(ByVal bSaveAs As Boolean, ByVal bOverWrite As Boolean) As Boolean
        ' The dialog is forced by an empty strCRPfile (as after FileNew) or by bSaveAs. Answering
        ' No to the overwrite question sets bSaveAs, so the dialog comes back.
        While strCRPfile = "" OrElse bSaveAs
            ' Make sure project work dir exists
            If Not CheckDir(strWorkDir) Then Return False
            ' Ask user name for Corpus Research Project
            ' Fill in default or previous answer
            With SaveFileDialog1
                .InitialDirectory = strWorkDir
                .FileName = tbName.Text & ".crpx"
                .DefaultExt = "crpx"
                .Filter = "Corpus Research Project files|*.crpx"
                ' Show the dialog
                Select Case .ShowDialog
                    ' SaveFileDialog gives OK or Cancel. Anything other than OK or Yes returns
                    ' False and nothing is written.
                    Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                        strCRPfile = .FileName
                        ShowCrpFile() ' Combo (?)
                        ' strCRPfile and the recent list change as soon as a name is chosen,
                        ' before any overwrite question is asked.
                        AdaptRecent(strCRPfile)
                    Case Else
                        Return False
                End Select
            End With

            ' Should we overwrite file if it exists?
            If File.Exists(strCRPfile) AndAlso Not bOverWrite Then
                ' Reached only when bOverWrite is False. Yes writes the file, No shows the dialog
                ' again, and Cancel stops without writing and returns True.
                Select Case MsgBox("Overwrite existing " & strCRPfile & "?", MsgBoxStyle.YesNoCancel)
                    Case MsgBoxResult.Yes
                        Exit While
                    Case MsgBoxResult.Cancel
                        Status("Saving was canceled", -1)
                        Return True
                End Select
                bSaveAs = True
            Else
                Exit While
            End If
        End While

        ' Save settings information
        SaveCrpInfo()
        ' Save TableDataSet to it (supplying [strCRPfile]
        tdlCrp.WriteXml(strCRPfile)
        Status("File has been saved: " & strCRPfile & " (" & Now() & ")", -1)

        ' No longer dirty
        SetDirty(False)

        Return True
    End Function

    ''' <summary>
    ''' Returns False only on Cancel. No continues without creating the directory, so the caller may
    ''' go on with a folder that is missing.
    ''' </summary>
    Private Function CheckDir(ByVal strDir As String) As Boolean
        If Not Directory.Exists(strDir) Then
            Select Case MsgBox("Would you first like me to create directory " & strDir & "?",
                        MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    Directory.CreateDirectory(strDir)
                    Return True
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Must run after CreateDataSet has made a fresh tdlCrp. There is no error handling here, so
    ''' failures reach the caller's Catch.
    ''' </summary>
    Private Sub InitCrpSettings()
        'Initialiseer de constanten
        'Initialise the Setting table
        Dim tblSetting As DataTable = tdlCrp.Tables("Setting")
        ' Retrieve current settings
        tblSetting.PrimaryKey = New DataColumn() {tblSetting.Columns("Name")}
        ' The key on Name is set on every call so rows can be found by name. Adding a second row
        ' with the same Name throws a ConstraintException.
        With tblSetting
            ' Defaults are seeded only into an empty table. A table that already has rows gets no
            ' missing names added. Each row assumes the column order Name, then value.
            If .Rows.Count = 0 Then
                .Rows.Add(New Object() {"Name", ""})         '1 NameProject
                .Rows.Add(New Object() {"QueryDir", ""})    '2 QueriesFolder
                .Rows.Add(New Object() {"Source", ""})      '3 SourceFolder
                .Rows.Add(New Object() {"DstDir", ""})      '4 OutputFolder
                .Rows.Add(New Object() {"SrcDir", ""})      '5 InputFolder
                .Rows.Add(New Object() {"Goal", ""})        '6 Main goal
                .Rows.Add(New Object() {"Comments", ""})    '7 Comments
                .Rows.Add(New Object() {"Author", ""})      '8 Authors
                .Rows.Add(New Object() {"DateCreated", ""}) '9 Date created
                .Rows.Add(New Object() {"DateChanged", ""}) '10 Date edited
                .Rows.Add(New Object() {"ProjectType", ""}) '11 Project type
            End If
        End With
    End Sub

End Class
