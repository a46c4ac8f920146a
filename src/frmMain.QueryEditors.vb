Option Strict Off
Option Explicit On
Imports System.Text.RegularExpressions

''' <summary>
''' The queries, the definitions and the query constructor: their tabs, their menus and the
''' commands of the Edit menu on the query and definition editors.
''' </summary>
Partial Public Class frmMain
    Private loc_stkJump As New Stack(Of String)     ' Places jumped from (Edit > Jump to): "table|id|position"
    Private loc_bQcOutShow As Boolean = False       ' True while chbQcOutput is made to follow the output name

    ' ==============================================================================================
    ' Queries and definitions tabs
    ' ==============================================================================================

    ' Another query or definition is selected: the messages about it
    Private Sub EdList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles dgvQueryList.SelectionChanged, dgvDefList.SelectionChanged
        Try
            If tdlCrp Is Nothing Then Exit Sub
            If sender Is dgvQueryList AndAlso objQed IsNot Nothing Then
                intCurrentQryId = objQed.SelectedId()
                tbQwarning.Text = EdMessages("Query", EdValue("Query", "QueryId", intCurrentQryId, "Name"))
            ElseIf sender Is dgvDefList AndAlso objDed IsNot Nothing Then
                intCurrentDefId = objDed.SelectedId()
                tbCmessage.Text = EdMessages("Definition", EdValue("Definition", "DefId", intCurrentDefId, "Name"))
            End If
        Catch ex As Exception
            HandleErr("frmMain/EdList_SelectionChanged error: ", ex)
        End Try
    End Sub

    ' A field of the query or definition is changed by the user: store it, with the time of the change
    Private Sub EdField_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles scQtext.TextChanged, tbQcomment.TextChanged, tbQfile.TextChanged, tbQgoal.TextChanged, _
                    scDefText.TextChanged, tbDefComment.TextChanged, tbDefFile.TextChanged, tbDefGoal.TextChanged, tbDefName.TextChanged
        Try
            ' A control is bound to one of the two editors only
            If CtlChanged(objQed, sender, bQedIsInit, tbQchanged) OrElse CtlChanged(objDed, sender, bDedIsInit, tbDefChanged) Then
                SetDirty(True)
            End If
        Catch ex As Exception
            HandleErr("frmMain/EdField_Changed error: ", ex)
        End Try
    End Sub

    ' Query or Definitions > Up and Down: the selected one moves in the list (for definitions also in
    ' the XQuery made of them)
    Private Sub EdUpDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuQueryUp.Click, mnuQueryDown.Click, mnuDefUp.Click, mnuDefDown.Click
        Dim intDir As Integer = IIf(sender Is mnuQueryUp OrElse sender Is mnuDefUp, -1, 1)    ' Up or down

        Try
            If sender Is mnuQueryUp OrElse sender Is mnuQueryDown Then
                EdMove(objQed, "Query", "QueryId", "QueryId", "", intDir)
            Else
                EdMove(objDed, "Definition", "DefId", "DefId", "", intDir)
            End If
        Catch ex As Exception
            HandleErr("frmMain/EdUpDown_Click error: ", ex)
        End Try
    End Sub

    ' Query or Definitions > Remove: the selected one, when the user agrees
    Private Sub EdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQueryRemove.Click, mnuDefRemove.Click
        Dim bQuery As Boolean = (sender Is mnuQueryRemove)                      ' A query, else a definition
        Dim objEd As DgvHandle = IIf(bQuery, objQed, objDed)                    ' Its editor
        Dim strName As String                                                   ' Its name

        Try
            If Not EdReady(objEd) OrElse objEd.SelectedId() < 0 Then Exit Sub
            strName = IIf(bQuery, tbQname, tbDefName).Text
            If MsgBox("Remove " & IIf(bQuery, "query", "definition") & " [" & strName & "]?" & vbCrLf & _
                      EdMessages(IIf(bQuery, "Query", "Definition"), strName), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            EdRemove(objEd)
        Catch ex As Exception
            HandleErr("frmMain/EdRemove_Click error: ", ex)
        End Try
    End Sub

    ' The name of the query is changed: the construction lines that use it follow
    Private Sub tbQname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbQname.TextChanged
        Dim strOld As String    ' The name as it was

        Try
            If objQed Is Nothing Then Exit Sub
            strOld = EdValue("Query", "QueryId", objQed.SelectedId(), "Name")
            If CtlChanged(objQed, tbQname, bQedIsInit, tbQchanged) Then
                SetDirty(True)
                QcFollowQname(strOld, tbQname.Text)
            End If
        Catch ex As Exception
            HandleErr("frmMain/tbQname_TextChanged error: ", ex)
        End Try
    End Sub

    ' Query > New (the user gives name, node, definition and options; the query text is made), Wizard
    ' (a new query, and a line of the query constructor that runs it over the source), Change (the
    ' name and, for CorpusSearch, the options of the selected query) and Copy
    Private Sub QueryMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuQueryNew.Click, mnuQueryWizard.Click, mnuQueryChange.Click, mnuQueryCopy.Click
        Try
            If sender Is mnuQueryCopy Then
                QueryCopy()
            ElseIf sender Is mnuQueryChange Then
                QueryAsk(False)
            ElseIf QueryAsk(True) Then
                If sender Is mnuQueryNew Then
                    SetTab(tpQuery)
                ElseIf QcAdd(False) Then
                    SetTab(tpQCedit)
                End If
            End If
        Catch ex As Exception
            HandleErr("frmMain/QueryMenu_Click error: ", ex)
        End Try
    End Sub

    ' Query or Definitions > Add: a query or definition read from a file
    Private Sub EdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQueryAdd.Click, mnuDefAdd.Click
        Dim bQuery As Boolean = (sender Is mnuQueryAdd)     ' A query, else a definition
        Dim strFile As String = ""                          ' The file

        Try
            If Not EdReady(IIf(bQuery, objQed, objDed)) Then Exit Sub
            If Not GetFileName(OpenFileDialog1, strQueryDir, strFile, IIf(bQuery, "Query", "Definition") & " files|*" & _
                               EdExt(IIf(bQuery, "Qext", "Dext"))) Then Exit Sub
            If EdAddFile(bQuery, strFile) Then SetTab(IIf(bQuery, tpQuery, tpDefinitions))
        Catch ex As Exception
            HandleErr("frmMain/EdAdd_Click error: ", ex)
        End Try
    End Sub

    ' The file where the query (cmdQFile) or definition (cmdDefFile) is kept
    Private Sub cmdQFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQFile.Click, cmdDefFile.Click
        Dim bQuery As Boolean = (sender Is cmdQFile)                            ' A query, else a definition
        Dim tbFile As TextBox = IIf(bQuery, tbQfile, tbDefFile)                 ' Its file name
        Dim strExt As String = EdExt(IIf(bQuery, "Qext", "Dext"))               ' Its extension
        Dim strFile As String                                                   ' The file

        Try
            If Not EdReady(IIf(bQuery, objQed, objDed)) OrElse IIf(bQuery, objQed, objDed).SelectedId() < 0 Then Exit Sub
            strFile = IIf(tbFile.Text <> "", tbFile.Text, IIf(bQuery, tbQname, tbDefName).Text & strExt)
            If FileSaveAs(IIf(strQueryDir <> "", strQueryDir, strWorkDir), strFile, IIf(bQuery, "Query", "Definition") & " files|*" & strExt) Then
                tbFile.Text = strFile
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdQFile_Click error: ", ex)
        End Try
    End Sub

    ' Definitions > New: an empty definition with the name the user gives
    Private Sub mnuDefNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDefNew.Click
        Dim strName As String   ' Its name

        Try
            If Not EdReady(objDed) Then Exit Sub
            strName = GetName("Name of the new definition")
            If strName = "" Then Exit Sub
            If DefNew(strName) Then SetTab(tpDefinitions) Else MsgBox(ToolStripStatusLabel1.Text)
        Catch ex As Exception
            HandleErr("frmMain/mnuDefNew_Click error: ", ex)
        End Try
    End Sub

    ' Definitions > Import: the definitions of another project that this one does not have yet
    Private Sub mnuDefImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDefImport.Click
        Dim strFile As String = ""  ' The other project
        Dim intCount As Integer     ' Definitions imported

        Try
            If Not EdReady(objDed) Then Exit Sub
            If Not GetFileName(OpenFileDialog1, strWorkDir, strFile, "Corpus Research Project files|*.crpx") Then Exit Sub
            intCount = DefImport(strFile)
            If intCount >= 0 Then Status(intCount & " definition(s) imported from " & strFile, -1) : SetTab(tpDefinitions)
        Catch ex As Exception
            HandleErr("frmMain/mnuDefImport_Click error: ", ex)
        End Try
    End Sub

    ' Definitions > Change: another name for the selected definition
    Private Sub mnuDefChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDefChange.Click
        Dim strName As String   ' The new name

        Try
            If Not EdReady(objDed) OrElse objDed.SelectedId() < 0 Then Exit Sub
            strName = GetName("New name of definition [" & tbDefName.Text & "]")
            If strName = "" OrElse strName = tbDefName.Text Then Exit Sub
            If objDed.Exists("Name='" & strName.Replace("'", "''") & "'") Then
                MsgBox("There is a definition named [" & strName & "] already")
            Else
                tbDefName.Text = strName
            End If
        Catch ex As Exception
            HandleErr("frmMain/mnuDefChange_Click error: ", ex)
        End Try
    End Sub

    ' ==============================================================================================
    ' Query constructor tab
    ' ==============================================================================================

    ' Another line is selected: its input can be the source or an earlier line; its features show
    Private Sub dgvQcLine_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvQcLine.SelectionChanged
        Try
            If objQCed Is Nothing OrElse bCedIsSelecting Then Exit Sub
            QcCombosInStep()
            If objDbfEd IsNot Nothing Then objDbfEd.Filter = "QCid=" & objQCed.SelectedId()
        Catch ex As Exception
            HandleErr("frmMain/dgvQcLine_SelectionChanged error: ", ex)
        End Try
    End Sub

    ' A field of the line is changed by the user: store it
    Private Sub QcField_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboQcInput.SelectedIndexChanged, cboQcQuery.SelectedIndexChanged, chbQcCmp.CheckedChanged, _
                    chbQcMother.CheckedChanged, chbQcNoExmp.CheckedChanged, tbQcComment.TextChanged, _
                    tbQcGoal.TextChanged, tbQcOutFeat.TextChanged, tbQcResult.TextChanged
        Try
            If bCedIsSelecting Then Exit Sub
            If CtlChanged(objQCed, sender, bCedIsInit, Nothing) Then SetDirty(True)
        Catch ex As Exception
            HandleErr("frmMain/QcField_Changed error: ", ex)
        End Try
    End Sub

    ' The output file of the line: without one the output is temporary and not in the results
    Private Sub tbQcOutput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbQcOutput.TextChanged
        Try
            If CtlChanged(objQCed, tbQcOutput, bCedIsInit, Nothing) Then SetDirty(True)
            loc_bQcOutShow = True
            chbQcOutput.Checked = (Trim(tbQcOutput.Text) <> "")
            loc_bQcOutShow = False
        Catch ex As Exception
            loc_bQcOutShow = False
            HandleErr("frmMain/tbQcOutput_TextChanged error: ", ex)
        End Try
    End Sub

    ' Show the output in the results or not: the line gets an output file or loses it
    Private Sub chbQcOutput_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbQcOutput.CheckedChanged
        Dim intId As Integer    ' The line

        Try
            If loc_bQcOutShow OrElse bCedIsSelecting OrElse objQCed Is Nothing Then Exit Sub
            intId = objQCed.SelectedId()
            If intId < 0 Then Exit Sub
            If Not chbQcOutput.Checked Then
                tbQcOutput.Text = ""
            ElseIf Trim(tbQcOutput.Text) = "" Then
                ' The result tag or the query names the output
                tbQcOutput.Text = QcOutputName(intId, IIf(Trim(tbQcResult.Text) <> "", Trim(tbQcResult.Text), cboQcQuery.Text))
            End If
        Catch ex As Exception
            HandleErr("frmMain/chbQcOutput_CheckedChanged error: ", ex)
        End Try
    End Sub

    ' Query constructor > Add (at the end) and Insert (before the selected line)
    Private Sub mnuQCadd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQCadd.Click, mnuQCinsert.Click
        Try
            If QcAdd(sender Is mnuQCinsert) Then SetTab(tpQCedit)
        Catch ex As Exception
            HandleErr("frmMain/mnuQCadd_Click error: ", ex)
        End Try
    End Sub

    ' Query constructor > Up and Down: the selected line changes places with the one before or after
    Private Sub mnuQCup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQCup.Click, mnuQCdown.Click
        Try
            QcMove(IIf(sender Is mnuQCup, -1, 1))
        Catch ex As Exception
            HandleErr("frmMain/mnuQCup_Click error: ", ex)
        End Try
    End Sub

    ' Query constructor > Remove: the selected line, when the user agrees
    Private Sub mnuQCremove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQCremove.Click
        Try
            If Not EdReady(objQCed) OrElse objQCed.SelectedId() < 0 Then Exit Sub
            If MsgBox("Remove line " & objQCed.SelectedId() & " of the query constructor?", _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            QcRemove()
        Catch ex As Exception
            HandleErr("frmMain/mnuQCremove_Click error: ", ex)
        End Try
    End Sub

    ' The complement (trees without a hit) that the selected line collected, on the Output tab
    Private Sub cmdCmpOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCmpOpen.Click
        Dim strFile As String   ' The complement file

        Try
            If Not EdReady(objQCed) OrElse objQCed.SelectedId() < 0 Then
                Status("First select a line of the query constructor", -1)
                Exit Sub
            End If
            ' The name the query run gives it
            strFile = strOutputDir & "\" & GetTableSetting(tdlCrp, "Name", "") & "-QC" & objQCed.SelectedId() & "_cmp.psd"
            If Not IO.File.Exists(strFile) Then
                Status("There is no complement file " & strFile & ": the line must make a complement, as a mother query, and the queries must have run", -1)
                Exit Sub
            End If
            ShowOutFile(strFile)
        Catch ex As Exception
            HandleErr("frmMain/cmdCmpOpen_Click error: ", ex)
        End Try
    End Sub

    ' ----------------------------------------------------------------------------------------------
    ' The database features of the selected line
    ' ----------------------------------------------------------------------------------------------

    ' A field of the feature is changed by the user: store it
    Private Sub DbFeatField_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles tbDbFeatName.TextChanged, chbDbFeatPre.CheckedChanged
        Try
            If CtlChanged(objDbfEd, sender, bCedIsInit, Nothing) Then SetDirty(True)
        Catch ex As Exception
            HandleErr("frmMain/DbFeatField_Changed error: ", ex)
        End Try
    End Sub

    ' A new feature at the end of the line's features
    Private Sub cmdDbFeatAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDbFeatAdd.Click
        Try
            If DbFeatAdd() Then tbDbFeatName.Focus()
        Catch ex As Exception
            HandleErr("frmMain/cmdDbFeatAdd_Click error: ", ex)
        End Try
    End Sub

    ' The selected feature is removed
    Private Sub cmdDbFeatRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDbFeatRemove.Click
        Try
            EdRemove(objDbfEd)
        Catch ex As Exception
            HandleErr("frmMain/cmdDbFeatRemove_Click error: ", ex)
        End Try
    End Sub

    ' The selected feature moves up or down among the line's features
    Private Sub cmdDbFeatUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDbFeatUp.Click, cmdDbFeatDown.Click
        Try
            If objQCed Is Nothing Then Exit Sub
            EdMove(objDbfEd, "DbFeat", "DbFeatId", "Order", "QCid=" & objQCed.SelectedId(), IIf(sender Is cmdDbFeatUp, -1, 1))
        Catch ex As Exception
            HandleErr("frmMain/cmdDbFeatUp_Click error: ", ex)
        End Try
    End Sub

    ' Go to the definition of the selected feature
    Private Sub cmdDbFeatGoto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDbFeatGoto.Click
        Try
            If Trim(tbDbFeatName.Text) = "" Then Exit Sub
            If Not JumpToName(Trim(tbDbFeatName.Text), Nothing) Then
                Status("No definition of feature [" & Trim(tbDbFeatName.Text) & "] was found", -1)
            End If
        Catch ex As Exception
            HandleErr("frmMain/cmdDbFeatGoto_Click error: ", ex)
        End Try
    End Sub

    ' ==============================================================================================
    ' Edit menu: the query editor (scQtext) or the definition editor (scDefText)
    ' ==============================================================================================

    ' Edit > Find (the next place of a text), Replace (every place of a text gets another) and Jump
    ' to (the definition of the variable, function or label at the caret)
    Private Sub EditMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuEditFind.Click, mnuEditReplace.Click, mnuEditJumpTo.Click
        Dim scThis As ScintillaNET.Scintilla = FocusedEditor()  ' The editor
        Dim strText As String                                   ' The text, or the name at the caret
        Dim strRepl As String                                   ' What it becomes

        Try
            If scThis Is Nothing Then Exit Sub
            strText = If(sender Is mnuEditJumpTo, WordAtCaret(scThis), GetName(IIf(sender Is mnuEditFind, "Find what?", "Replace what?")))
            If strText = "" Then Exit Sub
            If sender Is mnuEditFind Then
                If Not EditFind(scThis, strText) Then Status("Cannot find [" & strText & "]", -1)
            ElseIf sender Is mnuEditJumpTo Then
                If Not JumpToName(strText, scThis) Then Status("No definition of [" & strText & "] was found", -1)
            Else
                strRepl = GetName("Replace [" & strText & "] with?")
                If strRepl <> "" Then Status(EditReplace(scThis, strText, strRepl) & " time(s) replaced", -1)
            End If
        Catch ex As Exception
            HandleErr("frmMain/EditMenu_Click error: ", ex)
        End Try
    End Sub

    ' Edit > Jump back: to the place of the last jump
    Private Sub mnuEditJumpBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditJumpBack.Click
        Try
            If Not JumpBack() Then Status("There is no place to jump back to", -1)
        Catch ex As Exception
            HandleErr("frmMain/mnuEditJumpBack_Click error: ", ex)
        End Try
    End Sub

    ' Edit > XQuery: a snippet on a free line of the editor
    Private Sub mnuEditXq_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuEditXqFunction.Click, mnuEditXqVarDecl.Click, mnuEditXqIfThen.Click, mnuEditXqFLOWR.Click, mnuEditXqSomeSat.Click
        Dim scThis As ScintillaNET.Scintilla = FocusedEditor()  ' The editor

        Try
            If scThis Is Nothing Then Exit Sub
            scThis.Focus()
            If sender Is mnuEditXqFunction Then
                XqInsertFunction(scThis)
            ElseIf sender Is mnuEditXqVarDecl Then
                XqInsertVarDef(scThis)
            ElseIf sender Is mnuEditXqIfThen Then
                XqInsertIfThen(scThis)
            ElseIf sender Is mnuEditXqFLOWR Then
                XqInsertFlowr(scThis)
            Else
                XqInsertSomeSat(scThis)
            End If
        Catch ex As Exception
            HandleErr("frmMain/mnuEditXq_Click error: ", ex)
        End Try
    End Sub

    ' ==============================================================================================
    ' The jobs behind the handlers
    ' ==============================================================================================

    ' True when editor objEd is there (a project is open); else the user is told
    Private Function EdReady(ByVal objEd As DgvHandle) As Boolean
        Try
            If tdlCrp IsNot Nothing AndAlso objEd IsNot Nothing Then Return True
            Status("First make or open a project", -1)
            Return False
        Catch ex As Exception
            HandleErr("frmMain/EdReady error: ", ex)
            Return False
        End Try
    End Function

    ' The row with id intId of table strTable (id column strIdField), or Nothing
    Private Function EdRow(ByVal strTable As String, ByVal strIdField As String, ByVal intId As Integer) As DataRow
        Dim dtrThis() As DataRow    ' Rows found

        Try
            If tdlCrp Is Nothing OrElse intId < 0 Then Return Nothing
            dtrThis = tdlCrp.Tables(strTable).Select(strIdField & "=" & intId)
            If dtrThis.Length = 0 Then Return Nothing
            Return dtrThis(0)
        Catch ex As Exception
            HandleErr("frmMain/EdRow error: ", ex)
            Return Nothing
        End Try
    End Function

    ' Column strField of the row with id intId as text ("" when there is none)
    Private Function EdValue(ByVal strTable As String, ByVal strIdField As String, ByVal intId As Integer, _
                             ByVal strField As String) As String
        Dim dtrThis As DataRow = EdRow(strTable, strIdField, intId)   ' The row

        Try
            If dtrThis Is Nothing Then Return ""
            Return dtrThis.Item(strField).ToString
        Catch ex As Exception
            HandleErr("frmMain/EdValue error: ", ex)
            Return ""
        End Try
    End Function

    ' The extension of the project type's query ("Qext") or definition ("Dext") files
    Private Function EdExt(ByVal strField As String) As String
        Dim strExt As String = GetProjTypeValue(intProjType, strField)    ' The extension

        Try
            If strExt = "" Then strExt = IIf(GetProjTypeValue(intProjType, "Engine") = "Xquery", ".xq", IIf(strField = "Qext", ".q", ".def"))
            Return strExt
        Catch ex As Exception
            HandleErr("frmMain/EdExt error: ", ex)
            Return ""
        End Try
    End Function

    ' A new row named strName in the list of editor objEd (table strTable), made and changed now,
    ' kept in file strName + strExt in the query directory; Nothing when the name is taken
    Private Function EdNewRow(ByVal objEd As DgvHandle, ByVal strTable As String, ByVal strIdField As String, _
                              ByVal strName As String, ByVal strExt As String) As DataRow
        Dim dtrNew As DataRow   ' The row

        Try
            If Not EdReady(objEd) Then Return Nothing
            If Trim(strName) = "" Then Status("The " & LCase(strTable) & " has no name", -1) : Return Nothing
            If objEd.Exists("Name='" & strName.Replace("'", "''") & "'") Then
                Status("There is a " & LCase(strTable) & " named [" & strName & "] already", -1)
                Return Nothing
            End If
            If Not objEd.AddNew("Name", strName) Then Return Nothing
            dtrNew = EdRow(strTable, strIdField, objEd.SelectedId())
            If dtrNew Is Nothing Then Return Nothing
            dtrNew.Item("Created") = Now
            dtrNew.Item("Changed") = Now
            dtrNew.Item("Text") = ""
            If strQueryDir <> "" Then dtrNew.Item("File") = strQueryDir & "\" & strName & strExt
            SetDirty(True)
            Return dtrNew
        Catch ex As Exception
            HandleErr("frmMain/EdNewRow error: ", ex)
            Return Nothing
        End Try
    End Function

    ' The selected row of editor objEd is removed
    Private Function EdRemove(ByVal objEd As DgvHandle) As Boolean
        Try
            If Not EdReady(objEd) OrElse Not objEd.Remove() Then Return False
            SetDirty(True)
            ' The queries are the choices of the constructor lines
            If objEd Is objQed Then QcCombosInStep()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/EdRemove error: ", ex)
            Return False
        End Try
    End Function

    ' The selected row of editor objEd changes places with the one before (intDir -1) or after (1)
    ' it in the order of column strOrderField, among the rows of strFilter. False at the top or
    ' bottom of the list.
    Friend Function EdMove(ByVal objEd As DgvHandle, ByVal strTable As String, ByVal strIdField As String, _
                           ByVal strOrderField As String, ByVal strFilter As String, ByVal intDir As Integer) As Boolean
        Dim arRows() As DataRow     ' The rows in their order
        Dim objThis As Object       ' Order value of the selected row
        Dim objOther As Object      ' Order value of the other row
        Dim intId As Integer        ' The selected row
        Dim intIdx As Integer = -1  ' Its place
        Dim intI As Integer         ' Counter

        Try
            If Not EdReady(objEd) Then Return False
            intId = objEd.SelectedId()
            arRows = tdlCrp.Tables(strTable).Select(strFilter, strOrderField & " ASC")
            For intI = 0 To arRows.Length - 1
                ' Rows without an order get their place as order
                If IsDBNull(arRows(intI).Item(strOrderField)) Then arRows(intI).Item(strOrderField) = intI + 1
                If CInt(arRows(intI).Item(strIdField)) = intId Then intIdx = intI
            Next intI
            If intIdx < 0 Then Return False
            If intIdx + intDir < 0 OrElse intIdx + intDir >= arRows.Length Then
                Status("This is the " & IIf(intDir < 0, "first", "last") & " one already", -1)
                Return False
            End If
            ' Swap the order values, through one that no row has
            objThis = arRows(intIdx).Item(strOrderField)
            objOther = arRows(intIdx + intDir).Item(strOrderField)
            arRows(intIdx).Item(strOrderField) = -1
            arRows(intIdx + intDir).Item(strOrderField) = objThis
            arRows(intIdx).Item(strOrderField) = objOther
            ' The moved row stays selected
            objEd.SelectDgvId(CInt(arRows(intIdx).Item(strIdField)))
            objEd.DoEditDirty(True)
            SetDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/EdMove error: ", ex)
            Return False
        End Try
    End Function

    ' The messages about query or definition strName (strType "Query" or "Definition"): the
    ' construction lines that use a query, and the errors the last run found in it
    Private Function EdMessages(ByVal strType As String, ByVal strName As String) As String
        Dim colMsg As New StringColl    ' The messages
        Dim strLines As String = ""     ' Lines that use the query

        Try
            If strName = "" OrElse tdlCrp Is Nothing Then Return ""
            If strType = "Query" Then
                For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("Query='" & strName.Replace("'", "''") & "'", "QCid ASC")
                    strLines &= IIf(strLines = "", "", ", ") & dtrQC.Item("QCid").ToString
                Next
                colMsg.Add(IIf(strLines = "", "Not used by any line of the query constructor", _
                               "Used by line(s) " & strLines & " of the query constructor") & vbCrLf, "")
            End If
            If tdlQerr IsNot Nothing AndAlso tdlQerr.Tables("entry") IsNot Nothing Then
                For Each dtrErr As DataRow In tdlQerr.Tables("entry").Select("Name='" & strName.Replace("'", "''") & "'", "Line ASC")
                    If (strType = "Query") = (LCase(dtrErr.Item("Type").ToString) = "query") Then
                        colMsg.Add("Line " & dtrErr.Item("Line").ToString & ": " & dtrErr.Item("Descr").ToString & vbCrLf, "")
                    End If
                Next
            End If
            Return colMsg.Text
        Catch ex As Exception
            HandleErr("frmMain/EdMessages error: ", ex)
            Return ""
        End Try
    End Function

    ' ----------------------------------------------------------------------------------------------
    ' Queries
    ' ----------------------------------------------------------------------------------------------

    ' The dialog for a new query (bNew) or for the selected one, and the query it asks for
    Private Function QueryAsk(ByVal bNew As Boolean) As Boolean
        Dim strDef As String        ' Definition file of the query
        Dim arDef() As DataRow      ' The definition kept in it

        Try
            If Not EdReady(objQed) OrElse Not (bNew OrElse objQed.SelectedId() >= 0) Then Return False
            Using frmThis As New frmQname
                If Not bNew Then
                    frmThis.tbName.Text = tbQname.Text
                    ' The dialog starts from the options that the query's lines hold
                    strDef = QueryOption(scQtext.Text, "define")
                    arDef = tdlCrp.Tables("Definition").Select("File='" & strDef.Replace("'", "''") & "'")
                    frmThis.StartFrom(QueryOption(scQtext.Text, "node"), QueryOption(scQtext.Text, "add_to_ignore"), _
                                      If(arDef.Length > 0, arDef(0).Item("Name").ToString, IO.Path.GetFileNameWithoutExtension(strDef)), _
                                      QueryOption(scQtext.Text, "remove_nodes") = "t", QueryOption(scQtext.Text, "print_indices") = "t")
                End If
                If frmThis.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
                If QuerySet(bNew, frmThis.Qname, frmThis.Node, frmThis.Ignore, frmThis.Definition, _
                            frmThis.RemoveNodes, frmThis.PrintIndices, frmThis.Dbase) Then Return True
            End Using
            MsgBox("The query could not be " & IIf(bNew, "made", "changed") & ": " & ToolStripStatusLabel1.Text)
            Return False
        Catch ex As Exception
            HandleErr("frmMain/QueryAsk error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes query strName (bNew), or gives the selected query that name (the construction lines
    ''' follow). The text of a new query searches from node strNode, ignores strIgnore too, uses
    ''' definition strDef (for CorpusSearch), and removes nodes, prints indices or runs over a
    ''' database as the flags say; a CorpusSearch query that is changed gets these option lines.
    ''' False when there is no name or the name is taken.
    ''' </summary>
    Friend Function QuerySet(ByVal bNew As Boolean, ByVal strName As String, ByVal strNode As String, ByVal strIgnore As String, _
                             ByVal strDef As String, ByVal bRemove As Boolean, ByVal bIndices As Boolean, _
                             ByVal bDbase As Boolean) As Boolean
        Dim dtrThis As DataRow          ' The query
        Dim strOld As String = ""       ' Its name as it was

        Try
            strName = Trim(strName)
            If bNew Then
                dtrThis = EdNewRow(objQed, "Query", "QueryId", strName, EdExt("Qext"))
                If dtrThis Is Nothing Then Return False
            Else
                dtrThis = EdRow("Query", "QueryId", objQed.SelectedId())
                If dtrThis Is Nothing Then Return False
                If strName = "" Then Status("The query has no name", -1) : Return False
                strOld = dtrThis.Item("Name").ToString
                If strName <> strOld AndAlso objQed.Exists("Name='" & strName.Replace("'", "''") & "'") Then
                    Status("There is a query named [" & strName & "] already", -1)
                    Return False
                End If
                dtrThis.Item("Name") = strName
                dtrThis.Item("Changed") = Now
                SetDirty(True)
            End If
            If bNew OrElse GetProjTypeValue(intProjType, "Engine") <> "Xquery" Then
                dtrThis.Item("Text") = QueryText(IIf(bNew, "", dtrThis.Item("Text").ToString), strNode, strIgnore, strDef, bRemove, bIndices, bDbase)
            End If
            objQed.DoEditDirty(True)
            QcFollowQname(strOld, strName)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/QuerySet error: ", ex)
            Return False
        End Try
    End Function

    ' The text of a query. For CorpusSearch: the option lines (definition file, node, nodes to
    ' ignore too, remove nodes, print indices) above strBody, which loses its own such lines; a
    ' new query gets one that finds every node. For XQuery a new query is the project type's
    ' default query or one that returns every node (or database result).
    Private Function QueryText(ByVal strBody As String, ByVal strNode As String, ByVal strIgnore As String, _
                               ByVal strDef As String, ByVal bRemove As Boolean, ByVal bIndices As Boolean, _
                               ByVal bDbase As Boolean) As String
        Dim strText As String = ""  ' The option lines
        Dim strFile As String       ' Definition file
        Dim arDef() As DataRow      ' The definition

        Try
            If GetProjTypeValue(intProjType, "Engine") = "Xquery" Then
                ' Only XQuery project types have a default query
                If strBody = "" Then strBody = GetProjTypeValue(intProjType, "DefaultQuery")
                If strBody <> "" Then Return strBody
                Return "for $search in " & IIf(bDbase, "//Result", IIf(intProjType = ProjType.negra, "//nt", "//eTree")) & vbCrLf & _
                       "  return ru:back($search)" & vbCrLf
            End If
            If strDef <> "" Then
                ' The file the definition is kept in
                arDef = tdlCrp.Tables("Definition").Select("Name='" & strDef.Replace("'", "''") & "'")
                strFile = IIf(arDef.Length > 0, arDef(0).Item("File").ToString, "")
                strText &= "define: " & IIf(strFile <> "", strFile, strDef & EdExt("Dext")) & vbCrLf
            End If
            strText &= "node: " & strNode & vbCrLf
            If strIgnore <> "" Then strText &= "add_to_ignore: " & strIgnore & vbCrLf
            strText &= "remove_nodes: " & IIf(bRemove, "t", "f") & vbCrLf & "print_indices: " & IIf(bIndices, "t", "f") & vbCrLf
            If strBody = "" Then Return strText & vbCrLf & "query: (" & strNode & " exists)" & vbCrLf
            ' The body keeps all but the option lines given here
            Return strText & Regex.Replace(strBody, "^[ \t]*(define|node|add_to_ignore|remove_nodes|print_indices)[ \t]*:.*(\r?\n|$)", "", _
                                           RegexOptions.Multiline Or RegexOptions.IgnoreCase)
        Catch ex As Exception
            HandleErr("frmMain/QueryText error: ", ex)
            Return ""
        End Try
    End Function

    ' The value of option line strName ("node: IP*") of CorpusSearch query text strText; "" when
    ' the text has no such line
    Private Function QueryOption(ByVal strText As String, ByVal strName As String) As String
        Try
            Return Regex.Match(strText, "^[ \t]*" & strName & "[ \t]*:[ \t]*(.*?)[ \t]*\r?$", _
                               RegexOptions.Multiline Or RegexOptions.IgnoreCase).Groups(1).Value
        Catch ex As Exception
            HandleErr("frmMain/QueryOption error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads query (bQuery) or definition file strFile into its list, where it is selected (a query
    ''' or definition of the same name gets its text).
    ''' </summary>
    Friend Function EdAddFile(ByVal bQuery As Boolean, ByVal strFile As String) As Boolean
        Try
            If bQuery Then
                If Not ReadIntoEditor(objQed, "Query", "QueryId", strFile) Then Return False
                objQed.SelectName(IO.Path.GetFileNameWithoutExtension(strFile))
                QcCombosInStep()
            Else
                If Not ReadIntoDefEditor(strFile) Then Return False
                objDed.SelectName(IO.Path.GetFileNameWithoutExtension(strFile))
            End If
            SetDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/EdAddFile error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a copy of the selected query, named after it with "_copy".
    ''' </summary>
    Friend Function QueryCopy() As Boolean
        Dim dtrOrg As DataRow   ' The query
        Dim dtrNew As DataRow   ' Its copy
        Dim strName As String   ' Name of the copy
        Dim intI As Integer = 1 ' Number of the copy

        Try
            If Not EdReady(objQed) Then Return False
            dtrOrg = EdRow("Query", "QueryId", objQed.SelectedId())
            If dtrOrg Is Nothing Then Return False
            strName = dtrOrg.Item("Name").ToString & "_copy"
            Do While objQed.Exists("Name='" & (strName & IIf(intI > 1, intI, "")).Replace("'", "''") & "'")
                intI += 1
            Loop
            dtrNew = EdNewRow(objQed, "Query", "QueryId", strName & IIf(intI > 1, intI, ""), EdExt("Qext"))
            If dtrNew Is Nothing Then Return False
            For Each strCol As String In New String() {"Goal", "Comment", "Text"}
                dtrNew.Item(strCol) = dtrOrg.Item(strCol)
            Next
            objQed.DoEditDirty(True)
            QcCombosInStep()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/QueryCopy error: ", ex)
            Return False
        End Try
    End Function

    ' Query strOld is now called strNew: the construction lines that use it follow (unless another
    ' query is called strOld too), and the constructor's query choices are made again
    Private Sub QcFollowQname(ByVal strOld As String, ByVal strNew As String)
        Try
            If tdlCrp Is Nothing OrElse strOld = strNew Then Exit Sub
            If strOld <> "" AndAlso tdlCrp.Tables("Query").Select("Name='" & strOld.Replace("'", "''") & "'").Length = 0 Then
                For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("Query='" & strOld.Replace("'", "''") & "'")
                    dtrQC.Item("Query") = strNew
                Next
            End If
            QcCombosInStep()
        Catch ex As Exception
            HandleErr("frmMain/QcFollowQname error: ", ex)
        End Try
    End Sub

    ' ----------------------------------------------------------------------------------------------
    ' Definitions
    ' ----------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Makes an empty definition strName. False when there is no name or the name is taken.
    ''' </summary>
    Friend Function DefNew(ByVal strName As String) As Boolean
        Try
            If EdNewRow(objDed, "Definition", "DefId", Trim(strName), EdExt("Dext")) Is Nothing Then Return False
            objDed.DoEditDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/DefNew error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the definitions of project file strFile whose names this project does not have yet.
    ''' Returns how many were added, or -1 when the file cannot be read.
    ''' </summary>
    Friend Function DefImport(ByVal strFile As String) As Integer
        Dim tdlOther As DataSet = Nothing   ' The other project
        Dim dtrNew As DataRow               ' An imported definition
        Dim intCount As Integer = 0         ' Number imported

        Try
            If Not EdReady(objDed) OrElse Not ReadDataset(strSchemaFile, strFile, tdlOther) Then Return -1
            For Each dtrOther As DataRow In tdlOther.Tables("Definition").Select("", "DefId ASC")
                If objDed.Exists("Name='" & dtrOther.Item("Name").ToString.Replace("'", "''") & "'") Then
                    LogOutput("Definition [" & dtrOther.Item("Name").ToString & "] is in the project already: not imported", False)
                    Continue For
                End If
                dtrNew = EdNewRow(objDed, "Definition", "DefId", dtrOther.Item("Name").ToString, "")
                If dtrNew Is Nothing Then Continue For
                For Each strCol As String In New String() {"File", "Goal", "Comment", "Created", "Changed", "Text"}
                    dtrNew.Item(strCol) = dtrOther.Item(strCol)
                Next
                intCount += 1
            Next
            objDed.DoEditDirty(True)
            Return intCount
        Catch ex As Exception
            HandleErr("frmMain/DefImport error: ", ex)
            Return -1
        End Try
    End Function

    ' ----------------------------------------------------------------------------------------------
    ' Query constructor: the lines are numbered 1, 2, ... in their order (QCid), and a line takes
    ' its input from the source or from the output ("n/out") or complement ("n/cmp") of line n
    ' ----------------------------------------------------------------------------------------------

    ' The choices of the constructor's combos: all queries, and as input the source and the lines
    ' before the selected one; the combos then show that line's input and query
    Private Sub QcCombosInStep()
        Dim dtrQC As DataRow        ' The selected line
        Dim bWasBusy As Boolean     ' State of the editor

        Try
            If objQCed Is Nothing OrElse tdlCrp Is Nothing Then Exit Sub
            dtrQC = EdRow("QC", "QCid", objQCed.SelectedId())
            ' Making the choices again is no change of the line
            bWasBusy = objQCed.Busy
            objQCed.Busy = True
            bCedIsSelecting = True
            Try
                FillQcCombos(objQCed.SelectedId())
                If dtrQC IsNot Nothing Then
                    cboQcInput.SelectedIndex = cboQcInput.FindStringExact(dtrQC.Item("Input").ToString)
                    cboQcQuery.SelectedIndex = cboQcQuery.FindStringExact(dtrQC.Item("Query").ToString)
                End If
            Finally
                objQCed.Busy = bWasBusy
                bCedIsSelecting = False
            End Try
        Catch ex As Exception
            HandleErr("frmMain/QcCombosInStep error: ", ex)
        End Try
    End Sub

    ' Line intId is shown as the selected one, with its features
    Private Sub QcShow(ByVal intId As Integer)
        Try
            objQCed.SelectDgvId(intId)
            objQCed.DoEditDirty(True)
            QcCombosInStep()
            If objDbfEd IsNot Nothing Then objDbfEd.Filter = "QCid=" & objQCed.SelectedId()
        Catch ex As Exception
            HandleErr("frmMain/QcShow error: ", ex)
        End Try
    End Sub

    ' An output name for line intId made from strName, which no other line uses
    Private Function QcOutputName(ByVal intId As Integer, ByVal strName As String) As String
        Try
            If strName = "" Then strName = "QC" & intId
            If tdlCrp.Tables("QC").Select("Output='" & strName.Replace("'", "''") & "' AND QCid<>" & intId).Length > 0 Then
                strName &= "_" & intId
            End If
            Return strName
        Catch ex As Exception
            HandleErr("frmMain/QcOutputName error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds a line to the query constructor: at the end, or (bInsert) before the selected line.
    ''' It runs the query selected in the query list over the source, and its output and result
    ''' tag are named after that query.
    ''' </summary>
    Friend Function QcAdd(ByVal bInsert As Boolean) As Boolean
        Dim dicNew As New Dictionary(Of Integer, Integer)   ' Lines that get a new number
        Dim dtrNew As DataRow                               ' The new line
        Dim strQuery As String = ""                         ' Its query
        Dim intAt As Integer                                ' The line it goes before
        Dim intNew As Integer                               ' Its number
        Dim intI As Integer                                 ' Counter

        Try
            If Not EdReady(objQCed) Then Return False
            intAt = IIf(bInsert, objQCed.SelectedId(), -1)
            If objQed IsNot Nothing Then strQuery = EdValue("Query", "QueryId", objQed.SelectedId(), "Name")
            If Not objQCed.AddNew("Input", "Source", "Query", strQuery, "Cmp", "False", "Mother", "False", "NoExmp", "False") Then Return False
            intNew = objQCed.SelectedId()
            dtrNew = EdRow("QC", "QCid", intNew)
            dtrNew.Item("Result") = strQuery
            dtrNew.Item("Output") = QcOutputName(intNew, strQuery)
            ' An inserted line takes the number of the selected one, which moves down with the rest
            If intAt > 0 AndAlso intAt < intNew Then
                For intI = intAt To intNew - 1
                    dicNew.Add(intI, intI + 1)
                Next intI
                dicNew.Add(intNew, intAt)
                QcRenumber(dicNew)
                intNew = intAt
            End If
            QcShow(intNew)
            SetDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/QcAdd error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The selected line changes places with the line before (intDir -1) or after (1) it. The
    ''' inputs keep pointing at the same lines; an input that now comes from a later line is
    ''' reported (VerifyQC). False at the top or bottom.
    ''' </summary>
    Friend Function QcMove(ByVal intDir As Integer) As Boolean
        Dim dicNew As New Dictionary(Of Integer, Integer)   ' The two lines and their new numbers
        Dim dtrOther() As DataRow                           ' The line before or after
        Dim strMsg As String = ""                           ' What VerifyQC finds
        Dim intId As Integer                                ' The selected line
        Dim intOther As Integer                             ' The other line

        Try
            If Not EdReady(objQCed) Then Return False
            intId = objQCed.SelectedId()
            If intId < 0 Then Return False
            dtrOther = tdlCrp.Tables("QC").Select("QCid" & IIf(intDir < 0, "<", ">") & intId, "QCid " & IIf(intDir < 0, "DESC", "ASC"))
            If dtrOther.Length = 0 Then
                Status("Line " & intId & " is the " & IIf(intDir < 0, "first", "last") & " line already", -1)
                Return False
            End If
            intOther = dtrOther(0).Item("QCid")
            dicNew.Add(intId, intOther)
            dicNew.Add(intOther, intId)
            QcRenumber(dicNew)
            QcShow(intOther)
            SetDirty(True)
            Status(IIf(VerifyQC(strMsg), "Line " & intId & " is now line " & intOther, Split(strMsg, vbCrLf)(0)), -1)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/QcMove error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the selected line; the lines after it move up one number. An input from the line
    ''' removed is emptied (VerifyQC reports it).
    ''' </summary>
    Friend Function QcRemove() As Boolean
        Dim dicNew As New Dictionary(Of Integer, Integer)   ' Lines that get a new number
        Dim strMsg As String = ""                           ' What VerifyQC finds
        Dim intId As Integer                                ' The line

        Try
            If Not EdReady(objQCed) Then Return False
            intId = objQCed.SelectedId()
            If intId < 0 OrElse Not objQCed.Remove() Then Return False
            dicNew.Add(intId, 0)
            For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("QCid>" & intId, "QCid ASC")
                dicNew.Add(dtrQC.Item("QCid"), dtrQC.Item("QCid") - 1)
            Next
            QcRenumber(dicNew)
            QcShow(Math.Min(intId, CInt(Val(tdlCrp.Tables("QC").Compute("MAX(QCid)", "").ToString))))
            SetDirty(True)
            Status(IIf(VerifyQC(strMsg), "Line " & intId & " has been removed", Split(strMsg, vbCrLf)(0)), -1)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/QcRemove error: ", ex)
            Return False
        End Try
    End Function

    ' The lines get new numbers (dicNew: old number to new number, 0 for a line that is gone), and
    ' the inputs follow the lines they name; an input from a line that is gone is emptied
    Private Sub QcRenumber(ByVal dicNew As Dictionary(Of Integer, Integer))
        Dim arInput() As String     ' Line number and "out" or "cmp"

        Try
            ' Through negative numbers, so that no two lines share one on the way
            For Each kvThis As KeyValuePair(Of Integer, Integer) In dicNew
                If kvThis.Value <= 0 Then Continue For
                For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("QCid=" & kvThis.Key)
                    dtrQC.Item("QCid") = -kvThis.Value
                Next
            Next
            For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("QCid<0")
                dtrQC.Item("QCid") = -CInt(dtrQC.Item("QCid"))
            Next
            For Each dtrQC As DataRow In tdlCrp.Tables("QC").Select("")
                arInput = Split(Trim(dtrQC.Item("Input").ToString), "/")
                If arInput.Length = 2 AndAlso IsNumeric(arInput(0)) AndAlso dicNew.ContainsKey(CInt(Val(arInput(0)))) Then
                    dtrQC.Item("Input") = IIf(dicNew(CInt(Val(arInput(0)))) > 0, dicNew(CInt(Val(arInput(0)))) & "/" & arInput(1), "")
                End If
            Next
        Catch ex As Exception
            HandleErr("frmMain/QcRenumber error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a feature at the end of the features of the selected construction line.
    ''' </summary>
    Friend Function DbFeatAdd() As Boolean
        Dim intOrder As Integer     ' Its place

        Try
            If Not EdReady(objDbfEd) OrElse objQCed.SelectedId() < 0 Then Return False
            intOrder = CInt(Val(tdlCrp.Tables("DbFeat").Compute("MAX([Order])", "QCid=" & objQCed.SelectedId()).ToString)) + 1
            If Not objDbfEd.AddNew("QCid", CStr(objQCed.SelectedId()), "Name", "Feature" & intOrder, "Pre", "False", _
                                   "Order", CStr(intOrder)) Then Return False
            objDbfEd.DoEditDirty(True)
            SetDirty(True)
            Return True
        Catch ex As Exception
            HandleErr("frmMain/DbFeatAdd error: ", ex)
            Return False
        End Try
    End Function

    ' ----------------------------------------------------------------------------------------------
    ' Editor commands
    ' ----------------------------------------------------------------------------------------------

    ' The editor the commands work on: the one with the focus, else the one of the tab shown;
    ' Nothing (and the user is told) when neither has a query or definition to edit
    Private Function FocusedEditor() As ScintillaNET.Scintilla
        Dim scThis As ScintillaNET.Scintilla = Nothing  ' The editor

        Try
            If scDefText.Focused Then
                scThis = scDefText
            ElseIf scQtext.Focused Then
                scThis = scQtext
            ElseIf TabControl1.SelectedTab Is tpDefinitions Then
                scThis = scDefText
            ElseIf TabControl1.SelectedTab Is tpQuery Then
                scThis = scQtext
            End If
            If scThis Is Nothing Then
                Status("This works in the query or definition editor", -1)
            ElseIf IIf(scThis Is scQtext, objQed, objDed) Is Nothing OrElse IIf(scThis Is scQtext, objQed, objDed).SelectedId() < 0 Then
                Status("First select or make a " & IIf(scThis Is scQtext, "query", "definition"), -1)
                scThis = Nothing
            End If
            Return scThis
        Catch ex As Exception
            HandleErr("frmMain/FocusedEditor error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Selects the next place of strFind (in any case) after the selection of editor scThis, or
    ''' else the first. False when the text has none.
    ''' </summary>
    Friend Function EditFind(ByVal scThis As ScintillaNET.Scintilla, ByVal strFind As String) As Boolean
        Dim intPos As Integer   ' Place found

        Try
            If strFind = "" Then Return False
            intPos = scThis.Text.IndexOf(strFind, Math.Min(scThis.Selection.Start + scThis.Selection.Length, scThis.TextLength), _
                                         StringComparison.OrdinalIgnoreCase)
            If intPos < 0 Then intPos = scThis.Text.IndexOf(strFind, StringComparison.OrdinalIgnoreCase)
            If intPos < 0 Then Return False
            ' The editor gets the focus, so that the selection shows
            scThis.Focus()
            scThis.Selection.Start = intPos
            scThis.Selection.Length = strFind.Length
            scThis.ScrollToCaret()
            Return True
        Catch ex As Exception
            HandleErr("frmMain/EditFind error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces every place of strFind (in any case) in editor scThis by strRepl, and returns how
    ''' many there were.
    ''' </summary>
    Friend Function EditReplace(ByVal scThis As ScintillaNET.Scintilla, ByVal strFind As String, ByVal strRepl As String) As Integer
        Dim intPos As Integer = 0   ' Place found
        Dim intCount As Integer = 0 ' Number replaced

        Try
            If strFind = "" Then Return 0
            Do
                intPos = scThis.Text.IndexOf(strFind, intPos, StringComparison.OrdinalIgnoreCase)
                If intPos < 0 Then Exit Do
                scThis.Selection.Start = intPos
                scThis.Selection.Length = strFind.Length
                scThis.Selection.Text = strRepl
                intPos += strRepl.Length
                intCount += 1
            Loop
            Return intCount
        Catch ex As Exception
            HandleErr("frmMain/EditReplace error: ", ex)
            Return 0
        End Try
    End Function

    ' The name (variable, function, label) at the caret of editor scThis, or the selected text
    Private Function WordAtCaret(ByVal scThis As ScintillaNET.Scintilla) As String
        Dim strText As String = scThis.Text     ' The text
        Dim intBeg As Integer                   ' Start of the name
        Dim intEnd As Integer                   ' After its end

        Try
            If scThis.Selection.Length > 0 Then Return Trim(scThis.Selection.Text)
            intBeg = Math.Min(scThis.Selection.Start, strText.Length)
            intEnd = intBeg
            Do While intBeg > 0 AndAlso Regex.IsMatch(strText.Substring(intBeg - 1, 1), "[\w$:.\-]")
                intBeg -= 1
            Loop
            Do While intEnd < strText.Length AndAlso Regex.IsMatch(strText.Substring(intEnd, 1), "[\w$:.\-]")
                intEnd += 1
            Loop
            Return strText.Substring(intBeg, intEnd - intBeg).Trim(":"c, "."c, "-"c)
        Catch ex As Exception
            HandleErr("frmMain/WordAtCaret error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Goes to the definition of strName: the declaration of a variable ($name) or function, or a
    ''' CorpusSearch definition line "name: ...". A name that is declared nowhere goes to the
    ''' variable whose value holds it. The place jumped from (in editor scFrom) is kept for Jump back.
    ''' </summary>
    Friend Function JumpToName(ByVal strName As String, ByVal scFrom As ScintillaNET.Scintilla) As Boolean
        Dim arVar() As String = Nothing     ' The declared variables
        Dim strPattern As String            ' What declares the name
        Dim strEsc As String = Regex.Escape(strName)
        Dim strVar As String                ' A variable holding the name

        Try
            If strName = "" OrElse tdlCrp Is Nothing OrElse objDed Is Nothing Then Return False
            If strName.StartsWith("$") Then
                strPattern = "declare\s+variable\s+" & strEsc & "(?![\w.\-])"
            Else
                strPattern = "declare\s+function\s+" & strEsc & "\s*\(|^[ \t]*" & strEsc & "[ \t]*:|declare\s+variable\s+\$" & strEsc & "(?![\w.\-])"
            End If
            ' The variables and their values as the definitions declare them now
            tdlCrp.Tables("Variable").Clear()
            GetDeclVars(arVar)
            For Each dtrDef As DataRow In tdlCrp.Tables("Definition").Select("", "DefId ASC")
                If Not Regex.IsMatch(dtrDef.Item("Text").ToString, strPattern, RegexOptions.Multiline) Then Continue For
                If scFrom IsNot Nothing Then
                    loc_stkJump.Push(IIf(scFrom Is scQtext, "Query|" & objQed.SelectedId(), "Definition|" & objDed.SelectedId()) & _
                                     "|" & scFrom.Selection.Start)
                End If
                JumpGoto("Definition", dtrDef.Item("DefId"), strPattern)
                If strName.StartsWith("$") Then Status(strName & " := " & GetXqVarDef(strName), -1)
                Return True
            Next
            ' A value: the variable that holds it
            strVar = GetXqVarMatch(strName)
            If strVar <> "" AndAlso strVar <> strName Then Return JumpToName(strVar, scFrom)
            Return False
        Catch ex As Exception
            HandleErr("frmMain/JumpToName error: ", ex)
            Return False
        End Try
    End Function

    ' Shows row intId of strTable ("Query" or "Definition") in its editor, with the caret at the
    ' first match of strPattern or at position strPattern (a number)
    Private Sub JumpGoto(ByVal strTable As String, ByVal intId As Integer, ByVal strPattern As String)
        Dim scThis As ScintillaNET.Scintilla = IIf(strTable = "Query", scQtext, scDefText)   ' Its editor
        Dim mtThis As Match     ' The match

        Try
            SetTab(IIf(strTable = "Query", tpQuery, tpDefinitions))
            IIf(strTable = "Query", objQed, objDed).SelectDgvId(intId)
            scThis.Focus()
            If IsNumeric(strPattern) Then
                scThis.Selection.Start = CInt(strPattern)
                scThis.Selection.Length = 0
            Else
                mtThis = Regex.Match(scThis.Text, strPattern, RegexOptions.Multiline)
                If mtThis.Success Then
                    scThis.Selection.Start = mtThis.Index
                    scThis.Selection.Length = mtThis.Length
                End If
            End If
            scThis.ScrollToCaret()
        Catch ex As Exception
            HandleErr("frmMain/JumpGoto error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Goes back to the place of the last jump. False when there is none.
    ''' </summary>
    Friend Function JumpBack() As Boolean
        Dim arPlace() As String     ' Table, id and position

        Try
            If loc_stkJump.Count = 0 Then Return False
            arPlace = Split(loc_stkJump.Pop(), "|")
            JumpGoto(arPlace(0), CInt(arPlace(1)), arPlace(2))
            Return True
        Catch ex As Exception
            HandleErr("frmMain/JumpBack error: ", ex)
            Return False
        End Try
    End Function
End Class
