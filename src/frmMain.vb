<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These Boolean flags start out False, because Visual Basic sets class fields to their type's
    ''' default value. Each is Private, so only code inside frmMain can change it, and that includes
    ''' the other parts of this partial class.
    ''' </summary>
    Private bDirty As Boolean
    Private bPedDirty As Boolean
    Private bInit As Boolean
    Private bCrpInit As Boolean
    Private bQedIsInit As Boolean
    Private bCedIsInit As Boolean
    Private bDedIsInit As Boolean
    Private bPedIsInit As Boolean
    Private bCedIsSelecting As Boolean
    ''' <summary>
    ''' Both integers start at zero until frmMain code assigns them. Any check against zero cannot
    ''' tell an unassigned field from one that was set to zero on purpose.
    ''' </summary>
    Private intCurrentDefId As Integer
    Private intCurrentQryId As Integer
    ''' <summary>
    ''' These three DgvHandle fields are Private and hold Nothing until code in frmMain assigns
    ''' them. Calling a member through one before that raises a NullReferenceException.
    ''' </summary>
    Private objQCed As DgvHandle
    Private objVFed As DgvHandle
    Private objVLed As DgvHandle
    ''' <summary>
    ''' From here on the DgvHandle fields are Public. Any class holding a frmMain reference can read
    ''' them or replace them outright, so an outside assignment changes what frmMain's own code
    ''' sees. Like the private ones, each stays Nothing until assigned.
    ''' </summary>
    Public objQed As DgvHandle
    Public objDed As DgvHandle
    Public objPed As DgvHandle
    Public objPFed As DgvHandle
    Public objPDed As DgvHandle
    Public objPMed As DgvHandle
    Public objPIed As DgvHandle
    Public objDbfEd As DgvHandle

    ' Constants
    Private Const HELP_CS As String = "http://corpussearch.sourceforge.net/"
    ''' <summary>
    ''' Const values are fixed when the code is compiled and copied into every place that uses them.
    ''' Editing a value therefore takes a rebuild. Being Private, these can be referred to only from
    ''' frmMain code.
    ''' </summary>
    Private Const HELP_XQ As String = "http://www.w3.org/XML/Query/"
    ''' <summary>
    ''' This constant is an absolute file-system path, not a location found at run time. Any code
    ''' that starts a process from it relies on an executable existing at exactly that path.
    ''' </summary>
    Private Const HELP_IEXPLORE As String = "C:\Program Files\Internet Explorer\iexplore.exe"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field below is Friend WithEvents, so code anywhere in this assembly can reach
    ''' it. A frmMain method whose Handles clause names one of these fields is wired to that
    ''' control's events. Assigning a different control to the field moves those handlers to the new
    ''' instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents tbQname As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbQcomment As System.Windows.Forms.RichTextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbQgoal As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents dteQdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdQFile As System.Windows.Forms.Button
    ''' <summary>
    ''' A TabPage shows its contents only while it is the selected page of its parent TabControl.
    ''' Its child controls still exist and keep their state while another page is selected.
    ''' </summary>
    Friend WithEvents tpHierView As System.Windows.Forms.TabPage
    ''' <summary>
    ''' WebBrowser loads documents asynchronously. Its DocumentCompleted event, not the return of a
    ''' Navigate call, marks when the page content can be read.
    ''' </summary>
    Friend WithEvents wbText As System.Windows.Forms.WebBrowser
    Friend WithEvents tpTreeView As System.Windows.Forms.TabPage
    Friend WithEvents tvTree As System.Windows.Forms.TreeView
    ''' <summary>
    ''' An ImageList holds images that TreeView nodes and other controls refer to by index or key.
    ''' An index past the end of the list shows no image rather than raising an error.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewExpand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tbQchanged As System.Windows.Forms.TextBox
    Friend WithEvents mnuQC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQCadd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQCinsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQCremove As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like the other tab pages, this one is created with the form whether or not it is ever
    ''' selected. Its controls exist from startup onward.
    ''' </summary>
    Friend WithEvents tpQCedit As System.Windows.Forms.TabPage
    Friend WithEvents tbQcComment As System.Windows.Forms.RichTextBox
    Friend WithEvents tbQcGoal As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents tbQcOutput As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGridView can be filled row by row or through its DataSource. When DataSource is set,
    ''' rows cannot be added through the Rows collection directly.
    ''' </summary>
    Friend WithEvents dgvQcLine As System.Windows.Forms.DataGridView
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cboQcQuery As System.Windows.Forms.ComboBox
    Friend WithEvents chbQcCmp As System.Windows.Forms.CheckBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboQcInput As System.Windows.Forms.ComboBox
    Friend WithEvents mnuViewUpdTree As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SplitContainer keeps each of its two panels as a separate container. Controls placed in one
    ''' panel resize with that panel when the splitter moves.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tpDefinitions As System.Windows.Forms.TabPage
    Friend WithEvents mnuDef As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvDefList As System.Windows.Forms.DataGridView
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents tbDefChanged As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents tbDefName As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents cmdDefFile As System.Windows.Forms.Button
    Friend WithEvents tbDefFile As System.Windows.Forms.TextBox
    Friend WithEvents dtDefCreated As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents tbPgoal As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents tbPchanged As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents dtePcreated As System.Windows.Forms.DateTimePicker
    Friend WithEvents mnuPerChange As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripSeparator items only draw a divider between menu entries. Declaring them WithEvents
    ''' changes nothing unless a handler names them.
    ''' </summary>
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvPerFile As System.Windows.Forms.DataGridView
    Friend WithEvents mnuPerRemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPerRemFile As System.Windows.Forms.Button
    Friend WithEvents tpResults As System.Windows.Forms.TabPage
    Friend WithEvents tbPerFileSrch As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents tbQcResult As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents mnuToolsResults As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Navigation history in a WebBrowser is kept by the control itself. GoBack and GoForward
    ''' return False when there is no page in that direction, so callers can check the result
    ''' instead of tracking history separately.
    ''' </summary>
    Friend WithEvents wbResults As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewResBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewResForw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbIPsub As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents tbIPmat As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPerCountClr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPerCountClrOne As System.Windows.Forms.Button
    Friend WithEvents mnuQueryCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cboProjType As System.Windows.Forms.ComboBox
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tbAuthor As System.Windows.Forms.TextBox
    Friend WithEvents tbEdited As System.Windows.Forms.TextBox
    Friend WithEvents tbGenFol As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents tbGenPrec As System.Windows.Forms.TextBox
    Friend WithEvents chbShowPsd As System.Windows.Forms.CheckBox
    Friend WithEvents chbQcNoExmp As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This TabPage is divided by its own SplitContainer, declared next. It pairs a list of names
    ''' in a ListBox with a WebBrowser that renders the chosen item.
    ''' </summary>
    Friend WithEvents tpViewer As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents tbViewFile As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents wbViewer As System.Windows.Forms.WebBrowser
    Friend WithEvents lboViewFile As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePrjSum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPeriodRepair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdOutLocations As System.Windows.Forms.Button
    Friend WithEvents mnuToolsLoad As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripStatusLabel shows only its Text property. Setting that text is how code reports a
    ''' value to the user without opening a dialog.
    ''' </summary>
    Friend WithEvents tsLine As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuEditJumpTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditJumpBack As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the last control field. Any further controls added to the form need a matching
    ''' Friend WithEvents declaration so Handles clauses can name them.
    ''' </summary>
    Friend WithEvents mnuEditReplace As System.Windows.Forms.ToolStripMenuItem
End Class
