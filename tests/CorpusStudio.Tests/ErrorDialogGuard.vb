Imports System.Windows.Forms

' While a test runs, closes the program's error dialog (frmError, shown modally by HandleErr)
' instead of letting it wait for a user, and makes the test fail with the error text.
Public Class ErrorDialogGuard
  Implements IDisposable

  Private ReadOnly tmrCheck As New Timer With {.Interval = 200}
  Private ReadOnly lstErr As New List(Of String)

  Public Sub New()
    AddHandler tmrCheck.Tick, AddressOf CloseErrorDialog
    tmrCheck.Start()
  End Sub

  Private Sub CloseErrorDialog(sender As Object, e As EventArgs)
    For Each frmThis As Form In Application.OpenForms.Cast(Of Form)().ToArray()
      Dim frmErr As CorpusStudio.frmError = TryCast(frmThis, CorpusStudio.frmError)
      If frmErr IsNot Nothing AndAlso frmErr.Visible Then
        lstErr.Add(frmErr.ErrText)
        frmErr.DialogResult = DialogResult.Ignore
      End If
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    tmrCheck.Stop()
    tmrCheck.Dispose()
    Assert.True(lstErr.Count = 0, "HandleErr was called: " & String.Join(vbLf, lstErr))
  End Sub
End Class
