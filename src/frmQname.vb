' Dialog that collects a query name, a base node pattern, an ignore pattern, a definition name and
' output flags, then exposes them through read-only properties after it closes with OK. A caller
' that edits an existing query calls StartFrom before showing the form. Load only starts Timer1,
' and its first tick runs DoInit. DoInit fills the defaults, binds the definition list and then
' overlays the StartFrom values. The OK handler validates the typed text and stores it in the same
' fields that StartFrom fills.
Imports System.IO
Public Class frmQname

    Private strQname As String = ""
    Private strNode As String = ""
    Private strIgnore As String = ""
    Private strDefinition As String = ""
    Private loc_bStart As Boolean = False       ' A query is changed: the dialog starts from its options
    Private loc_bRemove As Boolean = False      ' Its remove nodes flag
    Private loc_bIndices As Boolean = False     ' Its print indices flag

    Public ReadOnly Property Qname() As String
        Get
            Qname = strQname
        End Get
    End Property
    Public ReadOnly Property Node() As String
        Get
            Node = strNode
        End Get
    End Property
    Public ReadOnly Property Ignore() As String
        Get
            Ignore = strIgnore
        End Get
    End Property

    Public ReadOnly Property Definition() As String
        Get
            Definition = strDefinition
        End Get
    End Property

    ''' <summary>
    ''' Unlike the string properties, the three flag properties read the check boxes directly rather
    ''' than a stored copy.
    ''' </summary>
    Public ReadOnly Property RemoveNodes() As Boolean
        Get
            RemoveNodes = chbRemoveNodes.Checked
        End Get
    End Property

    Public ReadOnly Property PrintIndices() As Boolean
        Get
            PrintIndices = chbPrintIndices.Checked
        End Get
    End Property
    Public ReadOnly Property Dbase() As Boolean
        Get
            Dbase = chbDbase.Checked
        End Get
    End Property

    ''' <summary>
    ''' The dialog starts from the node, nodes to ignore, definition and flags of a query that is
    ''' changed, instead of the defaults of a new query.
    ''' </summary>
    Public Sub StartFrom(ByVal strStartNode As String, ByVal strStartIgnore As String, ByVal strStartDef As String, _
                         ByVal bStartRemove As Boolean, ByVal bStartIndices As Boolean)
        ' StartFrom only stores the values, and DoInit applies them later. It therefore has to run
        ' before the timer fires. loc_bStart is never reset here, so every later DoInit applies
        ' these values again.
        Try
            strNode = strStartNode
            strIgnore = strStartIgnore
            strDefinition = strStartDef
            loc_bRemove = bStartRemove
            loc_bIndices = bStartIndices
            loc_bStart = True
        Catch ex As Exception
            HandleErr("frmQname/StartFrom error: ", ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Try
            ' The fields are overwritten before validation, so a rejected entry such as "IP*:x"
            ' still leaves strQname, strNode and strIgnore holding the new text.
            strQname = Trim(tbName.Text)
            strNode = Trim(tbNode.Text)
            strIgnore = Trim(tbIgnore.Text)
            If strNode = "" Then
                MsgBox("First supply a base node to start looking from. E.g: IP*")
                Exit Sub
            End If
            ' Any colon rejects the node, so "IP*" passes but "node:IP*" does not.
            If InStr(strNode, ":") > 0 Then
                MsgBox("Only supply the base node+wildcard - don't add the [node:] text")
                Exit Sub
            End If
            strDefinition = CStr(cboDef.SelectedValue)
            ' Setting DialogResult before Close lets a ShowDialog caller tell OK apart from
            ' Cancel.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            HandleErr("frmQname/cmdOk error: ", ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Cancel leaves the fields as they were, either empty or the values given to StartFrom.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmQname_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Owner = frmMain
        ' DoInit is deferred to the first timer tick, so the control setup runs after the Load
        ' handler has returned.
        Timer1.Enabled = True
    End Sub

    Private Sub DoInit()

        Try
            ' These are the defaults for a new query, and the loc_bStart block below may replace
            ' them.
            tbIgnore.Text = "\**"
            tbNode.Text = "IP*"
            chbRemoveNodes.Checked = True
            chbPrintIndices.Checked = True
            ' The binding must be in place before SelectedValue is set further down, because that
            ' value is matched against the Name column of the bound rows.
            With bsDefinition
                .DataSource = tdlCrp
                .DataMember = "Definition"
            End With
            With cboDef
                .DataSource = bsDefinition
                .ValueMember = "Name"
            End With
            ' A query that is changed keeps what the user does not change
            If loc_bStart Then
                ' An empty start node keeps the "IP*" default, whereas the ignore text is copied
                ' even when it is empty.
                If strNode <> "" Then tbNode.Text = strNode
                tbIgnore.Text = strIgnore
                chbRemoveNodes.Checked = loc_bRemove
                chbPrintIndices.Checked = loc_bIndices
                cboDef.SelectedValue = strDefinition
                ' An empty definition name clears the selection instead of leaving the first bound
                ' row selected.
                If strDefinition = "" Then cboDef.SelectedIndex = -1
            End If
            With ToolTip1
                .SetToolTip(tbIgnore, "Nodes or tokens that are to be ignored")
                .SetToolTip(tbNode, "The node(s) to start looking for the query - typically IP* or IP-MAT*")
                .SetToolTip(tbName, "The name of the query (don't use spaces)")
                .SetToolTip(cboDef, "If you want to refer to a definitions file, select it here")
                .SetToolTip(chbPrintIndices, "Include numbered indices in the output of the query")
                .SetToolTip(chbRemoveNodes, "Remove nodes from the output, which are deeper than your query indicates -- USE WITH CARE!")
            End With
            ' Only psd projects show the node, ignore and definition inputs. The other three
            ' listed types hide them and move chbDbase into the spot of chbRemoveNodes. Any
            ' unlisted type keeps the designer visibility.
            Select Case intProjType
                Case ProjType.psd
                    tbIgnore.Visible = True
                    chbPrintIndices.Visible = True
                    chbRemoveNodes.Visible = True
                    tbNode.Visible = True
                    Label2.Visible = True
                    Label3.Visible = True
                    Label4.Visible = True
                    cboDef.Visible = True
                    chbDbase.Visible = False
                Case ProjType.psdx, ProjType.negra, ProjType.tbau
                    tbIgnore.Visible = False
                    chbPrintIndices.Visible = False
                    chbRemoveNodes.Visible = False
                    tbNode.Visible = False
                    Label2.Visible = False
                    Label3.Visible = False
                    Label4.Visible = False
                    cboDef.Visible = False
                    With chbDbase
                        .Left = chbRemoveNodes.Left
                        .Top = chbRemoveNodes.Top
                        .Visible = True
                    End With
            End Select
        Catch ex As Exception
            HandleErr("frmQname/cmdOk error: ", ex)
        End Try

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer disables itself before DoInit, so each enable produces exactly one
        ' initialisation.
        Timer1.Enabled = False
        DoInit()
    End Sub

    Private Sub frmQname_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Each time the form becomes visible again, DoInit runs once more. This resets the
            ' controls to the defaults or to the StartFrom values and discards what was typed
            ' earlier.
            Timer1.Enabled = True
        End If
    End Sub
End Class
