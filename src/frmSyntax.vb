Public Class frmSyntax

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' Overrides the designer's Cancel result on this button, so the caller sees OK.
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Defers setup to Timer1 so DoInit runs after Load returns, once the form can become visible.
  ''' </summary>
  Private Sub frmSyntax_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Prepare initialization of this form
    Timer1.Enabled = True
  End Sub

  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    ' Do not fire again
    Timer1.Enabled = False
    DoInit()
  End Sub
  Private Sub DoInit()
    Try
      ' Wait until this form is visible
      While Not Me.Visible
        ' Pumps messages so the form can finish showing; without this the loop would block the UI
        ' thread forever.
        Application.DoEvents()
      End While

      ' Start with a ready state
      Status("Ready", -1)

    Catch ex As Exception
      ' Warn user
      HandleErr("frmSyntax/DoInit error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Grid selection changes before the form is visible never move the editor.
  ''' </summary>
  Private Sub dgvSyntErr_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvSyntErr.SelectionChanged
    ' Get the current errror
    Dim iErrId As Integer = -1
    Try
      ' Validate
      If (Me.Visible AndAlso objXqErrEd IsNot Nothing) Then
        ' Check if there is an XQUERY error dataset when there is a syntax error
        If (tdlQerr Is Nothing) Then Exit Sub
        ' Find out which error is selected
        iErrId = objXqErrEd.SelectedId()
        ' CAll the Xquery editor so that there is a popup should an error-line be selected
        XqErrGoto(iErrId)
      End If

    Catch ex As Exception
      ' Alert user
      HandleErr("frmSyntax/dgvSyntErr error: ", ex)
    End Try
  End Sub

End Class
