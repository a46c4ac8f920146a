<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjType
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
        Me.components = New System.ComponentModel.Container()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboPerFile = New System.Windows.Forms.ComboBox()
        Me.cmdPerFile = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboDefMfile = New System.Windows.Forms.ComboBox()
        Me.cmdDefMfile = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.clbDefFiles = New System.Windows.Forms.CheckedListBox()
        Me.cmdDefAdd = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Location = New System.Drawing.Point(9, 9)
        Me.lblIntro.Size = New System.Drawing.Size(446, 30)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Choose the language of the new project, and the period file and definition files that go with it. Ignore makes the project without them."
        Me.lblIntro.Name = "lblIntro"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 49)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&Language:"
        Me.Label1.Name = "Label1"
        '
        'cboLanguage
        '
        Me.cboLanguage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Location = New System.Drawing.Point(130, 46)
        Me.cboLanguage.Size = New System.Drawing.Size(325, 21)
        Me.cboLanguage.TabIndex = 2
        Me.cboLanguage.Name = "cboLanguage"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 76)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "&Period file:"
        Me.Label2.Name = "Label2"
        '
        'cboPerFile
        '
        Me.cboPerFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPerFile.FormattingEnabled = True
        Me.cboPerFile.Location = New System.Drawing.Point(130, 73)
        Me.cboPerFile.Size = New System.Drawing.Size(290, 21)
        Me.cboPerFile.TabIndex = 4
        Me.cboPerFile.Name = "cboPerFile"
        '
        'cmdPerFile
        '
        Me.cmdPerFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerFile.Location = New System.Drawing.Point(426, 72)
        Me.cmdPerFile.Size = New System.Drawing.Size(29, 23)
        Me.cmdPerFile.TabIndex = 5
        Me.cmdPerFile.Text = "..."
        Me.cmdPerFile.UseVisualStyleBackColor = True
        Me.cmdPerFile.Name = "cmdPerFile"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 103)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "&Main definition file:"
        Me.Label3.Name = "Label3"
        '
        'cboDefMfile
        '
        Me.cboDefMfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDefMfile.FormattingEnabled = True
        Me.cboDefMfile.Location = New System.Drawing.Point(130, 100)
        Me.cboDefMfile.Size = New System.Drawing.Size(290, 21)
        Me.cboDefMfile.TabIndex = 7
        Me.cboDefMfile.Name = "cboDefMfile"
        '
        'cmdDefMfile
        '
        Me.cmdDefMfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDefMfile.Location = New System.Drawing.Point(426, 99)
        Me.cmdDefMfile.Size = New System.Drawing.Size(29, 23)
        Me.cmdDefMfile.TabIndex = 8
        Me.cmdDefMfile.Text = "..."
        Me.cmdDefMfile.UseVisualStyleBackColor = True
        Me.cmdDefMfile.Name = "cmdDefMfile"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 130)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "&Other definition files:"
        Me.Label4.Name = "Label4"
        '
        'clbDefFiles
        '
        Me.clbDefFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbDefFiles.CheckOnClick = True
        Me.clbDefFiles.FormattingEnabled = True
        Me.clbDefFiles.IntegralHeight = False
        Me.clbDefFiles.Location = New System.Drawing.Point(130, 127)
        Me.clbDefFiles.Size = New System.Drawing.Size(290, 110)
        Me.clbDefFiles.TabIndex = 10
        Me.clbDefFiles.Name = "clbDefFiles"
        '
        'cmdDefAdd
        '
        Me.cmdDefAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDefAdd.Location = New System.Drawing.Point(426, 126)
        Me.cmdDefAdd.Size = New System.Drawing.Size(29, 23)
        Me.cmdDefAdd.TabIndex = 11
        Me.cmdDefAdd.Text = "+"
        Me.cmdDefAdd.UseVisualStyleBackColor = True
        Me.cmdDefAdd.Name = "cmdDefAdd"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(218, 250)
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdIgnore
        '
        Me.cmdIgnore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIgnore.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdIgnore.Location = New System.Drawing.Point(299, 250)
        Me.cmdIgnore.Size = New System.Drawing.Size(75, 23)
        Me.cmdIgnore.TabIndex = 13
        Me.cmdIgnore.Text = "&Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = True
        Me.cmdIgnore.Name = "cmdIgnore"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(380, 250)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmProjType
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(467, 285)
        Me.Controls.Add(Me.lblIntro)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboPerFile)
        Me.Controls.Add(Me.cmdPerFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboDefMfile)
        Me.Controls.Add(Me.cmdDefMfile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.clbDefFiles)
        Me.Controls.Add(Me.cmdDefAdd)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdIgnore)
        Me.Controls.Add(Me.cmdCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 280)
        Me.Name = "frmProjType"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New project"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboPerFile As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPerFile As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDefMfile As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDefMfile As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents clbDefFiles As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdDefAdd As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdIgnore As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
