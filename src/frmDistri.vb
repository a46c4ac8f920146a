Public Class frmDistri
  ' Dialog that gathers the parameters for a distribution
  ' May 4, 2013
  ' Jan 18, 2014
  ' ============= VARIABLES that can be used globally in this module

  ' special variables to keep track of this module
  Dim loc_intQid As Integer = -1
  Dim loc_bPdNone As Boolean = False
  Dim loc_strDtype As String = "lin"
  Dim loc_intDstep As Integer = 2
  Dim loc_strPerDiv As String = ""

  ' =============================================================================== PUBLIC parameters
  Public ReadOnly Property PerDiv() As String
    Get
      ' When "no period division" is chosen, the list selection is ignored and callers get an
      ' empty string.
      PerDiv = IIf(loc_bPdNone, "", loc_strPerDiv)
    End Get
  End Property

  Public ReadOnly Property Dstep() As Integer
    Get
      Return loc_intDstep
    End Get
  End Property

  Public ReadOnly Property Dtype() As String
    Get
      Return loc_strDtype
    End Get
  End Property


  ' ================================================================================ PUBLIC functions
  Public Sub Init(ByRef arPerDiv() As String)
    Dim i As Integer

    Try

      ' Initialisations
      lboPerDiv.Items.Clear()
      For i = 0 To arPerDiv.Length - 1
        lboPerDiv.Items.Add(arPerDiv(i))
      Next i
      ' Set the selection in the div listbox to the first one (if any)
      With lboPerDiv
        .SelectedIndex = 0
      End With
      ' Needs at least one entry; with an empty array, setting SelectedIndex throws, so the radio,
      ' type and step defaults below are never set.
      loc_strPerDiv = arPerDiv(0)
      loc_intQid = 0

      ' Indicate that a period division is used by default
      rbPDone.Checked = True

      ' Indicate the default distribution type
      rbLinear.Checked = True

      ' Provide default distribution step
      tbDistriSize.Text = 2


    Catch ex As Exception
      HandleErr("frmDistri/Init error: ", ex)
      Exit Sub
    End Try
  End Sub

  ' ================================================================================= INTERFACE CONTROL
  Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
    Try
      ' Indicate that we want to go ahead
      Me.DialogResult = Windows.Forms.DialogResult.OK
      ' Close this dialog
      Me.Close()

    Catch ex As Exception
      HandleErr("frmDistri/cmdOk error: ", ex)
      Exit Sub
    End Try
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    ' Make sure we do not get activated
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub frmDistri_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Be safe: this form always remains on top of the main form, so 'let it hang above the main form
    Me.Owner = frmMain
    ' The timer defers the status setup until after Load has returned.
    Timer1.Enabled = True
  End Sub

  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    ' use the timer to initialise status
    Try
      ' Disable the timer
      Timer1.Enabled = False
      ' Initialisations
      loc_bPdNone = False
      rbPDnone.Checked = False
      ' Load runs before the form is shown, so this waits for it to become visible before writing
      ' the status.
      While Me.Visible = False
        System.Windows.Forms.Application.DoEvents()
      End While
      Status("Ok", -1)

    Catch ex As Exception
      HandleErr("frmDistri/Timer1 error: ", ex)
      Exit Sub
    End Try
  End Sub

  Private Sub lboPerDiv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboPerDiv.SelectedIndexChanged
    Try
      With lboPerDiv
        ' Skips the -1 index reported when nothing is selected.
        If .SelectedIndex >= 0 Then
          ' Set the STATIC div period value
          loc_strPerDiv = .SelectedItem
          Status("Ok", -1)
        End If
      End With
    Catch ex As Exception
      HandleErr("frmDistri/lboPerDiv error: ", ex)
      Exit Sub
    End Try
  End Sub

  Private Sub rbPDnone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPDnone.CheckedChanged
    DoPerDiv()
  End Sub
  ''' <summary>
  ''' Toggling fires both radio handlers; DoPerDiv reads the current state, so running it twice
  ''' gives the same result.
  ''' </summary>
  Private Sub rbPDone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPDone.CheckedChanged
    DoPerDiv()
  End Sub
  Private Sub DoPerDiv()
    ' Check if we NEED a PERIOD DIVISION
    Try
      ' Determine the state of affairs
      loc_bPdNone = rbPDnone.Checked
      lboPerDiv.Enabled = Not (loc_bPdNone)
      Status("Ok", -1)
    Catch ex As Exception
      HandleErr("frmDistri/DoPerDiv error: ", ex)
      Exit Sub
    End Try
  End Sub

  Private Sub rbLinear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLinear.CheckedChanged
    DoDistriType()
  End Sub

  Private Sub rbDistriLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDistriLog.CheckedChanged
    DoDistriType()
  End Sub

  Private Sub DoDistriType()
    ' Set the new distribution type in the public property
    Try
      ' Dtype is only ever "lin" or "log".
      loc_strDtype = IIf(rbLinear.Checked = True, "lin", "log")
      Status("Ok", -1)
    Catch ex As Exception
      HandleErr("frmDistri/DoDistriType error: ", ex)
      Exit Sub
    End Try
  End Sub

  Private Sub tbDistriSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDistriSize.TextChanged
    ' Check whether a numerical size has been given
    Dim strMsg As String
    Try
      If IsNumeric(tbDistriSize.Text) Then
        ' The text is converted to Integer with rounding, so "2.7" gives 3; empty or non-numeric
        ' text keeps the previous step.
        loc_intDstep = tbDistriSize.Text
        Status("Ok", -1)
      ElseIf tbDistriSize.Text = "" Then
        Status("...", -1)
      Else
        strMsg = "Give a numerical size: [" & tbDistriSize.Text & "]"
        Status(strMsg, -1)
      End If
    Catch ex As Exception
      HandleErr("frmDistri/tbDistriSize error: ", ex)
    End Try
  End Sub

End Class
