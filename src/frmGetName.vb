Public Class frmGetName
  ' Purpose:   Ask the user for a name. The caller puts the question in Text, and reads the answer
  '            from ElementName when ShowDialog returns OK.

  ''' <summary>
  ''' The name the user typed.
  ''' </summary>
  Public ReadOnly Property ElementName() As String
    Get
      Return tbName.Text
    End Get
  End Property

  ''' <summary>
  ''' Each time the dialog is shown it starts with an empty name.
  ''' </summary>
  Private Sub frmGetName_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    Try
      If Me.Visible Then
        tbName.Text = ""
        tbName.Focus()
      End If
    Catch ex As Exception
      HandleErr("frmGetName/VisibleChanged error: ", ex)
    End Try
  End Sub
End Class
