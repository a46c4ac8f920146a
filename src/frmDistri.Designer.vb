<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistri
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDistri))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lboPerDiv = New System.Windows.Forms.ListBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbPDone = New System.Windows.Forms.RadioButton()
        Me.rbPDnone = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbLinear = New System.Windows.Forms.RadioButton()
        Me.rbDistriLog = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbDistriSize = New System.Windows.Forms.TextBox()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 300)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(432, 22)
        Me.StatusStrip1.TabIndex = 3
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
        'lboPerDiv
        '
        Me.lboPerDiv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lboPerDiv.FormattingEnabled = True
        Me.lboPerDiv.Location = New System.Drawing.Point(15, 72)
        Me.lboPerDiv.Name = "lboPerDiv"
        Me.lboPerDiv.Size = New System.Drawing.Size(183, 199)
        Me.lboPerDiv.TabIndex = 4
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(341, 270)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(260, 270)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbPDone)
        Me.GroupBox2.Controls.Add(Me.rbPDnone)
        Me.GroupBox2.Controls.Add(Me.lboPerDiv)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(206, 281)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Period grouping"
        '
        'rbPDone
        '
        Me.rbPDone.AutoSize = True
        Me.rbPDone.Location = New System.Drawing.Point(15, 49)
        Me.rbPDone.Name = "rbPDone"
        Me.rbPDone.Size = New System.Drawing.Size(96, 17)
        Me.rbPDone.TabIndex = 5
        Me.rbPDone.TabStop = True
        Me.rbPDone.Text = "&Period division:"
        Me.rbPDone.UseVisualStyleBackColor = True
        '
        'rbPDnone
        '
        Me.rbPDnone.AutoSize = True
        Me.rbPDnone.Location = New System.Drawing.Point(15, 19)
        Me.rbPDnone.Name = "rbPDnone"
        Me.rbPDnone.Size = New System.Drawing.Size(109, 17)
        Me.rbPDnone.TabIndex = 4
        Me.rbPDnone.TabStop = True
        Me.rbPDnone.Text = "&No period division"
        Me.rbPDnone.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbDistriLog)
        Me.GroupBox1.Controls.Add(Me.rbLinear)
        Me.GroupBox1.Location = New System.Drawing.Point(224, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 75)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Distribution type"
        '
        'rbLinear
        '
        Me.rbLinear.AutoSize = True
        Me.rbLinear.Location = New System.Drawing.Point(6, 19)
        Me.rbLinear.Name = "rbLinear"
        Me.rbLinear.Size = New System.Drawing.Size(54, 17)
        Me.rbLinear.TabIndex = 0
        Me.rbLinear.TabStop = True
        Me.rbLinear.Text = "L&inear"
        Me.rbLinear.UseVisualStyleBackColor = True
        '
        'rbDistriLog
        '
        Me.rbDistriLog.AutoSize = True
        Me.rbDistriLog.Location = New System.Drawing.Point(6, 42)
        Me.rbDistriLog.Name = "rbDistriLog"
        Me.rbDistriLog.Size = New System.Drawing.Size(79, 17)
        Me.rbDistriLog.TabIndex = 1
        Me.rbDistriLog.TabStop = True
        Me.rbDistriLog.Text = "Lo&garithmic"
        Me.rbDistriLog.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(227, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Step or multiplication size"
        '
        'tbDistriSize
        '
        Me.tbDistriSize.Location = New System.Drawing.Point(230, 115)
        Me.tbDistriSize.Name = "tbDistriSize"
        Me.tbDistriSize.Size = New System.Drawing.Size(100, 20)
        Me.tbDistriSize.TabIndex = 11
        Me.tbDistriSize.Text = "2"
        '
        'frmDistri
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(432, 322)
        Me.Controls.Add(Me.tbDistriSize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDistri"
        Me.Text = "Distribution parameters"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lboPerDiv As System.Windows.Forms.ListBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbPDone As System.Windows.Forms.RadioButton
    Friend WithEvents rbPDnone As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDistriLog As System.Windows.Forms.RadioButton
    Friend WithEvents rbLinear As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbDistriSize As System.Windows.Forms.TextBox
End Class
