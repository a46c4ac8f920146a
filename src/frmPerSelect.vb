Option Strict Off
Option Explicit On
Public Class frmPerSelect
    'Data variables that allow communication with the calling form
    '-------------------------------------------------------------
    Private loc_intPerId As Integer = -1               'Selected period ID
    Private loc_objPerList As DgvHandle = Nothing      'Datagridview handler
    Private bInit As Boolean = False                   'Has the list been initialized?
    Private bChanged As Boolean = False                'Has the period been changed?

    ''' <summary>
    ''' Set before showing to preselect a period; read after OK for the choice.
    ''' </summary>
    Public Property Period() As Integer
        Get
            Return loc_intPerId
        End Get
        Set(ByVal intValue As Integer)
            loc_intPerId = intValue
        End Set
    End Property

    Public ReadOnly Property Changed() As Boolean
        Get
            Return bChanged
        End Get
    End Property


    Private Sub frmPerSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prepare the form
        bInit = False
        ' Put this window before the others in Z-order
        Me.Owner = frmMain
        ' Place the dialog against the right edge of the main window, with the same top and
        ' height.
        Me.Left = Me.Owner.Right - Me.Width
        Me.Top = Me.Owner.Top
        Me.Height = Me.Owner.Height
        ' Make sure to start the generation of the list with a timer
        Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disable first so the one-shot tick does not fire again during initialization.
        Me.Timer1.Enabled = False
        DoInit()
    End Sub

    Private Sub frmPerSelect_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' A modal Close only hides this form: the next show starts afresh
        If Not Me.Visible Then bInit = False
        DoInit()
    End Sub

    Private Sub DoInit()
        Try
            ' Both the timer and VisibleChanged call this, and the flag makes the list build only
            ' once per show.
            If bInit Then Exit Sub
            ' Is the window visible?
            If Me.Visible Then
                bInit = False
                bChanged = False
                ' Status lets events through: the timer must not start this again meanwhile
                Me.Timer1.Enabled = False
                Status("Initializing...")
                ' Make one-time preparations
                DgvClear(loc_objPerList)
                Call InitPerListEditor()
                ' Possibly set the correct value
                If loc_intPerId >= 0 Then
                    loc_objPerList.SelectDgvId(loc_intPerId)
                Else
                    loc_intPerId = loc_objPerList.SelectedId
                End If
                ' Only from here on may SelectionChanged record the user's choice; setting this
                ' earlier would mark the preselection itself as a change.
                bInit = True
                Status("Please select the correct period")
            End If
        Catch ex As Exception
            HandleErr("frmPerSelect/Init: ", ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' cmdOk has no DialogResult in the designer, so it is set here.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub InitPerListEditor()
        ' Set the parameters for the period-list-editor
        Try
            ' Prepare the list handler
            loc_objPerList = New DgvHandle()
            With loc_objPerList
                ' Initialisation
                .Init(Me, tdlCrp, "Period", "PeriodId", strFromUntil, "Name;From;Until", "", "", "", dgvPerList, Nothing)
                ' Binding data controls
                .BindControl(tbPerDescr, "Descr", "richtext")   ' descr
                .BindControl(tbPerFrom, "From", "number")       ' From
                .BindControl(tbPerUntil, "Until", "number")     ' Until
                .BindControl(tbPerName, "Name", "textbox")      ' Name
                ' For subsequent INSERTs in all child tables it is useful to have the following parameter
                .ParentTable = "PeriodInfo"
                .Refresh()
            End With
            ' Single selection keeps SelectedId pointing at one row.
            dgvPerList.MultiSelect = False
        Catch ex As Exception
            HandleErr("InitPerListEditor error: ", ex)
        End Try
    End Sub

    Private Sub dgvPerList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPerList.CellDoubleClick
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dgvPerList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPerList.SelectionChanged
        Try
            ' Selection events raised while the list is filled and preselected come before bInit
            ' is True, so they must not overwrite the caller's period or set Changed.
            If Not (bInit) Then Exit Sub
            loc_intPerId = loc_objPerList.SelectedId
            bChanged = True
            StatusStrip1.Items(0).Text = tbPerName.Text
            Status("Period: " & tbPerName.Text)
        Catch ex As Exception
            HandleErr("InitPerListEditor error: ", ex)
        End Try
    End Sub

    Private Sub Status(ByVal strThis As String)
        StatusStrip1.Items(0).Text = strThis
        ' DoEvents lets the status text repaint while the list is still being built.
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
