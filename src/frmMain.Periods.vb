Partial Public Class frmMain

    ' ================================================================================================
    ' Periods: the period editor (tab Periods), the period file, the files of each period with their
    ' counts, the divisions of the periods into groups, and the word counts
    ' ================================================================================================

    ' A new period (Periods menu) or division (button), or a change of the selected period: the
    ' user edits its fields at once
    Private Sub mnuPerNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuPerNew.Click, mnuPerChange.Click, cmdPerDivisionNew.Click
        Try
            If Not PerReady() Then Exit Sub
            If sender Is cmdPerDivisionNew Then
                If PerNewRow(objPDed, "Division") Then tbPerDivisionName.Focus()
                Exit Sub
            End If
            If sender Is mnuPerNew AndAlso Not PerNewRow(objPed, "Period") Then Exit Sub
            If Not PerReady(objPed, "There is no period to change: make one with Periods/New period") Then Exit Sub
            SetTab(tpPeriods)
            TabControl2.SelectedTab = tpPerDef
            tbPerName.Focus()
            tbPerName.SelectAll()
        Catch ex As Exception
            HandleErr("frmMain/mnuPerNew error: ", ex)
        End Try
    End Sub

    ' Remove the selected period (with its files), file, division (with its members) or member of
    ' a group
    Private Sub mnuPerRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuPerRemove.Click, mnuPerRemFile.Click, cmdPerRemFile.Click, cmdPerDivisionDel.Click, cmdPerGroupDel.Click
        Try
            If Not PerReady() Then Exit Sub
            If sender Is mnuPerRemove Then
                PerRemoveRow(objPed, "period")
            ElseIf sender Is cmdPerDivisionDel Then
                PerRemoveRow(objPDed, "division")
            ElseIf sender Is cmdPerGroupDel Then
                PerRemoveRow(objPMed, "member")
            Else
                PerRemoveRow(objPFed, "file")
            End If
        Catch ex As Exception
            HandleErr("frmMain/mnuPerRemove error: ", ex)
        End Try
    End Sub

    ' Import a period file: its periods, files, groups and divisions replace those of the project
    Private Sub mnuPerImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuPerImport.Click, cmdPerFile.Click
        Dim strFile As String = strPeriodFile   ' The period file chosen

        Try
            If Not PerReady() Then Exit Sub
            If GetFileName(OpenFileDialog1, If(strFile <> "", IO.Path.GetDirectoryName(strFile), strWorkDir), strFile, _
                           "Period files|*.xml") Then PerImport(strFile)
        Catch ex As Exception
            HandleErr("frmMain/mnuPerImport error: ", ex)
        End Try
    End Sub

    ' The period jobs of one click: save the period file (Create at a new place), move a file,
    ' clear the counts of all files (menu) or of the selected file (button), check the periods
    ' (Integrity) or check and mend them (Repair), count the words of the period files (Periods
    ' menu) or of all input files (Tools menu)
    Private Sub cmdPeriodSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmdPeriodSave.Click, mnuPerCreate.Click, mnuPerMoveFile.Click, cmdPerMoveFile.Click, _
                    mnuPerCountClr.Click, cmdPerCountClrOne.Click, mnuPerIntegrity.Click, mnuPeriodRepair.Click, _
                    mnuPeriodWordCount.Click, mnuToolsWordCount.Click
        Try
            If Not PerReady() Then Exit Sub
            If sender Is cmdPeriodSave OrElse sender Is mnuPerCreate Then
                PerSave(sender Is mnuPerCreate)
            ElseIf sender Is mnuPerCountClr OrElse sender Is cmdPerCountClrOne Then
                PerCountClear(sender Is cmdPerCountClrOne)
            ElseIf sender Is mnuPerIntegrity OrElse sender Is mnuPeriodRepair Then
                ' The problems are listed in the log
                PerIntegrity(sender Is mnuPeriodRepair)
                SetTab(tpOutMon)
            ElseIf sender Is mnuPeriodWordCount OrElse sender Is mnuToolsWordCount Then
                If PerWordCount(sender Is mnuPeriodWordCount) <> "" Then SetTab(tpOutMon)
            ElseIf PerReady(objPFed, "Please select the file to be moved") Then
                PerMoveFile()
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdPeriodSave error: ", ex)
        End Try
    End Sub

    Private Sub mnuPerAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuPerAddFiles.Click, cmdPerAddFiles.Click
        Try
            If Not PerReady(objPed, "Please select the period to which the files are to be added") Then Exit Sub
            ' The user picks one or more corpus files
            With OpenFileDialog1
                .InitialDirectory = strInputDir
                .FileName = ""
                .Multiselect = True
                .CheckFileExists = True
                .Filter = "Corpus files (*" & strPrjSrcExt & ")|*" & strPrjSrcExt & "|All files|*.*"
                .Title = "Add files to period " & tbPerName.Text
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then PerAddFiles(.FileNames)
                .Multiselect = False
                .Title = ""
            End With
        Catch ex As Exception
            HandleErr("frmMain/mnuPerAddFiles error: ", ex)
        End Try
    End Sub

    ' ------------------------------------------------------------------------------------------------
    ' The period tabs
    ' ------------------------------------------------------------------------------------------------

    ' Another period: its files are listed
    Private Sub dgvPerList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPerList.SelectionChanged
        Try
            PerFileFilter()
        Catch ex As Exception
            HandleErr("frmMain/dgvPerList_SelectionChanged error: ", ex)
        End Try
    End Sub

    ' Another division, or another group: the members, the groups and the periods of the group
    Private Sub dgvPerDivision_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles dgvPerDivision.SelectionChanged, cboPerGroup.SelectedIndexChanged
        Try
            PerDivisionShow()
        Catch ex As Exception
            HandleErr("frmMain/dgvPerDivision_SelectionChanged error: ", ex)
        End Try
    End Sub

    ' Add a period, chosen by the user, to the group in the selected division
    Private Sub cmdPerGroupAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPerGroupAdd.Click
        Dim strGroup As String = Trim(cboPerGroup.Text)     ' The group: chosen or typed

        Try
            If Not PerReady(objPDed, "Please make or select a division first") Then Exit Sub
            If strGroup = "" Then
                Status("Please choose a group, or type the name of a new one", -1)
                Exit Sub
            End If
            With frmPerSelect
                .Period = objPed.SelectedId()
                If .ShowDialog() = Windows.Forms.DialogResult.OK AndAlso .Period >= 0 Then PerGroupAdd(.Period, strGroup)
            End With
        Catch ex As Exception
            HandleErr("frmMain/cmdPerGroupAdd error: ", ex)
        End Try
    End Sub

    ' The fields of the period file (PeriodInfo)
    Private Sub tbPfile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles tbPfile.TextChanged, tbPgoal.TextChanged, tbPcomment.TextChanged
        Try
            If CtlChanged(objPIed, CType(sender, Control), bPedIsInit, tbPchanged) Then
                ' The file named here is the one that is read and written
                If sender Is tbPfile Then strPeriodFile = tbPfile.Text
                PerDirty()
            End If
        Catch ex As Exception
            HandleErr("frmMain/tbPfile_TextChanged error: ", ex)
        End Try
    End Sub

    ' The fields of the selected period
    Private Sub tbPerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles tbPerName.TextChanged, tbPerFrom.TextChanged, tbPerUntil.TextChanged, tbPerDescr.TextChanged
        Try
            If CtlChanged(objPed, CType(sender, Control), bPedIsInit, tbPchanged) Then
                ' The members of the divisions name their period too
                If sender Is tbPerName Then
                    For Each dtrThis As DataRow In tdlCrp.Tables("Member").Select("PeriodId=" & objPed.SelectedId())
                        dtrThis.Item("Period") = tbPerName.Text
                    Next
                End If
                PerDirty()
            End If
        Catch ex As Exception
            HandleErr("frmMain/tbPerName_TextChanged error: ", ex)
        End Try
    End Sub

    ' The description of the selected file
    Private Sub tbPerFileDescr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPerFileDescr.TextChanged
        Try
            If CtlChanged(objPFed, tbPerFileDescr, bPedIsInit, tbPchanged) Then PerDirty()
        Catch ex As Exception
            HandleErr("frmMain/tbPerFileDescr_TextChanged error: ", ex)
        End Try
    End Sub

    ' The fields of the selected division
    Private Sub tbPerDivisionName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles tbPerDivisionName.TextChanged, tbPerDivisionDescr.TextChanged
        Try
            If CtlChanged(objPDed, CType(sender, Control), bPedIsInit, tbPchanged) Then PerDirty()
        Catch ex As Exception
            HandleErr("frmMain/tbPerDivisionName_TextChanged error: ", ex)
        End Try
    End Sub

    ' ------------------------------------------------------------------------------------------------
    ' The jobs behind the menus and buttons
    ' ------------------------------------------------------------------------------------------------

    ' True when a project with its period editors is open and, when objEd is given, a row of that
    ' editor is selected; otherwise the user is told (strAsk)
    Private Function PerReady(Optional ByVal objEd As DgvHandle = Nothing, Optional ByVal strAsk As String = "") As Boolean
        Try
            If tdlCrp Is Nothing OrElse objPed Is Nothing OrElse Not bPedIsInit Then
                Status("Please open or create a project first", -1)
                Return False
            End If
            If objEd Is Nothing OrElse objEd.SelectedId() >= 0 Then Return True
            Status(strAsk, -1)
            Return False
        Catch ex As Exception
            HandleErr("frmMain/PerReady error: ", ex)
            Return False
        End Try
    End Function

    ' The periods have changed
    Private Sub PerDirty()
        Try
            bPedDirty = True
            SetDirty(True)
        Catch ex As Exception
            HandleErr("frmMain/PerDirty error: ", ex)
        End Try
    End Sub

    ' The one PeriodInfo row, parent of the periods, groups and divisions; made when missing
    Private Function PerInfoRow() As DataRow
        Try
            With tdlCrp.Tables("PeriodInfo")
                If .Rows.Count = 0 Then
                    .Rows.Add(.NewRow)
                    .Rows(0).Item("File") = strPeriodFile
                    .Rows(0).Item("Created") = Now
                    objPIed.Refresh()
                End If
                Return .Rows(0)
            End With
        Catch ex As Exception
            HandleErr("frmMain/PerInfoRow error: ", ex)
            Return Nothing
        End Try
    End Function

    ' The file list shows the files of the selected period
    Private Sub PerFileFilter()
        Try
            If objPed Is Nothing OrElse objPFed Is Nothing Then Exit Sub
            objPFed.Filter = "PeriodId=" & objPed.SelectedId()
        Catch ex As Exception
            HandleErr("frmMain/PerFileFilter error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row to the periods or divisions (editor objEd) named strBase with the first number
    ''' not in use ("Period1", "Period2"...), and selects it.
    ''' </summary>
    Friend Function PerNewRow(ByVal objEd As DgvHandle, ByVal strBase As String) As Boolean
        Dim intNum As Integer = 1   ' Number in the name

        Try
            PerInfoRow()
            Do While objEd.Exists("Name='" & strBase & intNum & "'")
                intNum += 1
            Loop
            If Not objEd.AddNew("Name", strBase & intNum, "Descr", "") Then Return False
            PerFileFilter()
            PerDivisionShow()
            PerDirty()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerNewRow error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the selected row of editor objEd, a strWhat: the files of a period and the members
    ''' of a division go with it. Members of divisions that name a removed period are left for
    ''' Periods/Repair.
    ''' </summary>
    Friend Function PerRemoveRow(ByVal objEd As DgvHandle, ByVal strWhat As String) As Boolean
        Try
            If Not objEd.Remove() Then
                Status("Please select the " & strWhat & " to be removed", -1)
                Return False
            End If
            PerFileFilter()
            PerDivisionShow()
            PerDirty()
            LogOutput("The " & strWhat & " has been removed", True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerRemoveRow error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads period file strFile into the project (ReadPeriods): it becomes the project's period
    ''' file. When the file cannot be read, the editors show the periods the project had.
    ''' </summary>
    Friend Function PerImport(ByVal strFile As String) As Boolean
        Try
            If Not ReadPeriods(strFile, True) Then
                InitPerEditor()
                Return False
            End If
            strPeriodFile = strFile
            PerFileFilter()
            PerDivisionShow()
            PerDirty()
            SetTab(tpPeriods)
            LogOutput("Periods read from " & strFile & ": " & tdlCrp.Tables("Period").Rows.Count & " periods, " & _
                      tdlCrp.Tables("PeriodFile").Rows.Count & " files", True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerImport error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the periods to the period file (WritePeriods). With bNewFile, or when the periods have
    ''' no file yet, the user chooses its place first.
    ''' </summary>
    Friend Function PerSave(ByVal bNewFile As Boolean) As Boolean
        Dim dtrInfo As DataRow  ' The PeriodInfo row

        Try
            dtrInfo = PerInfoRow()
            If bNewFile OrElse dtrInfo.Item("File").ToString = "" Then
                If Not PerChangeLoc() Then Return False
                dtrInfo.Item("File") = strPeriodFile
                objPIed.DoEditDirty(True)
            End If
            If Not WritePeriods() Then
                Status("The periods could not be saved", -1)
                Return False
            End If
            strPeriodFile = dtrInfo.Item("File").ToString
            bPedDirty = False
            LogOutput("Periods saved to " & strPeriodFile, True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerSave error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the files arFile (paths; the name without extension is kept) to the selected period.
    ''' A file that is in a period already is not added again. Returns the number added.
    ''' </summary>
    Friend Function PerAddFiles(ByVal arFile() As String) As Integer
        Dim intPerId As Integer = objPed.SelectedId()   ' The period
        Dim intAdded As Integer = 0                     ' Files added
        Dim strName As String                           ' Name of a file
        Dim dtrOld() As DataRow                         ' A file's entry in a period

        Try
            If intPerId < 0 Then Return 0
            For Each strFile As String In arFile
                strName = IO.Path.GetFileNameWithoutExtension(strFile)
                ' A file belongs to one period only
                dtrOld = tdlCrp.Tables("PeriodFile").Select("Name='" & strName.Replace("'", "''") & "'")
                If dtrOld.Length > 0 Then
                    LogOutput("The file " & strName & " is in period " & _
                              GetFieldValue(tdlCrp, "Period", "PeriodId", dtrOld(0).Item("PeriodId"), "Name") & " already", False)
                ElseIf objPFed.AddNew("PeriodId", CStr(intPerId), "Name", strName, "Search", "*") Then
                    intAdded += 1
                End If
            Next
            If intAdded > 0 Then PerDirty()
            Status(intAdded & " file(s) added to period " & GetFieldValue(tdlCrp, "Period", "PeriodId", intPerId, "Name"), -1)
            Return intAdded
        Catch ex As Exception
            HandleErr("frmMain/PerAddFiles error: ", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Moves period file intFileId to period intPerId (the period chosen in PerMoveFile).
    ''' </summary>
    Friend Function PerFileToPeriod(ByVal intFileId As Integer, ByVal intPerId As Integer) As Boolean
        Dim dtrFile() As DataRow    ' The file
        Dim dtrPer() As DataRow     ' The period

        Try
            dtrFile = tdlCrp.Tables("PeriodFile").Select("FileId=" & intFileId)
            dtrPer = tdlCrp.Tables("Period").Select("PeriodId=" & intPerId)
            If dtrFile.Length = 0 OrElse dtrPer.Length = 0 Then Return False
            dtrFile(0).Item("PeriodId") = intPerId
            PerDirty()
            LogOutput("Moved file " & dtrFile(0).Item("Name").ToString & " to period " & dtrPer(0).Item("Name").ToString, True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerFileToPeriod error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties the counts (IPmat, IPsub, Words) of the selected file (bOne) or of all period files;
    ''' the next run counts them again. Returns the number of files cleared.
    ''' </summary>
    Friend Function PerCountClear(ByVal bOne As Boolean) As Integer
        Dim dtrFile() As DataRow    ' Files to clear

        Try
            If bOne Then
                dtrFile = tdlCrp.Tables("PeriodFile").Select("FileId=" & objPFed.SelectedId())
            Else
                dtrFile = tdlCrp.Tables("PeriodFile").Select()
            End If
            For Each dtrThis As DataRow In dtrFile
                dtrThis.Item("IPmat") = DBNull.Value
                dtrThis.Item("IPsub") = DBNull.Value
                dtrThis.Item("Words") = DBNull.Value
            Next
            objPFed.DoEditDirty(True)
            If dtrFile.Length > 0 Then PerDirty()
            Status("The counts of " & dtrFile.Length & " file(s) have been cleared: they are counted again at the next run", -1)
            Return dtrFile.Length
        Catch ex As Exception
            HandleErr("frmMain/PerCountClear error: ", ex)
            Return 0
        End Try
    End Function

    ' The corpus file of period file strName in the input directory, or ""
    Private Function PerSourceFile(ByVal strName As String) As String
        Dim arFile() As String  ' Files found

        Try
            If strInputDir = "" OrElse Not IO.Directory.Exists(strInputDir) Then Return ""
            arFile = IO.Directory.GetFiles(strInputDir, strName & strPrjSrcExt, IO.SearchOption.AllDirectories)
            If arFile.Length = 0 Then Return ""
            Return arFile(0)
        Catch ex As Exception
            HandleErr("frmMain/PerSourceFile error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Checks that every period file is in the input directory and that the period of every member
    ''' of a division exists under its name; the problems go to the log. With bRepair, files that
    ''' are not found and members whose period is gone are removed, and members are linked again
    ''' to their period by id or by name. Returns the number of problems.
    ''' </summary>
    Friend Function PerIntegrity(ByVal bRepair As Boolean) As Integer
        Dim intProblem As Integer = 0   ' Problems found
        Dim dtrPer() As DataRow         ' Period of a member
        Dim strMsg As String            ' One problem

        Try
            LogOutput(IIf(bRepair, "Repair", "Integrity check") & " of the periods", False)
            ' The period files: each must be in the input directory
            If strInputDir = "" OrElse Not IO.Directory.Exists(strInputDir) Then
                LogOutput("  The input directory [" & strInputDir & "] does not exist: the files are not checked", False)
                intProblem += 1
            Else
                For Each dtrThis As DataRow In tdlCrp.Tables("PeriodFile").Select()
                    If PerSourceFile(dtrThis.Item("Name").ToString) = "" Then
                        LogOutput("  File " & dtrThis.Item("Name").ToString & strPrjSrcExt & " of period " & _
                                  dtrThis.GetParentRow("Period_PeriodFile").Item("Name").ToString & " is not in the input directory" & _
                                  IIf(bRepair, ": removed", ""), False)
                        intProblem += 1
                        If bRepair Then dtrThis.Delete()
                    End If
                Next
            End If
            ' The members: their period must exist, under the name they give
            For Each dtrThis As DataRow In tdlCrp.Tables("Member").Select()
                strMsg = "  Member " & dtrThis.Item("Period").ToString & " (group " & dtrThis.Item("Group").ToString & _
                         ") of division " & dtrThis.GetParentRow("Division_Member").Item("Name").ToString
                dtrPer = tdlCrp.Tables("Period").Select("PeriodId=" & Val(dtrThis.Item("PeriodId").ToString))
                If dtrPer.Length > 0 AndAlso dtrPer(0).Item("Name").ToString = dtrThis.Item("Period").ToString Then Continue For
                intProblem += 1
                If dtrPer.Length > 0 Then
                    ' The period was renamed
                    LogOutput(strMsg & ": its period is now called " & dtrPer(0).Item("Name").ToString, False)
                    If bRepair Then dtrThis.Item("Period") = dtrPer(0).Item("Name")
                    Continue For
                End If
                dtrPer = tdlCrp.Tables("Period").Select("Name='" & dtrThis.Item("Period").ToString.Replace("'", "''") & "'")
                If dtrPer.Length > 0 Then
                    ' The period is there under another id
                    LogOutput(strMsg & ": the id of its period is " & dtrPer(0).Item("PeriodId").ToString, False)
                    If bRepair Then dtrThis.Item("PeriodId") = dtrPer(0).Item("PeriodId")
                Else
                    LogOutput(strMsg & ": the period does not exist" & IIf(bRepair, ": removed", ""), False)
                    If bRepair Then dtrThis.Delete()
                End If
            Next
            If bRepair AndAlso intProblem > 0 Then
                objPFed.DoEditDirty(True)
                objPMed.DoEditDirty(True)
                PerDivisionShow()
                PerDirty()
            End If
            LogOutput(IIf(bRepair, "Repair", "Integrity check") & " of the periods: " & intProblem & " problem(s)" & _
                      IIf(bRepair AndAlso intProblem > 0, " mended", ""), True)
            Return intProblem
        Catch ex As Exception
            HandleErr("frmMain/PerIntegrity error: ", ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts the words and lines (forests) of the period files (bPeriods; each file's word count
    ''' goes into its Words column) or of all input files, with OneWordCount. The report (counts per
    ''' file, word lengths and syllables with an example, words of four syllables) is written to the
    ''' output directory; its path is returned, or "" when nothing was counted.
    ''' </summary>
    Friend Function PerWordCount(ByVal bPeriods As Boolean) As String
        Dim colWrdLen As New StringColl     ' Word lengths, with an example
        Dim colWrdLenH As New StringColl    ' Same for hyphenated words
        Dim colWrdSyl As New StringColl     ' Numbers of syllables, with an example
        Dim colWrdSylH As New StringColl    ' Same for hyphenated words
        Dim colWrdSyl4 As New StringColl    ' Words of four syllables (Label_word)
        Dim colReport As New StringColl     ' The report
        Dim lstFile As New List(Of String)  ' Files to count
        Dim lstRow As New List(Of DataRow)  ' Their period file rows (bPeriods)
        Dim intWords As Integer = 0         ' Total words
        Dim intLines As Integer = 0         ' Total lines
        Dim intFileWords As Integer         ' Words of one file
        Dim intFileLines As Integer         ' Lines of one file
        Dim strFile As String               ' One file; the report
        Dim i As Integer                    ' Counter

        Try
            ' The counting reads psdx files
            If intProjType <> ProjType.psdx AndAlso LCase(strPrjSrcExt) <> ".psdx" Then
                Status("Word counts can only be made of psdx files", -1)
                Return ""
            End If
            If strOutputDir = "" OrElse Not IO.Directory.Exists(strOutputDir) Then
                Status("Please set an existing output directory for the report", -1)
                Return ""
            End If
            ' The files to count
            If bPeriods Then
                For Each dtrThis As DataRow In tdlCrp.Tables("PeriodFile").Select("", "Name ASC")
                    strFile = PerSourceFile(dtrThis.Item("Name").ToString)
                    If strFile = "" Then
                        LogOutput("Word count: file " & dtrThis.Item("Name").ToString & " is not in the input directory", False)
                    Else
                        lstFile.Add(strFile)
                        lstRow.Add(dtrThis)
                    End If
                Next
            ElseIf strInputDir <> "" AndAlso IO.Directory.Exists(strInputDir) Then
                lstFile.AddRange(IO.Directory.GetFiles(strInputDir, "*" & strPrjSrcExt, IO.SearchOption.AllDirectories))
                lstFile.Sort()
            End If
            If lstFile.Count = 0 Then
                Status("There are no files to count in the input directory [" & strInputDir & "]", -1)
                Return ""
            End If
            colReport.Add("Word count of " & lstFile.Count & " file(s) in " & strInputDir & ", " & Format(Now, "yyyy-MM-dd HH:mm") & vbCrLf & _
                          vbCrLf & "File" & vbTab & "Words" & vbTab & "Lines" & vbCrLf, "")
            For i = 0 To lstFile.Count - 1
                Status("Counting words " & (i + 1) & "/" & lstFile.Count & ": " & IO.Path.GetFileName(lstFile(i)), ((i + 1) * 100) \ lstFile.Count)
                intFileWords = 0
                intFileLines = 0
                If Not OneWordCount(lstFile(i), intFileWords, intFileLines, colWrdLen, colWrdLenH, colWrdSyl, colWrdSylH, colWrdSyl4) Then Continue For
                intWords += intFileWords
                intLines += intFileLines
                If bPeriods Then lstRow(i).Item("Words") = intFileWords
                colReport.Add(IO.Path.GetFileNameWithoutExtension(lstFile(i)) & vbTab & intFileWords & vbTab & intFileLines & vbCrLf, "")
            Next i
            colReport.Add("Total" & vbTab & intWords & vbTab & intLines & vbCrLf, "")
            colReport.Add(WordCountPart("Word length", colWrdLen), "")
            colReport.Add(WordCountPart("Syllables", colWrdSyl), "")
            colReport.Add(WordCountPart("Word length (hyphenated words)", colWrdLenH), "")
            colReport.Add(WordCountPart("Syllables (hyphenated words)", colWrdSylH), "")
            colReport.Add(WordCountPart("Words of four syllables (label_word)", colWrdSyl4), "")
            ' The report goes to the output directory
            strFile = IO.Path.Combine(strOutputDir, IIf(tbName.Text <> "", tbName.Text, "CorpusStudio") & _
                                   IIf(bPeriods, "-period-wordcount.txt", "-wordcount.txt"))
            If Not colReport.Save(strFile) Then Return ""
            If bPeriods Then
                objPFed.DoEditDirty(True)
                PerDirty()
            End If
            LogOutput("Word count of " & lstFile.Count & " file(s): " & intWords & " words, " & intLines & " lines. Report: " & strFile, True)
            Return strFile
        Catch ex As Exception
            HandleErr("frmMain/PerWordCount error: ", ex)
            Return ""
        End Try
    End Function

    ' One part of the word count report: the items of colThis in the order of their keys, with
    ' their example
    Private Function WordCountPart(ByVal strTitle As String, ByVal colThis As StringColl) As String
        Dim lstItem As New List(Of KeyValuePair(Of String, String))   ' Key and line of each item
        Dim strKey As String                                            ' Key of an item
        Dim i As Integer                                                ' Counter

        Try
            For i = 0 To colThis.Count - 1
                ' Keys such as "003" are numbers
                strKey = colThis(i)
                If IsNumeric(strKey.TrimEnd("."c)) Then strKey = CStr(CInt(Val(strKey)))
                lstItem.Add(New KeyValuePair(Of String, String)(colThis(i), strKey & vbTab & colThis.Exmp(i)))
            Next i
            lstItem.Sort(Function(objA, objB) String.CompareOrdinal(objA.Key, objB.Key))
            Return vbCrLf & strTitle & vbCrLf & String.Join(vbCrLf, lstItem.Select(Function(objThis) objThis.Value)) & vbCrLf
        Catch ex As Exception
            HandleErr("frmMain/WordCountPart error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Puts period intPerId into group strGroup of the selected division: a new group joins the
    ''' project's groups and comes after the division's other groups; a period that is in another
    ''' group of the division moves.
    ''' </summary>
    Friend Function PerGroupAdd(ByVal intPerId As Integer, ByVal strGroup As String) As Boolean
        Dim intDivId As Integer = objPDed.SelectedId()  ' The division
        Dim strSafe As String = strGroup.Replace("'", "''")
        Dim intOrder As Integer = 0                     ' Place of the group in the division
        Dim dtrPer() As DataRow                         ' The period
        Dim dtrMem() As DataRow                         ' Members
        Dim dtrNew As DataRow                           ' New group

        Try
            dtrPer = tdlCrp.Tables("Period").Select("PeriodId=" & intPerId)
            If intDivId < 0 OrElse dtrPer.Length = 0 OrElse strGroup = "" Then Return False
            If tdlCrp.Tables("Group").Select("Name='" & strSafe & "'").Length = 0 Then
                dtrNew = tdlCrp.Tables("Group").NewRow
                dtrNew.Item("Name") = strGroup
                dtrNew.SetParentRow(PerInfoRow())
                tdlCrp.Tables("Group").Rows.Add(dtrNew)
            End If
            ' The members of a group share its place in the order of the groups
            dtrMem = tdlCrp.Tables("Member").Select("DivisionId=" & intDivId & " AND Group='" & strSafe & "'")
            If dtrMem.Length > 0 Then
                intOrder = CInt(Val(dtrMem(0).Item("Order").ToString))
            Else
                For Each dtrThis As DataRow In tdlCrp.Tables("Member").Select("DivisionId=" & intDivId)
                    intOrder = Math.Max(intOrder, CInt(Val(dtrThis.Item("Order").ToString)))
                Next
                intOrder += 1
            End If
            ' A period is in one group of a division
            dtrMem = tdlCrp.Tables("Member").Select("DivisionId=" & intDivId & " AND PeriodId=" & intPerId)
            If dtrMem.Length > 0 Then
                dtrMem(0).Item("Group") = strGroup
                dtrMem(0).Item("Order") = intOrder
                objPMed.DoEditDirty(True)
            ElseIf Not objPMed.AddNew("PeriodId", CStr(intPerId), "Period", dtrPer(0).Item("Name").ToString, _
                                      "Group", strGroup, "Order", CStr(intOrder)) Then
                Return False
            End If
            cboPerGroup.SelectedIndex = cboPerGroup.FindStringExact(strGroup)
            PerDivisionShow()
            PerDirty()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/PerGroupAdd error: ", ex)
            Return False
        End Try
    End Function

    ' Show the selected division: its members, its groups in order, and the periods of the group
    ' chosen in cboPerGroup
    Private Sub PerDivisionShow()
        Dim intDivId As Integer             ' The division
        Dim lstGroup As New List(Of String) ' Its groups
        Dim dtrMem() As DataRow             ' Its members

        Try
            If tdlCrp Is Nothing OrElse objPDed Is Nothing OrElse objPMed Is Nothing Then Exit Sub
            intDivId = objPDed.SelectedId()
            objPMed.Filter = "DivisionId=" & intDivId
            dtrMem = tdlCrp.Tables("Member").Select("DivisionId=" & intDivId, "Order ASC")
            lboPerGroup.Items.Clear()
            For Each dtrThis As DataRow In dtrMem
                If Not lstGroup.Contains(dtrThis.Item("Group").ToString) Then lstGroup.Add(dtrThis.Item("Group").ToString)
                If dtrThis.Item("Group").ToString = cboPerGroup.Text Then lboPerGroup.Items.Add(dtrThis.Item("Period").ToString)
            Next
            tbPerDivisionGroup.Text = String.Join("; ", lstGroup)
        Catch ex As Exception
            HandleErr("frmMain/PerDivisionShow error: ", ex)
        End Try
    End Sub
End Class
