''' <summary>
''' Dialog that collects a project name and shows the project type; the caller reads CrpName and
''' TypeName after an OK result.
''' </summary>
Public Class frmQtype
    Private strQtypeName As String = ""                            'string identifying the corpus project type
    Private bInit As Boolean = False                               'flag indicating whether control change is triggered by init
    Private objPTed As DgvHandle = Nothing                         'list of the settings' project types (tdlSettings.ProjectType)
    'READ-ONLY PROPERTIES====================================================START
    Public ReadOnly Property TypeName() As String
        Get
            ' Stays empty until Ok succeeds, because it is only copied from tbProjType at that
            ' moment.
            Return strQtypeName
        End Get
    End Property
    'READ-ONLY PROPERTIES====================================================END
    'PROPERTIES==============================================================START
    Public Property CrpName() As String
        Get
            '#1: Return the corpus name
            Return tbCrpName.Text
        End Get
        Set(ByVal value As String)
            '#1: Set the corpus name
            tbCrpName.Text = value
        End Set
    End Property
    'PROPERTIES==============================================================END
    'HANDLES=================================================================START
    Private Sub frmQtype_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load
        '#1: specify this form as the owner of anything called from here
        Me.Owner = My.Forms.frmMain
        '#2: Start the timer used for initialzation
        Me.Timer1.Enabled = True
    End Sub

    Private Sub frmQtype_VisibleChanged(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        '#1: Set focus to the corpus name field if this window is visible
        If Me.Visible Then tbCrpName.Focus()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                  ByVal e As System.EventArgs) Handles Timer1.Tick
        '#1: Turn off this timer
        Me.Timer1.Enabled = False
        Call DoInit()
        ' bInit stays False until DoInit has run, so control changes made during initialization
        ' reach CtlChanged with the flag False.
        bInit = True
    End Sub
    Private Sub DoInit()
        '#1: Set up any tooltips
        Try
            With Me.ToolTip1
                Call .SetToolTip(Me.tbCrpName, "The name of the corpus research project (without extension)")
            End With
            '#2: Start at the name box
            Me.tbCrpName.Focus()
            '#3: show the project types of the settings in the dgv, with the chosen name in tbProjType
            If Not InitProjTypeEditor() Then Exit Sub
            '#3: re-select row 2 of project type dgv, just in case
            Call objPTed.SelectDgvId(ProjType.psdx)
        Catch ex As Exception
            '#3: report any error
            Call HandleErr("frmQtype/DoInit error: ", ex)
        End Try
    End Sub

    Private Function InitProjTypeEditor() As Boolean
        Try
            '#1: Clear a list that might already have been made
            DgvClear(objPTed)
            '#2: Define the list of project types = objPTed
            objPTed = New DgvHandle()
            With objPTed
                ' Initialise over the ProjectType table of the settings
                If Not .Init(Me, tdlSettings, "ProjectType", "ProjectTypeID", "ProjectTypeID", "Name", _
                      "", "", "", dgvProjectType, Nothing) Then Return False
                ' The read-only box shows the name of the selected type
                .BindControl(tbProjType, "Name", "textbox")
                ' Make multiselect impossible
                dgvProjectType.MultiSelect = False
                ' Load the values into the grid
                .Refresh()
            End With
            Return True
        Catch ex As Exception
            '#3: report any error
            Call HandleErr("frmQtype/InitProjTypeEditor error: ", ex)
            Return False
        End Try
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cmdCancel.Click
        '#1: Close the window
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            '#1: Check if the corpus research project has been named
            If Trim(tbCrpName.Text) = "" Then
                '#3: If no name is given, exit with an error message
                MsgBox("First choose a valid project name")
                ' Leaving here keeps DialogResult unset, so the dialog stays open for another try;
                ' a name of only spaces is rejected by the Trim above.
                Exit Sub
            End If

            '#2: Successfully exit the form (with validated data in properties)
            Me.strQtypeName = Me.tbProjType.Text
            '#3: return the right value
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            '#4: Close this form
            Me.Close()
        Catch ex As Exception
            '#4: Report any error
            Call HandleErr("frmQtype/cmdOk error: ", ex)
        End Try
    End Sub
    Private Sub tbProjType_TextChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles tbProjType.TextChanged
        'PURPOSE: Listen for changes in project type
        Try
            ' The If body is empty, so only the call itself has an effect here.
            If CtlChanged(objPTed, tbProjType, bInit, Nothing) Then
            End If
        Catch ex As Exception
            Call HandleErr("frmQtype/ProjType error: ", ex)
        End Try
    End Sub
    'HANDLES=================================================================END

End Class
