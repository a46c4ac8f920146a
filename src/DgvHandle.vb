''' <summary>
''' Binds one table of a DataSet to a DataGridView through a sorted, filtered DataView. Controls
''' bound to columns show the current row, and what the user types into them is written into that
''' row at once. Rows are identified by an integer id column.
''' </summary>
Public Class DgvHandle
  ' One control bound to one column of the table
  Private Class BoundCtl
    Public Ctl As Control       ' The control
    Public Field As String      ' Column name
    Public Kind As String       ' textbox, richtext, number, checkbox, date or combo
  End Class

  Private loc_tdlThis As DataSet = Nothing          ' The dataset
  Private loc_strTable As String = ""               ' Name of the table shown
  Private loc_strIdField As String = ""             ' Name of the integer id column
  Private loc_strSort As String = ""                ' Sort expression of the view
  Private loc_strColumns As String = ""             ' Columns shown in the grid: "a;b"
  Private loc_strFilter As String = ""              ' Row filter of the view
  Private loc_strParent As String = ""              ' Table whose first row parents new rows
  Private loc_dgvThis As DataGridView = Nothing     ' The grid (may be Nothing)
  Private loc_objParent As DgvHandle = Nothing      ' Handle whose current row parents new rows
  Private loc_dvwThis As DataView = Nothing         ' Sorted and filtered view on the table
  Private WithEvents loc_bsThis As New BindingSource
  Private loc_lstCtl As New List(Of BoundCtl)       ' Bound controls
  Private loc_bBusy As Boolean = False              ' True while the handle itself sets values

  ''' <summary>
  ''' Prepares the handle for table strTable of tdlThis with id column strIdField. strSort is the
  ''' sort expression of the view, strColumns the grid columns to show ("Name;Type"), strFilter an
  ''' optional first row filter. frmThis (the form of the grid), strB and strC are not needed here
  ''' (every caller passes ""). dgvThis may be Nothing for a handle without a list. New rows get the current row of objParent as parent, when
  ''' one is given. Refresh loads the rows.
  ''' </summary>
  Public Function Init(ByVal frmThis As Form, ByVal tdlThis As DataSet, ByVal strTable As String, _
                       ByVal strIdField As String, ByVal strSort As String, ByVal strColumns As String, _
                       ByVal strFilter As String, ByVal strB As String, ByVal strC As String, _
                       ByVal dgvThis As DataGridView, ByVal objParent As DgvHandle) As Boolean
    Try
      ' Validate
      If tdlThis Is Nothing OrElse tdlThis.Tables(strTable) Is Nothing Then
        HandleErr("DgvHandle/Init error: there is no table [" & strTable & "]")
        Return False
      End If
      If Not tdlThis.Tables(strTable).Columns.Contains(strIdField) Then
        HandleErr("DgvHandle/Init error: table [" & strTable & "] has no column [" & strIdField & "]")
        Return False
      End If
      ' Keep the parameters
      loc_tdlThis = tdlThis
      loc_strTable = strTable
      loc_strIdField = strIdField
      loc_strSort = strSort
      loc_strColumns = strColumns
      loc_strFilter = strFilter
      loc_objParent = objParent
      ' Follow the grid: its selection decides the current row
      If loc_dgvThis IsNot Nothing Then
        RemoveHandler loc_dgvThis.SelectionChanged, AddressOf DgvSelectionChanged
        RemoveHandler loc_dgvThis.DataBindingComplete, AddressOf DgvBindingComplete
      End If
      loc_dgvThis = dgvThis
      If loc_dgvThis IsNot Nothing Then
        AddHandler loc_dgvThis.SelectionChanged, AddressOf DgvSelectionChanged
        AddHandler loc_dgvThis.DataBindingComplete, AddressOf DgvBindingComplete
      End If
      Return True
    Catch ex As Exception
      HandleErr("DgvHandle/Init error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Binds ctlThis to column strField. strKind is "textbox", "richtext" or "number" (a text box;
  ''' an empty number is stored as null), "checkbox" (Checked), "date" (a DateTimePicker's Value)
  ''' or "combo" (the selected item of a drop-down list, else the text).
  ''' </summary>
  Public Function BindControl(ByVal ctlThis As Control, ByVal strField As String, ByVal strKind As String) As Boolean
    Dim objBound As BoundCtl    ' The new binding

    Try
      ' Validate
      If ctlThis Is Nothing OrElse loc_tdlThis Is Nothing Then Return False
      If Not loc_tdlThis.Tables(loc_strTable).Columns.Contains(strField) Then
        HandleErr("DgvHandle/BindControl error: table [" & loc_strTable & "] has no column [" & strField & "]")
        Return False
      End If
      strKind = LCase(strKind)
      Select Case strKind
        Case "textbox", "richtext", "number", "checkbox", "date", "combo"
        Case Else
          HandleErr("DgvHandle/BindControl error: unknown kind [" & strKind & "]")
          Return False
      End Select
      ' A control is bound to one column only
      UnbindControl(ctlThis)
      objBound = New BoundCtl
      objBound.Ctl = ctlThis
      objBound.Field = strField
      objBound.Kind = strKind
      loc_lstCtl.Add(objBound)
      ' Listen to the user's changes
      AddHandler ctlThis.TextChanged, AddressOf CtlValueChanged
      If TypeOf ctlThis Is CheckBox Then AddHandler CType(ctlThis, CheckBox).CheckedChanged, AddressOf CtlValueChanged
      If TypeOf ctlThis Is DateTimePicker Then AddHandler CType(ctlThis, DateTimePicker).ValueChanged, AddressOf CtlValueChanged
      If TypeOf ctlThis Is ComboBox Then AddHandler CType(ctlThis, ComboBox).SelectedIndexChanged, AddressOf CtlValueChanged
      ' Show the current value when the rows are loaded already
      If loc_dvwThis IsNot Nothing Then ShowCurrent()
      Return True
    Catch ex As Exception
      HandleErr("DgvHandle/BindControl error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Name of the table whose first row becomes the parent of rows made by AddNew ("" for none).
  ''' </summary>
  Public Property ParentTable() As String
    Get
      Return loc_strParent
    End Get
    Set(ByVal strValue As String)
      loc_strParent = strValue
    End Set
  End Property

  ''' <summary>
  ''' While True, the handle writes no changes of the bound controls into the table: for instance
  ''' while the choices of a bound combo box are made again.
  ''' </summary>
  Public Property Busy() As Boolean
    Get
      Return loc_bBusy
    End Get
    Set(ByVal bValue As Boolean)
      loc_bBusy = bValue
    End Set
  End Property

  ''' <summary>
  ''' Row filter of the list, such as "LangId = 3" ("" for all rows). The bound controls then show
  ''' the current row of the filtered list.
  ''' </summary>
  Public Property Filter() As String
    Get
      Return loc_strFilter
    End Get
    Set(ByVal strValue As String)
      Try
        loc_strFilter = strValue
        If loc_dvwThis IsNot Nothing Then
          loc_dvwThis.RowFilter = strValue
          ShowCurrent()
        End If
      Catch ex As Exception
        HandleErr("DgvHandle/Filter error: ", ex)
      End Try
    End Set
  End Property

  ''' <summary>
  ''' Loads the rows into the grid: view with sort and filter, visible columns, first row selected
  ''' and shown in the bound controls.
  ''' </summary>
  Public Sub Refresh()
    Dim bWasBusy As Boolean = loc_bBusy   ' Busy state to return to

    Try
      ' Validate
      If loc_tdlThis Is Nothing Then Exit Sub
      loc_bBusy = True
      ' Make the view on the table
      loc_dvwThis = New DataView(loc_tdlThis.Tables(loc_strTable), loc_strFilter, loc_strSort, _
                                 DataViewRowState.CurrentRows)
      loc_bsThis.DataSource = loc_dvwThis
      ' Mono's BindingSource clears the row filter of the view it gets: set it again
      loc_dvwThis.RowFilter = loc_strFilter
      If loc_dgvThis IsNot Nothing Then
        loc_dgvThis.DataSource = loc_bsThis
        ' Columns that exist already can be set now; otherwise DgvBindingComplete does it
        If loc_dgvThis.ColumnCount > 0 Then SetDgvColumns(loc_dgvThis, False, loc_strColumns)
      End If
      loc_bBusy = bWasBusy
      ' Start at the first row
      If loc_bsThis.Count > 0 Then SelectIndex(0)
      ShowCurrent()
    Catch ex As Exception
      loc_bBusy = bWasBusy
      HandleErr("DgvHandle/Refresh error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' The id of the selected row, or -1 when no row is selected.
  ''' </summary>
  Public Function SelectedId() As Integer
    Dim drvThis As DataRowView  ' Current row

    Try
      drvThis = CurrentView()
      If drvThis Is Nothing OrElse IsDBNull(drvThis.Row(loc_strIdField)) Then Return -1
      Return CInt(drvThis.Row(loc_strIdField))
    Catch ex As Exception
      HandleErr("DgvHandle/SelectedId error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Selects the row with id intId and scrolls to it. False when the list does not show it.
  ''' </summary>
  Public Function SelectDgvId(ByVal intId As Integer) As Boolean
    Try
      Return SelectIndex(FindIndex(loc_strIdField, CStr(intId)))
    Catch ex As Exception
      HandleErr("DgvHandle/SelectDgvId error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Selects the first row whose column Name equals strName. False when the list does not show it.
  ''' </summary>
  Public Function SelectName(ByVal strName As String) As Boolean
    Try
      Return SelectIndex(FindIndex("Name", strName))
    Catch ex As Exception
      HandleErr("DgvHandle/SelectName error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' True when a row of the whole table (not only the filtered list) matches strFilter, such as
  ''' "Name='x'".
  ''' </summary>
  Public Function Exists(ByVal strFilter As String) As Boolean
    Try
      If loc_tdlThis Is Nothing Then Return False
      Return (loc_tdlThis.Tables(loc_strTable).Select(strFilter).Length > 0)
    Catch ex As Exception
      HandleErr("DgvHandle/Exists error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Adds a row with a new id (highest id + 1). arFldVal holds column/value pairs, such as
  ''' {"Name", "x", "LangId", "7"}. The row gets the parent handle's current row or the first row of
  ''' ParentTable as parent, and becomes the selected row.
  ''' </summary>
  Public Function AddNew(ByVal ParamArray arFldVal() As String) As Boolean
    Dim tblThis As DataTable    ' The table
    Dim dtrNew As DataRow       ' New row
    Dim dtrParent As DataRow    ' Its parent row
    Dim drvParent As DataRowView
    Dim intId As Integer        ' New id
    Dim i As Integer            ' Counter

    Try
      ' Validate
      If loc_tdlThis Is Nothing Then Return False
      tblThis = loc_tdlThis.Tables(loc_strTable)
      ' Find the highest id in use
      intId = 0
      For Each dtrThis As DataRow In tblThis.Select("", "", DataViewRowState.CurrentRows)
        If Not IsDBNull(dtrThis(loc_strIdField)) AndAlso IsNumeric(dtrThis(loc_strIdField)) Then
          intId = Math.Max(intId, CInt(dtrThis(loc_strIdField)))
        End If
      Next
      intId += 1
      dtrNew = tblThis.NewRow
      dtrNew(loc_strIdField) = intId
      ' Fill the column/value pairs; an empty value in a column that is not text becomes null
      For i = 0 To arFldVal.Length - 2 Step 2
        If arFldVal(i + 1) = "" AndAlso tblThis.Columns(arFldVal(i)).DataType IsNot GetType(String) Then
          dtrNew(arFldVal(i)) = DBNull.Value
        Else
          dtrNew(arFldVal(i)) = arFldVal(i + 1)
        End If
      Next i
      ' Find the parent row
      dtrParent = Nothing
      If loc_objParent IsNot Nothing Then
        drvParent = loc_objParent.CurrentView()
        If drvParent IsNot Nothing Then dtrParent = drvParent.Row
      ElseIf loc_strParent <> "" Then
        ' An empty parent table first gets a row
        With loc_tdlThis.Tables(loc_strParent)
          If .Rows.Count = 0 Then .Rows.Add(.NewRow)
          dtrParent = .Rows(0)
        End With
      End If
      If dtrParent IsNot Nothing Then dtrNew.SetParentRow(dtrParent)
      tblThis.Rows.Add(dtrNew)
      ' Make it the selected row
      SelectDgvId(intId)
      Return True
    Catch ex As Exception
      HandleErr("DgvHandle/AddNew error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Deletes the selected row. False when no row is selected.
  ''' </summary>
  Public Function Remove() As Boolean
    Dim drvThis As DataRowView  ' Current row

    Try
      drvThis = CurrentView()
      If drvThis Is Nothing Then Return False
      drvThis.Row.Delete()
      ' Show the row that is current now
      ShowCurrent()
      Return True
    Catch ex As Exception
      HandleErr("DgvHandle/Remove error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' With bDirty the table was changed outside the handle: the list and the bound controls are
  ''' brought up to date, and the selected row stays selected.
  ''' </summary>
  Public Sub DoEditDirty(ByVal bDirty As Boolean)
    Dim intId As Integer    ' Selected id

    Try
      If Not bDirty OrElse loc_dvwThis Is Nothing Then Exit Sub
      intId = SelectedId()
      loc_bsThis.ResetBindings(False)
      If intId >= 0 Then SelectDgvId(intId)
      ShowCurrent()
    Catch ex As Exception
      HandleErr("DgvHandle/DoEditDirty error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the value of bound control ctlThis into the current row. True when the row changed;
  ''' False when the handle itself is showing values, the control is not bound, there is no current
  ''' row, or the value is the same.
  ''' </summary>
  Public Function CtlChanged(ByVal ctlThis As Control) As Boolean
    Dim objBound As BoundCtl    ' Binding of the control
    Dim drvThis As DataRowView  ' Current row
    Dim dtrThis As DataRow      ' The row written to
    Dim objValue As Object      ' New value
    Dim bWasBusy As Boolean     ' Busy state to return to

    Try
      ' Changes made by the handle itself are not written back
      If loc_bBusy Then Return False
      objBound = GetBound(ctlThis)
      If objBound Is Nothing Then Return False
      drvThis = CurrentView()
      If drvThis Is Nothing Then Return False
      dtrThis = drvThis.Row
      objValue = GetCtlValue(objBound)
      If objValue Is Nothing Then Return False
      If ValueText(dtrThis(objBound.Field)) = ValueText(objValue) Then Return False
      ' Write the value
      bWasBusy = loc_bBusy
      loc_bBusy = True
      Try
        dtrThis(objBound.Field) = objValue
        ' A new value in a sort column moves the row in the list: keep it the current row
        drvThis = CurrentView()
        If drvThis Is Nothing OrElse drvThis.Row IsNot dtrThis Then
          SelectIndex(FindIndex(loc_strIdField, ValueText(dtrThis(loc_strIdField))))
        End If
      Finally
        loc_bBusy = bWasBusy
      End Try
      Return True
    Catch ex As Exception
      HandleErr("DgvHandle/CtlChanged error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Detaches the handle: the grid and the bound controls are emptied and no longer follow it.
  ''' </summary>
  Public Sub Clear()
    Try
      loc_bBusy = True
      ' Stop listening to the controls, then empty them
      For Each objBound As BoundCtl In loc_lstCtl.ToArray()
        UnbindControl(objBound.Ctl)
        SetCtlValue(objBound, DBNull.Value)
      Next
      ' Empty the grid
      If loc_dgvThis IsNot Nothing Then
        RemoveHandler loc_dgvThis.SelectionChanged, AddressOf DgvSelectionChanged
        RemoveHandler loc_dgvThis.DataBindingComplete, AddressOf DgvBindingComplete
        loc_dgvThis.DataSource = Nothing
        loc_dgvThis = Nothing
      End If
      loc_bsThis.DataSource = Nothing
      loc_dvwThis = Nothing
    Catch ex As Exception
      HandleErr("DgvHandle/Clear error: ", ex)
    End Try
  End Sub

  ' ------------------------------------------------------------------------------------------------
  ' Private helpers
  ' ------------------------------------------------------------------------------------------------

  ' The current row: the grid's current row, else the current row of the view
  Private Function CurrentView() As DataRowView
    If loc_dgvThis IsNot Nothing AndAlso loc_dgvThis.CurrentRow IsNot Nothing Then
      Return TryCast(loc_dgvThis.CurrentRow.DataBoundItem, DataRowView)
    End If
    If loc_dvwThis Is Nothing OrElse loc_bsThis.Count = 0 Then Return Nothing
    Return TryCast(loc_bsThis.Current, DataRowView)
  End Function

  ' The index in the list of the first row whose column strField has text strValue, or -1
  Private Function FindIndex(ByVal strField As String, ByVal strValue As String) As Integer
    Dim i As Integer    ' Counter

    If loc_dvwThis Is Nothing Then Return -1
    For i = 0 To loc_dvwThis.Count - 1
      If ValueText(loc_dvwThis(i).Row(strField)) = strValue Then Return i
    Next i
    Return -1
  End Function

  ' Make row intIdx of the list the current and selected row of the grid
  Private Function SelectIndex(ByVal intIdx As Integer) As Boolean
    Dim intCol As Integer   ' First visible column

    If intIdx < 0 OrElse intIdx >= loc_bsThis.Count Then Return False
    ' Move the grid first, as a click does: it moves the view along
    If loc_dgvThis IsNot Nothing AndAlso intIdx < loc_dgvThis.Rows.Count Then
      ' The current cell must be a visible one
      For intCol = 0 To loc_dgvThis.ColumnCount - 1
        If loc_dgvThis.Columns(intCol).Visible Then
          loc_dgvThis.CurrentCell = loc_dgvThis.Rows(intIdx).Cells(intCol)
          Exit For
        End If
      Next intCol
      loc_dgvThis.Rows(intIdx).Selected = True
    End If
    ' A grid that shows no rows yet follows the view later
    If loc_bsThis.Position <> intIdx Then loc_bsThis.Position = intIdx
    Return True
  End Function

  ' Show the values of the current row in the bound controls (empty when there is none)
  Private Sub ShowCurrent()
    Dim drvThis As DataRowView          ' Current row
    Dim bWasBusy As Boolean = loc_bBusy ' Busy state to return to

    Try
      loc_bBusy = True
      drvThis = CurrentView()
      For Each objBound As BoundCtl In loc_lstCtl
        If drvThis Is Nothing Then
          SetCtlValue(objBound, DBNull.Value)
        Else
          SetCtlValue(objBound, drvThis.Row(objBound.Field))
        End If
      Next
    Catch ex As Exception
      HandleErr("DgvHandle/ShowCurrent error: ", ex)
    Finally
      loc_bBusy = bWasBusy
    End Try
  End Sub

  ' Put objValue into a bound control
  Private Sub SetCtlValue(ByVal objBound As BoundCtl, ByVal objValue As Object)
    Dim strValue As String = ValueText(objValue)  ' The value as text
    Dim cboThis As ComboBox                       ' Combo box
    Dim dtpThis As DateTimePicker                 ' Date picker

    Select Case objBound.Kind
      Case "checkbox"
        If TypeOf objBound.Ctl Is CheckBox Then
          CType(objBound.Ctl, CheckBox).Checked = (LCase(strValue) = "true" OrElse strValue = "1")
          Exit Sub
        End If
      Case "date"
        dtpThis = TryCast(objBound.Ctl, DateTimePicker)
        If dtpThis IsNot Nothing Then
          ' An empty date leaves the picker as it is
          If IsDate(strValue) Then dtpThis.Value = CDate(strValue)
          Exit Sub
        End If
      Case "combo"
        cboThis = TryCast(objBound.Ctl, ComboBox)
        If cboThis IsNot Nothing AndAlso cboThis.DropDownStyle = ComboBoxStyle.DropDownList Then
          cboThis.SelectedIndex = cboThis.FindStringExact(strValue)
          Exit Sub
        End If
    End Select
    objBound.Ctl.Text = strValue
  End Sub

  ' The value of a bound control as it is to be stored, or Nothing when it cannot be stored
  Private Function GetCtlValue(ByVal objBound As BoundCtl) As Object
    Dim strValue As String = objBound.Ctl.Text   ' The text of the control

    Select Case objBound.Kind
      Case "number"
        strValue = Trim(strValue)
        If strValue = "" Then Return DBNull.Value
        If Not IsNumeric(strValue) Then Return Nothing
        Return strValue
      Case "checkbox"
        If TypeOf objBound.Ctl Is CheckBox Then Return CType(objBound.Ctl, CheckBox).Checked
      Case "date"
        If TypeOf objBound.Ctl Is DateTimePicker Then Return CType(objBound.Ctl, DateTimePicker).Value
        If Trim(strValue) = "" Then Return DBNull.Value
        If Not IsDate(strValue) Then Return Nothing
      Case "combo"
        If TypeOf objBound.Ctl Is ComboBox AndAlso CType(objBound.Ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then
          If CType(objBound.Ctl, ComboBox).SelectedItem Is Nothing Then Return ""
          Return CType(objBound.Ctl, ComboBox).SelectedItem.ToString
        End If
    End Select
    Return strValue
  End Function

  ' A value as text: null becomes ""
  Private Function ValueText(ByVal objValue As Object) As String
    If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
    Return objValue.ToString
  End Function

  ' The binding of a control, or Nothing
  Private Function GetBound(ByVal ctlThis As Control) As BoundCtl
    For Each objBound As BoundCtl In loc_lstCtl
      If objBound.Ctl Is ctlThis Then Return objBound
    Next
    Return Nothing
  End Function

  ' Stop listening to a control and forget its binding
  Private Sub UnbindControl(ByVal ctlThis As Control)
    Dim objBound As BoundCtl = GetBound(ctlThis)  ' The binding

    If objBound Is Nothing Then Exit Sub
    RemoveHandler ctlThis.TextChanged, AddressOf CtlValueChanged
    If TypeOf ctlThis Is CheckBox Then RemoveHandler CType(ctlThis, CheckBox).CheckedChanged, AddressOf CtlValueChanged
    If TypeOf ctlThis Is DateTimePicker Then RemoveHandler CType(ctlThis, DateTimePicker).ValueChanged, AddressOf CtlValueChanged
    If TypeOf ctlThis Is ComboBox Then RemoveHandler CType(ctlThis, ComboBox).SelectedIndexChanged, AddressOf CtlValueChanged
    loc_lstCtl.Remove(objBound)
  End Sub

  ' The user changed a bound control: write it into the current row
  Private Sub CtlValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    Try
      CtlChanged(CType(sender, Control))
    Catch ex As Exception
      HandleErr("DgvHandle/CtlValueChanged error: ", ex)
    End Try
  End Sub

  ' Another row became the current one: show it
  Private Sub loc_bsThis_CurrentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles loc_bsThis.CurrentChanged
    Try
      If loc_bBusy Then Exit Sub
      ShowCurrent()
    Catch ex As Exception
      HandleErr("DgvHandle/CurrentChanged error: ", ex)
    End Try
  End Sub

  ' The user selected another row in the grid: make it the current row
  Private Sub DgvSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim intIdx As Integer   ' Row index in the grid

    Try
      If loc_dgvThis Is Nothing OrElse loc_dgvThis.CurrentRow Is Nothing Then Exit Sub
      intIdx = loc_dgvThis.CurrentRow.Index
      If intIdx >= 0 AndAlso intIdx < loc_bsThis.Count AndAlso loc_bsThis.Position <> intIdx Then
        loc_bsThis.Position = intIdx
      End If
      ' The controls follow the grid even when the position was already there
      If Not loc_bBusy Then ShowCurrent()
    Catch ex As Exception
      HandleErr("DgvHandle/SelectionChanged error: ", ex)
    End Try
  End Sub

  ' The grid made its columns again (also when it is first shown): hide all but the chosen ones
  Private Sub DgvBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
    Try
      If e.ListChangedType = System.ComponentModel.ListChangedType.Reset AndAlso loc_dgvThis.ColumnCount > 0 Then
        SetDgvColumns(loc_dgvThis, False, loc_strColumns)
      End If
    Catch ex As Exception
      HandleErr("DgvHandle/DataBindingComplete error: ", ex)
    End Try
  End Sub
End Class
