Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecent5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrjSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileWizard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditJumpTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditJumpBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.XqueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditXqFunction = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditXqVarDecl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditXqIfThen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditXqFLOWR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditXqSomeSat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewUpdTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewExpand = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewResBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewResForw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryWizard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQueryUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQueryDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQCadd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQCinsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQCremove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQCup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQCdown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDef = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDefUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPeriod = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPerAddFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerRemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerMoveFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPerCountClr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPeriodWordCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPerCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPeriodRepair = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPerIntegrity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsExecute = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInterrupt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSynch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsStat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsFisher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsConfusion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsDistribution = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsLexicon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsWordCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsCgn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsPreCore = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUpdateSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpQuick = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManualPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpQcorpusSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpQxquery = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tstbCrpFile = New System.Windows.Forms.ToolStripTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLine = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbAuthor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtCreated = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbEdited = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbGoal = New System.Windows.Forms.RichTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbComments = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cboProjType = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.tbGenPrec = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.tbGenFol = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.tbGenInpExt = New System.Windows.Forms.TextBox()
        Me.chbShowPsd = New System.Windows.Forms.CheckBox()
        Me.chbLocked = New System.Windows.Forms.CheckBox()
        Me.chbStream = New System.Windows.Forms.CheckBox()
        Me.tpFiles = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbSrcDir = New System.Windows.Forms.TextBox()
        Me.cmdSrcDir = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbQueryDir = New System.Windows.Forms.TextBox()
        Me.cmdQueryDir = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbDstDir = New System.Windows.Forms.TextBox()
        Me.cmdDstDir = New System.Windows.Forms.Button()
        Me.cmdDirSuggest = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbSource = New System.Windows.Forms.TextBox()
        Me.cmdSourceSelect = New System.Windows.Forms.Button()
        Me.cmdSourceAll = New System.Windows.Forms.Button()
        Me.tpQuery = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvQueryList = New System.Windows.Forms.DataGridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbQname = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.dteQdate = New System.Windows.Forms.DateTimePicker()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tbQchanged = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tbQfile = New System.Windows.Forms.TextBox()
        Me.cmdQFile = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbQgoal = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbQcomment = New System.Windows.Forms.RichTextBox()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.scQtext = New ScintillaNET.Scintilla()
        Me.tbQtext = New System.Windows.Forms.RichTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbQwarning = New System.Windows.Forms.RichTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tpDefinitions = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.dgvDefList = New System.Windows.Forms.DataGridView()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.tbDefName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.dtDefCreated = New System.Windows.Forms.DateTimePicker()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.tbDefChanged = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.tbDefFile = New System.Windows.Forms.TextBox()
        Me.cmdDefFile = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.tbDefGoal = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.tbDefComment = New System.Windows.Forms.RichTextBox()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.scDefText = New ScintillaNET.Scintilla()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.tbCmessage = New System.Windows.Forms.RichTextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.tpQCedit = New System.Windows.Forms.TabPage()
        Me.SplitContainer11 = New System.Windows.Forms.SplitContainer()
        Me.dgvQcLine = New System.Windows.Forms.DataGridView()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboQcInput = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboQcQuery = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tbQcOutput = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.tbQcResult = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.tbQcGoal = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tbQcOutFeat = New System.Windows.Forms.TextBox()
        Me.chbQcCmp = New System.Windows.Forms.CheckBox()
        Me.chbQcNoExmp = New System.Windows.Forms.CheckBox()
        Me.chbQcOutput = New System.Windows.Forms.CheckBox()
        Me.chbQcMother = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.tabDbFeat = New System.Windows.Forms.TabControl()
        Me.tpComments = New System.Windows.Forms.TabPage()
        Me.tbQcComment = New System.Windows.Forms.RichTextBox()
        Me.tpFeatures = New System.Windows.Forms.TabPage()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.dgvDbFeat = New System.Windows.Forms.DataGridView()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tbDbFeatName = New System.Windows.Forms.TextBox()
        Me.chbDbFeatPre = New System.Windows.Forms.CheckBox()
        Me.cmdDbFeatAdd = New System.Windows.Forms.Button()
        Me.cmdDbFeatRemove = New System.Windows.Forms.Button()
        Me.cmdDbFeatUp = New System.Windows.Forms.Button()
        Me.cmdDbFeatDown = New System.Windows.Forms.Button()
        Me.cmdDbFeatGoto = New System.Windows.Forms.Button()
        Me.tpPeriods = New System.Windows.Forms.TabPage()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.tbPfile = New System.Windows.Forms.TextBox()
        Me.cmdPerFile = New System.Windows.Forms.Button()
        Me.cmdPeriodSave = New System.Windows.Forms.Button()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.dtePcreated = New System.Windows.Forms.DateTimePicker()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.tbPchanged = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.tbPgoal = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.tbPcomment = New System.Windows.Forms.RichTextBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.tpPerDef = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.dgvPerList = New System.Windows.Forms.DataGridView()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.tbPerName = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.tbPerFrom = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.tbPerUntil = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.tbPerDescr = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.tbPerFileSrch = New System.Windows.Forms.TextBox()
        Me.dgvPerFile = New System.Windows.Forms.DataGridView()
        Me.cmdPerAddFiles = New System.Windows.Forms.Button()
        Me.cmdPerRemFile = New System.Windows.Forms.Button()
        Me.cmdPerMoveFile = New System.Windows.Forms.Button()
        Me.cmdPerCountClrOne = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.tbPerFileDescr = New System.Windows.Forms.RichTextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.tbIPmat = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.tbIPsub = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.tbWords = New System.Windows.Forms.TextBox()
        Me.tpPerGroup = New System.Windows.Forms.TabPage()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.dgvPerDivision = New System.Windows.Forms.DataGridView()
        Me.cmdPerDivisionNew = New System.Windows.Forms.Button()
        Me.cmdPerDivisionDel = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.tbPerDivisionName = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.tbPerDivisionDescr = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.tbPerDivisionGroup = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.dgvPerMember = New System.Windows.Forms.DataGridView()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.cboPerGroup = New System.Windows.Forms.ComboBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.lboPerGroup = New System.Windows.Forms.ListBox()
        Me.cmdPerGroupAdd = New System.Windows.Forms.Button()
        Me.cmdPerGroupDel = New System.Windows.Forms.Button()
        Me.tpOutMon = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbMonLine = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tbMonQueryName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbMonQueryFile = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbMonInputFiles = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbMonOutputFile = New System.Windows.Forms.TextBox()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.tpMonLog = New System.Windows.Forms.TabPage()
        Me.tbMonLog = New System.Windows.Forms.RichTextBox()
        Me.tpMonOview = New System.Windows.Forms.TabPage()
        Me.SplitContainer12 = New System.Windows.Forms.SplitContainer()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.tbMonOviewQ = New System.Windows.Forms.TextBox()
        Me.dgvMonOview = New System.Windows.Forms.DataGridView()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tbMonOviewP = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.dgvMonOviewCat = New System.Windows.Forms.DataGridView()
        Me.tpOutView = New System.Windows.Forms.TabPage()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.tbOutFileName = New System.Windows.Forms.TextBox()
        Me.cmdOutFile = New System.Windows.Forms.Button()
        Me.cmdOutOpen = New System.Windows.Forms.Button()
        Me.cmdCmpOpen = New System.Windows.Forms.Button()
        Me.cmdOutLocations = New System.Windows.Forms.Button()
        Me.cmdOutCreateDb = New System.Windows.Forms.Button()
        Me.tbOutput = New System.Windows.Forms.RichTextBox()
        Me.tpResults = New System.Windows.Forms.TabPage()
        Me.wbResults = New System.Windows.Forms.WebBrowser()
        Me.tpHierView = New System.Windows.Forms.TabPage()
        Me.wbText = New System.Windows.Forms.WebBrowser()
        Me.tpTreeView = New System.Windows.Forms.TabPage()
        Me.tvTree = New System.Windows.Forms.TreeView()
        Me.tpViewer = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.tbViewFile = New System.Windows.Forms.TextBox()
        Me.lboViewFile = New System.Windows.Forms.ListBox()
        Me.wbViewer = New System.Windows.Forms.WebBrowser()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.bsQueryConstructor = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsQueryCombo = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsPerGroup = New System.Windows.Forms.BindingSource(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpFiles.SuspendLayout()
        Me.tpQuery.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvQueryList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.tpDefinitions.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dgvDefList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.tpQCedit.SuspendLayout()
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer11.Panel1.SuspendLayout()
        Me.SplitContainer11.Panel2.SuspendLayout()
        Me.SplitContainer11.SuspendLayout()
        CType(Me.dgvQcLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDbFeat.SuspendLayout()
        Me.tpComments.SuspendLayout()
        Me.tpFeatures.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.dgvDbFeat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPeriods.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.tpPerDef.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.dgvPerList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPerFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPerGroup.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        CType(Me.dgvPerDivision, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPerMember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOutMon.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.tpMonLog.SuspendLayout()
        Me.tpMonOview.SuspendLayout()
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer12.Panel1.SuspendLayout()
        Me.SplitContainer12.Panel2.SuspendLayout()
        Me.SplitContainer12.SuspendLayout()
        CType(Me.dgvMonOview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMonOviewCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOutView.SuspendLayout()
        Me.tpResults.SuspendLayout()
        Me.tpHierView.SuspendLayout()
        Me.tpTreeView.SuspendLayout()
        Me.tpViewer.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.bsQueryConstructor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsQueryCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsPerGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuQuery, Me.mnuQC, Me.mnuDef, Me.mnuPeriod, Me.mnuTools, Me.mnuHelp, Me.tstbCrpFile})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 2
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileRecent, Me.ToolStripSeparator1, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSaveLog, Me.ToolStripSeparator3, Me.mnuFilePrjSum, Me.mnuFileWizard, Me.ToolStripSeparator11, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Text = "&New project..."
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Text = "&Open project..."
        '
        'mnuFileRecent
        '
        Me.mnuFileRecent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileRecent1, Me.mnuFileRecent2, Me.mnuFileRecent3, Me.mnuFileRecent4, Me.mnuFileRecent5})
        Me.mnuFileRecent.Name = "mnuFileRecent"
        Me.mnuFileRecent.Text = "&Recent projects"
        '
        'mnuFileRecent1
        '
        Me.mnuFileRecent1.Name = "mnuFileRecent1"
        Me.mnuFileRecent1.Text = "&1"
        '
        'mnuFileRecent2
        '
        Me.mnuFileRecent2.Name = "mnuFileRecent2"
        Me.mnuFileRecent2.Text = "&2"
        '
        'mnuFileRecent3
        '
        Me.mnuFileRecent3.Name = "mnuFileRecent3"
        Me.mnuFileRecent3.Text = "&3"
        '
        'mnuFileRecent4
        '
        Me.mnuFileRecent4.Name = "mnuFileRecent4"
        Me.mnuFileRecent4.Text = "&4"
        '
        'mnuFileRecent5
        '
        Me.mnuFileRecent5.Name = "mnuFileRecent5"
        Me.mnuFileRecent5.Text = "&5"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Text = "&Save project"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Text = "Save project &as..."
        '
        'mnuFileSaveLog
        '
        Me.mnuFileSaveLog.Name = "mnuFileSaveLog"
        Me.mnuFileSaveLog.Text = "Save &log..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuFilePrjSum
        '
        Me.mnuFilePrjSum.Name = "mnuFilePrjSum"
        Me.mnuFilePrjSum.Text = "Project s&ummary"
        '
        'mnuFileWizard
        '
        Me.mnuFileWizard.Name = "mnuFileWizard"
        Me.mnuFileWizard.Text = "Project &wizard..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditFind, Me.mnuEditReplace, Me.ToolStripSeparator18, Me.mnuEditJumpTo, Me.mnuEditJumpBack, Me.ToolStripSeparator19, Me.XqueryToolStripMenuItem})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.Text = "&Find..."
        '
        'mnuEditReplace
        '
        Me.mnuEditReplace.Name = "mnuEditReplace"
        Me.mnuEditReplace.Text = "&Replace..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        '
        'mnuEditJumpTo
        '
        Me.mnuEditJumpTo.Name = "mnuEditJumpTo"
        Me.mnuEditJumpTo.Text = "&Jump to definition"
        '
        'mnuEditJumpBack
        '
        Me.mnuEditJumpBack.Name = "mnuEditJumpBack"
        Me.mnuEditJumpBack.Text = "Jump &back"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        '
        'XqueryToolStripMenuItem
        '
        Me.XqueryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditXqFunction, Me.mnuEditXqVarDecl, Me.mnuEditXqIfThen, Me.mnuEditXqFLOWR, Me.mnuEditXqSomeSat})
        Me.XqueryToolStripMenuItem.Name = "XqueryToolStripMenuItem"
        Me.XqueryToolStripMenuItem.Text = "&Xquery"
        '
        'mnuEditXqFunction
        '
        Me.mnuEditXqFunction.Name = "mnuEditXqFunction"
        Me.mnuEditXqFunction.Text = "Insert &function"
        '
        'mnuEditXqVarDecl
        '
        Me.mnuEditXqVarDecl.Name = "mnuEditXqVarDecl"
        Me.mnuEditXqVarDecl.Text = "Insert &variable declaration"
        '
        'mnuEditXqIfThen
        '
        Me.mnuEditXqIfThen.Name = "mnuEditXqIfThen"
        Me.mnuEditXqIfThen.Text = "Insert &if-then-else"
        '
        'mnuEditXqFLOWR
        '
        Me.mnuEditXqFLOWR.Name = "mnuEditXqFLOWR"
        Me.mnuEditXqFLOWR.Text = "Insert F&LWOR expression"
        '
        'mnuEditXqSomeSat
        '
        Me.mnuEditXqSomeSat.Name = "mnuEditXqSomeSat"
        Me.mnuEditXqSomeSat.Text = "Insert &some-satisfies"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewUpdTree, Me.mnuViewExpand, Me.ToolStripSeparator9, Me.mnuViewResBack, Me.mnuViewResForw})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "&View"
        '
        'mnuViewUpdTree
        '
        Me.mnuViewUpdTree.Name = "mnuViewUpdTree"
        Me.mnuViewUpdTree.Text = "&Update tree"
        '
        'mnuViewExpand
        '
        Me.mnuViewExpand.Name = "mnuViewExpand"
        Me.mnuViewExpand.Text = "&Expand tree"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'mnuViewResBack
        '
        Me.mnuViewResBack.Name = "mnuViewResBack"
        Me.mnuViewResBack.Text = "Results &back"
        '
        'mnuViewResForw
        '
        Me.mnuViewResForw.Name = "mnuViewResForw"
        Me.mnuViewResForw.Text = "Results &forward"
        '
        'mnuQuery
        '
        Me.mnuQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQueryNew, Me.mnuQueryWizard, Me.mnuQueryAdd, Me.mnuQueryCopy, Me.mnuQueryChange, Me.mnuQueryRemove, Me.ToolStripSeparator12, Me.mnuQueryUp, Me.mnuQueryDown})
        Me.mnuQuery.Name = "mnuQuery"
        Me.mnuQuery.Text = "&Query"
        '
        'mnuQueryNew
        '
        Me.mnuQueryNew.Name = "mnuQueryNew"
        Me.mnuQueryNew.Text = "&New query..."
        '
        'mnuQueryWizard
        '
        Me.mnuQueryWizard.Name = "mnuQueryWizard"
        Me.mnuQueryWizard.Text = "Query &wizard..."
        '
        'mnuQueryAdd
        '
        Me.mnuQueryAdd.Name = "mnuQueryAdd"
        Me.mnuQueryAdd.Text = "&Add query from file..."
        '
        'mnuQueryCopy
        '
        Me.mnuQueryCopy.Name = "mnuQueryCopy"
        Me.mnuQueryCopy.Text = "&Copy query"
        '
        'mnuQueryChange
        '
        Me.mnuQueryChange.Name = "mnuQueryChange"
        Me.mnuQueryChange.Text = "C&hange query..."
        '
        'mnuQueryRemove
        '
        Me.mnuQueryRemove.Name = "mnuQueryRemove"
        Me.mnuQueryRemove.Text = "&Remove query"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'mnuQueryUp
        '
        Me.mnuQueryUp.Name = "mnuQueryUp"
        Me.mnuQueryUp.Text = "Move &up"
        '
        'mnuQueryDown
        '
        Me.mnuQueryDown.Name = "mnuQueryDown"
        Me.mnuQueryDown.Text = "Move &down"
        '
        'mnuQC
        '
        Me.mnuQC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQCadd, Me.mnuQCinsert, Me.mnuQCremove, Me.ToolStripSeparator13, Me.mnuQCup, Me.mnuQCdown})
        Me.mnuQC.Name = "mnuQC"
        Me.mnuQC.Text = "Query &constructor"
        '
        'mnuQCadd
        '
        Me.mnuQCadd.Name = "mnuQCadd"
        Me.mnuQCadd.Text = "&Add line"
        '
        'mnuQCinsert
        '
        Me.mnuQCinsert.Name = "mnuQCinsert"
        Me.mnuQCinsert.Text = "&Insert line"
        '
        'mnuQCremove
        '
        Me.mnuQCremove.Name = "mnuQCremove"
        Me.mnuQCremove.Text = "&Remove line"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        '
        'mnuQCup
        '
        Me.mnuQCup.Name = "mnuQCup"
        Me.mnuQCup.Text = "Move &up"
        '
        'mnuQCdown
        '
        Me.mnuQCdown.Name = "mnuQCdown"
        Me.mnuQCdown.Text = "Move &down"
        '
        'mnuDef
        '
        Me.mnuDef.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDefNew, Me.mnuDefAdd, Me.mnuDefImport, Me.mnuDefChange, Me.mnuDefRemove, Me.ToolStripSeparator14, Me.mnuDefUp, Me.mnuDefDown})
        Me.mnuDef.Name = "mnuDef"
        Me.mnuDef.Text = "&Definitions"
        '
        'mnuDefNew
        '
        Me.mnuDefNew.Name = "mnuDefNew"
        Me.mnuDefNew.Text = "&New definition"
        '
        'mnuDefAdd
        '
        Me.mnuDefAdd.Name = "mnuDefAdd"
        Me.mnuDefAdd.Text = "&Add definition from file..."
        '
        'mnuDefImport
        '
        Me.mnuDefImport.Name = "mnuDefImport"
        Me.mnuDefImport.Text = "&Import definitions..."
        '
        'mnuDefChange
        '
        Me.mnuDefChange.Name = "mnuDefChange"
        Me.mnuDefChange.Text = "&Change definition..."
        '
        'mnuDefRemove
        '
        Me.mnuDefRemove.Name = "mnuDefRemove"
        Me.mnuDefRemove.Text = "&Remove definition"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        '
        'mnuDefUp
        '
        Me.mnuDefUp.Name = "mnuDefUp"
        Me.mnuDefUp.Text = "Move &up"
        '
        'mnuDefDown
        '
        Me.mnuDefDown.Name = "mnuDefDown"
        Me.mnuDefDown.Text = "Move &down"
        '
        'mnuPeriod
        '
        Me.mnuPeriod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPerNew, Me.mnuPerImport, Me.mnuPerChange, Me.mnuPerRemove, Me.ToolStripSeparator5, Me.mnuPerAddFiles, Me.mnuPerRemFile, Me.mnuPerMoveFile, Me.ToolStripSeparator6, Me.mnuPerCountClr, Me.mnuPeriodWordCount, Me.ToolStripSeparator7, Me.mnuPerCreate, Me.mnuPeriodRepair, Me.mnuPerIntegrity})
        Me.mnuPeriod.Name = "mnuPeriod"
        Me.mnuPeriod.Text = "&Periods"
        '
        'mnuPerNew
        '
        Me.mnuPerNew.Name = "mnuPerNew"
        Me.mnuPerNew.Text = "&New period"
        '
        'mnuPerImport
        '
        Me.mnuPerImport.Name = "mnuPerImport"
        Me.mnuPerImport.Text = "&Import period file..."
        '
        'mnuPerChange
        '
        Me.mnuPerChange.Name = "mnuPerChange"
        Me.mnuPerChange.Text = "&Change period"
        '
        'mnuPerRemove
        '
        Me.mnuPerRemove.Name = "mnuPerRemove"
        Me.mnuPerRemove.Text = "&Remove period"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'mnuPerAddFiles
        '
        Me.mnuPerAddFiles.Name = "mnuPerAddFiles"
        Me.mnuPerAddFiles.Text = "&Add files..."
        '
        'mnuPerRemFile
        '
        Me.mnuPerRemFile.Name = "mnuPerRemFile"
        Me.mnuPerRemFile.Text = "Remove &file"
        '
        'mnuPerMoveFile
        '
        Me.mnuPerMoveFile.Name = "mnuPerMoveFile"
        Me.mnuPerMoveFile.Text = "&Move file..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'mnuPerCountClr
        '
        Me.mnuPerCountClr.Name = "mnuPerCountClr"
        Me.mnuPerCountClr.Text = "Clear c&ounts"
        '
        'mnuPeriodWordCount
        '
        Me.mnuPeriodWordCount.Name = "mnuPeriodWordCount"
        Me.mnuPeriodWordCount.Text = "&Word count"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'mnuPerCreate
        '
        Me.mnuPerCreate.Name = "mnuPerCreate"
        Me.mnuPerCreate.Text = "Cr&eate period file"
        '
        'mnuPeriodRepair
        '
        Me.mnuPeriodRepair.Name = "mnuPeriodRepair"
        Me.mnuPeriodRepair.Text = "Re&pair"
        '
        'mnuPerIntegrity
        '
        Me.mnuPerIntegrity.Name = "mnuPerIntegrity"
        Me.mnuPerIntegrity.Text = "Check &integrity"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsExecute, Me.mnuToolsInterrupt, Me.ToolStripSeparator2, Me.mnuToolsSettings, Me.mnuToolsInput, Me.mnuToolsSynch, Me.ToolStripSeparator8, Me.mnuToolsResults, Me.mnuToolsLoad, Me.ToolStripSeparator10, Me.mnuToolsStat, Me.mnuToolsFisher, Me.mnuToolsConfusion, Me.mnuToolsDistribution, Me.mnuToolsLexicon, Me.ToolStripSeparator15, Me.mnuToolsWordCount, Me.ToolStripSeparator16, Me.mnuToolsCgn, Me.mnuToolsPreCore, Me.ToolStripSeparator17, Me.mnuToolsUpdate, Me.mnuToolsUpdateSite})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsExecute
        '
        Me.mnuToolsExecute.Name = "mnuToolsExecute"
        Me.mnuToolsExecute.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuToolsExecute.Text = "&Execute"
        '
        'mnuToolsInterrupt
        '
        Me.mnuToolsInterrupt.Name = "mnuToolsInterrupt"
        Me.mnuToolsInterrupt.Text = "&Interrupt"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuToolsSettings
        '
        Me.mnuToolsSettings.Name = "mnuToolsSettings"
        Me.mnuToolsSettings.Text = "&Settings..."
        '
        'mnuToolsInput
        '
        Me.mnuToolsInput.Name = "mnuToolsInput"
        Me.mnuToolsInput.Text = "I&nput files..."
        '
        'mnuToolsSynch
        '
        Me.mnuToolsSynch.Name = "mnuToolsSynch"
        Me.mnuToolsSynch.Text = "S&ynchronise"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'mnuToolsResults
        '
        Me.mnuToolsResults.Name = "mnuToolsResults"
        Me.mnuToolsResults.Text = "Show &results"
        '
        'mnuToolsLoad
        '
        Me.mnuToolsLoad.Name = "mnuToolsLoad"
        Me.mnuToolsLoad.Text = "&Load results..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'mnuToolsStat
        '
        Me.mnuToolsStat.Name = "mnuToolsStat"
        Me.mnuToolsStat.Text = "S&tatistics"
        '
        'mnuToolsFisher
        '
        Me.mnuToolsFisher.Name = "mnuToolsFisher"
        Me.mnuToolsFisher.Text = "&Fisher exact test"
        '
        'mnuToolsConfusion
        '
        Me.mnuToolsConfusion.Name = "mnuToolsConfusion"
        Me.mnuToolsConfusion.Text = "C&onfusion numbers"
        '
        'mnuToolsDistribution
        '
        Me.mnuToolsDistribution.Name = "mnuToolsDistribution"
        Me.mnuToolsDistribution.Text = "&Distribution..."
        '
        'mnuToolsLexicon
        '
        Me.mnuToolsLexicon.Name = "mnuToolsLexicon"
        Me.mnuToolsLexicon.Text = "Le&xicon..."
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        '
        'mnuToolsWordCount
        '
        Me.mnuToolsWordCount.Name = "mnuToolsWordCount"
        Me.mnuToolsWordCount.Text = "&Word count"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        '
        'mnuToolsCgn
        '
        Me.mnuToolsCgn.Name = "mnuToolsCgn"
        Me.mnuToolsCgn.Text = "&CGN"
        '
        'mnuToolsPreCore
        '
        Me.mnuToolsPreCore.Name = "mnuToolsPreCore"
        Me.mnuToolsPreCore.Text = "&Pre-core"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        '
        'mnuToolsUpdate
        '
        Me.mnuToolsUpdate.Name = "mnuToolsUpdate"
        Me.mnuToolsUpdate.Text = "&Update program"
        '
        'mnuToolsUpdateSite
        '
        Me.mnuToolsUpdateSite.Name = "mnuToolsUpdateSite"
        Me.mnuToolsUpdateSite.Text = "Update &site"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpQuick, Me.mnuHelpManual, Me.mnuHelpManualPDF, Me.mnuHelpQ, Me.ToolStripSeparator4, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpQuick
        '
        Me.mnuHelpQuick.Name = "mnuHelpQuick"
        Me.mnuHelpQuick.Text = "&Quick help"
        '
        'mnuHelpManual
        '
        Me.mnuHelpManual.Name = "mnuHelpManual"
        Me.mnuHelpManual.Text = "&Manual"
        '
        'mnuHelpManualPDF
        '
        Me.mnuHelpManualPDF.Name = "mnuHelpManualPDF"
        Me.mnuHelpManualPDF.Text = "Manual (&PDF)"
        '
        'mnuHelpQ
        '
        Me.mnuHelpQ.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpQcorpusSearch, Me.mnuHelpQxquery})
        Me.mnuHelpQ.Name = "mnuHelpQ"
        Me.mnuHelpQ.Text = "Query &languages"
        '
        'mnuHelpQcorpusSearch
        '
        Me.mnuHelpQcorpusSearch.Name = "mnuHelpQcorpusSearch"
        Me.mnuHelpQcorpusSearch.Text = "&CorpusSearch"
        '
        'mnuHelpQxquery
        '
        Me.mnuHelpQxquery.Name = "mnuHelpQxquery"
        Me.mnuHelpQxquery.Text = "&Xquery"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Text = "&About"
        '
        'tstbCrpFile
        '
        Me.tstbCrpFile.Name = "tstbCrpFile"
        Me.tstbCrpFile.ReadOnly = True
        Me.tstbCrpFile.Size = New System.Drawing.Size(300, 23)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsLine, Me.tsLock, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 639)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 1
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(700, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "..."
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsLine
        '
        Me.tsLine.Name = "tsLine"
        Me.tsLine.Size = New System.Drawing.Size(40, 17)
        Me.tsLine.Text = ""
        '
        'tsLock
        '
        Me.tsLock.Name = "tsLock"
        Me.tsLock.Size = New System.Drawing.Size(40, 17)
        Me.tsLock.Text = ""
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpGeneral)
        Me.TabControl1.Controls.Add(Me.tpFiles)
        Me.TabControl1.Controls.Add(Me.tpQuery)
        Me.TabControl1.Controls.Add(Me.tpDefinitions)
        Me.TabControl1.Controls.Add(Me.tpQCedit)
        Me.TabControl1.Controls.Add(Me.tpPeriods)
        Me.TabControl1.Controls.Add(Me.tpOutMon)
        Me.TabControl1.Controls.Add(Me.tpOutView)
        Me.TabControl1.Controls.Add(Me.tpResults)
        Me.TabControl1.Controls.Add(Me.tpHierView)
        Me.TabControl1.Controls.Add(Me.tpTreeView)
        Me.TabControl1.Controls.Add(Me.tpViewer)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(984, 615)
        Me.TabControl1.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.Label1)
        Me.tpGeneral.Controls.Add(Me.tbName)
        Me.tpGeneral.Controls.Add(Me.Label2)
        Me.tpGeneral.Controls.Add(Me.tbAuthor)
        Me.tpGeneral.Controls.Add(Me.Label3)
        Me.tpGeneral.Controls.Add(Me.dtCreated)
        Me.tpGeneral.Controls.Add(Me.Label4)
        Me.tpGeneral.Controls.Add(Me.tbEdited)
        Me.tpGeneral.Controls.Add(Me.Label5)
        Me.tpGeneral.Controls.Add(Me.tbGoal)
        Me.tpGeneral.Controls.Add(Me.Label6)
        Me.tpGeneral.Controls.Add(Me.tbComments)
        Me.tpGeneral.Controls.Add(Me.GroupBox1)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(976, 589)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Project name:"
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(115, 8)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(535, 20)
        Me.tbName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Author(s):"
        '
        'tbAuthor
        '
        Me.tbAuthor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAuthor.Location = New System.Drawing.Point(115, 34)
        Me.tbAuthor.Name = "tbAuthor"
        Me.tbAuthor.Size = New System.Drawing.Size(535, 20)
        Me.tbAuthor.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Created:"
        '
        'dtCreated
        '
        Me.dtCreated.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtCreated.Location = New System.Drawing.Point(115, 60)
        Me.dtCreated.Name = "dtCreated"
        Me.dtCreated.Size = New System.Drawing.Size(200, 20)
        Me.dtCreated.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(330, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Last changed:"
        '
        'tbEdited
        '
        Me.tbEdited.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbEdited.Location = New System.Drawing.Point(420, 60)
        Me.tbEdited.Name = "tbEdited"
        Me.tbEdited.Size = New System.Drawing.Size(230, 20)
        Me.tbEdited.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Goal:"
        '
        'tbGoal
        '
        Me.tbGoal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGoal.Location = New System.Drawing.Point(115, 86)
        Me.tbGoal.Name = "tbGoal"
        Me.tbGoal.Size = New System.Drawing.Size(535, 115)
        Me.tbGoal.TabIndex = 9
        Me.tbGoal.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 215)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Comments:"
        '
        'tbComments
        '
        Me.tbComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbComments.Location = New System.Drawing.Point(115, 212)
        Me.tbComments.Name = "tbComments"
        Me.tbComments.Size = New System.Drawing.Size(853, 369)
        Me.tbComments.TabIndex = 11
        Me.tbComments.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label57)
        Me.GroupBox1.Controls.Add(Me.cboProjType)
        Me.GroupBox1.Controls.Add(Me.Label58)
        Me.GroupBox1.Controls.Add(Me.tbGenPrec)
        Me.GroupBox1.Controls.Add(Me.Label63)
        Me.GroupBox1.Controls.Add(Me.tbGenFol)
        Me.GroupBox1.Controls.Add(Me.Label64)
        Me.GroupBox1.Controls.Add(Me.tbGenInpExt)
        Me.GroupBox1.Controls.Add(Me.chbShowPsd)
        Me.GroupBox1.Controls.Add(Me.chbLocked)
        Me.GroupBox1.Controls.Add(Me.chbStream)
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Location = New System.Drawing.Point(665, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 198)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.Text = "Project settings"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(10, 25)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(80, 13)
        Me.Label57.TabIndex = 0
        Me.Label57.Text = "Project type:"
        '
        'cboProjType
        '
        Me.cboProjType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjType.FormattingEnabled = True
        Me.cboProjType.Location = New System.Drawing.Point(120, 22)
        Me.cboProjType.Name = "cboProjType"
        Me.cboProjType.Size = New System.Drawing.Size(170, 21)
        Me.cboProjType.TabIndex = 1
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(10, 51)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(98, 13)
        Me.Label58.TabIndex = 2
        Me.Label58.Text = "Preceding lines:"
        '
        'tbGenPrec
        '
        Me.tbGenPrec.Location = New System.Drawing.Point(120, 48)
        Me.tbGenPrec.Name = "tbGenPrec"
        Me.tbGenPrec.Size = New System.Drawing.Size(50, 20)
        Me.tbGenPrec.TabIndex = 3
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(10, 77)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(98, 13)
        Me.Label63.TabIndex = 4
        Me.Label63.Text = "Following lines:"
        '
        'tbGenFol
        '
        Me.tbGenFol.Location = New System.Drawing.Point(120, 74)
        Me.tbGenFol.Name = "tbGenFol"
        Me.tbGenFol.Size = New System.Drawing.Size(50, 20)
        Me.tbGenFol.TabIndex = 5
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(10, 103)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(98, 13)
        Me.Label64.TabIndex = 6
        Me.Label64.Text = "Input extension:"
        '
        'tbGenInpExt
        '
        Me.tbGenInpExt.Location = New System.Drawing.Point(120, 100)
        Me.tbGenInpExt.Name = "tbGenInpExt"
        Me.tbGenInpExt.Size = New System.Drawing.Size(80, 20)
        Me.tbGenInpExt.TabIndex = 7
        '
        'chbShowPsd
        '
        Me.chbShowPsd.AutoSize = True
        Me.chbShowPsd.Location = New System.Drawing.Point(13, 127)
        Me.chbShowPsd.Name = "chbShowPsd"
        Me.chbShowPsd.Size = New System.Drawing.Size(218, 17)
        Me.chbShowPsd.TabIndex = 8
        Me.chbShowPsd.Text = "Show the psd text of each example"
        Me.chbShowPsd.UseVisualStyleBackColor = True
        '
        'chbLocked
        '
        Me.chbLocked.AutoSize = True
        Me.chbLocked.Location = New System.Drawing.Point(13, 150)
        Me.chbLocked.Name = "chbLocked"
        Me.chbLocked.Size = New System.Drawing.Size(122, 17)
        Me.chbLocked.TabIndex = 9
        Me.chbLocked.Text = "Project is locked"
        Me.chbLocked.UseVisualStyleBackColor = True
        '
        'chbStream
        '
        Me.chbStream.AutoSize = True
        Me.chbStream.Location = New System.Drawing.Point(13, 173)
        Me.chbStream.Name = "chbStream"
        Me.chbStream.Size = New System.Drawing.Size(188, 17)
        Me.chbStream.TabIndex = 10
        Me.chbStream.Text = "Read input files as a stream"
        Me.chbStream.UseVisualStyleBackColor = True
        '
        'tpFiles
        '
        Me.tpFiles.Controls.Add(Me.Label10)
        Me.tpFiles.Controls.Add(Me.tbSrcDir)
        Me.tpFiles.Controls.Add(Me.cmdSrcDir)
        Me.tpFiles.Controls.Add(Me.Label9)
        Me.tpFiles.Controls.Add(Me.tbQueryDir)
        Me.tpFiles.Controls.Add(Me.cmdQueryDir)
        Me.tpFiles.Controls.Add(Me.Label11)
        Me.tpFiles.Controls.Add(Me.tbDstDir)
        Me.tpFiles.Controls.Add(Me.cmdDstDir)
        Me.tpFiles.Controls.Add(Me.cmdDirSuggest)
        Me.tpFiles.Controls.Add(Me.Label7)
        Me.tpFiles.Controls.Add(Me.tbSource)
        Me.tpFiles.Controls.Add(Me.cmdSourceSelect)
        Me.tpFiles.Controls.Add(Me.cmdSourceAll)
        Me.tpFiles.Location = New System.Drawing.Point(4, 22)
        Me.tpFiles.Name = "tpFiles"
        Me.tpFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFiles.Size = New System.Drawing.Size(976, 589)
        Me.tpFiles.TabIndex = 1
        Me.tpFiles.Text = "Files"
        Me.tpFiles.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Source directory:"
        '
        'tbSrcDir
        '
        Me.tbSrcDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSrcDir.Location = New System.Drawing.Point(130, 8)
        Me.tbSrcDir.Name = "tbSrcDir"
        Me.tbSrcDir.ReadOnly = True
        Me.tbSrcDir.Size = New System.Drawing.Size(758, 20)
        Me.tbSrcDir.TabIndex = 1
        '
        'cmdSrcDir
        '
        Me.cmdSrcDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSrcDir.Location = New System.Drawing.Point(893, 6)
        Me.cmdSrcDir.Name = "cmdSrcDir"
        Me.cmdSrcDir.Size = New System.Drawing.Size(75, 23)
        Me.cmdSrcDir.TabIndex = 2
        Me.cmdSrcDir.Text = "..."
        Me.cmdSrcDir.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Query directory:"
        '
        'tbQueryDir
        '
        Me.tbQueryDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQueryDir.Location = New System.Drawing.Point(130, 37)
        Me.tbQueryDir.Name = "tbQueryDir"
        Me.tbQueryDir.ReadOnly = True
        Me.tbQueryDir.Size = New System.Drawing.Size(758, 20)
        Me.tbQueryDir.TabIndex = 4
        '
        'cmdQueryDir
        '
        Me.cmdQueryDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQueryDir.Location = New System.Drawing.Point(893, 35)
        Me.cmdQueryDir.Name = "cmdQueryDir"
        Me.cmdQueryDir.Size = New System.Drawing.Size(75, 23)
        Me.cmdQueryDir.TabIndex = 5
        Me.cmdQueryDir.Text = "..."
        Me.cmdQueryDir.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 69)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Output directory:"
        '
        'tbDstDir
        '
        Me.tbDstDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDstDir.Location = New System.Drawing.Point(130, 66)
        Me.tbDstDir.Name = "tbDstDir"
        Me.tbDstDir.ReadOnly = True
        Me.tbDstDir.Size = New System.Drawing.Size(758, 20)
        Me.tbDstDir.TabIndex = 7
        '
        'cmdDstDir
        '
        Me.cmdDstDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDstDir.Location = New System.Drawing.Point(893, 64)
        Me.cmdDstDir.Name = "cmdDstDir"
        Me.cmdDstDir.Size = New System.Drawing.Size(75, 23)
        Me.cmdDstDir.TabIndex = 8
        Me.cmdDstDir.Text = "..."
        Me.cmdDstDir.UseVisualStyleBackColor = True
        '
        'cmdDirSuggest
        '
        Me.cmdDirSuggest.Location = New System.Drawing.Point(130, 93)
        Me.cmdDirSuggest.Name = "cmdDirSuggest"
        Me.cmdDirSuggest.Size = New System.Drawing.Size(150, 23)
        Me.cmdDirSuggest.TabIndex = 9
        Me.cmdDirSuggest.Text = "Suggest directories..."
        Me.cmdDirSuggest.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Source files:"
        '
        'tbSource
        '
        Me.tbSource.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSource.Location = New System.Drawing.Point(130, 125)
        Me.tbSource.Multiline = True
        Me.tbSource.Name = "tbSource"
        Me.tbSource.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbSource.Size = New System.Drawing.Size(758, 456)
        Me.tbSource.TabIndex = 11
        '
        'cmdSourceSelect
        '
        Me.cmdSourceSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSourceSelect.Location = New System.Drawing.Point(893, 123)
        Me.cmdSourceSelect.Name = "cmdSourceSelect"
        Me.cmdSourceSelect.Size = New System.Drawing.Size(75, 23)
        Me.cmdSourceSelect.TabIndex = 12
        Me.cmdSourceSelect.Text = "Select..."
        Me.cmdSourceSelect.UseVisualStyleBackColor = True
        '
        'cmdSourceAll
        '
        Me.cmdSourceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSourceAll.Location = New System.Drawing.Point(893, 152)
        Me.cmdSourceAll.Name = "cmdSourceAll"
        Me.cmdSourceAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdSourceAll.TabIndex = 13
        Me.cmdSourceAll.Text = "All files"
        Me.cmdSourceAll.UseVisualStyleBackColor = True
        '
        'tpQuery
        '
        Me.tpQuery.Controls.Add(Me.SplitContainer1)
        Me.tpQuery.Location = New System.Drawing.Point(4, 22)
        Me.tpQuery.Name = "tpQuery"
        Me.tpQuery.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQuery.Size = New System.Drawing.Size(976, 589)
        Me.tpQuery.TabIndex = 2
        Me.tpQuery.Text = "Query editor"
        Me.tpQuery.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvQueryList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(970, 583)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.TabIndex = 0
        '
        'dgvQueryList
        '
        Me.dgvQueryList.AllowUserToAddRows = False
        Me.dgvQueryList.AllowUserToDeleteRows = False
        Me.dgvQueryList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQueryList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvQueryList.Location = New System.Drawing.Point(0, 0)
        Me.dgvQueryList.MultiSelect = False
        Me.dgvQueryList.Name = "dgvQueryList"
        Me.dgvQueryList.ReadOnly = True
        Me.dgvQueryList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvQueryList.Size = New System.Drawing.Size(220, 583)
        Me.dgvQueryList.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label19)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tbQname)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label24)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dteQdate)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label25)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tbQchanged)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tbQfile)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cmdQFile)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label21)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tbQgoal)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tbQcomment)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer2.Size = New System.Drawing.Size(746, 583)
        Me.SplitContainer2.SplitterDistance = 135
        Me.SplitContainer2.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(68, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Query name:"
        '
        'tbQname
        '
        Me.tbQname.Location = New System.Drawing.Point(80, 3)
        Me.tbQname.Name = "tbQname"
        Me.tbQname.Size = New System.Drawing.Size(220, 20)
        Me.tbQname.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(310, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(50, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Created:"
        '
        'dteQdate
        '
        Me.dteQdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dteQdate.Location = New System.Drawing.Point(365, 3)
        Me.dteQdate.Name = "dteQdate"
        Me.dteQdate.Size = New System.Drawing.Size(140, 20)
        Me.dteQdate.TabIndex = 3
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(515, 6)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 13)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Changed:"
        '
        'tbQchanged
        '
        Me.tbQchanged.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQchanged.Location = New System.Drawing.Point(575, 3)
        Me.tbQchanged.Name = "tbQchanged"
        Me.tbQchanged.Size = New System.Drawing.Size(168, 20)
        Me.tbQchanged.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 32)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "File:"
        '
        'tbQfile
        '
        Me.tbQfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQfile.Location = New System.Drawing.Point(80, 29)
        Me.tbQfile.Name = "tbQfile"
        Me.tbQfile.Size = New System.Drawing.Size(583, 20)
        Me.tbQfile.TabIndex = 7
        '
        'cmdQFile
        '
        Me.cmdQFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQFile.Location = New System.Drawing.Point(668, 27)
        Me.cmdQFile.Name = "cmdQFile"
        Me.cmdQFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdQFile.TabIndex = 8
        Me.cmdQFile.Text = "..."
        Me.cmdQFile.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 58)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 13)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "Goal:"
        '
        'tbQgoal
        '
        Me.tbQgoal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQgoal.Location = New System.Drawing.Point(80, 55)
        Me.tbQgoal.Name = "tbQgoal"
        Me.tbQgoal.Size = New System.Drawing.Size(663, 20)
        Me.tbQgoal.TabIndex = 10
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 84)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(50, 13)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Comment:"
        '
        'tbQcomment
        '
        Me.tbQcomment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQcomment.Location = New System.Drawing.Point(80, 81)
        Me.tbQcomment.Name = "tbQcomment"
        Me.tbQcomment.Size = New System.Drawing.Size(663, 50)
        Me.tbQcomment.TabIndex = 12
        Me.tbQcomment.Text = ""
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.scQtext)
        Me.SplitContainer6.Panel1.Controls.Add(Me.tbQtext)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label18)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.tbQwarning)
        Me.SplitContainer6.Panel2.Controls.Add(Me.Label8)
        Me.SplitContainer6.Size = New System.Drawing.Size(746, 444)
        Me.SplitContainer6.SplitterDistance = 330
        Me.SplitContainer6.TabIndex = 0
        '
        'scQtext
        '
        Me.scQtext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scQtext.Location = New System.Drawing.Point(0, 0)
        Me.scQtext.Name = "scQtext"
        Me.scQtext.Size = New System.Drawing.Size(746, 314)
        Me.scQtext.TabIndex = 0
        Me.scQtext.Text = ""
        '
        'tbQtext
        '
        Me.tbQtext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbQtext.Location = New System.Drawing.Point(0, 0)
        Me.tbQtext.Name = "tbQtext"
        Me.tbQtext.Size = New System.Drawing.Size(746, 314)
        Me.tbQtext.TabIndex = 1
        Me.tbQtext.Text = ""
        Me.tbQtext.Visible = False
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Query text:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbQwarning
        '
        Me.tbQwarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbQwarning.Location = New System.Drawing.Point(0, 0)
        Me.tbQwarning.Name = "tbQwarning"
        Me.tbQwarning.ReadOnly = True
        Me.tbQwarning.Size = New System.Drawing.Size(746, 94)
        Me.tbQwarning.TabIndex = 0
        Me.tbQwarning.Text = ""
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Messages about this query:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tpDefinitions
        '
        Me.tpDefinitions.Controls.Add(Me.SplitContainer3)
        Me.tpDefinitions.Location = New System.Drawing.Point(4, 22)
        Me.tpDefinitions.Name = "tpDefinitions"
        Me.tpDefinitions.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDefinitions.Size = New System.Drawing.Size(976, 589)
        Me.tpDefinitions.TabIndex = 3
        Me.tpDefinitions.Text = "Definitions"
        Me.tpDefinitions.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.dgvDefList)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label33)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbDefName)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label34)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dtDefCreated)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label35)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbDefChanged)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label36)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbDefFile)
        Me.SplitContainer3.Panel2.Controls.Add(Me.cmdDefFile)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label37)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbDefGoal)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label38)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tbDefComment)
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer3.Panel2.Padding = New System.Windows.Forms.Padding(0, 140, 0, 0)
        Me.SplitContainer3.Size = New System.Drawing.Size(970, 583)
        Me.SplitContainer3.SplitterDistance = 220
        Me.SplitContainer3.TabIndex = 0
        '
        'dgvDefList
        '
        Me.dgvDefList.AllowUserToAddRows = False
        Me.dgvDefList.AllowUserToDeleteRows = False
        Me.dgvDefList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDefList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDefList.Location = New System.Drawing.Point(0, 0)
        Me.dgvDefList.MultiSelect = False
        Me.dgvDefList.Name = "dgvDefList"
        Me.dgvDefList.ReadOnly = True
        Me.dgvDefList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDefList.Size = New System.Drawing.Size(220, 583)
        Me.dgvDefList.TabIndex = 0
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(3, 6)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(32, 13)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Name:"
        '
        'tbDefName
        '
        Me.tbDefName.Location = New System.Drawing.Point(80, 3)
        Me.tbDefName.Name = "tbDefName"
        Me.tbDefName.Size = New System.Drawing.Size(220, 20)
        Me.tbDefName.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(310, 6)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(50, 13)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Created:"
        '
        'dtDefCreated
        '
        Me.dtDefCreated.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDefCreated.Location = New System.Drawing.Point(365, 3)
        Me.dtDefCreated.Name = "dtDefCreated"
        Me.dtDefCreated.Size = New System.Drawing.Size(140, 20)
        Me.dtDefCreated.TabIndex = 3
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(515, 6)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(50, 13)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Changed:"
        '
        'tbDefChanged
        '
        Me.tbDefChanged.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefChanged.Location = New System.Drawing.Point(575, 3)
        Me.tbDefChanged.Name = "tbDefChanged"
        Me.tbDefChanged.Size = New System.Drawing.Size(168, 20)
        Me.tbDefChanged.TabIndex = 5
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 32)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(32, 13)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "File:"
        '
        'tbDefFile
        '
        Me.tbDefFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefFile.Location = New System.Drawing.Point(80, 29)
        Me.tbDefFile.Name = "tbDefFile"
        Me.tbDefFile.Size = New System.Drawing.Size(583, 20)
        Me.tbDefFile.TabIndex = 7
        '
        'cmdDefFile
        '
        Me.cmdDefFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDefFile.Location = New System.Drawing.Point(668, 27)
        Me.cmdDefFile.Name = "cmdDefFile"
        Me.cmdDefFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdDefFile.TabIndex = 8
        Me.cmdDefFile.Text = "..."
        Me.cmdDefFile.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(3, 58)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(32, 13)
        Me.Label37.TabIndex = 9
        Me.Label37.Text = "Goal:"
        '
        'tbDefGoal
        '
        Me.tbDefGoal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefGoal.Location = New System.Drawing.Point(80, 55)
        Me.tbDefGoal.Name = "tbDefGoal"
        Me.tbDefGoal.Size = New System.Drawing.Size(663, 20)
        Me.tbDefGoal.TabIndex = 10
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 84)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(50, 13)
        Me.Label38.TabIndex = 11
        Me.Label38.Text = "Comment:"
        '
        'tbDefComment
        '
        Me.tbDefComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDefComment.Location = New System.Drawing.Point(80, 81)
        Me.tbDefComment.Name = "tbDefComment"
        Me.tbDefComment.Size = New System.Drawing.Size(663, 50)
        Me.tbDefComment.TabIndex = 12
        Me.tbDefComment.Text = ""
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 137)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.scDefText)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label39)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.tbCmessage)
        Me.SplitContainer7.Panel2.Controls.Add(Me.Label40)
        Me.SplitContainer7.Size = New System.Drawing.Size(746, 446)
        Me.SplitContainer7.SplitterDistance = 332
        Me.SplitContainer7.TabIndex = 13
        '
        'scDefText
        '
        Me.scDefText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scDefText.Location = New System.Drawing.Point(0, 0)
        Me.scDefText.Name = "scDefText"
        Me.scDefText.Size = New System.Drawing.Size(746, 316)
        Me.scDefText.TabIndex = 0
        Me.scDefText.Text = ""
        '
        'Label39
        '
        Me.Label39.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label39.Location = New System.Drawing.Point(0, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(100, 16)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Definition text:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbCmessage
        '
        Me.tbCmessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCmessage.Location = New System.Drawing.Point(0, 0)
        Me.tbCmessage.Name = "tbCmessage"
        Me.tbCmessage.ReadOnly = True
        Me.tbCmessage.Size = New System.Drawing.Size(746, 94)
        Me.tbCmessage.TabIndex = 0
        Me.tbCmessage.Text = ""
        '
        'Label40
        '
        Me.Label40.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label40.Location = New System.Drawing.Point(0, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(100, 16)
        Me.Label40.TabIndex = 1
        Me.Label40.Text = "Messages about this definition:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tpQCedit
        '
        Me.tpQCedit.Controls.Add(Me.SplitContainer11)
        Me.tpQCedit.Location = New System.Drawing.Point(4, 22)
        Me.tpQCedit.Name = "tpQCedit"
        Me.tpQCedit.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQCedit.Size = New System.Drawing.Size(976, 589)
        Me.tpQCedit.TabIndex = 4
        Me.tpQCedit.Text = "Query constructor"
        Me.tpQCedit.UseVisualStyleBackColor = True
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer11.Name = "SplitContainer11"
        Me.SplitContainer11.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.dgvQcLine)
        Me.SplitContainer11.Panel1.Controls.Add(Me.Label70)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label26)
        Me.SplitContainer11.Panel2.Controls.Add(Me.cboQcInput)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label32)
        Me.SplitContainer11.Panel2.Controls.Add(Me.cboQcQuery)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label30)
        Me.SplitContainer11.Panel2.Controls.Add(Me.tbQcOutput)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label54)
        Me.SplitContainer11.Panel2.Controls.Add(Me.tbQcResult)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label29)
        Me.SplitContainer11.Panel2.Controls.Add(Me.tbQcGoal)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label17)
        Me.SplitContainer11.Panel2.Controls.Add(Me.tbQcOutFeat)
        Me.SplitContainer11.Panel2.Controls.Add(Me.chbQcCmp)
        Me.SplitContainer11.Panel2.Controls.Add(Me.chbQcNoExmp)
        Me.SplitContainer11.Panel2.Controls.Add(Me.chbQcOutput)
        Me.SplitContainer11.Panel2.Controls.Add(Me.chbQcMother)
        Me.SplitContainer11.Panel2.Controls.Add(Me.Label31)
        Me.SplitContainer11.Panel2.Controls.Add(Me.tabDbFeat)
        Me.SplitContainer11.Size = New System.Drawing.Size(970, 583)
        Me.SplitContainer11.SplitterDistance = 230
        Me.SplitContainer11.TabIndex = 0
        '
        'dgvQcLine
        '
        Me.dgvQcLine.AllowUserToAddRows = False
        Me.dgvQcLine.AllowUserToDeleteRows = False
        Me.dgvQcLine.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQcLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvQcLine.Location = New System.Drawing.Point(0, 0)
        Me.dgvQcLine.MultiSelect = False
        Me.dgvQcLine.Name = "dgvQcLine"
        Me.dgvQcLine.ReadOnly = True
        Me.dgvQcLine.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvQcLine.Size = New System.Drawing.Size(970, 214)
        Me.dgvQcLine.TabIndex = 0
        '
        'Label70
        '
        Me.Label70.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label70.Location = New System.Drawing.Point(0, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(100, 16)
        Me.Label70.TabIndex = 1
        Me.Label70.Text = "Construction lines (queries in the order they are executed):"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 6)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(38, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Input:"
        '
        'cboQcInput
        '
        Me.cboQcInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQcInput.FormattingEnabled = True
        Me.cboQcInput.Location = New System.Drawing.Point(100, 3)
        Me.cboQcInput.Name = "cboQcInput"
        Me.cboQcInput.Size = New System.Drawing.Size(330, 21)
        Me.cboQcInput.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 33)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Query:"
        '
        'cboQcQuery
        '
        Me.cboQcQuery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQcQuery.FormattingEnabled = True
        Me.cboQcQuery.Location = New System.Drawing.Point(100, 30)
        Me.cboQcQuery.Name = "cboQcQuery"
        Me.cboQcQuery.Size = New System.Drawing.Size(330, 21)
        Me.cboQcQuery.TabIndex = 3
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 60)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(74, 13)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "Output file:"
        '
        'tbQcOutput
        '
        Me.tbQcOutput.Location = New System.Drawing.Point(100, 57)
        Me.tbQcOutput.Name = "tbQcOutput"
        Me.tbQcOutput.Size = New System.Drawing.Size(330, 20)
        Me.tbQcOutput.TabIndex = 5
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(3, 86)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(68, 13)
        Me.Label54.TabIndex = 6
        Me.Label54.Text = "Result tag:"
        '
        'tbQcResult
        '
        Me.tbQcResult.Location = New System.Drawing.Point(100, 83)
        Me.tbQcResult.Name = "tbQcResult"
        Me.tbQcResult.Size = New System.Drawing.Size(330, 20)
        Me.tbQcResult.TabIndex = 7
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(3, 112)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(32, 13)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Goal:"
        '
        'tbQcGoal
        '
        Me.tbQcGoal.Location = New System.Drawing.Point(100, 109)
        Me.tbQcGoal.Name = "tbQcGoal"
        Me.tbQcGoal.Size = New System.Drawing.Size(330, 20)
        Me.tbQcGoal.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 138)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(98, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Output features:"
        '
        'tbQcOutFeat
        '
        Me.tbQcOutFeat.Location = New System.Drawing.Point(100, 135)
        Me.tbQcOutFeat.Name = "tbQcOutFeat"
        Me.tbQcOutFeat.Size = New System.Drawing.Size(330, 20)
        Me.tbQcOutFeat.TabIndex = 11
        '
        'chbQcCmp
        '
        Me.chbQcCmp.AutoSize = True
        Me.chbQcCmp.Location = New System.Drawing.Point(100, 163)
        Me.chbQcCmp.Name = "chbQcCmp"
        Me.chbQcCmp.Size = New System.Drawing.Size(152, 17)
        Me.chbQcCmp.TabIndex = 12
        Me.chbQcCmp.Text = "Make a complement file"
        Me.chbQcCmp.UseVisualStyleBackColor = True
        '
        'chbQcNoExmp
        '
        Me.chbQcNoExmp.AutoSize = True
        Me.chbQcNoExmp.Location = New System.Drawing.Point(100, 186)
        Me.chbQcNoExmp.Name = "chbQcNoExmp"
        Me.chbQcNoExmp.Size = New System.Drawing.Size(158, 17)
        Me.chbQcNoExmp.TabIndex = 13
        Me.chbQcNoExmp.Text = "Only count, no examples"
        Me.chbQcNoExmp.UseVisualStyleBackColor = True
        '
        'chbQcOutput
        '
        Me.chbQcOutput.AutoSize = True
        Me.chbQcOutput.Location = New System.Drawing.Point(100, 209)
        Me.chbQcOutput.Name = "chbQcOutput"
        Me.chbQcOutput.Size = New System.Drawing.Size(200, 17)
        Me.chbQcOutput.TabIndex = 14
        Me.chbQcOutput.Text = "Show the output in the results"
        Me.chbQcOutput.UseVisualStyleBackColor = True
        '
        'chbQcMother
        '
        Me.chbQcMother.AutoSize = True
        Me.chbQcMother.Location = New System.Drawing.Point(100, 232)
        Me.chbQcMother.Name = "chbQcMother"
        Me.chbQcMother.Size = New System.Drawing.Size(296, 17)
        Me.chbQcMother.TabIndex = 15
        Me.chbQcMother.Text = "Mother query (output collected over all files)"
        Me.chbQcMother.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(440, 3)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(266, 13)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "Comments and database features of this line:"
        '
        'tabDbFeat
        '
        Me.tabDbFeat.Controls.Add(Me.tpComments)
        Me.tabDbFeat.Controls.Add(Me.tpFeatures)
        Me.tabDbFeat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabDbFeat.Location = New System.Drawing.Point(440, 19)
        Me.tabDbFeat.Name = "tabDbFeat"
        Me.tabDbFeat.SelectedIndex = 0
        Me.tabDbFeat.Size = New System.Drawing.Size(527, 327)
        Me.tabDbFeat.TabIndex = 17
        '
        'tpComments
        '
        Me.tpComments.Controls.Add(Me.tbQcComment)
        Me.tpComments.Location = New System.Drawing.Point(4, 22)
        Me.tpComments.Name = "tpComments"
        Me.tpComments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpComments.Size = New System.Drawing.Size(519, 301)
        Me.tpComments.TabIndex = 0
        Me.tpComments.Text = "Comments"
        Me.tpComments.UseVisualStyleBackColor = True
        '
        'tbQcComment
        '
        Me.tbQcComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbQcComment.Location = New System.Drawing.Point(0, 0)
        Me.tbQcComment.Name = "tbQcComment"
        Me.tbQcComment.Size = New System.Drawing.Size(513, 295)
        Me.tbQcComment.TabIndex = 0
        Me.tbQcComment.Text = ""
        '
        'tpFeatures
        '
        Me.tpFeatures.Controls.Add(Me.SplitContainer10)
        Me.tpFeatures.Location = New System.Drawing.Point(4, 22)
        Me.tpFeatures.Name = "tpFeatures"
        Me.tpFeatures.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFeatures.Size = New System.Drawing.Size(519, 301)
        Me.tpFeatures.TabIndex = 1
        Me.tpFeatures.Text = "Database features"
        Me.tpFeatures.UseVisualStyleBackColor = True
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.dgvDbFeat)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.Label28)
        Me.SplitContainer10.Panel2.Controls.Add(Me.tbDbFeatName)
        Me.SplitContainer10.Panel2.Controls.Add(Me.chbDbFeatPre)
        Me.SplitContainer10.Panel2.Controls.Add(Me.cmdDbFeatAdd)
        Me.SplitContainer10.Panel2.Controls.Add(Me.cmdDbFeatRemove)
        Me.SplitContainer10.Panel2.Controls.Add(Me.cmdDbFeatUp)
        Me.SplitContainer10.Panel2.Controls.Add(Me.cmdDbFeatDown)
        Me.SplitContainer10.Panel2.Controls.Add(Me.cmdDbFeatGoto)
        Me.SplitContainer10.Size = New System.Drawing.Size(513, 295)
        Me.SplitContainer10.SplitterDistance = 290
        Me.SplitContainer10.TabIndex = 0
        '
        'dgvDbFeat
        '
        Me.dgvDbFeat.AllowUserToAddRows = False
        Me.dgvDbFeat.AllowUserToDeleteRows = False
        Me.dgvDbFeat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDbFeat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDbFeat.Location = New System.Drawing.Point(0, 0)
        Me.dgvDbFeat.MultiSelect = False
        Me.dgvDbFeat.Name = "dgvDbFeat"
        Me.dgvDbFeat.ReadOnly = True
        Me.dgvDbFeat.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDbFeat.Size = New System.Drawing.Size(290, 295)
        Me.dgvDbFeat.TabIndex = 0
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 6)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Feature name:"
        '
        'tbDbFeatName
        '
        Me.tbDbFeatName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDbFeatName.Location = New System.Drawing.Point(3, 22)
        Me.tbDbFeatName.Name = "tbDbFeatName"
        Me.tbDbFeatName.Size = New System.Drawing.Size(213, 20)
        Me.tbDbFeatName.TabIndex = 1
        '
        'chbDbFeatPre
        '
        Me.chbDbFeatPre.AutoSize = True
        Me.chbDbFeatPre.Location = New System.Drawing.Point(3, 48)
        Me.chbDbFeatPre.Name = "chbDbFeatPre"
        Me.chbDbFeatPre.Size = New System.Drawing.Size(134, 17)
        Me.chbDbFeatPre.TabIndex = 2
        Me.chbDbFeatPre.Text = "Pre-defined feature"
        Me.chbDbFeatPre.UseVisualStyleBackColor = True
        '
        'cmdDbFeatAdd
        '
        Me.cmdDbFeatAdd.Location = New System.Drawing.Point(3, 75)
        Me.cmdDbFeatAdd.Name = "cmdDbFeatAdd"
        Me.cmdDbFeatAdd.Size = New System.Drawing.Size(100, 23)
        Me.cmdDbFeatAdd.TabIndex = 3
        Me.cmdDbFeatAdd.Text = "Add"
        Me.cmdDbFeatAdd.UseVisualStyleBackColor = True
        '
        'cmdDbFeatRemove
        '
        Me.cmdDbFeatRemove.Location = New System.Drawing.Point(108, 75)
        Me.cmdDbFeatRemove.Name = "cmdDbFeatRemove"
        Me.cmdDbFeatRemove.Size = New System.Drawing.Size(100, 23)
        Me.cmdDbFeatRemove.TabIndex = 4
        Me.cmdDbFeatRemove.Text = "Remove"
        Me.cmdDbFeatRemove.UseVisualStyleBackColor = True
        '
        'cmdDbFeatUp
        '
        Me.cmdDbFeatUp.Location = New System.Drawing.Point(3, 104)
        Me.cmdDbFeatUp.Name = "cmdDbFeatUp"
        Me.cmdDbFeatUp.Size = New System.Drawing.Size(100, 23)
        Me.cmdDbFeatUp.TabIndex = 5
        Me.cmdDbFeatUp.Text = "Move up"
        Me.cmdDbFeatUp.UseVisualStyleBackColor = True
        '
        'cmdDbFeatDown
        '
        Me.cmdDbFeatDown.Location = New System.Drawing.Point(108, 104)
        Me.cmdDbFeatDown.Name = "cmdDbFeatDown"
        Me.cmdDbFeatDown.Size = New System.Drawing.Size(100, 23)
        Me.cmdDbFeatDown.TabIndex = 6
        Me.cmdDbFeatDown.Text = "Move down"
        Me.cmdDbFeatDown.UseVisualStyleBackColor = True
        '
        'cmdDbFeatGoto
        '
        Me.cmdDbFeatGoto.Location = New System.Drawing.Point(3, 133)
        Me.cmdDbFeatGoto.Name = "cmdDbFeatGoto"
        Me.cmdDbFeatGoto.Size = New System.Drawing.Size(100, 23)
        Me.cmdDbFeatGoto.TabIndex = 7
        Me.cmdDbFeatGoto.Text = "Go to"
        Me.cmdDbFeatGoto.UseVisualStyleBackColor = True
        '
        'tpPeriods
        '
        Me.tpPeriods.Controls.Add(Me.SplitContainer8)
        Me.tpPeriods.Location = New System.Drawing.Point(4, 22)
        Me.tpPeriods.Name = "tpPeriods"
        Me.tpPeriods.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPeriods.Size = New System.Drawing.Size(976, 589)
        Me.tpPeriods.TabIndex = 5
        Me.tpPeriods.Text = "Periods"
        Me.tpPeriods.UseVisualStyleBackColor = True
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer8.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label49)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbPfile)
        Me.SplitContainer8.Panel1.Controls.Add(Me.cmdPerFile)
        Me.SplitContainer8.Panel1.Controls.Add(Me.cmdPeriodSave)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label50)
        Me.SplitContainer8.Panel1.Controls.Add(Me.dtePcreated)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label44)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbPchanged)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label52)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbPgoal)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label51)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbPcomment)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer8.Size = New System.Drawing.Size(970, 583)
        Me.SplitContainer8.SplitterDistance = 140
        Me.SplitContainer8.TabIndex = 0
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(3, 6)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(74, 13)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "Period file:"
        '
        'tbPfile
        '
        Me.tbPfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPfile.Location = New System.Drawing.Point(90, 3)
        Me.tbPfile.Name = "tbPfile"
        Me.tbPfile.Size = New System.Drawing.Size(690, 20)
        Me.tbPfile.TabIndex = 1
        '
        'cmdPerFile
        '
        Me.cmdPerFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerFile.Location = New System.Drawing.Point(785, 1)
        Me.cmdPerFile.Name = "cmdPerFile"
        Me.cmdPerFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdPerFile.TabIndex = 2
        Me.cmdPerFile.Text = "..."
        Me.cmdPerFile.UseVisualStyleBackColor = True
        '
        'cmdPeriodSave
        '
        Me.cmdPeriodSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPeriodSave.Location = New System.Drawing.Point(865, 1)
        Me.cmdPeriodSave.Name = "cmdPeriodSave"
        Me.cmdPeriodSave.Size = New System.Drawing.Size(102, 23)
        Me.cmdPeriodSave.TabIndex = 3
        Me.cmdPeriodSave.Text = "Save period file"
        Me.cmdPeriodSave.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(3, 32)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(50, 13)
        Me.Label50.TabIndex = 4
        Me.Label50.Text = "Created:"
        '
        'dtePcreated
        '
        Me.dtePcreated.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtePcreated.Location = New System.Drawing.Point(90, 29)
        Me.dtePcreated.Name = "dtePcreated"
        Me.dtePcreated.Size = New System.Drawing.Size(150, 20)
        Me.dtePcreated.TabIndex = 5
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(255, 32)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(50, 13)
        Me.Label44.TabIndex = 6
        Me.Label44.Text = "Changed:"
        '
        'tbPchanged
        '
        Me.tbPchanged.Location = New System.Drawing.Point(315, 29)
        Me.tbPchanged.Name = "tbPchanged"
        Me.tbPchanged.Size = New System.Drawing.Size(180, 20)
        Me.tbPchanged.TabIndex = 7
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(3, 58)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(32, 13)
        Me.Label52.TabIndex = 8
        Me.Label52.Text = "Goal:"
        '
        'tbPgoal
        '
        Me.tbPgoal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPgoal.Location = New System.Drawing.Point(90, 55)
        Me.tbPgoal.Name = "tbPgoal"
        Me.tbPgoal.Size = New System.Drawing.Size(877, 20)
        Me.tbPgoal.TabIndex = 9
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(3, 84)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(50, 13)
        Me.Label51.TabIndex = 10
        Me.Label51.Text = "Comment:"
        '
        'tbPcomment
        '
        Me.tbPcomment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPcomment.Location = New System.Drawing.Point(90, 81)
        Me.tbPcomment.Name = "tbPcomment"
        Me.tbPcomment.Size = New System.Drawing.Size(877, 55)
        Me.tbPcomment.TabIndex = 11
        Me.tbPcomment.Text = ""
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.tpPerDef)
        Me.TabControl2.Controls.Add(Me.tpPerGroup)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(970, 439)
        Me.TabControl2.TabIndex = 0
        '
        'tpPerDef
        '
        Me.tpPerDef.Controls.Add(Me.SplitContainer4)
        Me.tpPerDef.Location = New System.Drawing.Point(4, 22)
        Me.tpPerDef.Name = "tpPerDef"
        Me.tpPerDef.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPerDef.Size = New System.Drawing.Size(962, 413)
        Me.tpPerDef.TabIndex = 0
        Me.tpPerDef.Text = "Periods and files"
        Me.tpPerDef.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.dgvPerList)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label42)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label43)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerName)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label46)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerFrom)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label47)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerUntil)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label48)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerDescr)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label45)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label53)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerFileSrch)
        Me.SplitContainer4.Panel2.Controls.Add(Me.dgvPerFile)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cmdPerAddFiles)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cmdPerRemFile)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cmdPerMoveFile)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cmdPerCountClrOne)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label27)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbPerFileDescr)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label55)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbIPmat)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label56)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbIPsub)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label69)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tbWords)
        Me.SplitContainer4.Size = New System.Drawing.Size(956, 407)
        Me.SplitContainer4.SplitterDistance = 300
        Me.SplitContainer4.TabIndex = 0
        '
        'dgvPerList
        '
        Me.dgvPerList.AllowUserToAddRows = False
        Me.dgvPerList.AllowUserToDeleteRows = False
        Me.dgvPerList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPerList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPerList.Location = New System.Drawing.Point(0, 0)
        Me.dgvPerList.MultiSelect = False
        Me.dgvPerList.Name = "dgvPerList"
        Me.dgvPerList.ReadOnly = True
        Me.dgvPerList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPerList.Size = New System.Drawing.Size(300, 391)
        Me.dgvPerList.TabIndex = 0
        '
        'Label42
        '
        Me.Label42.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label42.Location = New System.Drawing.Point(0, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(100, 16)
        Me.Label42.TabIndex = 1
        Me.Label42.Text = "Periods:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(3, 6)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(74, 13)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Period name:"
        '
        'tbPerName
        '
        Me.tbPerName.Location = New System.Drawing.Point(85, 3)
        Me.tbPerName.Name = "tbPerName"
        Me.tbPerName.Size = New System.Drawing.Size(145, 20)
        Me.tbPerName.TabIndex = 1
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(240, 6)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 13)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = "From:"
        '
        'tbPerFrom
        '
        Me.tbPerFrom.Location = New System.Drawing.Point(280, 3)
        Me.tbPerFrom.Name = "tbPerFrom"
        Me.tbPerFrom.Size = New System.Drawing.Size(60, 20)
        Me.tbPerFrom.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(350, 6)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(38, 13)
        Me.Label47.TabIndex = 4
        Me.Label47.Text = "Until:"
        '
        'tbPerUntil
        '
        Me.tbPerUntil.Location = New System.Drawing.Point(390, 3)
        Me.tbPerUntil.Name = "tbPerUntil"
        Me.tbPerUntil.Size = New System.Drawing.Size(60, 20)
        Me.tbPerUntil.TabIndex = 5
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(3, 32)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(74, 13)
        Me.Label48.TabIndex = 6
        Me.Label48.Text = "Description:"
        '
        'tbPerDescr
        '
        Me.tbPerDescr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerDescr.Location = New System.Drawing.Point(80, 29)
        Me.tbPerDescr.Name = "tbPerDescr"
        Me.tbPerDescr.Size = New System.Drawing.Size(569, 20)
        Me.tbPerDescr.TabIndex = 7
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(3, 58)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(128, 13)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "Files in this period:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(300, 58)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(62, 13)
        Me.Label53.TabIndex = 9
        Me.Label53.Text = "Find file:"
        '
        'tbPerFileSrch
        '
        Me.tbPerFileSrch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerFileSrch.Location = New System.Drawing.Point(355, 55)
        Me.tbPerFileSrch.Name = "tbPerFileSrch"
        Me.tbPerFileSrch.Size = New System.Drawing.Size(294, 20)
        Me.tbPerFileSrch.TabIndex = 10
        '
        'dgvPerFile
        '
        Me.dgvPerFile.AllowUserToAddRows = False
        Me.dgvPerFile.AllowUserToDeleteRows = False
        Me.dgvPerFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPerFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPerFile.Location = New System.Drawing.Point(3, 81)
        Me.dgvPerFile.MultiSelect = False
        Me.dgvPerFile.Name = "dgvPerFile"
        Me.dgvPerFile.ReadOnly = True
        Me.dgvPerFile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPerFile.Size = New System.Drawing.Size(540, 220)
        Me.dgvPerFile.TabIndex = 11
        '
        'cmdPerAddFiles
        '
        Me.cmdPerAddFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerAddFiles.Location = New System.Drawing.Point(549, 81)
        Me.cmdPerAddFiles.Name = "cmdPerAddFiles"
        Me.cmdPerAddFiles.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerAddFiles.TabIndex = 12
        Me.cmdPerAddFiles.Text = "Add files..."
        Me.cmdPerAddFiles.UseVisualStyleBackColor = True
        '
        'cmdPerRemFile
        '
        Me.cmdPerRemFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerRemFile.Location = New System.Drawing.Point(549, 110)
        Me.cmdPerRemFile.Name = "cmdPerRemFile"
        Me.cmdPerRemFile.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerRemFile.TabIndex = 13
        Me.cmdPerRemFile.Text = "Remove file"
        Me.cmdPerRemFile.UseVisualStyleBackColor = True
        '
        'cmdPerMoveFile
        '
        Me.cmdPerMoveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerMoveFile.Location = New System.Drawing.Point(549, 139)
        Me.cmdPerMoveFile.Name = "cmdPerMoveFile"
        Me.cmdPerMoveFile.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerMoveFile.TabIndex = 14
        Me.cmdPerMoveFile.Text = "Move file..."
        Me.cmdPerMoveFile.UseVisualStyleBackColor = True
        '
        'cmdPerCountClrOne
        '
        Me.cmdPerCountClrOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPerCountClrOne.Location = New System.Drawing.Point(549, 168)
        Me.cmdPerCountClrOne.Name = "cmdPerCountClrOne"
        Me.cmdPerCountClrOne.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerCountClrOne.TabIndex = 15
        Me.cmdPerCountClrOne.Text = "Clear counts"
        Me.cmdPerCountClrOne.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 310)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(104, 13)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "File description:"
        '
        'tbPerFileDescr
        '
        Me.tbPerFileDescr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerFileDescr.Location = New System.Drawing.Point(100, 307)
        Me.tbPerFileDescr.Name = "tbPerFileDescr"
        Me.tbPerFileDescr.Size = New System.Drawing.Size(549, 45)
        Me.tbPerFileDescr.TabIndex = 17
        Me.tbPerFileDescr.Text = ""
        '
        'Label55
        '
        Me.Label55.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(3, 361)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(80, 13)
        Me.Label55.TabIndex = 18
        Me.Label55.Text = "Main clauses:"
        '
        'tbIPmat
        '
        Me.tbIPmat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbIPmat.Location = New System.Drawing.Point(100, 358)
        Me.tbIPmat.Name = "tbIPmat"
        Me.tbIPmat.Size = New System.Drawing.Size(70, 20)
        Me.tbIPmat.TabIndex = 19
        '
        'Label56
        '
        Me.Label56.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(185, 361)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(68, 13)
        Me.Label56.TabIndex = 20
        Me.Label56.Text = "Subclauses:"
        '
        'tbIPsub
        '
        Me.tbIPsub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbIPsub.Location = New System.Drawing.Point(255, 358)
        Me.tbIPsub.Name = "tbIPsub"
        Me.tbIPsub.Size = New System.Drawing.Size(70, 20)
        Me.tbIPsub.TabIndex = 21
        '
        'Label69
        '
        Me.Label69.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(340, 361)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(38, 13)
        Me.Label69.TabIndex = 22
        Me.Label69.Text = "Words:"
        '
        'tbWords
        '
        Me.tbWords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbWords.Location = New System.Drawing.Point(385, 358)
        Me.tbWords.Name = "tbWords"
        Me.tbWords.Size = New System.Drawing.Size(80, 20)
        Me.tbWords.TabIndex = 23
        '
        'tpPerGroup
        '
        Me.tpPerGroup.Controls.Add(Me.SplitContainer9)
        Me.tpPerGroup.Location = New System.Drawing.Point(4, 22)
        Me.tpPerGroup.Name = "tpPerGroup"
        Me.tpPerGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPerGroup.Size = New System.Drawing.Size(962, 413)
        Me.tpPerGroup.TabIndex = 1
        Me.tpPerGroup.Text = "Divisions and groups"
        Me.tpPerGroup.UseVisualStyleBackColor = True
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer9.Name = "SplitContainer9"
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.Label59)
        Me.SplitContainer9.Panel1.Controls.Add(Me.dgvPerDivision)
        Me.SplitContainer9.Panel1.Controls.Add(Me.cmdPerDivisionNew)
        Me.SplitContainer9.Panel1.Controls.Add(Me.cmdPerDivisionDel)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label61)
        Me.SplitContainer9.Panel2.Controls.Add(Me.tbPerDivisionName)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label62)
        Me.SplitContainer9.Panel2.Controls.Add(Me.tbPerDivisionDescr)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label66)
        Me.SplitContainer9.Panel2.Controls.Add(Me.tbPerDivisionGroup)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label65)
        Me.SplitContainer9.Panel2.Controls.Add(Me.dgvPerMember)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label67)
        Me.SplitContainer9.Panel2.Controls.Add(Me.cboPerGroup)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Label68)
        Me.SplitContainer9.Panel2.Controls.Add(Me.lboPerGroup)
        Me.SplitContainer9.Panel2.Controls.Add(Me.cmdPerGroupAdd)
        Me.SplitContainer9.Panel2.Controls.Add(Me.cmdPerGroupDel)
        Me.SplitContainer9.Size = New System.Drawing.Size(956, 407)
        Me.SplitContainer9.SplitterDistance = 300
        Me.SplitContainer9.TabIndex = 0
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(3, 3)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(62, 13)
        Me.Label59.TabIndex = 0
        Me.Label59.Text = "Divisions:"
        '
        'dgvPerDivision
        '
        Me.dgvPerDivision.AllowUserToAddRows = False
        Me.dgvPerDivision.AllowUserToDeleteRows = False
        Me.dgvPerDivision.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPerDivision.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPerDivision.Location = New System.Drawing.Point(3, 19)
        Me.dgvPerDivision.MultiSelect = False
        Me.dgvPerDivision.Name = "dgvPerDivision"
        Me.dgvPerDivision.ReadOnly = True
        Me.dgvPerDivision.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPerDivision.Size = New System.Drawing.Size(294, 356)
        Me.dgvPerDivision.TabIndex = 1
        '
        'cmdPerDivisionNew
        '
        Me.cmdPerDivisionNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPerDivisionNew.Location = New System.Drawing.Point(3, 379)
        Me.cmdPerDivisionNew.Name = "cmdPerDivisionNew"
        Me.cmdPerDivisionNew.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerDivisionNew.TabIndex = 2
        Me.cmdPerDivisionNew.Text = "New division"
        Me.cmdPerDivisionNew.UseVisualStyleBackColor = True
        '
        'cmdPerDivisionDel
        '
        Me.cmdPerDivisionDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPerDivisionDel.Location = New System.Drawing.Point(108, 379)
        Me.cmdPerDivisionDel.Name = "cmdPerDivisionDel"
        Me.cmdPerDivisionDel.Size = New System.Drawing.Size(100, 23)
        Me.cmdPerDivisionDel.TabIndex = 3
        Me.cmdPerDivisionDel.Text = "Delete division"
        Me.cmdPerDivisionDel.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(3, 6)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(86, 13)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "Division name:"
        '
        'tbPerDivisionName
        '
        Me.tbPerDivisionName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerDivisionName.Location = New System.Drawing.Point(100, 3)
        Me.tbPerDivisionName.Name = "tbPerDivisionName"
        Me.tbPerDivisionName.Size = New System.Drawing.Size(549, 20)
        Me.tbPerDivisionName.TabIndex = 1
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(3, 32)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(74, 13)
        Me.Label62.TabIndex = 2
        Me.Label62.Text = "Description:"
        '
        'tbPerDivisionDescr
        '
        Me.tbPerDivisionDescr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerDivisionDescr.Location = New System.Drawing.Point(100, 29)
        Me.tbPerDivisionDescr.Name = "tbPerDivisionDescr"
        Me.tbPerDivisionDescr.Size = New System.Drawing.Size(549, 20)
        Me.tbPerDivisionDescr.TabIndex = 3
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(3, 58)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(44, 13)
        Me.Label66.TabIndex = 4
        Me.Label66.Text = "Groups:"
        '
        'tbPerDivisionGroup
        '
        Me.tbPerDivisionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPerDivisionGroup.Location = New System.Drawing.Point(100, 55)
        Me.tbPerDivisionGroup.Name = "tbPerDivisionGroup"
        Me.tbPerDivisionGroup.Size = New System.Drawing.Size(549, 20)
        Me.tbPerDivisionGroup.TabIndex = 5
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(3, 84)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(152, 13)
        Me.Label65.TabIndex = 6
        Me.Label65.Text = "Periods and their groups:"
        '
        'dgvPerMember
        '
        Me.dgvPerMember.AllowUserToAddRows = False
        Me.dgvPerMember.AllowUserToDeleteRows = False
        Me.dgvPerMember.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvPerMember.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPerMember.Location = New System.Drawing.Point(3, 100)
        Me.dgvPerMember.MultiSelect = False
        Me.dgvPerMember.Name = "dgvPerMember"
        Me.dgvPerMember.ReadOnly = True
        Me.dgvPerMember.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPerMember.Size = New System.Drawing.Size(300, 304)
        Me.dgvPerMember.TabIndex = 7
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(312, 103)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(38, 13)
        Me.Label67.TabIndex = 8
        Me.Label67.Text = "Group:"
        '
        'cboPerGroup
        '
        Me.cboPerGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPerGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboPerGroup.FormattingEnabled = True
        Me.cboPerGroup.Location = New System.Drawing.Point(360, 100)
        Me.cboPerGroup.Name = "cboPerGroup"
        Me.cboPerGroup.Size = New System.Drawing.Size(289, 21)
        Me.cboPerGroup.TabIndex = 9
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(312, 130)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(134, 13)
        Me.Label68.TabIndex = 10
        Me.Label68.Text = "Periods in this group:"
        '
        'lboPerGroup
        '
        Me.lboPerGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lboPerGroup.FormattingEnabled = True
        Me.lboPerGroup.IntegralHeight = False
        Me.lboPerGroup.Location = New System.Drawing.Point(312, 146)
        Me.lboPerGroup.Name = "lboPerGroup"
        Me.lboPerGroup.Size = New System.Drawing.Size(337, 229)
        Me.lboPerGroup.TabIndex = 11
        '
        'cmdPerGroupAdd
        '
        Me.cmdPerGroupAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPerGroupAdd.Location = New System.Drawing.Point(312, 379)
        Me.cmdPerGroupAdd.Name = "cmdPerGroupAdd"
        Me.cmdPerGroupAdd.Size = New System.Drawing.Size(110, 23)
        Me.cmdPerGroupAdd.TabIndex = 12
        Me.cmdPerGroupAdd.Text = "Add to group"
        Me.cmdPerGroupAdd.UseVisualStyleBackColor = True
        '
        'cmdPerGroupDel
        '
        Me.cmdPerGroupDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPerGroupDel.Location = New System.Drawing.Point(427, 379)
        Me.cmdPerGroupDel.Name = "cmdPerGroupDel"
        Me.cmdPerGroupDel.Size = New System.Drawing.Size(120, 23)
        Me.cmdPerGroupDel.TabIndex = 13
        Me.cmdPerGroupDel.Text = "Remove from group"
        Me.cmdPerGroupDel.UseVisualStyleBackColor = True
        '
        'tpOutMon
        '
        Me.tpOutMon.Controls.Add(Me.Label12)
        Me.tpOutMon.Controls.Add(Me.tbMonLine)
        Me.tpOutMon.Controls.Add(Me.Label13)
        Me.tpOutMon.Controls.Add(Me.tbMonQueryName)
        Me.tpOutMon.Controls.Add(Me.Label14)
        Me.tpOutMon.Controls.Add(Me.tbMonQueryFile)
        Me.tpOutMon.Controls.Add(Me.Label15)
        Me.tpOutMon.Controls.Add(Me.tbMonInputFiles)
        Me.tpOutMon.Controls.Add(Me.Label16)
        Me.tpOutMon.Controls.Add(Me.tbMonOutputFile)
        Me.tpOutMon.Controls.Add(Me.TabControl3)
        Me.tpOutMon.Location = New System.Drawing.Point(4, 22)
        Me.tpOutMon.Name = "tpOutMon"
        Me.tpOutMon.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOutMon.Size = New System.Drawing.Size(976, 589)
        Me.tpOutMon.TabIndex = 6
        Me.tpOutMon.Text = "Monitor"
        Me.tpOutMon.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 11)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Constructor line:"
        '
        'tbMonLine
        '
        Me.tbMonLine.Location = New System.Drawing.Point(110, 8)
        Me.tbMonLine.Name = "tbMonLine"
        Me.tbMonLine.ReadOnly = True
        Me.tbMonLine.Size = New System.Drawing.Size(60, 20)
        Me.tbMonLine.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(185, 11)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Query name:"
        '
        'tbMonQueryName
        '
        Me.tbMonQueryName.Location = New System.Drawing.Point(260, 8)
        Me.tbMonQueryName.Name = "tbMonQueryName"
        Me.tbMonQueryName.ReadOnly = True
        Me.tbMonQueryName.Size = New System.Drawing.Size(200, 20)
        Me.tbMonQueryName.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(475, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Query file:"
        '
        'tbMonQueryFile
        '
        Me.tbMonQueryFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMonQueryFile.Location = New System.Drawing.Point(540, 8)
        Me.tbMonQueryFile.Name = "tbMonQueryFile"
        Me.tbMonQueryFile.ReadOnly = True
        Me.tbMonQueryFile.Size = New System.Drawing.Size(428, 20)
        Me.tbMonQueryFile.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Input file(s):"
        '
        'tbMonInputFiles
        '
        Me.tbMonInputFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMonInputFiles.Location = New System.Drawing.Point(110, 34)
        Me.tbMonInputFiles.Name = "tbMonInputFiles"
        Me.tbMonInputFiles.ReadOnly = True
        Me.tbMonInputFiles.Size = New System.Drawing.Size(858, 20)
        Me.tbMonInputFiles.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 63)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 13)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Output file:"
        '
        'tbMonOutputFile
        '
        Me.tbMonOutputFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMonOutputFile.Location = New System.Drawing.Point(110, 60)
        Me.tbMonOutputFile.Name = "tbMonOutputFile"
        Me.tbMonOutputFile.ReadOnly = True
        Me.tbMonOutputFile.Size = New System.Drawing.Size(858, 20)
        Me.tbMonOutputFile.TabIndex = 9
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.tpMonLog)
        Me.TabControl3.Controls.Add(Me.tpMonOview)
        Me.TabControl3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl3.Location = New System.Drawing.Point(3, 88)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(970, 498)
        Me.TabControl3.TabIndex = 10
        '
        'tpMonLog
        '
        Me.tpMonLog.Controls.Add(Me.tbMonLog)
        Me.tpMonLog.Location = New System.Drawing.Point(4, 22)
        Me.tpMonLog.Name = "tpMonLog"
        Me.tpMonLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMonLog.Size = New System.Drawing.Size(962, 472)
        Me.tpMonLog.TabIndex = 0
        Me.tpMonLog.Text = "Log"
        Me.tpMonLog.UseVisualStyleBackColor = True
        '
        'tbMonLog
        '
        Me.tbMonLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMonLog.Location = New System.Drawing.Point(0, 0)
        Me.tbMonLog.Name = "tbMonLog"
        Me.tbMonLog.Size = New System.Drawing.Size(956, 466)
        Me.tbMonLog.TabIndex = 0
        Me.tbMonLog.Text = ""
        '
        'tpMonOview
        '
        Me.tpMonOview.Controls.Add(Me.SplitContainer12)
        Me.tpMonOview.Location = New System.Drawing.Point(4, 22)
        Me.tpMonOview.Name = "tpMonOview"
        Me.tpMonOview.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMonOview.Size = New System.Drawing.Size(962, 472)
        Me.tpMonOview.TabIndex = 1
        Me.tpMonOview.Text = "Overview of the results"
        Me.tpMonOview.UseVisualStyleBackColor = True
        '
        'SplitContainer12
        '
        Me.SplitContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer12.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer12.Name = "SplitContainer12"
        '
        'SplitContainer12.Panel1
        '
        Me.SplitContainer12.Panel1.Controls.Add(Me.Label71)
        Me.SplitContainer12.Panel1.Controls.Add(Me.tbMonOviewQ)
        Me.SplitContainer12.Panel1.Controls.Add(Me.dgvMonOview)
        '
        'SplitContainer12.Panel2
        '
        Me.SplitContainer12.Panel2.Controls.Add(Me.Label23)
        Me.SplitContainer12.Panel2.Controls.Add(Me.tbMonOviewP)
        Me.SplitContainer12.Panel2.Controls.Add(Me.Label72)
        Me.SplitContainer12.Panel2.Controls.Add(Me.dgvMonOviewCat)
        Me.SplitContainer12.Size = New System.Drawing.Size(956, 466)
        Me.SplitContainer12.SplitterDistance = 500
        Me.SplitContainer12.TabIndex = 0
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(3, 6)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(74, 13)
        Me.Label71.TabIndex = 0
        Me.Label71.Text = "Output line:"
        '
        'tbMonOviewQ
        '
        Me.tbMonOviewQ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMonOviewQ.Location = New System.Drawing.Point(80, 3)
        Me.tbMonOviewQ.Name = "tbMonOviewQ"
        Me.tbMonOviewQ.Size = New System.Drawing.Size(417, 20)
        Me.tbMonOviewQ.TabIndex = 1
        '
        'dgvMonOview
        '
        Me.dgvMonOview.AllowUserToAddRows = False
        Me.dgvMonOview.AllowUserToDeleteRows = False
        Me.dgvMonOview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMonOview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMonOview.Location = New System.Drawing.Point(3, 29)
        Me.dgvMonOview.MultiSelect = False
        Me.dgvMonOview.Name = "dgvMonOview"
        Me.dgvMonOview.ReadOnly = True
        Me.dgvMonOview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMonOview.Size = New System.Drawing.Size(494, 434)
        Me.dgvMonOview.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(44, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Period:"
        '
        'tbMonOviewP
        '
        Me.tbMonOviewP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMonOviewP.Location = New System.Drawing.Point(60, 3)
        Me.tbMonOviewP.Name = "tbMonOviewP"
        Me.tbMonOviewP.Size = New System.Drawing.Size(389, 20)
        Me.tbMonOviewP.TabIndex = 1
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(3, 32)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(86, 13)
        Me.Label72.TabIndex = 2
        Me.Label72.Text = "Subcategories:"
        '
        'dgvMonOviewCat
        '
        Me.dgvMonOviewCat.AllowUserToAddRows = False
        Me.dgvMonOviewCat.AllowUserToDeleteRows = False
        Me.dgvMonOviewCat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMonOviewCat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMonOviewCat.Location = New System.Drawing.Point(3, 48)
        Me.dgvMonOviewCat.MultiSelect = False
        Me.dgvMonOviewCat.Name = "dgvMonOviewCat"
        Me.dgvMonOviewCat.ReadOnly = True
        Me.dgvMonOviewCat.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMonOviewCat.Size = New System.Drawing.Size(446, 415)
        Me.dgvMonOviewCat.TabIndex = 3
        '
        'tpOutView
        '
        Me.tpOutView.Controls.Add(Me.Label41)
        Me.tpOutView.Controls.Add(Me.tbOutFileName)
        Me.tpOutView.Controls.Add(Me.cmdOutFile)
        Me.tpOutView.Controls.Add(Me.cmdOutOpen)
        Me.tpOutView.Controls.Add(Me.cmdCmpOpen)
        Me.tpOutView.Controls.Add(Me.cmdOutLocations)
        Me.tpOutView.Controls.Add(Me.cmdOutCreateDb)
        Me.tpOutView.Controls.Add(Me.tbOutput)
        Me.tpOutView.Location = New System.Drawing.Point(4, 22)
        Me.tpOutView.Name = "tpOutView"
        Me.tpOutView.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOutView.Size = New System.Drawing.Size(976, 589)
        Me.tpOutView.TabIndex = 7
        Me.tpOutView.Text = "Output"
        Me.tpOutView.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 11)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(74, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Output file:"
        '
        'tbOutFileName
        '
        Me.tbOutFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOutFileName.Location = New System.Drawing.Point(80, 8)
        Me.tbOutFileName.Name = "tbOutFileName"
        Me.tbOutFileName.Size = New System.Drawing.Size(458, 20)
        Me.tbOutFileName.TabIndex = 1
        '
        'cmdOutFile
        '
        Me.cmdOutFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutFile.Location = New System.Drawing.Point(543, 6)
        Me.cmdOutFile.Name = "cmdOutFile"
        Me.cmdOutFile.Size = New System.Drawing.Size(40, 23)
        Me.cmdOutFile.TabIndex = 2
        Me.cmdOutFile.Text = "..."
        Me.cmdOutFile.UseVisualStyleBackColor = True
        '
        'cmdOutOpen
        '
        Me.cmdOutOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutOpen.Location = New System.Drawing.Point(588, 6)
        Me.cmdOutOpen.Name = "cmdOutOpen"
        Me.cmdOutOpen.Size = New System.Drawing.Size(85, 23)
        Me.cmdOutOpen.TabIndex = 3
        Me.cmdOutOpen.Text = "Open output"
        Me.cmdOutOpen.UseVisualStyleBackColor = True
        '
        'cmdCmpOpen
        '
        Me.cmdCmpOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCmpOpen.Location = New System.Drawing.Point(678, 6)
        Me.cmdCmpOpen.Name = "cmdCmpOpen"
        Me.cmdCmpOpen.Size = New System.Drawing.Size(100, 23)
        Me.cmdCmpOpen.TabIndex = 4
        Me.cmdCmpOpen.Text = "Open complement"
        Me.cmdCmpOpen.UseVisualStyleBackColor = True
        '
        'cmdOutLocations
        '
        Me.cmdOutLocations.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutLocations.Location = New System.Drawing.Point(783, 6)
        Me.cmdOutLocations.Name = "cmdOutLocations"
        Me.cmdOutLocations.Size = New System.Drawing.Size(90, 23)
        Me.cmdOutLocations.TabIndex = 5
        Me.cmdOutLocations.Text = "Show locations"
        Me.cmdOutLocations.UseVisualStyleBackColor = True
        '
        'cmdOutCreateDb
        '
        Me.cmdOutCreateDb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutCreateDb.Location = New System.Drawing.Point(878, 6)
        Me.cmdOutCreateDb.Name = "cmdOutCreateDb"
        Me.cmdOutCreateDb.Size = New System.Drawing.Size(90, 23)
        Me.cmdOutCreateDb.TabIndex = 6
        Me.cmdOutCreateDb.Text = "Create database"
        Me.cmdOutCreateDb.UseVisualStyleBackColor = True
        '
        'tbOutput
        '
        Me.tbOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOutput.Location = New System.Drawing.Point(3, 35)
        Me.tbOutput.Name = "tbOutput"
        Me.tbOutput.Size = New System.Drawing.Size(970, 551)
        Me.tbOutput.TabIndex = 7
        Me.tbOutput.Text = ""
        '
        'tpResults
        '
        Me.tpResults.Controls.Add(Me.wbResults)
        Me.tpResults.Location = New System.Drawing.Point(4, 22)
        Me.tpResults.Name = "tpResults"
        Me.tpResults.Padding = New System.Windows.Forms.Padding(3)
        Me.tpResults.Size = New System.Drawing.Size(976, 589)
        Me.tpResults.TabIndex = 8
        Me.tpResults.Text = "Results"
        Me.tpResults.UseVisualStyleBackColor = True
        '
        'wbResults
        '
        Me.wbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbResults.Location = New System.Drawing.Point(0, 0)
        Me.wbResults.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbResults.Name = "wbResults"
        Me.wbResults.Size = New System.Drawing.Size(970, 583)
        Me.wbResults.TabIndex = 0
        '
        'tpHierView
        '
        Me.tpHierView.Controls.Add(Me.wbText)
        Me.tpHierView.Location = New System.Drawing.Point(4, 22)
        Me.tpHierView.Name = "tpHierView"
        Me.tpHierView.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHierView.Size = New System.Drawing.Size(976, 589)
        Me.tpHierView.TabIndex = 9
        Me.tpHierView.Text = "Text"
        Me.tpHierView.UseVisualStyleBackColor = True
        '
        'wbText
        '
        Me.wbText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbText.Location = New System.Drawing.Point(0, 0)
        Me.wbText.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbText.Name = "wbText"
        Me.wbText.Size = New System.Drawing.Size(970, 583)
        Me.wbText.TabIndex = 0
        '
        'tpTreeView
        '
        Me.tpTreeView.Controls.Add(Me.tvTree)
        Me.tpTreeView.Location = New System.Drawing.Point(4, 22)
        Me.tpTreeView.Name = "tpTreeView"
        Me.tpTreeView.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTreeView.Size = New System.Drawing.Size(976, 589)
        Me.tpTreeView.TabIndex = 10
        Me.tpTreeView.Text = "Tree"
        Me.tpTreeView.UseVisualStyleBackColor = True
        '
        'tvTree
        '
        Me.tvTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTree.ImageIndex = 0
        Me.tvTree.ImageList = Me.ImageList1
        Me.tvTree.Location = New System.Drawing.Point(0, 0)
        Me.tvTree.Name = "tvTree"
        Me.tvTree.SelectedImageIndex = 0
        Me.tvTree.Size = New System.Drawing.Size(970, 583)
        Me.tvTree.TabIndex = 0
        '
        'tpViewer
        '
        Me.tpViewer.Controls.Add(Me.SplitContainer5)
        Me.tpViewer.Location = New System.Drawing.Point(4, 22)
        Me.tpViewer.Name = "tpViewer"
        Me.tpViewer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpViewer.Size = New System.Drawing.Size(976, 589)
        Me.tpViewer.TabIndex = 11
        Me.tpViewer.Text = "Viewer"
        Me.tpViewer.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label60)
        Me.SplitContainer5.Panel1.Controls.Add(Me.tbViewFile)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lboViewFile)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.wbViewer)
        Me.SplitContainer5.Size = New System.Drawing.Size(970, 583)
        Me.SplitContainer5.SplitterDistance = 250
        Me.SplitContainer5.TabIndex = 0
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(3, 6)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(74, 13)
        Me.Label60.TabIndex = 0
        Me.Label60.Text = "File filter:"
        '
        'tbViewFile
        '
        Me.tbViewFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbViewFile.Location = New System.Drawing.Point(65, 3)
        Me.tbViewFile.Name = "tbViewFile"
        Me.tbViewFile.Size = New System.Drawing.Size(182, 20)
        Me.tbViewFile.TabIndex = 1
        '
        'lboViewFile
        '
        Me.lboViewFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lboViewFile.FormattingEnabled = True
        Me.lboViewFile.IntegralHeight = False
        Me.lboViewFile.Location = New System.Drawing.Point(3, 29)
        Me.lboViewFile.Name = "lboViewFile"
        Me.lboViewFile.Size = New System.Drawing.Size(244, 551)
        Me.lboViewFile.TabIndex = 2
        '
        'wbViewer
        '
        Me.wbViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbViewer.Location = New System.Drawing.Point(0, 0)
        Me.wbViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbViewer.Name = "wbViewer"
        Me.wbViewer.Size = New System.Drawing.Size(716, 583)
        Me.wbViewer.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Enabled = False
        Me.Timer1.Interval = 100
        '
        'ToolTip1
        '
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        '
        'SaveFileDialog1
        '
        '
        'FolderBrowserDialog1
        '
        '
        'bsQueryConstructor
        '
        '
        'bsQueryCombo
        '
        '
        'bsPerGroup
        '
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmMain"
        Me.Text = "CorpusStudio"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpFiles.ResumeLayout(False)
        Me.tpFiles.PerformLayout()
        Me.tpQuery.ResumeLayout(False)
        Me.tpQuery.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvQueryList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.Panel2.PerformLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.tpDefinitions.ResumeLayout(False)
        Me.tpDefinitions.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dgvDefList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel1.PerformLayout()
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        Me.SplitContainer7.Panel2.PerformLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.tpQCedit.ResumeLayout(False)
        Me.tpQCedit.PerformLayout()
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel1.PerformLayout()
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        Me.SplitContainer11.Panel2.PerformLayout()
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.ResumeLayout(False)
        CType(Me.dgvQcLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDbFeat.ResumeLayout(False)
        Me.tpComments.ResumeLayout(False)
        Me.tpComments.PerformLayout()
        Me.tpFeatures.ResumeLayout(False)
        Me.tpFeatures.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel1.PerformLayout()
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        Me.SplitContainer10.Panel2.PerformLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.dgvDbFeat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPeriods.ResumeLayout(False)
        Me.tpPeriods.PerformLayout()
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.Panel2.PerformLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.tpPerDef.ResumeLayout(False)
        Me.tpPerDef.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.dgvPerList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPerFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPerGroup.ResumeLayout(False)
        Me.tpPerGroup.PerformLayout()
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.PerformLayout()
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        Me.SplitContainer9.Panel2.PerformLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        CType(Me.dgvPerDivision, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPerMember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOutMon.ResumeLayout(False)
        Me.tpOutMon.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.tpMonLog.ResumeLayout(False)
        Me.tpMonLog.PerformLayout()
        Me.tpMonOview.ResumeLayout(False)
        Me.tpMonOview.PerformLayout()
        Me.SplitContainer12.Panel1.ResumeLayout(False)
        Me.SplitContainer12.Panel1.PerformLayout()
        Me.SplitContainer12.Panel2.ResumeLayout(False)
        Me.SplitContainer12.Panel2.PerformLayout()
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer12.ResumeLayout(False)
        CType(Me.dgvMonOview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMonOviewCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOutView.ResumeLayout(False)
        Me.tpOutView.PerformLayout()
        Me.tpResults.ResumeLayout(False)
        Me.tpResults.PerformLayout()
        Me.tpHierView.ResumeLayout(False)
        Me.tpHierView.PerformLayout()
        Me.tpTreeView.ResumeLayout(False)
        Me.tpTreeView.PerformLayout()
        Me.tpViewer.ResumeLayout(False)
        Me.tpViewer.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.bsQueryConstructor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsQueryCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsPerGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsExecute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpFiles As System.Windows.Forms.TabPage
    Friend WithEvents tpQuery As System.Windows.Forms.TabPage
    Friend WithEvents tbGoal As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtCreated As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbComments As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbSource As System.Windows.Forms.TextBox
    Friend WithEvents cmdQueryDir As System.Windows.Forms.Button
    Friend WithEvents tbQueryDir As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdDstDir As System.Windows.Forms.Button
    Friend WithEvents tbDstDir As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdSourceSelect As System.Windows.Forms.Button
    Friend WithEvents tstbCrpFile As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdSrcDir As System.Windows.Forms.Button
    Friend WithEvents tbSrcDir As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents bsQueryConstructor As System.Windows.Forms.BindingSource
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpOutMon As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbMonOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbMonInputFiles As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbMonQueryFile As System.Windows.Forms.TextBox
    Friend WithEvents tbMonQueryName As System.Windows.Forms.TextBox
    Friend WithEvents tbMonLine As System.Windows.Forms.TextBox
    Friend WithEvents tbQtext As System.Windows.Forms.RichTextBox
    Friend WithEvents dgvQueryList As System.Windows.Forms.DataGridView
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tbQfile As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbDefComment As System.Windows.Forms.RichTextBox
    Friend WithEvents tbDefGoal As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents mnuDefAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbMonLog As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuToolsInterrupt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpOutView As System.Windows.Forms.TabPage
    Friend WithEvents tbOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdOutOpen As System.Windows.Forms.Button
    Friend WithEvents tbOutFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents mnuFileSaveLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdOutFile As System.Windows.Forms.Button
    Friend WithEvents cmdCmpOpen As System.Windows.Forms.Button
    Friend WithEvents bsQueryCombo As System.Windows.Forms.BindingSource
    Friend WithEvents mnuHelpQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpQcorpusSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpQxquery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuHelpQuick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSourceAll As System.Windows.Forms.Button
    Friend WithEvents mnuToolsSynch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPeriod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPerImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPerNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPerRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpPeriods As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvPerList As System.Windows.Forms.DataGridView
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents tbPerName As System.Windows.Forms.TextBox
    Friend WithEvents tbPerUntil As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents tbPerFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents tbPerDescr As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents tbPerFileDescr As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuPerAddFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPerFile As System.Windows.Forms.Button
    Friend WithEvents tbPfile As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents cmdPerAddFiles As System.Windows.Forms.Button
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents tbPcomment As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdOutCreateDb As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tbQcOutFeat As System.Windows.Forms.TextBox
    Friend WithEvents chbLocked As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDefUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuQueryUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuQCup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQCdown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chbQcOutput As System.Windows.Forms.CheckBox
    Friend WithEvents tbGenInpExt As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents mnuFileRecent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecent1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecent2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecent3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecent4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecent5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsStat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCgn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPerCreate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chbQcMother As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPeriodWordCount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsWordCount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuHelpManualPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbQwarning As System.Windows.Forms.RichTextBox
    Friend WithEvents tbCmessage As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsPreCore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents tpPerDef As System.Windows.Forms.TabPage
    Friend WithEvents tpPerGroup As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer9 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvPerDivision As System.Windows.Forms.DataGridView
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents tbPerDivisionDescr As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents tbPerDivisionName As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cmdPerDivisionDel As System.Windows.Forms.Button
    Friend WithEvents cmdPerDivisionNew As System.Windows.Forms.Button
    Friend WithEvents tbPerDivisionGroup As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents dgvPerMember As System.Windows.Forms.DataGridView
    Friend WithEvents cmdPerGroupDel As System.Windows.Forms.Button
    Friend WithEvents cmdPerGroupAdd As System.Windows.Forms.Button
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents lboPerGroup As System.Windows.Forms.ListBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents cboPerGroup As System.Windows.Forms.ComboBox
    Friend WithEvents bsPerGroup As System.Windows.Forms.BindingSource
    Friend WithEvents cmdPeriodSave As System.Windows.Forms.Button
    Friend WithEvents mnuToolsFisher As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsConfusion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbWords As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents XqueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditXqFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditXqVarDecl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditXqIfThen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditXqFLOWR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditXqSomeSat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDirSuggest As System.Windows.Forms.Button
    Friend WithEvents tsLock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabDbFeat As System.Windows.Forms.TabControl
    Friend WithEvents tpComments As System.Windows.Forms.TabPage
    Friend WithEvents tpFeatures As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer10 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvDbFeat As System.Windows.Forms.DataGridView
    Friend WithEvents tbDbFeatName As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cmdDbFeatDown As System.Windows.Forms.Button
    Friend WithEvents cmdDbFeatUp As System.Windows.Forms.Button
    Friend WithEvents chbDbFeatPre As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDbFeatAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDbFeatRemove As System.Windows.Forms.Button
    Friend WithEvents cmdDbFeatGoto As System.Windows.Forms.Button
    Friend WithEvents SplitContainer11 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents mnuToolsLexicon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chbStream As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents tpMonLog As System.Windows.Forms.TabPage
    Friend WithEvents tpMonOview As System.Windows.Forms.TabPage
    Friend WithEvents dgvMonOview As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer12 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents tbMonOviewQ As System.Windows.Forms.TextBox
    Friend WithEvents dgvMonOviewCat As System.Windows.Forms.DataGridView
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents tbMonOviewP As System.Windows.Forms.TextBox
    Friend WithEvents mnuToolsDistribution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents scDefText As ScintillaNET.Scintilla
    Friend WithEvents scQtext As ScintillaNET.Scintilla
    Friend WithEvents mnuPerMoveFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPerMoveFile As System.Windows.Forms.Button
    Friend WithEvents mnuPerIntegrity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsUpdateSite As System.Windows.Forms.ToolStripMenuItem

End Class
