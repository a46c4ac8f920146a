''' <summary>
''' A dialog form that lets the user pick one entry from each of two list boxes, or choose "all" for
''' the first and "none" for the second, and exposes the result through read-only properties. The
''' caller fills the lists with Init before showing the form, and reads the properties after OK or
''' Cancel sets DialogResult. On load a one-shot timer resets both modes to single selection. The
''' list and radio-button handlers keep the four private fields in step with the controls.
''' </summary>
Public Class frmLex
#Region "Declarations"
    ''' <summary>
    ''' A 1-based position in lboQCline; it stays -1 until Init or a selection sets it.
    ''' </summary>
    Private loc_intQid As Integer = -1
    Private loc_bQcAll As Boolean = False
    Private loc_bPdNone As Boolean = False
    Private loc_strPerDiv As String = ""
#End Region

#Region "Properties"
    Public ReadOnly Property QCline() As Integer
        Get
            ' Returns -1 in "all" mode, otherwise the 1-based line, e.g. the third list item gives
            ' 3. IIf evaluates both branches, but both are plain field reads.
            QCline = IIf(loc_bQcAll, -1, loc_intQid)
        End Get
    End Property
    Public ReadOnly Property PerDiv() As String
        Get
            ' Returns an empty string in "none" mode, otherwise the selected text.
            PerDiv = IIf(loc_bPdNone, "", loc_strPerDiv)
        End Get
    End Property
    Public ReadOnly Property QCall() As Boolean
        Get
            QCall = loc_bQcAll
        End Get
    End Property
#End Region

#Region "Public listbox init cal"
    Public Sub Init(ByRef arQid() As String, ByRef arPerDiv() As String)
        ' If either array is empty, setting SelectedIndex or reading arPerDiv(0) throws. The
        ' exception goes to HandleErr, and the later steps are skipped.
        Try
            lboPerDiv.Items.Clear()
            lboQCline.Items.Clear()
            Dim intI As Integer
            With lboPerDiv
                For intI = 0 To arPerDiv.Length - 1
                    .Items.Add(arPerDiv(intI))
                Next intI
                ' Setting SelectedIndex also raises lboPerDiv_SelectedIndexChanged, which stores
                ' the same first item.
                .SelectedIndex = 0
            End With
            With lboQCline
                For intI = 0 To arQid.Length - 1
                    .Items.Add(arQid(intI))
                Next intI
                .SelectedIndex = 0
            End With
            loc_strPerDiv = arPerDiv(0)
            ' SelectedIndex is 0 here, so this stores 1.
            loc_intQid = lboQCline.SelectedIndex + 1
            rbPDone.Checked = True
            rbQcOne.Checked = True
        Catch ex As Exception
            HandleErr("frmLex/Init error: ", ex)
        End Try
    End Sub
#End Region

#Region "cmdOk/Cancel clk"
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "Form load/timer1"
    Private Sub frmLex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Owner = frmMain
        ' Defers the reset to Timer1_Tick.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Disabling the timer first makes the tick run only once per load.
            Timer1.Enabled = False
            loc_bQcAll = False
            loc_bPdNone = False
            rbQcOne.Checked = True
            ' Only clears "none"; rbPDone is not set here.
            rbPDnone.Checked = False
            ' Pumps messages until the form is shown, so the following Status call comes after it
            ' appears.
            While Me.Visible = False
                Application.DoEvents()
            End While
            Status("Ok", -1)
        Catch ex As Exception
            HandleErr("frmLex/Timer1 error: ", ex)
        End Try
    End Sub
#End Region

#Region "lboPerDiv/lboQCline/rbQcAll/rbPDnone checked changed"
    Private Sub lboPerDiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lboPerDiv.SelectedIndexChanged
        Try
            If lboPerDiv.SelectedIndex >= 0 Then
                loc_strPerDiv = lboPerDiv.SelectedItem
                Status("Ok", -1)
            End If
        Catch ex As Exception
            HandleErr("frmLex/lboPerDiv error: ", ex)
        End Try
    End Sub

    Private Sub lboQCline_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lboQCline.SelectedIndexChanged
        Try
            If lboQCline.SelectedIndex >= 0 Then
                loc_intQid = lboQCline.SelectedIndex + 1
                ' Picking a line switches back to single-line mode.
                rbQcOne.Checked = True
                Status("Ok", -1)
            End If
        Catch ex As Exception
            HandleErr("frmLex/lboQCline error: ", ex)
        End Try
    End Sub

    Private Sub rbQcAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbQcAll.CheckedChanged
        Try
            ' Runs on both checking and unchecking, so the flag and the list's Enabled state
            ' follow the button either way.
            loc_bQcAll = rbQcAll.Checked
            lboQCline.Enabled = Not loc_bQcAll
            Status("Ok", -1)
        Catch ex As Exception
            HandleErr("frmLex/rbQcAll error: ", ex)
        End Try
    End Sub

    Private Sub rbPDnone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPDnone.CheckedChanged
        Try
            loc_bPdNone = rbPDnone.Checked
            lboPerDiv.Enabled = Not loc_bPdNone
            Status("Ok", -1)
        Catch ex As Exception
            HandleErr("frmLex/rbPDnone error: ", ex)
        End Try
    End Sub
#End Region
End Class
