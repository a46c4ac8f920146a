<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQname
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQname))
        Me.tbName = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.chbRemoveNodes = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbNode = New System.Windows.Forms.TextBox
        Me.tbIgnore = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chbPrintIndices = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboDef = New System.Windows.Forms.ComboBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.bsDefinition = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chbDbase = New System.Windows.Forms.CheckBox
        CType(Me.bsDefinition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(53, 6)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(263, 20)
        Me.tbName.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(151, 159)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(241, 159)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name:"
        '
        'chbRemoveNodes
        '
        Me.chbRemoveNodes.AutoSize = True
        Me.chbRemoveNodes.Location = New System.Drawing.Point(12, 112)
        Me.chbRemoveNodes.Name = "chbRemoveNodes"
        Me.chbRemoveNodes.Size = New System.Drawing.Size(98, 17)
        Me.chbRemoveNodes.TabIndex = 4
        Me.chbRemoveNodes.Text = "&Remove nodes"
        Me.chbRemoveNodes.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Node:"
        '
        'tbNode
        '
        Me.tbNode.Location = New System.Drawing.Point(53, 33)
        Me.tbNode.Name = "tbNode"
        Me.tbNode.Size = New System.Drawing.Size(100, 20)
        Me.tbNode.TabIndex = 10
        '
        'tbIgnore
        '
        Me.tbIgnore.Location = New System.Drawing.Point(87, 59)
        Me.tbIgnore.Name = "tbIgnore"
        Me.tbIgnore.Size = New System.Drawing.Size(228, 20)
        Me.tbIgnore.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Add to ignore:"
        '
        'chbPrintIndices
        '
        Me.chbPrintIndices.AutoSize = True
        Me.chbPrintIndices.Location = New System.Drawing.Point(116, 112)
        Me.chbPrintIndices.Name = "chbPrintIndices"
        Me.chbPrintIndices.Size = New System.Drawing.Size(83, 17)
        Me.chbPrintIndices.TabIndex = 13
        Me.chbPrintIndices.Text = "Print &indices"
        Me.chbPrintIndices.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Definitions:"
        '
        'cboDef
        '
        Me.cboDef.FormattingEnabled = True
        Me.cboDef.Location = New System.Drawing.Point(87, 85)
        Me.cboDef.Name = "cboDef"
        Me.cboDef.Size = New System.Drawing.Size(229, 21)
        Me.cboDef.TabIndex = 15
        '
        'chbDbase
        '
        Me.chbDbase.AutoSize = True
        Me.chbDbase.Location = New System.Drawing.Point(12, 135)
        Me.chbDbase.Name = "chbDbase"
        Me.chbDbase.Size = New System.Drawing.Size(174, 17)
        Me.chbDbase.TabIndex = 16
        Me.chbDbase.Text = "The query involves a &Database"
        Me.chbDbase.UseVisualStyleBackColor = True
        '
        'frmQname
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(328, 192)
        Me.Controls.Add(Me.chbDbase)
        Me.Controls.Add(Me.cboDef)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chbPrintIndices)
        Me.Controls.Add(Me.tbIgnore)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbNode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chbRemoveNodes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tbName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQname"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Provide information about your query..."
        CType(Me.bsDefinition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbRemoveNodes As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbNode As System.Windows.Forms.TextBox
    Friend WithEvents tbIgnore As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chbPrintIndices As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDef As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents bsDefinition As System.Windows.Forms.BindingSource
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chbDbase As System.Windows.Forms.CheckBox
End Class
