<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDirHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDirHelp))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tbDirOutput = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDirOutput = New System.Windows.Forms.Button()
        Me.cmdDirQuery = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbDirQuery = New System.Windows.Forms.TextBox()
        Me.cmdDirBase = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbDirBase = New System.Windows.Forms.TextBox()
        Me.cmdDirInput = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbDirInput = New System.Windows.Forms.TextBox()
        Me.cmdSuggest = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 237)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(671, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(19, 17)
        Me.ToolStripStatusLabel1.Text = "..."
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'Timer1
        '
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(584, 211)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(503, 211)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'tbDirOutput
        '
        Me.tbDirOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDirOutput.Location = New System.Drawing.Point(18, 85)
        Me.tbDirOutput.Name = "tbDirOutput"
        Me.tbDirOutput.ReadOnly = True
        Me.tbDirOutput.Size = New System.Drawing.Size(570, 20)
        Me.tbDirOutput.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Output directory:"
        '
        'cmdDirOutput
        '
        Me.cmdDirOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDirOutput.Location = New System.Drawing.Point(594, 85)
        Me.cmdDirOutput.Name = "cmdDirOutput"
        Me.cmdDirOutput.Size = New System.Drawing.Size(59, 20)
        Me.cmdDirOutput.TabIndex = 5
        Me.cmdDirOutput.Text = "..."
        Me.cmdDirOutput.UseVisualStyleBackColor = True
        '
        'cmdDirQuery
        '
        Me.cmdDirQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDirQuery.Location = New System.Drawing.Point(594, 140)
        Me.cmdDirQuery.Name = "cmdDirQuery"
        Me.cmdDirQuery.Size = New System.Drawing.Size(59, 20)
        Me.cmdDirQuery.TabIndex = 8
        Me.cmdDirQuery.Text = "..."
        Me.cmdDirQuery.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Query backup directory:"
        '
        'tbDirQuery
        '
        Me.tbDirQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirQuery.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDirQuery.Location = New System.Drawing.Point(18, 140)
        Me.tbDirQuery.Name = "tbDirQuery"
        Me.tbDirQuery.ReadOnly = True
        Me.tbDirQuery.Size = New System.Drawing.Size(570, 20)
        Me.tbDirQuery.TabIndex = 6
        '
        'cmdDirBase
        '
        Me.cmdDirBase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDirBase.Location = New System.Drawing.Point(594, 29)
        Me.cmdDirBase.Name = "cmdDirBase"
        Me.cmdDirBase.Size = New System.Drawing.Size(59, 20)
        Me.cmdDirBase.TabIndex = 11
        Me.cmdDirBase.Text = "..."
        Me.cmdDirBase.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(226, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Main directory for my corpus research projects:"
        '
        'tbDirBase
        '
        Me.tbDirBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDirBase.Location = New System.Drawing.Point(18, 29)
        Me.tbDirBase.Name = "tbDirBase"
        Me.tbDirBase.ReadOnly = True
        Me.tbDirBase.Size = New System.Drawing.Size(570, 20)
        Me.tbDirBase.TabIndex = 9
        '
        'cmdDirInput
        '
        Me.cmdDirInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDirInput.Location = New System.Drawing.Point(594, 185)
        Me.cmdDirInput.Name = "cmdDirInput"
        Me.cmdDirInput.Size = New System.Drawing.Size(59, 20)
        Me.cmdDirInput.TabIndex = 14
        Me.cmdDirInput.Text = "..."
        Me.cmdDirInput.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Input directory:"
        '
        'tbDirInput
        '
        Me.tbDirInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDirInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDirInput.Location = New System.Drawing.Point(18, 185)
        Me.tbDirInput.Name = "tbDirInput"
        Me.tbDirInput.ReadOnly = True
        Me.tbDirInput.Size = New System.Drawing.Size(570, 20)
        Me.tbDirInput.TabIndex = 12
        '
        'cmdSuggest
        '
        Me.cmdSuggest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSuggest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSuggest.Location = New System.Drawing.Point(18, 211)
        Me.cmdSuggest.Name = "cmdSuggest"
        Me.cmdSuggest.Size = New System.Drawing.Size(242, 23)
        Me.cmdSuggest.TabIndex = 16
        Me.cmdSuggest.Text = "&Suggest and create directories for this project"
        Me.cmdSuggest.UseVisualStyleBackColor = True
        '
        'frmDirHelp
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(671, 259)
        Me.Controls.Add(Me.cmdSuggest)
        Me.Controls.Add(Me.cmdDirInput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbDirOutput)
        Me.Controls.Add(Me.tbDirInput)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDirOutput)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdDirBase)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tbDirQuery)
        Me.Controls.Add(Me.tbDirBase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdDirQuery)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDirHelp"
        Me.Text = "Directory verification aid"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tbDirOutput As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdDirOutput As System.Windows.Forms.Button
    Friend WithEvents cmdDirQuery As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbDirQuery As System.Windows.Forms.TextBox
    Friend WithEvents cmdDirBase As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbDirBase As System.Windows.Forms.TextBox
    Friend WithEvents cmdDirInput As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbDirInput As System.Windows.Forms.TextBox
    Friend WithEvents cmdSuggest As System.Windows.Forms.Button
End Class
