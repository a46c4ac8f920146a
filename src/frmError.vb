Public Class frmError
  ' Purpose:   The dialog of HandleErr: it shows the error text, and its buttons return Abort (end
  '            the program), OK (save the project and go on), Cancel (interrupt the running job)
  '            or Ignore (go on).

  ''' <summary>
  ''' The text of the error that the dialog shows.
  ''' </summary>
  Public Property ErrText() As String
    Get
      Return tbErrText.Text
    End Get
    Set(ByVal value As String)
      ' The text box needs Windows line ends to break the lines
      tbErrText.Text = Replace(Replace(value, vbCrLf, vbLf), vbLf, vbCrLf)
      tbErrText.SelectionStart = 0
    End Set
  End Property
End Class
