Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds strMsg as a new line to the monitor log (tbMonLog), which HandleErr also shows. With
    ''' bStatus the message is also shown on the status strip.
    ''' </summary>
    Public Sub LogOutput(ByVal strMsg As String, ByVal bStatus As Boolean)
        Try
            ' Add the line at the end and keep it in view
            tbMonLog.AppendText(strMsg & vbCrLf)
            tbMonLog.SelectionStart = tbMonLog.TextLength
            tbMonLog.ScrollToCaret()
            If bStatus Then Status(strMsg, -1)
        Catch ex As Exception
            HandleErr("frmMain/LogOutput error: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the current project as changed (bDirty) or saved: the window title ends in " *" while
    ''' there are unsaved changes, and the status strip shows whether the project is locked.
    ''' </summary>
    Public Sub SetDirty(ByVal bSetDirty As Boolean)
        Dim strName As String   ' Name of the project in the title

        Try
            bDirty = bSetDirty
            ' Show the project's file name in the title, with a star when it has changed
            If strCRPfile = "" Then strName = "(new project)" Else strName = IO.Path.GetFileName(strCRPfile)
            Me.Text = "CorpusStudio - " & strName & IIf(bDirty, " *", "")
            ' Show the lock state of the project on the status strip
            tsLock.Text = IIf(bLocked, "Locked", "Unlocked")
        Catch ex As Exception
            HandleErr("frmMain/SetDirty error: ", ex)
        End Try
    End Sub

End Class
