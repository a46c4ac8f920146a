<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmError
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.tbErrText = New System.Windows.Forms.TextBox()
    Me.cmdAbort = New System.Windows.Forms.Button()
    Me.cmdOk = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdIgnore = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(9, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(380, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "An error occurred. Abort the program, save the project and go on, interrupt the job, or ignore the error."
    '
    'tbErrText
    '
    Me.tbErrText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbErrText.BackColor = System.Drawing.Color.White
    Me.tbErrText.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbErrText.Location = New System.Drawing.Point(12, 28)
    Me.tbErrText.Multiline = True
    Me.tbErrText.Name = "tbErrText"
    Me.tbErrText.ReadOnly = True
    Me.tbErrText.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.tbErrText.Size = New System.Drawing.Size(600, 250)
    Me.tbErrText.TabIndex = 1
    Me.tbErrText.WordWrap = False
    '
    'cmdAbort
    '
    Me.cmdAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
    Me.cmdAbort.Location = New System.Drawing.Point(228, 288)
    Me.cmdAbort.Name = "cmdAbort"
    Me.cmdAbort.Size = New System.Drawing.Size(90, 23)
    Me.cmdAbort.TabIndex = 2
    Me.cmdAbort.Text = "&Abort"
    '
    'cmdOk
    '
    Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOk.Location = New System.Drawing.Point(324, 288)
    Me.cmdOk.Name = "cmdOk"
    Me.cmdOk.Size = New System.Drawing.Size(90, 23)
    Me.cmdOk.TabIndex = 3
    Me.cmdOk.Text = "&Save project"
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(420, 288)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(90, 23)
    Me.cmdCancel.TabIndex = 4
    Me.cmdCancel.Text = "&Interrupt"
    '
    'cmdIgnore
    '
    Me.cmdIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdIgnore.DialogResult = System.Windows.Forms.DialogResult.Ignore
    Me.cmdIgnore.Location = New System.Drawing.Point(516, 288)
    Me.cmdIgnore.Name = "cmdIgnore"
    Me.cmdIgnore.Size = New System.Drawing.Size(90, 23)
    Me.cmdIgnore.TabIndex = 5
    Me.cmdIgnore.Text = "I&gnore"
    '
    'frmError
    '
    Me.AcceptButton = Me.cmdIgnore
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(624, 321)
    Me.Controls.Add(Me.cmdIgnore)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOk)
    Me.Controls.Add(Me.cmdAbort)
    Me.Controls.Add(Me.tbErrText)
    Me.Controls.Add(Me.Label1)
    Me.MinimizeBox = False
    Me.Name = "frmError"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "CorpusStudio error"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents tbErrText As System.Windows.Forms.TextBox
  Friend WithEvents cmdAbort As System.Windows.Forms.Button
  Friend WithEvents cmdOk As System.Windows.Forms.Button
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdIgnore As System.Windows.Forms.Button

End Class
