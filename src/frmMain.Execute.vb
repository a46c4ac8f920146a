Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tools > Execute: runs the construction lines of the project over its source files, with the
    ''' query engine of the project type. The monitor tab follows the run; the results page is shown
    ''' at the end, or the list of syntax errors when queries do not compile.
    ''' </summary>
    Private Sub mnuToolsExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsExecute.Click
        Try
            ' The run starts once the menu is closed, so that the menus (Tools > Interrupt) work
            ' while it goes on
            If tdlCrp Is Nothing Then Exit Sub
            mnuToolsExecute.Enabled = False
            BeginInvoke(New MethodInvoker(AddressOf RunQueries))
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsExecute error: ", ex)
        End Try
    End Sub

    ' Runs the queries of the project (Tools > Execute)
    Private Sub RunQueries()
        Dim bErrors As Boolean = False  ' A query or its input was at fault
        Dim strResult As String         ' The results page

        Try
            ' With the setting ClearLog each run starts with an empty log
            If GetSettingValue("ClearLog") = "True" Then tbMonLog.Clear()
            ' What the General and Files tabs show is what the run uses
            SaveCrpInfo()
            SetTab(tpOutMon)
            LogOutput("Executing the queries of project " & tbName.Text, False)
            If ExecuteQueries(bErrors, True) Then
                strResult = strOutputDir & "\" & GetTableSetting(tdlCrp, "Name", "") & "-results.html"
                LogOutput("Ready; the results are in " & strResult, True)
                If GetSettingValue("SwitchOutput") = "True" Then
                    wbResults.Navigate("file://" & strResult)
                    SetTab(tpResults)
                End If
            ElseIf bInterrupt AndAlso Not bErrors Then
                LogOutput("The execution was interrupted", True)
            Else
                LogOutput("The queries could not be executed", True)
                XqErrShow()
            End If
            mnuToolsExecute.Enabled = True
        Catch ex As Exception
            mnuToolsExecute.Enabled = True
            HandleErr("frmMain/RunQueries error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Interrupt: the running execution stops at its next check.
    ''' </summary>
    Private Sub mnuToolsInterrupt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsInterrupt.Click
        Try
            bInterrupt = True
            LogOutput("Interrupted by the user", True)
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsInterrupt error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Input files: the input files of the project are chosen on the Files tab (its Select
    ''' button).
    ''' </summary>
    Private Sub mnuToolsInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsInput.Click
        Try
            If tdlCrp Is Nothing Then Exit Sub
            SetTab(tpFiles)
            cmdSourceSelect.PerformClick()
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsInput error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Pre-core: what comes before the core of a run, without running queries: the periods
    ''' and files of the input, each file with its main and subordinate clauses and its words
    ''' (counted when unknown), in the log and the overview of the monitor tab.
    ''' </summary>
    Private Sub mnuToolsPreCore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsPreCore.Click
        Dim strHeader As String = ""    ' Head of a results page (not used)

        Try
            If tdlCrp Is Nothing Then Exit Sub
            SaveCrpInfo()
            ReadRunSettings()
            bInterrupt = False
            SetTab(tpOutMon)
            If Not InitOviewOutHeader(strHeader, False, Nothing) Then Exit Sub
            For Each dtrPer As DataRow In tdlResult.Tables("Period").Select("", strFromUntilPeriod)
                LogOutput("Period: " & dtrPer.Item("Name").ToString, False)
                For Each dtrFile As DataRow In tdlResult.Tables("PeriodFile").Select("PeriodId=" & dtrPer.Item("PeriodId").ToString, "Name ASC")
                    LogOutput("  " & dtrFile.Item("Name").ToString & ": IP-MAT " & dtrFile.Item("IPmat").ToString & _
                              ", IP-SUB " & dtrFile.Item("IPsub").ToString & ", words " & dtrFile.Item("Words").ToString, False)
                Next
            Next
            Status("Ready", -1)
        Catch ex As Exception
            HandleErr("frmMain/mnuToolsPreCore error: ", ex)
        End Try
    End Sub
End Class
