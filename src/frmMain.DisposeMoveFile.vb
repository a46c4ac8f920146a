' Moves the period file selected in objPFed to another period chosen by the user, after looking up
' its current period in the PeriodFile table. frmPerSelect opens preset to that period, and only
' an OK with a changed period calls PerFileToPeriod. Errors are passed to HandleErr. Dispose frees
' the designer components before the base form.
Imports System.Xml.XPath
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Deployment.Application

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is disposed even if freeing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub PerMoveFile()
        Dim drsPF() As DataRow
        Dim iPer As Integer
        Dim sName As String

        sName = ""

        Dim iSel As Integer = objPFed.SelectedId()
        Try
            ' A negative id means no selection, so nothing happens.
            If iSel >= 0 Then
                drsPF = tdlCrp.Tables("PeriodFile").Select("FileId=" & iSel)

                If drsPF.Length > 0 Then
                    sName = drsPF(0).Item("Name").ToString
                    ' A non-numeric PeriodId makes CInt throw, which reaches HandleErr.
                    iPer = CInt(drsPF(0).Item("PeriodId").ToString)
                    Status("Moving file: " & sName, -1)
                    With frmPerSelect
                        .Period = iPer
                        ' Any result other than OK, including Cancel, leaves the file where it is.
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.Cancel ' stop button was pressed - come out now
                                Exit Sub
                            Case Windows.Forms.DialogResult.OK
                                If .Changed Then
                                    iPer = .Period
                                    PerFileToPeriod(iSel, iPer)
                                End If
                        End Select
                    End With
                End If
            End If

        Catch exErr As Exception
            HandleErr("frmMain/PerMoveFile error: ", exErr)
        End Try
    End Sub
End Class
