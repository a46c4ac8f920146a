Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Deployment.Application
Imports Saxon.Api

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private strMyPerFile As String = ""             ' Period file chosen for a new project
    Private strMyDefFile As String = ""             ' Definition file now read for a new project
    Private objOviewEd As DgvHandle                 ' Overview of the results (table Oview)
    Private objOviewCatEd As DgvHandle              ' Subcategories of the results (table Cat)
    Private loc_strLexer As String = ""             ' Lexer of the query language (ScintillaInit)
    Private loc_strKeywords As String = ""          ' Its keywords
    Private loc_strFunctions As String = ""         ' Its built-in functions
    Private Const RECENT_MAX As Integer = 5         ' Number of recent projects kept

    ''' <summary>
    ''' The start-up (Timer1_Tick) runs once the main window is loaded, so a form that is only made
    ''' (and never shown) does not start it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Static bLoaded As Boolean   ' Mono may raise Load again when the window handle is made anew
        Try
            If bLoaded Then Exit Sub
            bLoaded = True
            Timer1.Enabled = True
        Catch ex As Exception
            HandleErr("frmMain/Load error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the construction line that is now executed on the monitor tab, and writes its command
    ''' (or, for line 0, the closing message) to the log.
    ''' </summary>
    Public Sub ShowOutput(ByVal intLine As Integer, ByVal strDescr As String, ByVal strQueryFile As String, _
                          ByVal strInput As String, ByVal strOutput As String, ByVal strArgs As String)
        Try
            tbMonLine.Text = CStr(intLine)
            tbMonQueryName.Text = strDescr
            tbMonQueryFile.Text = strQueryFile
            tbMonInputFiles.Text = strInput
            tbMonOutputFile.Text = strOutput
            ' Line 0 carries a message instead of arguments; the query program is started by java
            If intLine > 0 Then
                LogOutput(IIf(intProjType = ProjType.psd, "java ", "") & strArgs, False)
            Else
                LogOutput(strArgs, False)
            End If
        Catch ex As Exception
            HandleErr("frmMain/ShowOutput error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose another place for the period file (after it could not be written there).
    ''' True when a place was chosen: strPeriodFile and tbPfile then hold it.
    ''' </summary>
    Public Function PerChangeLoc() As Boolean
        Try
            With SaveFileDialog1
                If strPeriodFile <> "" Then
                    .InitialDirectory = IO.Path.GetDirectoryName(strPeriodFile)
                    .FileName = IO.Path.GetFileName(strPeriodFile)
                Else
                    .InitialDirectory = strWorkDir
                    .FileName = tbName.Text & "-periods.xml"
                End If
                .DefaultExt = "xml"
                .Filter = "Period files|*.xml"
                .Title = "Save the period file at another place"
                If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
                strPeriodFile = .FileName
            End With
            tbPfile.Text = strPeriodFile
            SetDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerChangeLoc error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' (Re)makes the period editors on the period tables of tdlCrp: the period file information
    ''' (PeriodInfo), the periods with their files, the divisions with their members, and the groups.
    ''' </summary>
    Public Sub InitPerEditor()
        Try
            If tdlCrp Is Nothing Then Exit Sub
            ' Detach the editors of an earlier project
            DgvClear(objPIed)
            DgvClear(objPed)
            DgvClear(objPFed)
            DgvClear(objPDed)
            DgvClear(objPMed)
            ' The period file information: the one PeriodInfo row
            objPIed = New DgvHandle
            With objPIed
                .Init(Me, tdlCrp, "PeriodInfo", "PeriodInfo_Id", "", "File", "", "", "", Nothing, Nothing)
                .BindControl(tbPfile, "File", "textbox")
                .BindControl(tbPgoal, "Goal", "textbox")
                .BindControl(tbPcomment, "Comment", "richtext")
                .BindControl(dtePcreated, "Created", "date")
                .BindControl(tbPchanged, "Changed", "date")
                .Refresh()
            End With
            ' The periods, in the order of the setting "FromUntil"
            objPed = New DgvHandle
            With objPed
                .Init(Me, tdlCrp, "Period", "PeriodId", IIf(strFromUntil <> "", strFromUntil, "From ASC"), _
                      "Name;From;Until", "", "", "", dgvPerList, Nothing)
                .BindControl(tbPerName, "Name", "textbox")
                .BindControl(tbPerFrom, "From", "number")
                .BindControl(tbPerUntil, "Until", "number")
                .BindControl(tbPerDescr, "Descr", "textbox")
                .ParentTable = "PeriodInfo"
                dgvPerList.MultiSelect = False
                .Refresh()
            End With
            ' The files of the selected period
            objPFed = New DgvHandle
            With objPFed
                .Init(Me, tdlCrp, "PeriodFile", "FileId", "Name ASC", "Name", "PeriodId=" & objPed.SelectedId(), _
                      "", "", dgvPerFile, objPed)
                .BindControl(tbPerFileDescr, "Descr", "richtext")
                .BindControl(tbIPmat, "IPmat", "number")
                .BindControl(tbIPsub, "IPsub", "number")
                .BindControl(tbWords, "Words", "number")
                dgvPerFile.MultiSelect = False
                .Refresh()
            End With
            ' The divisions of the periods into groups
            objPDed = New DgvHandle
            With objPDed
                .Init(Me, tdlCrp, "Division", "DivisionId", "DivisionId ASC", "Name;Descr", "", "", "", dgvPerDivision, Nothing)
                .BindControl(tbPerDivisionName, "Name", "textbox")
                .BindControl(tbPerDivisionDescr, "Descr", "textbox")
                .ParentTable = "PeriodInfo"
                dgvPerDivision.MultiSelect = False
                .Refresh()
            End With
            ' The members (period and group) of the selected division
            objPMed = New DgvHandle
            With objPMed
                .Init(Me, tdlCrp, "Member", "MemberId", "Order ASC", "Period;Group;Order", _
                      "DivisionId=" & objPDed.SelectedId(), "", "", dgvPerMember, objPDed)
                dgvPerMember.MultiSelect = False
                .Refresh()
            End With
            ' The groups
            bsPerGroup.DataSource = tdlCrp
            bsPerGroup.DataMember = "Group"
            cboPerGroup.DataSource = bsPerGroup
            cboPerGroup.DisplayMember = "Name"
            bPedIsInit = True
        Catch ex As Exception
            HandleErr("frmMain/InitPerEditor error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The overview of the results (table Oview of tdlResult: one row per result line and period,
    ''' with its count) on the monitor tab.
    ''' </summary>
    Public Sub InitResOviewEditor()
        Try
            If tdlResult Is Nothing Then Exit Sub
            DgvClear(objOviewEd)
            objOviewEd = New DgvHandle
            With objOviewEd
                .Init(Me, tdlResult, "Oview", "OviewId", IIf(strFromUntilOview <> "", strFromUntilOview, "OviewId ASC"), _
                      "Out;Period;Count", "", "", "", dgvMonOview, Nothing)
                ' The fields only show the selected line
                tbMonOviewQ.ReadOnly = True
                tbMonOviewP.ReadOnly = True
                .BindControl(tbMonOviewQ, "Out", "textbox")
                .BindControl(tbMonOviewP, "Period", "textbox")
                dgvMonOview.MultiSelect = False
                .Refresh()
            End With
        Catch ex As Exception
            HandleErr("frmMain/InitResOviewEditor error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The subcategories (table Cat of tdlResult) of the selected overview line, with their counts.
    ''' </summary>
    Public Sub InitResOviewCatEditor()
        Dim intOviewId As Integer = -1  ' The selected overview line

        Try
            If tdlResult Is Nothing Then Exit Sub
            If objOviewEd IsNot Nothing Then intOviewId = objOviewEd.SelectedId()
            DgvClear(objOviewCatEd)
            objOviewCatEd = New DgvHandle
            With objOviewCatEd
                .Init(Me, tdlResult, "Cat", "CatId", "Name ASC", "Name;Count", "OviewId=" & intOviewId, _
                      "", "", dgvMonOviewCat, objOviewEd)
                dgvMonOviewCat.MultiSelect = False
                .Refresh()
            End With
        Catch ex As Exception
            HandleErr("frmMain/InitResOviewCatEditor error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the editors on the tables of a new or opened project tdlCrp: queries, definitions,
    ''' construction lines with their database features, variables and the period editors.
    ''' bIsXquery tells whether the project type runs XQuery. Nothing of the results of the project
    ''' before stays: its loaded results, their overview grids and the tree are emptied.
    ''' </summary>
    Private Function InitEditors(ByRef bIsXquery As Boolean) As Boolean
        Dim dtrType() As DataRow    ' Project types

        Try
            If tdlCrp Is Nothing Then Return False
            ' The Setting rows need their General row
            CrpGeneralRow()
            ' The project types that can be chosen
            cboProjType.Items.Clear()
            If tdlSettings IsNot Nothing AndAlso tdlSettings.Tables("ProjectType") IsNot Nothing Then
                dtrType = tdlSettings.Tables("ProjectType").Select("", "ProjectTypeID ASC")
                For Each dtrThis As DataRow In dtrType
                    cboProjType.Items.Add(dtrThis.Item("Name").ToString)
                Next
            End If
            bIsXquery = (GetProjTypeValue(intProjType, "Engine") = "Xquery")
            ' Queries
            DgvClear(objQed)
            objQed = New DgvHandle
            With objQed
                .Init(Me, tdlCrp, "Query", "QueryId", "QueryId ASC", "Name", "", "", "", dgvQueryList, Nothing)
                .BindControl(tbQname, "Name", "textbox")
                .BindControl(tbQfile, "File", "textbox")
                .BindControl(tbQgoal, "Goal", "textbox")
                .BindControl(tbQcomment, "Comment", "richtext")
                .BindControl(dteQdate, "Created", "date")
                .BindControl(tbQchanged, "Changed", "date")
                .BindControl(scQtext, "Text", "richtext")
                dgvQueryList.MultiSelect = False
                .Refresh()
            End With
            bQedIsInit = True
            ' Definitions
            DgvClear(objDed)
            objDed = New DgvHandle
            With objDed
                .Init(Me, tdlCrp, "Definition", "DefId", "DefId ASC", "Name", "", "", "", dgvDefList, Nothing)
                .BindControl(tbDefName, "Name", "textbox")
                .BindControl(tbDefFile, "File", "textbox")
                .BindControl(tbDefGoal, "Goal", "textbox")
                .BindControl(tbDefComment, "Comment", "richtext")
                .BindControl(dtDefCreated, "Created", "date")
                .BindControl(tbDefChanged, "Changed", "date")
                .BindControl(scDefText, "Text", "richtext")
                dgvDefList.MultiSelect = False
                .Refresh()
            End With
            bDedIsInit = True
            ' Construction lines: the combos get their choices first
            FillQcCombos()
            DgvClear(objQCed)
            objQCed = New DgvHandle
            With objQCed
                .Init(Me, tdlCrp, "QC", "QCid", "QCid ASC", "QCid;Input;Query;Output;Result", "", "", "", dgvQcLine, Nothing)
                .BindControl(cboQcInput, "Input", "combo")
                .BindControl(cboQcQuery, "Query", "combo")
                .BindControl(tbQcOutput, "Output", "textbox")
                .BindControl(tbQcResult, "Result", "textbox")
                .BindControl(tbQcGoal, "Goal", "textbox")
                .BindControl(tbQcComment, "Comment", "richtext")
                .BindControl(tbQcOutFeat, "OutFeat", "textbox")
                .BindControl(chbQcCmp, "Cmp", "checkbox")
                .BindControl(chbQcMother, "Mother", "checkbox")
                .BindControl(chbQcNoExmp, "NoExmp", "checkbox")
                dgvQcLine.MultiSelect = False
                .Refresh()
            End With
            bCedIsInit = True
            ' The database features of the selected construction line
            DgvClear(objDbfEd)
            objDbfEd = New DgvHandle
            With objDbfEd
                .Init(Me, tdlCrp, "DbFeat", "DbFeatId", "Order ASC", "Name;Pre", "QCid=" & objQCed.SelectedId(), _
                      "", "", dgvDbFeat, objQCed)
                .BindControl(tbDbFeatName, "Name", "textbox")
                .BindControl(chbDbFeatPre, "Pre", "checkbox")
                dgvDbFeat.MultiSelect = False
                .Refresh()
            End With
            ' The variables (no grid shows them): the list and its variables
            DgvClear(objVLed)
            objVLed = New DgvHandle
            objVLed.Init(Me, tdlCrp, "VarList", "VarList_Id", "", "", "", "", "", Nothing, Nothing)
            objVLed.Refresh()
            DgvClear(objVFed)
            objVFed = New DgvHandle
            With objVFed
                .Init(Me, tdlCrp, "Variable", "VarId", "Name ASC", "Name;Descr", "", "", "", Nothing, Nothing)
                .ParentTable = "VarList"
                .Refresh()
            End With
            ' Periods
            InitPerEditor()
            ' The results of the project before
            tdlResult = Nothing
            strCurrentResFile = ""
            DgvClear(objOviewEd)
            DgvClear(objOviewCatEd)
            tvTree.Nodes.Clear()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/InitEditors error: ", ex)
            Return False
        End Try
    End Function

    ' The choices of the construction line combos: the queries, and the source or the output or
    ' complement of each line (of each line before line intBefore, when that is given)
    Private Sub FillQcCombos(Optional ByVal intBefore As Integer = 0)
        Try
            cboQcQuery.Items.Clear()
            For Each dtrThis As DataRow In tdlCrp.Tables("Query").Select("", "Name ASC")
                cboQcQuery.Items.Add(dtrThis.Item("Name").ToString)
            Next
            cboQcInput.Items.Clear()
            cboQcInput.Items.Add("Source")
            For Each dtrThis As DataRow In tdlCrp.Tables("QC").Select(IIf(intBefore > 0, "QCid<" & intBefore, ""), "QCid ASC")
                cboQcInput.Items.Add(dtrThis.Item("QCid").ToString & "/out")
                cboQcInput.Items.Add(dtrThis.Item("QCid").ToString & "/cmp")
            Next
        Catch ex As Exception
            HandleErr("frmMain/FillQcCombos error: ", ex)
        End Try
    End Sub

    ' The General row of tdlCrp, which the Setting rows hang under; made when missing
    Private Function CrpGeneralRow() As DataRow
        Try
            With tdlCrp.Tables("General")
                If .Rows.Count = 0 Then .Rows.Add(.NewRow)
                ' Setting rows made without a parent get this one
                For Each dtrThis As DataRow In tdlCrp.Tables("Setting").Rows
                    If dtrThis.RowState <> DataRowState.Deleted AndAlso dtrThis.GetParentRow("General_Setting") Is Nothing Then
                        dtrThis.SetParentRow(.Rows(0))
                    End If
                Next
                Return .Rows(0)
            End With
        Catch ex As Exception
            HandleErr("frmMain/CrpGeneralRow error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the fields of the General and Files tabs into the Setting table of the project.
    ''' </summary>
    Private Sub SaveCrpInfo()
        Try
            If tdlCrp Is Nothing Then Exit Sub
            CrpGeneralRow()
            SetTableSetting(tdlCrp, "Name", tbName.Text)
            SetTableSetting(tdlCrp, "QueryDir", tbQueryDir.Text)
            SetTableSetting(tdlCrp, "Source", tbSource.Text)
            SetTableSetting(tdlCrp, "DstDir", tbDstDir.Text)
            SetTableSetting(tdlCrp, "SrcDir", tbSrcDir.Text)
            SetTableSetting(tdlCrp, "Goal", tbGoal.Text)
            SetTableSetting(tdlCrp, "Comments", tbComments.Text)
            SetTableSetting(tdlCrp, "Author", tbAuthor.Text)
            ' The creation date in a form that reads back on any machine
            SetTableSetting(tdlCrp, "DateCreated", Format(dtCreated.Value, "yyyy-MM-ddTHH:mm:ss"))
            SetTableSetting(tdlCrp, "DateChanged", tbEdited.Text)
            SetTableSetting(tdlCrp, "ProjectType", cboProjType.Text)
            ' The project's own options on the General tab
            SetTableSetting(tdlCrp, "PrecNum", tbGenPrec.Text)
            SetTableSetting(tdlCrp, "FollNum", tbGenFol.Text)
            SetTableSetting(tdlCrp, "InpExt", tbGenInpExt.Text)
            SetTableSetting(tdlCrp, "ShowPsd", IIf(chbShowPsd.Checked, "True", "False"))
            SetTableSetting(tdlCrp, "Locked", IIf(chbLocked.Checked, "True", "False"))
            SetTableSetting(tdlCrp, "Stream", IIf(chbStream.Checked, "True", "False"))
        Catch ex As Exception
            HandleErr("frmMain/SaveCrpInfo error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the name of the project file in the toolbar box.
    ''' </summary>
    Sub ShowCrpFile()
        Try
            tstbCrpFile.Text = strCRPfile
            tstbCrpFile.ToolTipText = strCRPfile
            ' The menu strip sizes the box again for its new text
            MenuStrip1.PerformLayout()
        Catch ex As Exception
            HandleErr("frmMain/ShowCrpFile error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts strFile at the top of the recent projects (settings Recent1 to Recent5), saves the
    ''' settings and shows the list in File > Recent projects.
    ''' </summary>
    Sub AdaptRecent(ByVal strFile As String)
        Dim lstRecent As List(Of String)    ' The recent projects, newest first
        Dim intI As Integer                 ' Counter

        Try
            If strFile = "" OrElse tdlSettings Is Nothing Then Exit Sub
            ' The new one first, then the others without it
            lstRecent = GetRecent()
            lstRecent.RemoveAll(Function(strThis) String.Equals(strThis, strFile, StringComparison.OrdinalIgnoreCase))
            lstRecent.Insert(0, strFile)
            For intI = 1 To RECENT_MAX
                SetTableSetting(tdlSettings, "Recent" & intI, If(intI <= lstRecent.Count, lstRecent(intI - 1), ""))
            Next intI
            ' Keep them for a next session
            If strSetFile <> "" Then XmlSaveSettings(strSetFile)
            ShowRecent()
        Catch ex As Exception
            HandleErr("frmMain/AdaptRecent error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the recent projects kept in the settings in File > Recent projects.
    ''' </summary>
    Sub CheckRecent()
        Try
            ShowRecent()
        Catch ex As Exception
            HandleErr("frmMain/CheckRecent error: ", ex)
        End Try
    End Sub

    ' The recent projects in the settings, newest first, without empty or double entries
    Private Function GetRecent() As List(Of String)
        Dim lstRecent As New List(Of String)    ' The list
        Dim strThis As String                   ' One entry
        Dim intI As Integer                     ' Counter

        Try
            If tdlSettings Is Nothing Then Return lstRecent
            For intI = 1 To RECENT_MAX
                strThis = GetTableSetting(tdlSettings, "Recent" & intI, "")
                If strThis <> "" AndAlso Not lstRecent.Exists(Function(s) String.Equals(s, strThis, StringComparison.OrdinalIgnoreCase)) Then
                    lstRecent.Add(strThis)
                End If
            Next intI
            Return lstRecent
        Catch ex As Exception
            HandleErr("frmMain/GetRecent error: ", ex)
            Return lstRecent
        End Try
    End Function

    ' Show the recent projects on the menu items mnuFileRecent1 to 5 (the file name is in Tag)
    Private Sub ShowRecent()
        Dim arMenu() As ToolStripMenuItem = {mnuFileRecent1, mnuFileRecent2, mnuFileRecent3, mnuFileRecent4, mnuFileRecent5}
        Dim lstRecent As List(Of String) = GetRecent()
        Dim intI As Integer                 ' Counter

        Try
            For intI = 0 To arMenu.Length - 1
                If intI < lstRecent.Count Then
                    arMenu(intI).Text = "&" & (intI + 1) & " " & lstRecent(intI)
                    arMenu(intI).Tag = lstRecent(intI)
                    arMenu(intI).Visible = True
                Else
                    arMenu(intI).Text = "&" & (intI + 1)
                    arMenu(intI).Tag = ""
                    arMenu(intI).Visible = False
                End If
            Next intI
            mnuFileRecent.Enabled = (lstRecent.Count > 0)
        Catch ex As Exception
            HandleErr("frmMain/ShowRecent error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the menu items that fit project type strProjType (a name of the settings' ProjectType
    ''' table); "" means there is no project: the XQuery snippets are hidden and both query help
    ''' items are offered.
    ''' </summary>
    Sub ShowHideMenus(ByVal strProjType As String)
        Dim bProject As Boolean = (strProjType <> "")   ' There is a project
        Dim bXquery As Boolean                          ' It runs XQuery

        Try
            bXquery = bProject AndAlso (GetProjTypeValue(GetProjTypeId(strProjType), "Engine") = "Xquery")
            ' The XQuery snippets and help fit XQuery projects, CorpusSearch help the others
            XqueryToolStripMenuItem.Visible = bXquery
            mnuHelpQxquery.Visible = bXquery OrElse Not bProject
            mnuHelpQcorpusSearch.Visible = Not bXquery
        Catch ex As Exception
            HandleErr("frmMain/ShowHideMenus error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows tab page tpThis of the main tab control.
    ''' </summary>
    Sub SetTab(ByRef tpThis As TabPage)
        Try
            TabControl1.SelectedTab = tpThis
        Catch ex As Exception
            HandleErr("frmMain/SetTab error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the text of the log (tbMonLog) to the log file CorpusStudio.log in the settings
    ''' directory.
    ''' </summary>
    Sub SaveLog()
        Dim strLogFile As String    ' The log file

        Try
            If tbMonLog.Text = "" Then Exit Sub
            strLogFile = GetSetDir("CorpusStudio") & "\CorpusStudio.log"
            IO.File.AppendAllText(strLogFile, "=== " & Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & strCRPfile & vbCrLf & _
                                  tbMonLog.Text & vbCrLf, System.Text.Encoding.UTF8)
            Status("The log has been saved in: " & strLogFile, -1)
        Catch ex As Exception
            HandleErr("frmMain/SaveLog error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the backup files of the project up to date: for strType "Definition" and "Query" the
    ''' file of each definition or query gets its goal, comment and text when it differs; for "Period"
    ''' the period file is written when it differs from the project's periods.
    ''' </summary>
    Sub SynchExit(ByVal strType As String)
        Dim strComBeg As String     ' Start of a comment in the project's query language
        Dim strComEnd As String     ' End of a comment
        Dim strFile As String       ' Backup file
        Dim strText As String       ' What it must hold

        Try
            If tdlCrp Is Nothing Then Exit Sub
            Select Case strType
                Case "Definition", "Query"
                    strComBeg = GetProjTypeValue(intProjType, "ComBeg")
                    strComEnd = GetProjTypeValue(intProjType, "ComEnd")
                    If strComBeg = "" Then strComBeg = "(:" : strComEnd = ":)"
                    For Each dtrThis As DataRow In tdlCrp.Tables(strType).Rows
                        If dtrThis.RowState = DataRowState.Deleted Then Continue For
                        strFile = dtrThis.Item("File").ToString
                        If strFile = "" Then Continue For
                        ' A header comment with goal and comment, then the text (as ReadIntoDefEditor reads it)
                        strText = strComBeg & " <Goal>" & XmlString(dtrThis.Item("Goal").ToString) & "</Goal><Comment>" & _
                                  XmlString(dtrThis.Item("Comment").ToString) & "</Comment> " & strComEnd & vbCrLf & _
                                  dtrThis.Item("Text").ToString
                        If Not IO.File.Exists(strFile) OrElse IO.File.ReadAllText(strFile) <> strText Then
                            IO.File.WriteAllText(strFile, strText)
                            LogOutput("Synchronized " & LCase(strType) & " file: " & strFile, False)
                        End If
                    Next
                Case "Period"
                    If tdlCrp.Tables("PeriodInfo").Rows.Count = 0 Then Exit Sub
                    strFile = tdlCrp.Tables("PeriodInfo").Rows(0).Item("File").ToString
                    If strFile <> "" AndAlso (Not IO.File.Exists(strFile) OrElse DifferPeriods(strFile)) Then
                        WritePeriods()
                        LogOutput("Synchronized period file: " & strFile, False)
                    End If
            End Select
        Catch ex As Exception
            HandleErr("frmMain/SynchExit error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the construction lines: each has a query of the Query editor and takes its input from
    ''' the source or from the output or complement of an earlier line ("3/out", "3/cmp"). When a
    ''' line is not in order, strMsg tells which and False is returned.
    ''' </summary>
    Function VerifyQC(ByRef strMsg As String) As Boolean
        Dim lstDone As New List(Of Integer)   ' Lines seen so far
        Dim arInput() As String               ' Line number and "out" or "cmp"
        Dim strInput As String                ' Input of a line
        Dim strQuery As String                ' Query of a line
        Dim intId As Integer                  ' Line number

        Try
            strMsg = ""
            If tdlCrp Is Nothing OrElse tdlCrp.Tables("QC") Is Nothing Then Return True
            For Each dtrThis As DataRow In tdlCrp.Tables("QC").Select("", "QCid ASC")
                intId = dtrThis.Item("QCid")
                strQuery = dtrThis.Item("Query").ToString
                strInput = Trim(dtrThis.Item("Input").ToString)
                ' The query must exist
                If strQuery = "" Then
                    strMsg &= "Line " & intId & " has no query" & vbCrLf
                ElseIf tdlCrp.Tables("Query").Select("Name='" & strQuery.Replace("'", "''") & "'").Length = 0 Then
                    strMsg &= "Line " & intId & " uses query [" & strQuery & "], which is not in the Query editor" & vbCrLf
                End If
                ' The input must be the source or an earlier line
                Select Case LCase(strInput)
                    Case "source", "src", "s"
                    Case Else
                        arInput = Split(strInput, "/")
                        If arInput.Length <> 2 OrElse Not IsNumeric(arInput(0)) OrElse Not DoLike(LCase(arInput(1)), "out|cmp") Then
                            strMsg &= "Line " & intId & " has an input that is not understood: [" & strInput & "]" & vbCrLf
                        ElseIf Not lstDone.Contains(CInt(arInput(0))) Then
                            strMsg &= "Line " & intId & " takes its input from line " & arInput(0) & ", which does not come before it" & vbCrLf
                        End If
                End Select
                lstDone.Add(intId)
            Next
            Return (strMsg = "")
        Catch ex As Exception
            HandleErr("frmMain/VerifyQC error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the construction lines follow queries that were renamed since the project was last
    ''' saved: a line with the old name of a query gets its new name.
    ''' </summary>
    Sub AdaptQnameToQC()
        Dim strOld As String    ' Name as it was
        Dim strNew As String    ' Name as it is

        Try
            If tdlCrp Is Nothing Then Exit Sub
            For Each dtrThis As DataRow In tdlCrp.Tables("Query").Rows
                If dtrThis.RowState <> DataRowState.Modified Then Continue For
                strOld = dtrThis.Item("Name", DataRowVersion.Original).ToString
                strNew = dtrThis.Item("Name").ToString
                If strOld = "" OrElse strOld = strNew Then Continue For
                For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("Query='" & strOld.Replace("'", "''") & "'")
                    dtrQC.Item("Query") = strNew
                Next
            Next
        Catch ex As Exception
            HandleErr("frmMain/AdaptQnameToQC error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads definition file strFile into the Definition table (see ReadIntoEditor).
    ''' </summary>
    Function ReadIntoDefEditor(ByVal strFile As String) As Boolean
        Try
            Return ReadIntoEditor(objDed, "Definition", "DefId", strFile)
        Catch ex As Exception
            HandleErr("frmMain/ReadIntoDefEditor error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads definition or query file strFile into table strTable (Definition or Query) of editor
    ''' objEd, whose id column is strIdField: the row named after the file (without extension),
    ''' which is made when there is none. A header comment with goal and comment, as SynchExit
    ''' writes it, fills those fields; the rest is the text.
    ''' </summary>
    Function ReadIntoEditor(ByVal objEd As DgvHandle, ByVal strTable As String, ByVal strIdField As String, _
                            ByVal strFile As String) As Boolean
        Dim strText As String               ' Text of the file
        Dim strName As String               ' Name of the definition
        Dim dtrDef() As DataRow             ' Its row
        Dim mtHead As System.Text.RegularExpressions.Match   ' The header comment

        Try
            If tdlCrp Is Nothing OrElse objEd Is Nothing OrElse Not IO.File.Exists(strFile) Then Return False
            strText = IO.File.ReadAllText(strFile)
            strName = IO.Path.GetFileNameWithoutExtension(strFile)
            ' Find or make the row
            dtrDef = tdlCrp.Tables(strTable).Select("Name='" & strName.Replace("'", "''") & "'")
            If dtrDef.Length = 0 Then
                If Not objEd.AddNew("Name", strName) Then Return False
                dtrDef = tdlCrp.Tables(strTable).Select(strIdField & "=" & objEd.SelectedId())
                If dtrDef.Length = 0 Then Return False
                dtrDef(0).Item("Created") = IO.File.GetCreationTime(strFile)
            End If
            With dtrDef(0)
                mtHead = System.Text.RegularExpressions.Regex.Match(strText, "^\s*(\(:|/\*)\s*(<Goal>(.*?)</Goal>)?\s*<Comment>(.*?)</Comment>\s*(:\)|\*/)[ \t]*\r?\n?", _
                                                             System.Text.RegularExpressions.RegexOptions.Singleline)
                If mtHead.Success Then
                    .Item("Goal") = XmlUnescape(mtHead.Groups(3).Value)
                    .Item("Comment") = XmlUnescape(mtHead.Groups(4).Value)
                    strText = strText.Substring(mtHead.Length)
                End If
                .Item("File") = strFile
                .Item("Text") = strText
                .Item("Changed") = IO.File.GetLastWriteTime(strFile)
            End With
            ' Show what was read
            objEd.DoEditDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/ReadIntoEditor error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The project summary as an HTML page: the general settings, the queries, the construction
    ''' lines, the definitions and the periods with their files.
    ''' </summary>
    Function MakePrjSum() As String
        Dim colHtml As New StringColl   ' The page

        Try
            colHtml.Add("<html><head><meta charset='utf-8'><title>Summary of " & HtmlText(tbName.Text) & "</title></head><body>" & vbCrLf, "")
            colHtml.Add("<h1>Corpus research project " & HtmlText(tbName.Text) & "</h1>" & vbCrLf, "")
            ' General
            colHtml.Add("<h2>General</h2><table border='1' cellspacing='0'>" & vbCrLf, "")
            For Each dtrThis As DataRow In tdlCrp.Tables("Setting").Select("", "")
                colHtml.Add("<tr><td>" & HtmlText(dtrThis.Item("Name").ToString) & "</td><td>" & _
                            HtmlText(dtrThis.Item("Value").ToString).Replace(vbLf, "<br>") & "</td></tr>" & vbCrLf, "")
            Next
            colHtml.Add("<tr><td>File</td><td>" & HtmlText(strCRPfile) & "</td></tr></table>" & vbCrLf, "")
            ' Construction lines
            colHtml.Add("<h2>Query constructor</h2><table border='1' cellspacing='0'><tr><th>Line</th><th>Input</th><th>Query</th>" & _
                        "<th>Output</th><th>Result tag</th><th>Goal</th></tr>" & vbCrLf, "")
            For Each dtrThis As DataRow In tdlCrp.Tables("QC").Select("", "QCid ASC")
                colHtml.Add("<tr><td>" & dtrThis.Item("QCid").ToString & "</td><td>" & HtmlText(dtrThis.Item("Input").ToString) & _
                            "</td><td>" & HtmlText(dtrThis.Item("Query").ToString) & "</td><td>" & HtmlText(dtrThis.Item("Output").ToString) & _
                            "</td><td>" & HtmlText(dtrThis.Item("Result").ToString) & "</td><td>" & HtmlText(dtrThis.Item("Goal").ToString) & _
                            "</td></tr>" & vbCrLf, "")
            Next
            colHtml.Add("</table>" & vbCrLf, "")
            ' Queries and definitions with their text
            For Each strTable As String In New String() {"Query", "Definition"}
                colHtml.Add("<h2>" & IIf(strTable = "Query", "Queries", "Definitions") & "</h2>" & vbCrLf, "")
                For Each dtrThis As DataRow In tdlCrp.Tables(strTable).Select("", "Name ASC")
                    colHtml.Add("<h3>" & HtmlText(dtrThis.Item("Name").ToString) & "</h3><p>Goal: " & HtmlText(dtrThis.Item("Goal").ToString) & _
                                "<br>File: " & HtmlText(dtrThis.Item("File").ToString) & "<br>Comment: " & HtmlText(dtrThis.Item("Comment").ToString) & _
                                "</p><pre>" & HtmlText(dtrThis.Item("Text").ToString) & "</pre>" & vbCrLf, "")
                Next
            Next
            ' Periods
            colHtml.Add("<h2>Periods</h2><table border='1' cellspacing='0'><tr><th>Period</th><th>From</th><th>Until</th><th>Files</th></tr>" & vbCrLf, "")
            For Each dtrThis As DataRow In tdlCrp.Tables("Period").Select("", "From ASC")
                colHtml.Add("<tr><td>" & HtmlText(dtrThis.Item("Name").ToString) & "</td><td>" & dtrThis.Item("From").ToString & "</td><td>" & _
                            dtrThis.Item("Until").ToString & "</td><td>" & _
                            tdlCrp.Tables("PeriodFile").Select("PeriodId=" & dtrThis.Item("PeriodId").ToString).Length & "</td></tr>" & vbCrLf, "")
            Next
            colHtml.Add("</table></body></html>" & vbCrLf, "")
            Return colHtml.Text
        Catch ex As Exception
            HandleErr("frmMain/MakePrjSum error: ", ex)
            Return ""
        End Try
    End Function

    ' Text made safe for HTML
    Private Function HtmlText(ByVal strIn As String) As String
        Try
            Return System.Net.WebUtility.HtmlEncode(strIn)
        Catch ex As Exception
            HandleErr("frmMain/HtmlText error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Switches the syntax colouring of the query and definition editors on or off, as the setting
    ''' GenSyntaxColoring says.
    ''' </summary>
    Sub InitSyntaxColoring()
        Dim bColor As Boolean = (My.Settings.GenSyntaxColoring = "True")  ' Colour or not

        Try
            For Each scThis As ScintillaNET.Scintilla In New ScintillaNET.Scintilla() {scQtext, scDefText}
                scThis.Lexing.LexerName = IIf(bColor, loc_strLexer, "")
                scThis.Lexing.Colorize()
            Next
        Catch ex As Exception
            HandleErr("frmMain/InitSyntaxColoring error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the query and definition editors for query language strLang ("Xquery"): the lexer
    ''' and its keywords and functions. InitSyntaxColoring switches the colouring on.
    ''' </summary>
    Sub ScintillaInit(ByVal strLang As String)
        Try
            Select Case LCase(strLang)
                Case "xquery"
                    loc_strLexer = "xquery"
                    loc_strKeywords = "xquery version encoding module namespace import schema declare default element function " & _
                        "variable option ordering ordered unordered external for let where order by stable ascending descending " & _
                        "empty greatest least collation return some every satisfies in at as if then else typeswitch case " & _
                        "instance of treat castable cast to div idiv mod union intersect except and or eq ne lt le gt ge is " & _
                        "document node text comment processing-instruction attribute item empty-sequence"
                    loc_strFunctions = "count sum avg min max exists empty not true false string number boolean data concat " & _
                        "contains starts-with ends-with substring substring-before substring-after string-length normalize-space " & _
                        "upper-case lower-case translate matches replace tokenize string-join distinct-values position last " & _
                        "name local-name doc root reverse subsequence index-of"
                Case Else
                    loc_strLexer = ""
                    loc_strKeywords = ""
                    loc_strFunctions = ""
            End Select
            For Each scThis As ScintillaNET.Scintilla In New ScintillaNET.Scintilla() {scQtext, scDefText}
                scThis.Lexing.Keywords(0) = loc_strKeywords
                scThis.Lexing.Keywords(1) = loc_strFunctions
            Next
        Catch ex As Exception
            HandleErr("frmMain/ScintillaInit error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a message about the software (strMsg), and, when the setting UpdStartup asks for it and
    ''' the program was installed from the network, looks whether a newer version is there.
    ''' </summary>
    Sub LookForUpdMsg(ByVal strMsg As String)
        Dim strUpd As String    ' What the update check found

        Try
            If strMsg <> "" Then LogOutput(strMsg, False)
            If My.Settings.UpdStartup <> "True" Then Exit Sub
            ' Only a program installed from the network (ClickOnce) has an activation context and
            ' can look for an update there
            If AppDomain.CurrentDomain.ActivationContext Is Nothing Then Exit Sub
            strUpd = GetUpdateMsg()
            If strUpd <> "" Then
                strSoftwareMsg = strUpd
                LogOutput(strSoftwareMsg, False)
                Status(strSoftwareMsg, -1)
            End If
        Catch ex As Exception
            HandleErr("frmMain/LookForUpdMsg error: ", ex)
        End Try
    End Sub

    ' A message about a newer version on the place the program was installed from, or ""
    Private Function GetUpdateMsg() As String
        Dim objInfo As UpdateCheckInfo      ' What the update check found

        Try
            If Not ApplicationDeployment.IsNetworkDeployed Then Return ""
            objInfo = ApplicationDeployment.CurrentDeployment.CheckForDetailedUpdate()
            If Not objInfo.UpdateAvailable Then Return ""
            Return "A newer version of CorpusStudio (" & objInfo.AvailableVersion.ToString & ") is available: use Tools > Update"
        Catch ex As Exception
            ' Without a network the check finds nothing
            LogOutput("Could not look for updates: " & ex.Message, False)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Registers in the user's corpus languages (tdlCrpLng) the languages of the program's own
    ''' CorpusLang.xml (or of file strOwn) that are not there yet, with their period and definition
    ''' files, and saves them.
    ''' </summary>
    Sub CheckCrpLng(Optional ByVal strOwn As String = "")
        Dim tdlOwn As DataSet = Nothing     ' The program's own languages
        Dim dtrNew As DataRow               ' A registered language
        Dim dtrChild As DataRow             ' One of its files
        Dim bChanged As Boolean = False     ' Something was added

        Try
            If tdlCrpLng Is Nothing Then Exit Sub
            ' The languages hang under one LangList row
            With tdlCrpLng.Tables("LangList")
                If .Rows.Count = 0 Then .Rows.Add(.NewRow) : bChanged = True
            End With
            If strOwn = "" Then strOwn = IO.Path.Combine(Application.StartupPath, "CorpusLang.xml")
            If IO.File.Exists(strOwn) AndAlso ReadDataset("CorpusLangSettings.xsd", strOwn, tdlOwn) Then
                For Each dtrLng As DataRow In tdlOwn.Tables("Lang").Rows
                    If tdlCrpLng.Tables("Lang").Select("Name='" & dtrLng.Item("Name").ToString.Replace("'", "''") & "'").Length > 0 Then Continue For
                    ' Register this language
                    dtrNew = tdlCrpLng.Tables("Lang").NewRow
                    For Each strCol As String In New String() {"Name", "Ethn", "Descr", "Type"}
                        dtrNew.Item(strCol) = dtrLng.Item(strCol)
                    Next
                    dtrNew.Item("LangId") = GetNewId(tdlCrpLng.Tables("Lang"), "LangId")
                    dtrNew.SetParentRow(tdlCrpLng.Tables("LangList").Rows(0))
                    tdlCrpLng.Tables("Lang").Rows.Add(dtrNew)
                    ' With its period and definition files
                    For Each strTable As String In New String() {"LangPer", "LangDef"}
                        For Each dtrOwn As DataRow In dtrLng.GetChildRows("Lang_" & strTable)
                            dtrChild = tdlCrpLng.Tables(strTable).NewRow
                            For Each colThis As DataColumn In tdlOwn.Tables(strTable).Columns
                                If colThis.ColumnName <> "LangId" Then dtrChild.Item(colThis.ColumnName) = dtrOwn.Item(colThis.ColumnName)
                            Next
                            dtrChild.Item(IIf(strTable = "LangPer", "PerId", "DefId")) = _
                                GetNewId(tdlCrpLng.Tables(strTable), IIf(strTable = "LangPer", "PerId", "DefId"))
                            dtrChild.SetParentRow(dtrNew)
                            tdlCrpLng.Tables(strTable).Rows.Add(dtrChild)
                        Next
                    Next
                    LogOutput("Corpus language registered: " & dtrNew.Item("Name").ToString, False)
                    bChanged = True
                Next
            End If
            If bChanged AndAlso strCrpLngFile <> "" Then tdlCrpLng.WriteXml(strCrpLngFile)
        Catch ex As Exception
            HandleErr("frmMain/CheckCrpLng error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The name of project type intType (column Name of the settings' ProjectType table), or "".
    ''' </summary>
    Function GetProjTypeName(ByVal intType As Integer) As String
        Try
            Return GetProjTypeValue(intType, "Name")
        Catch ex As Exception
            HandleErr("frmMain/GetProjTypeName error: ", ex)
            Return ""
        End Try
    End Function

    ' Column strField of project type intType in the settings, or ""
    Friend Function GetProjTypeValue(ByVal intType As Integer, ByVal strField As String) As String
        Dim dtrType() As DataRow    ' The type

        Try
            If tdlSettings Is Nothing OrElse tdlSettings.Tables("ProjectType") Is Nothing Then Return ""
            dtrType = tdlSettings.Tables("ProjectType").Select("ProjectTypeID=" & intType)
            If dtrType.Length = 0 Then Return ""
            Return dtrType(0).Item(strField).ToString
        Catch ex As Exception
            HandleErr("frmMain/GetProjTypeValue error: ", ex)
            Return ""
        End Try
    End Function

    ' The id of the project type named strName, or -1
    Private Function GetProjTypeId(ByVal strName As String) As Integer
        Dim dtrType() As DataRow    ' The type

        Try
            If tdlSettings Is Nothing OrElse tdlSettings.Tables("ProjectType") Is Nothing Then Return -1
            dtrType = tdlSettings.Tables("ProjectType").Select("Name='" & strName.Replace("'", "''") & "'")
            If dtrType.Length = 0 Then Return -1
            Return CInt(dtrType(0).Item("ProjectTypeID"))
        Catch ex As Exception
            HandleErr("frmMain/GetProjTypeId error: ", ex)
            Return -1
        End Try
    End Function
End Class
