<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chbGenActionInet = New System.Windows.Forms.CheckBox()
        Me.chbGenSyntaxColoring = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chbUpdStartup = New System.Windows.Forms.CheckBox()
        Me.grpPeriodOrder = New System.Windows.Forms.GroupBox()
        Me.rbUntil = New System.Windows.Forms.RadioButton()
        Me.rbFrom = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.tbGenNormSize = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbMaxExamples = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbDriveChange = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chbSyncExit = New System.Windows.Forms.CheckBox()
        Me.chbSyncEntry = New System.Windows.Forms.CheckBox()
        Me.chbClearLog = New System.Windows.Forms.CheckBox()
        Me.chbShowCmd = New System.Windows.Forms.CheckBox()
        Me.chbSwitchOutput = New System.Windows.Forms.CheckBox()
        Me.chbKeepGarbage = New System.Windows.Forms.CheckBox()
        Me.cmdWorkDir = New System.Windows.Forms.Button()
        Me.tbWorkDir = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpProjEditor = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvProjEdit = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdDefaultPerFile = New System.Windows.Forms.Button()
        Me.tbDefaultPerFile = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdDefaultDefFile = New System.Windows.Forms.Button()
        Me.tbDefaultDefFile = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tbDefQuery = New System.Windows.Forms.RichTextBox()
        Me.cmdExeDir = New System.Windows.Forms.Button()
        Me.tbExeDir = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbInput = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbComEnd = New System.Windows.Forms.TextBox()
        Me.tbComSt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbDext = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbSrcExt = New System.Windows.Forms.TextBox()
        Me.tbQext = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboEngine = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpLang = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.dgvLang = New System.Windows.Forms.DataGridView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.tpLngPer = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.dgvLngPer = New System.Windows.Forms.DataGridView()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tbLngPerDescr = New System.Windows.Forms.RichTextBox()
        Me.tbLngPerName = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.tpLngDef = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.dgvLngDef = New System.Windows.Forms.DataGridView()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tbLngDefDescr = New System.Windows.Forms.RichTextBox()
        Me.tbLngDefName = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tbLngDescr = New System.Windows.Forms.RichTextBox()
        Me.tbLngType = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbLngEthno = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbLngName = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdSetOpen = New System.Windows.Forms.Button()
        Me.tbSettingsFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bsProjType = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsProjEdit = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdSetSaveAs = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grpPeriodOrder.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tpProjEditor.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvProjEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpLang.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvLang, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.tpLngPer.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dgvLngPer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLngDef.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.dgvLngDef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProjType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsProjEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 444)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(966, 22)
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
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbGeneral)
        Me.TabControl1.Controls.Add(Me.tpProjEditor)
        Me.TabControl1.Controls.Add(Me.tpLang)
        Me.TabControl1.Location = New System.Drawing.Point(0, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(966, 370)
        Me.TabControl1.TabIndex = 1
        '
        'tbGeneral
        '
        Me.tbGeneral.Controls.Add(Me.GroupBox6)
        Me.tbGeneral.Controls.Add(Me.GroupBox5)
        Me.tbGeneral.Controls.Add(Me.grpPeriodOrder)
        Me.tbGeneral.Controls.Add(Me.GroupBox3)
        Me.tbGeneral.Controls.Add(Me.cmdWorkDir)
        Me.tbGeneral.Controls.Add(Me.tbWorkDir)
        Me.tbGeneral.Controls.Add(Me.Label1)
        Me.tbGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGeneral.Size = New System.Drawing.Size(958, 344)
        Me.tbGeneral.TabIndex = 0
        Me.tbGeneral.Text = "General"
        Me.tbGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chbGenActionInet)
        Me.GroupBox6.Controls.Add(Me.chbGenSyntaxColoring)
        Me.GroupBox6.Location = New System.Drawing.Point(346, 169)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(251, 123)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Other settings"
        '
        'chbGenActionInet
        '
        Me.chbGenActionInet.AutoSize = True
        Me.chbGenActionInet.Location = New System.Drawing.Point(6, 42)
        Me.chbGenActionInet.Name = "chbGenActionInet"
        Me.chbGenActionInet.Size = New System.Drawing.Size(97, 17)
        Me.chbGenActionInet.TabIndex = 1
        Me.chbGenActionInet.Text = "Active &Logging"
        Me.chbGenActionInet.UseVisualStyleBackColor = True
        '
        'chbGenSyntaxColoring
        '
        Me.chbGenSyntaxColoring.AutoSize = True
        Me.chbGenSyntaxColoring.Location = New System.Drawing.Point(6, 19)
        Me.chbGenSyntaxColoring.Name = "chbGenSyntaxColoring"
        Me.chbGenSyntaxColoring.Size = New System.Drawing.Size(164, 17)
        Me.chbGenSyntaxColoring.TabIndex = 0
        Me.chbGenSyntaxColoring.Text = "Set syntax coloring by default"
        Me.chbGenSyntaxColoring.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chbUpdStartup)
        Me.GroupBox5.Location = New System.Drawing.Point(346, 108)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(251, 55)
        Me.GroupBox5.TabIndex = 20
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Updates"
        '
        'chbUpdStartup
        '
        Me.chbUpdStartup.AutoSize = True
        Me.chbUpdStartup.Location = New System.Drawing.Point(6, 19)
        Me.chbUpdStartup.Name = "chbUpdStartup"
        Me.chbUpdStartup.Size = New System.Drawing.Size(189, 17)
        Me.chbUpdStartup.TabIndex = 0
        Me.chbUpdStartup.Text = "&Check updates on program startup"
        Me.chbUpdStartup.UseVisualStyleBackColor = True
        '
        'grpPeriodOrder
        '
        Me.grpPeriodOrder.Controls.Add(Me.rbUntil)
        Me.grpPeriodOrder.Controls.Add(Me.rbFrom)
        Me.grpPeriodOrder.Location = New System.Drawing.Point(346, 35)
        Me.grpPeriodOrder.Name = "grpPeriodOrder"
        Me.grpPeriodOrder.Size = New System.Drawing.Size(251, 67)
        Me.grpPeriodOrder.TabIndex = 19
        Me.grpPeriodOrder.TabStop = False
        Me.grpPeriodOrder.Text = "Period ordering"
        '
        'rbUntil
        '
        Me.rbUntil.AutoSize = True
        Me.rbUntil.Location = New System.Drawing.Point(6, 42)
        Me.rbUntil.Name = "rbUntil"
        Me.rbUntil.Size = New System.Drawing.Size(203, 17)
        Me.rbUntil.TabIndex = 1
        Me.rbUntil.TabStop = True
        Me.rbUntil.Text = "Until year first (O1, O12, O2, O23, O3)"
        Me.rbUntil.UseVisualStyleBackColor = True
        '
        'rbFrom
        '
        Me.rbFrom.AutoSize = True
        Me.rbFrom.Location = New System.Drawing.Point(6, 19)
        Me.rbFrom.Name = "rbFrom"
        Me.rbFrom.Size = New System.Drawing.Size(214, 17)
        Me.rbFrom.TabIndex = 0
        Me.rbFrom.TabStop = True
        Me.rbFrom.Text = "From year first (O1, O12,  O14, O2, O23)"
        Me.rbFrom.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tbGenNormSize)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.tbMaxExamples)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.tbDriveChange)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.chbSyncExit)
        Me.GroupBox3.Controls.Add(Me.chbSyncEntry)
        Me.GroupBox3.Controls.Add(Me.chbClearLog)
        Me.GroupBox3.Controls.Add(Me.chbShowCmd)
        Me.GroupBox3.Controls.Add(Me.chbSwitchOutput)
        Me.GroupBox3.Controls.Add(Me.chbKeepGarbage)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 35)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(329, 257)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Preferences"
        '
        'tbGenNormSize
        '
        Me.tbGenNormSize.Location = New System.Drawing.Point(204, 209)
        Me.tbGenNormSize.Name = "tbGenNormSize"
        Me.tbGenNormSize.Size = New System.Drawing.Size(112, 20)
        Me.tbGenNormSize.TabIndex = 26
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 212)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(145, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Normalized size for each text:"
        '
        'tbMaxExamples
        '
        Me.tbMaxExamples.Location = New System.Drawing.Point(204, 183)
        Me.tbMaxExamples.Name = "tbMaxExamples"
        Me.tbMaxExamples.Size = New System.Drawing.Size(112, 20)
        Me.tbMaxExamples.TabIndex = 24
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 186)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(191, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Maximum number of examples per item:"
        '
        'tbDriveChange
        '
        Me.tbDriveChange.Location = New System.Drawing.Point(140, 157)
        Me.tbDriveChange.Name = "tbDriveChange"
        Me.tbDriveChange.Size = New System.Drawing.Size(176, 20)
        Me.tbDriveChange.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(133, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Automatic drive change(s):"
        '
        'chbSyncExit
        '
        Me.chbSyncExit.AutoSize = True
        Me.chbSyncExit.Location = New System.Drawing.Point(6, 134)
        Me.chbSyncExit.Name = "chbSyncExit"
        Me.chbSyncExit.Size = New System.Drawing.Size(193, 17)
        Me.chbSyncExit.TabIndex = 22
        Me.chbSyncExit.Text = "Synchronize when closing a project"
        Me.chbSyncExit.UseVisualStyleBackColor = True
        '
        'chbSyncEntry
        '
        Me.chbSyncEntry.AutoSize = True
        Me.chbSyncEntry.Location = New System.Drawing.Point(6, 111)
        Me.chbSyncEntry.Name = "chbSyncEntry"
        Me.chbSyncEntry.Size = New System.Drawing.Size(198, 17)
        Me.chbSyncEntry.TabIndex = 21
        Me.chbSyncEntry.Text = "Synchronize when opening a project"
        Me.chbSyncEntry.UseVisualStyleBackColor = True
        '
        'chbClearLog
        '
        Me.chbClearLog.AutoSize = True
        Me.chbClearLog.Location = New System.Drawing.Point(6, 88)
        Me.chbClearLog.Name = "chbClearLog"
        Me.chbClearLog.Size = New System.Drawing.Size(178, 17)
        Me.chbClearLog.TabIndex = 20
        Me.chbClearLog.Text = "Clear log before query execution"
        Me.chbClearLog.UseVisualStyleBackColor = True
        '
        'chbShowCmd
        '
        Me.chbShowCmd.AutoSize = True
        Me.chbShowCmd.Location = New System.Drawing.Point(6, 19)
        Me.chbShowCmd.Name = "chbShowCmd"
        Me.chbShowCmd.Size = New System.Drawing.Size(159, 17)
        Me.chbShowCmd.TabIndex = 19
        Me.chbShowCmd.Text = "Show the command window"
        Me.chbShowCmd.UseVisualStyleBackColor = True
        '
        'chbSwitchOutput
        '
        Me.chbSwitchOutput.AutoSize = True
        Me.chbSwitchOutput.Location = New System.Drawing.Point(6, 65)
        Me.chbSwitchOutput.Name = "chbSwitchOutput"
        Me.chbSwitchOutput.Size = New System.Drawing.Size(254, 17)
        Me.chbSwitchOutput.TabIndex = 18
        Me.chbSwitchOutput.Text = "Switch to [Output Monitor] upon query execution"
        Me.chbSwitchOutput.UseVisualStyleBackColor = True
        '
        'chbKeepGarbage
        '
        Me.chbKeepGarbage.AutoSize = True
        Me.chbKeepGarbage.Location = New System.Drawing.Point(6, 42)
        Me.chbKeepGarbage.Name = "chbKeepGarbage"
        Me.chbKeepGarbage.Size = New System.Drawing.Size(230, 17)
        Me.chbKeepGarbage.TabIndex = 17
        Me.chbKeepGarbage.Text = "Keep temporary files  - don't delete garbage"
        Me.chbKeepGarbage.UseVisualStyleBackColor = True
        '
        'cmdWorkDir
        '
        Me.cmdWorkDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWorkDir.Location = New System.Drawing.Point(913, 9)
        Me.cmdWorkDir.Name = "cmdWorkDir"
        Me.cmdWorkDir.Size = New System.Drawing.Size(27, 20)
        Me.cmdWorkDir.TabIndex = 2
        Me.cmdWorkDir.Text = "..."
        Me.cmdWorkDir.UseVisualStyleBackColor = True
        '
        'tbWorkDir
        '
        Me.tbWorkDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbWorkDir.Location = New System.Drawing.Point(106, 9)
        Me.tbWorkDir.Name = "tbWorkDir"
        Me.tbWorkDir.Size = New System.Drawing.Size(801, 20)
        Me.tbWorkDir.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Working Directory"
        '
        'tpProjEditor
        '
        Me.tpProjEditor.Controls.Add(Me.SplitContainer1)
        Me.tpProjEditor.Location = New System.Drawing.Point(4, 22)
        Me.tpProjEditor.Name = "tpProjEditor"
        Me.tpProjEditor.Size = New System.Drawing.Size(958, 344)
        Me.tpProjEditor.TabIndex = 2
        Me.tpProjEditor.Text = "Project Editor"
        Me.tpProjEditor.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvProjEdit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label18)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdDefaultPerFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbDefaultPerFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label17)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdDefaultDefFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbDefaultDefFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdExeDir)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbExeDir)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbInput)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboEngine)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(958, 344)
        Me.SplitContainer1.SplitterDistance = 155
        Me.SplitContainer1.TabIndex = 0
        '
        'dgvProjEdit
        '
        Me.dgvProjEdit.AllowUserToAddRows = False
        Me.dgvProjEdit.AllowUserToDeleteRows = False
        Me.dgvProjEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProjEdit.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.dgvProjEdit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProjEdit.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvProjEdit.Location = New System.Drawing.Point(11, 27)
        Me.dgvProjEdit.MultiSelect = False
        Me.dgvProjEdit.Name = "dgvProjEdit"
        Me.dgvProjEdit.ReadOnly = True
        Me.dgvProjEdit.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProjEdit.Size = New System.Drawing.Size(131, 304)
        Me.dgvProjEdit.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Project type"
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(619, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(162, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Internal project types take priority"
        '
        'cmdDefaultPerFile
        '
        Me.cmdDefaultPerFile.Location = New System.Drawing.Point(765, 110)
        Me.cmdDefaultPerFile.Name = "cmdDefaultPerFile"
        Me.cmdDefaultPerFile.Size = New System.Drawing.Size(26, 21)
        Me.cmdDefaultPerFile.TabIndex = 23
        Me.cmdDefaultPerFile.Text = "..."
        Me.cmdDefaultPerFile.UseVisualStyleBackColor = True
        '
        'tbDefaultPerFile
        '
        Me.tbDefaultPerFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDefaultPerFile.Location = New System.Drawing.Point(177, 111)
        Me.tbDefaultPerFile.Name = "tbDefaultPerFile"
        Me.tbDefaultPerFile.ReadOnly = True
        Me.tbDefaultPerFile.Size = New System.Drawing.Size(582, 20)
        Me.tbDefaultPerFile.TabIndex = 22
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(13, 114)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(143, 13)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "Default period information file"
        '
        'cmdDefaultDefFile
        '
        Me.cmdDefaultDefFile.Location = New System.Drawing.Point(765, 84)
        Me.cmdDefaultDefFile.Name = "cmdDefaultDefFile"
        Me.cmdDefaultDefFile.Size = New System.Drawing.Size(26, 21)
        Me.cmdDefaultDefFile.TabIndex = 20
        Me.cmdDefaultDefFile.Text = "..."
        Me.cmdDefaultDefFile.UseVisualStyleBackColor = True
        '
        'tbDefaultDefFile
        '
        Me.tbDefaultDefFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbDefaultDefFile.Location = New System.Drawing.Point(177, 85)
        Me.tbDefaultDefFile.Name = "tbDefaultDefFile"
        Me.tbDefaultDefFile.ReadOnly = True
        Me.tbDefaultDefFile.Size = New System.Drawing.Size(582, 20)
        Me.tbDefaultDefFile.TabIndex = 19
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(110, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Default definitions file:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.tbDefQuery)
        Me.GroupBox4.Location = New System.Drawing.Point(225, 129)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(566, 212)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Text of default query (not for psd)"
        '
        'tbDefQuery
        '
        Me.tbDefQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDefQuery.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDefQuery.Location = New System.Drawing.Point(3, 16)
        Me.tbDefQuery.Name = "tbDefQuery"
        Me.tbDefQuery.Size = New System.Drawing.Size(560, 193)
        Me.tbDefQuery.TabIndex = 10
        Me.tbDefQuery.Text = ""
        '
        'cmdExeDir
        '
        Me.cmdExeDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExeDir.Location = New System.Drawing.Point(765, 61)
        Me.cmdExeDir.Name = "cmdExeDir"
        Me.cmdExeDir.Size = New System.Drawing.Size(26, 21)
        Me.cmdExeDir.TabIndex = 16
        Me.cmdExeDir.Text = "..."
        Me.cmdExeDir.UseVisualStyleBackColor = True
        '
        'tbExeDir
        '
        Me.tbExeDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbExeDir.Location = New System.Drawing.Point(177, 61)
        Me.tbExeDir.Name = "tbExeDir"
        Me.tbExeDir.Size = New System.Drawing.Size(582, 20)
        Me.tbExeDir.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(156, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Executable location (if needed):"
        '
        'tbInput
        '
        Me.tbInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbInput.Location = New System.Drawing.Point(107, 37)
        Me.tbInput.Name = "tbInput"
        Me.tbInput.Size = New System.Drawing.Size(652, 20)
        Me.tbInput.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Input description:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbComEnd)
        Me.GroupBox2.Controls.Add(Me.tbComSt)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 235)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(204, 85)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Comment marking"
        '
        'tbComEnd
        '
        Me.tbComEnd.Location = New System.Drawing.Point(83, 50)
        Me.tbComEnd.Name = "tbComEnd"
        Me.tbComEnd.Size = New System.Drawing.Size(100, 20)
        Me.tbComEnd.TabIndex = 9
        '
        'tbComSt
        '
        Me.tbComSt.Location = New System.Drawing.Point(83, 24)
        Me.tbComSt.Name = "tbComSt"
        Me.tbComSt.Size = New System.Drawing.Size(100, 20)
        Me.tbComSt.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Comment end:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Comment start:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbDext)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.tbSrcExt)
        Me.GroupBox1.Controls.Add(Me.tbQext)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(204, 100)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File extensions"
        '
        'tbDext
        '
        Me.tbDext.Location = New System.Drawing.Point(83, 68)
        Me.tbDext.Name = "tbDext"
        Me.tbDext.Size = New System.Drawing.Size(100, 20)
        Me.tbDext.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Source files"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Definition files"
        '
        'tbSrcExt
        '
        Me.tbSrcExt.Location = New System.Drawing.Point(83, 16)
        Me.tbSrcExt.Name = "tbSrcExt"
        Me.tbSrcExt.Size = New System.Drawing.Size(100, 20)
        Me.tbSrcExt.TabIndex = 5
        '
        'tbQext
        '
        Me.tbQext.Location = New System.Drawing.Point(83, 42)
        Me.tbQext.Name = "tbQext"
        Me.tbQext.Size = New System.Drawing.Size(100, 20)
        Me.tbQext.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Query files"
        '
        'cboEngine
        '
        Me.cboEngine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEngine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEngine.FormattingEnabled = True
        Me.cboEngine.Location = New System.Drawing.Point(492, 8)
        Me.cboEngine.Name = "cboEngine"
        Me.cboEngine.Size = New System.Drawing.Size(121, 21)
        Me.cboEngine.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(446, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Engine"
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(107, 8)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(331, 20)
        Me.tbName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name:"
        '
        'tpLang
        '
        Me.tpLang.Controls.Add(Me.SplitContainer2)
        Me.tpLang.Location = New System.Drawing.Point(4, 22)
        Me.tpLang.Name = "tpLang"
        Me.tpLang.Size = New System.Drawing.Size(958, 344)
        Me.tpLang.TabIndex = 3
        Me.tpLang.Text = "Language Editor"
        Me.tpLang.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvLang)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label19)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label23)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tbLngDescr)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tbLngType)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label22)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tbLngEthno)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label21)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tbLngName)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label20)
        Me.SplitContainer2.Size = New System.Drawing.Size(958, 344)
        Me.SplitContainer2.SplitterDistance = 146
        Me.SplitContainer2.TabIndex = 0
        '
        'dgvLang
        '
        Me.dgvLang.AllowUserToAddRows = False
        Me.dgvLang.AllowUserToDeleteRows = False
        Me.dgvLang.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLang.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.dgvLang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLang.Location = New System.Drawing.Point(3, 25)
        Me.dgvLang.Name = "dgvLang"
        Me.dgvLang.ReadOnly = True
        Me.dgvLang.Size = New System.Drawing.Size(139, 316)
        Me.dgvLang.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(0, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Language"
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.tpLngPer)
        Me.TabControl2.Controls.Add(Me.tpLngDef)
        Me.TabControl2.Location = New System.Drawing.Point(3, 137)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(805, 204)
        Me.TabControl2.TabIndex = 10
        '
        'tpLngPer
        '
        Me.tpLngPer.Controls.Add(Me.SplitContainer3)
        Me.tpLngPer.Location = New System.Drawing.Point(4, 22)
        Me.tpLngPer.Name = "tpLngPer"
        Me.tpLngPer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLngPer.Size = New System.Drawing.Size(797, 178)
        Me.tpLngPer.TabIndex = 0
        Me.tpLngPer.Text = "Periods and genres"
        Me.tpLngPer.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.dgvLngPer)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label26)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbLngPerDescr)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbLngPerName)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label27)
        Me.SplitContainer3.Size = New System.Drawing.Size(791, 172)
        Me.SplitContainer3.SplitterDistance = 251
        Me.SplitContainer3.TabIndex = 0
        '
        'dgvLngPer
        '
        Me.dgvLngPer.AllowUserToAddRows = False
        Me.dgvLngPer.AllowUserToDeleteRows = False
        Me.dgvLngPer.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.dgvLngPer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLngPer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLngPer.Location = New System.Drawing.Point(0, 0)
        Me.dgvLngPer.Name = "dgvLngPer"
        Me.dgvLngPer.ReadOnly = True
        Me.dgvLngPer.Size = New System.Drawing.Size(251, 172)
        Me.dgvLngPer.TabIndex = 0
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 28)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "Description:"
        '
        'tbLngPerDescr
        '
        Me.tbLngPerDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngPerDescr.Location = New System.Drawing.Point(3, 44)
        Me.tbLngPerDescr.Name = "tbLngPerDescr"
        Me.tbLngPerDescr.Size = New System.Drawing.Size(530, 125)
        Me.tbLngPerDescr.TabIndex = 10
        Me.tbLngPerDescr.Text = ""
        '
        'tbLngPerName
        '
        Me.tbLngPerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngPerName.Location = New System.Drawing.Point(90, 3)
        Me.tbLngPerName.Name = "tbLngPerName"
        Me.tbLngPerName.Size = New System.Drawing.Size(443, 20)
        Me.tbLngPerName.TabIndex = 9
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 6)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(38, 13)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "Name:"
        '
        'tpLngDef
        '
        Me.tpLngDef.Controls.Add(Me.SplitContainer4)
        Me.tpLngDef.Location = New System.Drawing.Point(4, 22)
        Me.tpLngDef.Name = "tpLngDef"
        Me.tpLngDef.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLngDef.Size = New System.Drawing.Size(797, 178)
        Me.tpLngDef.TabIndex = 1
        Me.tpLngDef.Text = "Definition files"
        Me.tpLngDef.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.dgvLngDef)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboStatus)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label28)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label25)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbLngDefDescr)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbLngDefName)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label24)
        Me.SplitContainer4.Size = New System.Drawing.Size(791, 172)
        Me.SplitContainer4.SplitterDistance = 266
        Me.SplitContainer4.TabIndex = 0
        '
        'dgvLngDef
        '
        Me.dgvLngDef.AllowUserToAddRows = False
        Me.dgvLngDef.AllowUserToDeleteRows = False
        Me.dgvLngDef.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.dgvLngDef.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLngDef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLngDef.Location = New System.Drawing.Point(0, 0)
        Me.dgvLngDef.Name = "dgvLngDef"
        Me.dgvLngDef.ReadOnly = True
        Me.dgvLngDef.Size = New System.Drawing.Size(266, 172)
        Me.dgvLngDef.TabIndex = 0
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Location = New System.Drawing.Point(82, 27)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(121, 21)
        Me.cboStatus.TabIndex = 9
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 30)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Status:"
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(455, 38)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(63, 13)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "Description:"
        '
        'tbLngDefDescr
        '
        Me.tbLngDefDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngDefDescr.Location = New System.Drawing.Point(6, 54)
        Me.tbLngDefDescr.Name = "tbLngDefDescr"
        Me.tbLngDefDescr.Size = New System.Drawing.Size(512, 115)
        Me.tbLngDefDescr.TabIndex = 6
        Me.tbLngDefDescr.Text = ""
        '
        'tbLngDefName
        '
        Me.tbLngDefName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngDefName.Location = New System.Drawing.Point(82, 3)
        Me.tbLngDefName.Name = "tbLngDefName"
        Me.tbLngDefName.Size = New System.Drawing.Size(436, 20)
        Me.tbLngDefName.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(3, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(38, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Name:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 38)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Description:"
        '
        'tbLngDescr
        '
        Me.tbLngDescr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngDescr.Location = New System.Drawing.Point(103, 35)
        Me.tbLngDescr.Name = "tbLngDescr"
        Me.tbLngDescr.Size = New System.Drawing.Size(697, 96)
        Me.tbLngDescr.TabIndex = 8
        Me.tbLngDescr.Text = ""
        '
        'tbLngType
        '
        Me.tbLngType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngType.Location = New System.Drawing.Point(646, 9)
        Me.tbLngType.Name = "tbLngType"
        Me.tbLngType.Size = New System.Drawing.Size(154, 20)
        Me.tbLngType.TabIndex = 7
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(576, 12)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Type:"
        '
        'tbLngEthno
        '
        Me.tbLngEthno.Location = New System.Drawing.Point(510, 9)
        Me.tbLngEthno.Name = "tbLngEthno"
        Me.tbLngEthno.Size = New System.Drawing.Size(56, 20)
        Me.tbLngEthno.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(440, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 13)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Ethnologue:"
        '
        'tbLngName
        '
        Me.tbLngName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLngName.Location = New System.Drawing.Point(103, 9)
        Me.tbLngName.Name = "tbLngName"
        Me.tbLngName.Size = New System.Drawing.Size(331, 20)
        Me.tbLngName.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(38, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Name:"
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.Location = New System.Drawing.Point(4, 416)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(64, 23)
        Me.cmdNew.TabIndex = 3
        Me.cmdNew.Text = "&New"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(862, 416)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(92, 25)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Enabled = False
        Me.cmdOk.Location = New System.Drawing.Point(764, 416)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(92, 25)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "&Apply"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdSetOpen
        '
        Me.cmdSetOpen.Location = New System.Drawing.Point(573, 11)
        Me.cmdSetOpen.Name = "cmdSetOpen"
        Me.cmdSetOpen.Size = New System.Drawing.Size(45, 20)
        Me.cmdSetOpen.TabIndex = 13
        Me.cmdSetOpen.Text = "&Open"
        Me.cmdSetOpen.UseVisualStyleBackColor = True
        '
        'tbSettingsFile
        '
        Me.tbSettingsFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbSettingsFile.Location = New System.Drawing.Point(78, 12)
        Me.tbSettingsFile.Name = "tbSettingsFile"
        Me.tbSettingsFile.ReadOnly = True
        Me.tbSettingsFile.Size = New System.Drawing.Size(489, 20)
        Me.tbSettingsFile.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Settings file:"
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRemove.Location = New System.Drawing.Point(82, 416)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemove.TabIndex = 14
        Me.cmdRemove.Text = "&Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdSetSaveAs
        '
        Me.cmdSetSaveAs.Location = New System.Drawing.Point(624, 11)
        Me.cmdSetSaveAs.Name = "cmdSetSaveAs"
        Me.cmdSetSaveAs.Size = New System.Drawing.Size(78, 20)
        Me.cmdSetSaveAs.TabIndex = 15
        Me.cmdSetSaveAs.Text = "Save &As"
        Me.cmdSetSaveAs.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(966, 466)
        Me.Controls.Add(Me.cmdSetSaveAs)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdSetOpen)
        Me.Controls.Add(Me.tbSettingsFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmSetting"
        Me.Text = "Adjust Settings for CorpusStudio"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.tbGeneral.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.grpPeriodOrder.ResumeLayout(False)
        Me.grpPeriodOrder.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tpProjEditor.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvProjEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpLang.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvLang, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.tpLngPer.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dgvLngPer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLngDef.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.dgvLngDef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProjType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsProjEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbGeneral As System.Windows.Forms.TabPage
    Friend WithEvents cmdWorkDir As System.Windows.Forms.Button
    Friend WithEvents tbWorkDir As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents bsProjType As System.Windows.Forms.BindingSource
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdSetOpen As System.Windows.Forms.Button
    Friend WithEvents tbSettingsFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tpProjEditor As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgvProjEdit As System.Windows.Forms.DataGridView
    Friend WithEvents bsProjEdit As System.Windows.Forms.BindingSource
    Friend WithEvents cboEngine As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tbQext As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbSrcExt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDext As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents tbComEnd As System.Windows.Forms.TextBox
    Friend WithEvents tbComSt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tbInput As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdExeDir As System.Windows.Forms.Button
    Friend WithEvents tbExeDir As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbDriveChange As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chbSyncExit As System.Windows.Forms.CheckBox
    Friend WithEvents chbSyncEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chbClearLog As System.Windows.Forms.CheckBox
    Friend WithEvents chbShowCmd As System.Windows.Forms.CheckBox
    Friend WithEvents chbSwitchOutput As System.Windows.Forms.CheckBox
    Friend WithEvents chbKeepGarbage As System.Windows.Forms.CheckBox
    Friend WithEvents tbMaxExamples As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbGenNormSize As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents grpPeriodOrder As System.Windows.Forms.GroupBox
    Friend WithEvents rbUntil As System.Windows.Forms.RadioButton
    Friend WithEvents rbFrom As System.Windows.Forms.RadioButton
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdDefaultPerFile As System.Windows.Forms.Button
    Friend WithEvents tbDefaultPerFile As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdDefaultDefFile As System.Windows.Forms.Button
    Friend WithEvents tbDefaultDefFile As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tbDefQuery As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdSetSaveAs As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chbUpdStartup As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tpLang As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvLang As System.Windows.Forms.DataGridView
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents tpLngPer As System.Windows.Forms.TabPage
    Friend WithEvents tpLngDef As System.Windows.Forms.TabPage
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents tbLngDescr As System.Windows.Forms.RichTextBox
    Friend WithEvents tbLngType As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbLngEthno As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbLngName As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvLngPer As System.Windows.Forms.DataGridView
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents tbLngPerDescr As System.Windows.Forms.RichTextBox
    Friend WithEvents tbLngPerName As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvLngDef As System.Windows.Forms.DataGridView
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents tbLngDefDescr As System.Windows.Forms.RichTextBox
    Friend WithEvents tbLngDefName As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chbGenActionInet As System.Windows.Forms.CheckBox
    Friend WithEvents chbGenSyntaxColoring As System.Windows.Forms.CheckBox
End Class
