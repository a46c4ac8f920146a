Imports System.Xml
Imports System.IO
Imports System.Net
Imports Microsoft.VisualBasic.FileIO

Module modUtil
  Const def_SetName As String = "CorpusStudioSettings.xml"              ' The XML settings file (NOT 'settings.xml', because this would become confused)
  Const def_Applic As String = "CorpusStudio"                           ' The name of this application
  ' Global variable(s)
  Public strSetFile As String = ""                                      ' Adress of the settings file
  ''' <summary>
  ''' GetSettingsFile sets this to the default settings file next to the program, not to the user's
  ''' own copy.
  ''' </summary>
  Public strSetFileI As String = ""                                     ' Internal version of protected settings file
  ' Local variable(s)
  Dim SaveDial As New SaveFileDialog                                    ' The file saving dialog

  ''' <summary>
  ''' ModifierKeys is read when this is called, not when an input event happened, and the result is
  ''' also True when other modifiers are held together with Ctrl.
  ''' </summary>
  Public Function ControlPressed() As Boolean
    ' ===============================================================================================================
    ' Purpose    : Return true if control key is pressed
    ' ===============================================================================================================
    Return ((Control.ModifierKeys And Keys.Control) = Keys.Control)
  End Function

  Function ShiftPressed() As Boolean
    ' ===============================================================================================================
    ' Purpose    : Return true if SHIFT key is pressed
    ' ===============================================================================================================
    Return ((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
  End Function

  Public Sub HandleErr(ByVal strMsg As String)
    ' ==============================================================================================================
    ' Purpose    : Generic error handling
    ' ==============================================================================================================
    Dim strLog As String = ""               ' Temporary storage of log

    ' Add the content of the log (if any)
    strLog = frmMain.tbMonLog.Text
    ' The monitor log is appended below the message only when it holds text.
    If (strLog <> "") Then strMsg &= vbCrLf & "=============== LOG output ===============" & vbCrLf & strLog
    ' Show the error message in a dialog
    With frmError
      .ErrText = strMsg
      Select Case .ShowDialog()
        ' End stops the process at once, so nothing after this runs and unsaved project changes
        ' are lost.
        Case Windows.Forms.DialogResult.Abort
          ' User wants to abort the entire program
          End
        Case Windows.Forms.DialogResult.OK
          ' Try to save the project
          Try
            ' Try to dump the table into the project file
            If DatasetVariables.tdlCrp IsNot Nothing AndAlso strCRPfile <> "" Then
              ' The whole dataset is written to strCRPfile, and only a completed write clears the
              ' dirty flag. A failing write is swallowed, so the project stays marked unsaved and
              ' no second error dialog follows.
              DatasetVariables.tdlCrp.WriteXml(strCRPfile)
              ' Indicate that this project has been saved
              frmMain.SetDirty(False)
            End If
          Catch ex As Exception
          End Try
        ' Loops that poll bInterrupt, such as the one in DoCopyFileIfNewer, stop at their next
        ' check.
        Case Windows.Forms.DialogResult.Cancel
          ' Set the 'bInterrupt' as if the USER clicked on the button
          bInterrupt = True
        Case Windows.Forms.DialogResult.Ignore
          ' Just continue, i.e. do nothing
      End Select
    End With
  End Sub

  Public Sub HandleErr(ByVal strMsg As String, ByRef ex As Exception)
    ' ==============================================================================================================
    ' Purpose    : Generic error handling
    ' ==============================================================================================================
    Dim strFullMsg As String                ' Full message

    ' strMsg is joined to ex.Message without a separator, so callers end their prefix with ": ".
    strFullMsg = strMsg & ex.Message & vbCrLf & ex.StackTrace & vbCrLf
    HandleErr(strFullMsg)
  End Sub

  ''' <summary>
  ''' Returns False without a message when dtrSrc or tblDst is Nothing. The new row is linked to
  ''' dtrParent before it is added.
  ''' </summary>
  Public Function CopyTableRow(ByRef dtrSrc As DataRow, ByRef tblDst As DataTable, ByRef dtrParent As DataRow) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Copy contents of data row <dtrSrc> to a new row of table <tblDst> in the datalist
    '               framework under <dtrParent>
    ' ==============================================================================================================
    Dim dtrNew As DataRow
    Dim intC As Integer

    Try
      ' Validate that there is something
      If Not (dtrSrc Is Nothing OrElse tblDst Is Nothing) Then
        ' Create a new row
        dtrNew = tblDst.NewRow
        ' Copy all content of [dtrSrc] to [tblDst]
        For intC = 0 To dtrSrc.Table.Columns.Count - 1
          ' Columns are copied by position, counted from the source table. The destination needs
          ' at least as many columns in the same order, or the indexer throws and False is
          ' returned after the error dialog.
          dtrNew.Item(intC) = dtrSrc.Item(intC)
        Next intC
        ' Set the parent 
        dtrNew.SetParentRow(dtrParent)
        ' Add the new row to the table
        tblDst.Rows.Add(dtrNew)
        ' Return success
        Return True
      Else
        ' Error 
        Return False
      End If
    Catch ex As Exception
      ' Error 
      HandleErr("modUtil/CopyTableRow error: " & ex.Message)
      Return False
    End Try
  End Function

  Public Function GetFileName(ByRef FileDial As OpenFileDialog, ByVal strInitDir As String, _
                              ByRef strFileName As String, ByVal strFilter As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Get the name of a file to open
    ' Parameters: [FileDial]  --> the file dialog to use
    ' Values:     TRUE if a file name was chosen
    ' ==============================================================================================================
    Try
      ' Check existence of agent
      With FileDial
        ' Set parameters conveniently
        .InitialDirectory = strInitDir
        .Multiselect = False
        ' CheckFileExists lets the dialog accept only names of existing files, and DefaultExt adds
        ' ".xml" to a name typed without an extension.
        .CheckFileExists = True
        .DefaultExt = "xml"
        .FileName = strFileName
        If (strFilter = "") Then
          .Filter = ""
        Else
          ' strFilter must consist of "description|pattern" pairs. For example, "CorpusStudio
          ' Settings|*.xml" becomes "CorpusStudio Settings|*.xml|All files |*.*". An unpaired part
          ' makes the Filter setter throw, which ends in HandleErr.
          .Filter = strFilter & "|All files |*.*"
        End If
        ' Open the dialog - only open if result has been 'ok'
        Select Case .ShowDialog()
          Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
            GetFileName = True
          Case Else
            GetFileName = False
        End Select
        strFileName = .FileName
      End With
      ' Return positively
      GetFileName = GetFileName AndAlso (strFileName <> "")
    Catch ex As Exception
      ' Warn user
      HandleErr("GetFileName error: " & ex.Message)
      Return False
    End Try
  End Function

  Public Function GetDirName(ByRef DirDial As FolderBrowserDialog, ByRef strDir As String, _
               ByVal strDescr As String, Optional ByVal strInitialDir As String = "") As Boolean
    ' ==============================================================================================================
    ' Purpose : Access to selecting a directory
    ' ==============================================================================================================
    Try
      ' Check existence of agent
      With DirDial
        ' Process strDir
        If (strDir <> "") Then
          ' Take the work directory as the initial directory
          .SelectedPath = strDir
        ElseIf (strInitialDir <> "") Then
          .SelectedPath = strInitialDir
        Else
          ' Without a path the browser starts at My Computer, and a SelectedPath left over from an
          ' earlier use of the same dialog is kept.
          .RootFolder = Environment.SpecialFolder.MyComputer
        End If
        ' Set parameters conveniently
        .Description = strDescr
        ' Open the dialog
        Select Case .ShowDialog()
          Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
            GetDirName = True
          Case Else
            GetDirName = False
        End Select
        ' Process strDir
        strDir = .SelectedPath
      End With
    Catch ex As Exception
      ' Warn user
      HandleErr("GetDirName error: " & ex.Message)
      Return False
    End Try
  End Function

  Public Function FileSaveAs(ByVal strInitDir As String, ByRef strFileName As String, ByVal strFilter As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Get the name of a file to save to
    ' Parameters: [strInitDir]  --> the initial directory of the dialog
    ' Values:     TRUE if everything was succesfull
    ' ==============================================================================================================
    ' Check existence of agent
    Try
      ' SaveDial is shared across the module, so its folder and filter carry over between calls.
      With SaveDial
        ' Set parameters conveniently
        .InitialDirectory = strInitDir
        .DefaultExt = "xml"
        .FileName = strFileName
        If (strFilter = "") Then
          .Filter = ""
        Else
          .Filter = strFilter & "|All files |*.*"
        End If
        ' Open the dialog - only open if result has been 'ok'
        Select Case .ShowDialog()
          Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
            FileSaveAs = True
          Case Else
            FileSaveAs = False
        End Select
        strFileName = .FileName
      End With
      Return FileSaveAs
    Catch ex As Exception
      ' Warn user
      HandleErr("FileSaveAs error: " & ex.Message)
      Return False
    End Try
  End Function

  Public Function GetSetDir(Optional ByVal strAppl As String = def_Applic) As String
    ' ==============================================================================================================
    ' Purpose:    Determine the place where the settings file should be located
    ' Parameters: strAppl = the name of the application (to be used as a directory name below the application data)
    ' Values:     The directory where the settings file should be located
    ' ==============================================================================================================
    Dim strSetDir As String                         ' Directory where settings should be

    ' Try to access the right directory
    Try
      ' Get the settings directory 
      strSetDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & strAppl
      ' Check whether it exists
      If (Not System.IO.Directory.Exists(strSetDir)) Then
        ' CreateDirectory also creates any missing parent folders. On failure the error dialog is
        ' shown and "" is returned, which callers have to check.
        System.IO.Directory.CreateDirectory(strSetDir)
      End If
      ' Return the value
      Return strSetDir
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/GetSetDir error: " & ex.Message)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns LocalApplicationData\ru\strAppl, which is ...\ru\CorpusStudio with the default, or ""
  ''' on failure.
  ''' </summary>
  Public Function GetLocalDir(Optional ByVal strAppl As String = def_Applic) As String
    ' ==============================================================================================================
    ' Purpose:    Determine the place of the local working directory
    ' Values:     The local working directory
    ' ==============================================================================================================
    Dim strLocal As String                          ' Directory "Local Application Data"
    Dim strResult As String                         ' Directory where settings should be

    ' Try to access the right directory
    Try
      ' Get the settings directory 
      strLocal = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
      ' Add the application string
      strResult = strLocal & "\ru\" & strAppl
      ' Check whether it exists
      If (Not System.IO.Directory.Exists(strResult)) Then
        System.IO.Directory.CreateDirectory(strResult)
      End If
      ' Return the value
      Return strResult
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/GetLocalDir error: " & ex.Message)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' The program name is fixed here rather than taken from def_Applic.
  ''' </summary>
  Public Function GetDocDir() As String
    ' ==============================================================================================================
    ' Purpose:    Determine the place of the Documents directory of this program
    ' Values:     The directory for the files of this program
    ' ==============================================================================================================
    Dim strDoc As String                          ' Directory "Personal"
    Dim strResult As String                       ' Directory for files in application

    ' Try to access the right directory
    Try
      ' Get the settings directory 
      strDoc = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
      ' Add the name of the program
      strResult = strDoc & "\ru\CorpusStudio"
      ' Check whether it exists
      If (Not System.IO.Directory.Exists(strResult)) Then
        System.IO.Directory.CreateDirectory(strResult)
      End If
      ' Return the value
      Return strResult
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/GetDocDir error: " & ex.Message)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' The search runs in this order. The program's own defaults,
  ''' StartupPath\CorpusStudioSettings.xml.txt, must exist, or "" is returned at once. Next, the
  ''' location that SaveSetting stored in the registry is read, with those defaults as the fallback.
  ''' A location that does not end in ".xml", which includes that fallback, is replaced by
  ''' ApplicationData\CorpusStudio\CorpusStudioSettings.xml, and the defaults are copied there.
  ''' Example: on a first run no location is stored, so strSetFile becomes the ".xml.txt" path and
  ''' the user copy is created from it. The function returns the user settings file name, or "" when
  ''' none could be found or read.
  ''' </summary>
  Public Function GetSettingsFile() As String
    ' ==============================================================================================================
    ' Purpose:    Find out where the settings file should be, and read it
    ' Values:     The name of the settings file, or empty on failure
    ' ==============================================================================================================
    ' Create a new file
    Dim strSetting As String = ""           ' The own internal version of the settings file
    Dim strAppPath As String = Application.StartupPath  ' PAth to the application
    Dim dlgOpenSet As New OpenFileDialog    ' The 'open file' dialog
    Dim bDebug As Boolean = False           ' Debugging
    Dim bSetChanged As Boolean = False      ' Whether the settings file itself can be (re)written

    ' Try to locate the settings file
    Try
      ' Determine Setting name
      strSetting = strAppPath & "\" & def_SetName & ".txt"
      ' Validate
      If (Not System.IO.File.Exists(strSetting)) Then
        MsgBox("Fatal error: the default settings are not found here: " & strSetting & vbCrLf & _
               "Please (1) uninstall CorpusStudio, and (2) install it afresh." & vbCrLf & vbCrLf & _
               "(Use START/Configuration/Programs to uninstall CorpusStudio)")
        Return ""
      End If
      ' We may notice that the person already has a settings file, which is MS-Windows specific
      strSetFile = GetSetting(def_Applic, "Settings", "Location", strSetting)
      ' CHeck if this ends with '.xml': if not then correct it
      If (Not strSetFile.EndsWith(".xml")) Then
        ' Inform
        frmMain.LogOutput("Your settings file is " & strSetFile & " This file is not using a Settings file with the right [.xml] extension." & vbCrLf & _
                          "CorpusStudio will create a new settings file. " & vbCrLf & _
                          "If needed, change your settings file with Tools > Settings.", False)
        ' Set the correct changed version
        bSetChanged = True
      End If
      ' Check if they are the same --> that means that it doesn't exist yet
      If (bSetChanged OrElse strSetting = strSetFile) Then
        ' Check if it exists
        If (System.IO.File.Exists(strSetting)) Then
          ' Get or create the application Settings dir
          strSetFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CorpusStudio"
          ' The copy below overwrites, so whenever this branch runs, an existing user settings
          ' file at this place is replaced by the defaults.
          If (Not Directory.Exists(strSetFile)) Then Directory.CreateDirectory(strSetFile)
          ' Setting file
          strSetFile = strSetFile & "\" & def_SetName
          ' Copy from strSetting to strSetFile
          System.IO.File.Copy(strSetting, strSetFile, True)
        End If
      End If
      ' Inform
      frmMain.LogOutput("Settings file: " & strSetFile, False)
      ' Double check the settingsfile's name:versus other possibilities
      If (strSetting = strSetFile) Then
        ' The settings file [Setting] and the internal Setting file [strSetFile] are the same
        If (File.Exists(strSetFile)) Then
          ' Warn user
          Select Case MsgBox("You are using the settings file stored with the program." & vbCrLf & _
                             "This is bad practice - each user should be able to change his/her own settings." & vbCrLf & _
                             "The program will run, but make sure you change your life!", MsgBoxStyle.OkCancel)
            Case MsgBoxResult.Ok
              ' Just continue
            Case MsgBoxResult.Cancel
              ' Close the program
              End
          End Select
        Else
          ' Warn user that we cannot find the settings file
          MsgBox("Cannot run CorpusStudio." & vbCrLf & _
                 "Cannot find settings file: " & strSetFile & vbCrLf & _
                 "Closing the program.")
          End
        End If
      End If
      ' Ask for a settings file if it does not exist
      If (Not File.Exists(strSetFile)) Then
        ' Ask for a file name - take the name of the settingsfile
        If (Not GetFileName(dlgOpenSet, strAppPath, strSetFile, "CorpusStudio Settings|*.xml")) Then
          ' No Settings file has been mentioned
          strSetFile = ""
        End If
      End If
      ' We've got a setting file
      If (strSetFile <> "") Then
        ' Open the settings file we found
        SaveSetting(def_Applic, "Settings", "Location", strSetFile)
        ' Read the Settings XML file
        If ReadSettingsXML(strSetFile) Then
          ' Load the internal copy of this file 
          strSetFileI = strSetting
          ' strSetFileI always names the program's own defaults, which are loaded into
          ' tdlSettingsI next to the user settings. If they cannot be read, "" is returned, but
          ' strSetFile and its stored registry location stay set.
          If (Not ReadFileXml(strSetFileI, tdlSettingsI)) Then Return ""
          If (bDebug) Then
            Debug.Print("GetSettingsFile: strSetFileI = " & strSetFileI)
            MsgBox("GetSettingsFile: strSetFileI = " & strSetFileI)
          End If
          ' Read the settings
          ReadSettings()
        Else
          MsgBox("Getsettingsfile" & vbCrLf & "Unable to properly read settings from " & strSetFile)
          ' Clearing strSetFile makes the function return "", just as when no file was chosen. The
          ' registry location saved above is kept.
          strSetFile = ""
        End If
      End If
      ' Return the settingsfilename
      GetSettingsFile = strSetFile
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/GetSettingsFile error: ", ex)
      Return ""
    End Try

  End Function

  Public Sub AddComboBoxColumn(ByRef dgvThis As DataGridView, ByVal strName As String, ByVal strItems As String)
    ' ==============================================================================================================
    ' Purpose:    Add a new combobox to this data grid view
    ' Parameters: dgv = the data grid view to work with
    '             strName = the name of the 'database' column we will work with
    '             strItems = semicolon-separated items of the combobox
    ' ==============================================================================================================
    Dim intI As Integer                         ' Counter
    Dim cboThis As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
    Dim strItem() As String

    Try
      ' Create the combobox column
      cboThis = CreateComboBoxColumn(strName)
      ' Get the items from <strItems>
      strItem = Split(strItems, ";")
      ' Fill the combobox
      For intI = 1 To strItem.Length
        ' Split on an empty strItems gives one empty item, so the list then holds a single blank
        ' entry. For example, "yes;no" gives two items.
        cboThis.Items.Add(strItem(intI - 1))
      Next intI
      ' Set the heading of the combobox
      cboThis.HeaderText = strName
      ' Add it to the cbo-collection of the grid
      dgvThis.Columns.Add(cboThis)
    Catch ex As Exception
      ' Show an error
      HandleErr("AddComboBoxColumn error: " & ex.Message)
    End Try
  End Sub

  Public Sub SetDgvColumns(ByRef dgvThis As DataGridView, ByVal bRowHeadersVisible As Boolean, ByVal strColumns As String)
    ' ==============================================================================================================
    ' Purpose:    Show the data grid view appropriately
    ' Parameters: dgvThis = the list reference (instance of DatagridView)
    '             strColumns   = the columns we want displayed:  
    '                           Format:     [dbname;dbname]   (semicolon separated names of dbase columns)
    ' ==============================================================================================================
    Dim intI As Integer                 ' Counter
    Dim ar() As String                  ' Array we work with

    Try
      ' Make all columns invisible
      With dgvThis
        For intI = 0 To .ColumnCount - 1
          .Columns(intI).Visible = False
          ' Programmatic sort mode keeps header clicks from sorting the grid on their own.
          .Columns(intI).SortMode = DataGridViewColumnSortMode.Programmatic
        Next intI

        ' Start splitting the string
        ar = Split(strColumns, ";")
        ' Each name must match an existing column. A name with no column, including the single
        ' empty name that Split gives for an empty strColumns, raises an error that is caught
        ' below, and the names after it stay hidden.
        For intI = 0 To UBound(ar)
          ' Get the current object
          With .Columns(ar(intI))
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
          End With
        Next intI
        ' Set the other controls of the datagridview
        .RowHeadersVisible = bRowHeadersVisible
      End With
    Catch ex As Exception
      ' Show an error
      HandleErr("SetDgvColumns error: " & ex.Message)
    End Try
  End Sub

  Public Sub SetupDgv(ByRef dgvThis As DataGridView, ByRef objData As Object, _
                      ByVal ParamArray arColumn() As String)
    ' ==============================================================================================================
    ' Purpose:    Show the data grid view appropriately
    ' Parameters: dgvThis = the list reference (instance of DatagridView)
    '             objData = the data source
    '             arColumn = pairs of [dbname, items] for columns that become combobox columns,
    '                        where items are semicolon separated
    ' ==============================================================================================================
    Dim intI As Integer                   ' Counter
    Dim strDbName As String               ' DB name
    Dim strHeader As String               ' Items for this column

    Try
      With dgvThis
        ' Put the source into the datagridview
        .AutoGenerateColumns = True
        .DataSource = objData
        ' Set the other controls of the datagridview
        .RowHeadersVisible = True
        .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        .MultiSelect = True
        ' Copying to the clipboard leaves out the header texts.
        .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        ' Create combobox columns as needed
        For intI = 0 To arColumn.Length - 1 Step 2
          ' Get the dbname and the items
          strDbName = arColumn(intI)
          ' arColumn must hold pairs. An odd count makes this index run past the end, which
          ' HandleErr reports after the earlier pairs have been applied.
          strHeader = arColumn(intI + 1)
          ' Does this column exist in dgv?
          If (.Columns.Contains(strDbName)) Then
            ' Replace this column with a combobox
            .Columns.Remove(strDbName)
            ' The combobox column is appended after the other columns rather than put in the place
            ' of the removed one. It is bound to the same field through its DataPropertyName.
            AddComboBoxColumn(dgvThis, strDbName, strHeader)
          End If
        Next intI

        ' Make dillydally with selected columns
        For intI = 1 To .Columns.Count
          ' Show the appropriate columns width
          If (.Columns(intI - 1).Visible = True) Then
            .Columns(intI - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
          End If
        Next intI

        ' Are there any rows?
        If dgvThis.Rows.Count > 0 Then
          ' Set first row selected
          dgvThis.Rows(0).Selected = True
          ' Make sure that the grid is scrolled to the top
          dgvThis.FirstDisplayedScrollingRowIndex = 0
        End If

        .Refresh()
      End With
    Catch ex As Exception
      ' Show an error
      HandleErr("SetupDgv error: " & ex.Message)
    End Try
  End Sub

  Private Function CreateComboBoxColumn(ByVal strName As String) As DataGridViewComboBoxColumn
    ' ==============================================================================================================
    ' Purpose    : Instantiate and return a combobox
    ' ==============================================================================================================
    Dim cboThis As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()

    Try
      With cboThis
        .DataPropertyName = strName
        .HeaderText = strName
        .DropDownWidth = 20
        .Width = 80
        ' The drop-down list shows three items at a time and scrolls for more.
        .MaxDropDownItems = 3
        .FlatStyle = FlatStyle.Standard
      End With
      ' Return this column
      Return cboThis
    Catch ex As Exception
      ' Show an error
      HandleErr("CreateComboBoxColumn error: ", ex)
      ' Return failure
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' A missing [Setting] table or any other error shows the error dialog and returns "", not
  ''' strDefault.
  ''' </summary>
  Public Function GetTableSetting(ByRef tdlThis As DataSet, ByVal strName As String, Optional ByVal strDefault As String = "") As String
    ' ==============================================================================================================
    ' Purpose    : Retrieve a SettingValue from table [Setting] with name or [strDefault] if not available
    ' Parameters : [tdlThis]  -->  The dataset object that holds the settings
    '              [strName]  -->  Name of the setting that we are going to find
    ' Values     : The value that we found
    ' Notes      : - The settings tables is a datatable set that contains at most one setting 'Value'
    '                with the name 'Name'.
    '              - In case no setting with the indicated [strName] exists, the return value is [strDefault]
    ' ==============================================================================================================
    Dim hitThis As DataRow()                    ' The array of hits we get
    Dim strOutput As String                     ' Output we find

    ' Single quotes are doubled for the filter expression, so a name user's becomes
    ' Name='user''s'. Select follows the table's CaseSensitive setting, which is off unless it was
    ' set, so names that differ only in case match the same row. With several matches the first is
    ' used, and a DBNull value yields "".
    Try
      ' Try to find the value
      hitThis = tdlThis.Tables("Setting").Select("Name='" & Replace(strName, "'", "''") & "'")
      ' Do we have something?
      If hitThis.Length = 0 Then
        ' Nothing found
        Return strDefault
      Else
        ' Get the value in this one
        strOutput = hitThis(0).Item("Value").ToString
      End If
      ' REturn what we found
      Return strOutput
    Catch ex As Exception
      ' Show an error
      HandleErr("GetTableSetting error: ", ex)
      Return ""
    End Try
  End Function

  Public Function GetSettingValue(ByVal strName As String) As String
    ' ==============================================================================================================
    ' Purpose    : Retrieve a SettingValue from table [Setting] with name or "" if not available
    ' Parameters : [strName]  -->  Name of the setting that we are going to find
    ' Values     : The value that we found
    ' Notes      : - The settings tables is a datatable set that contains at most one setting 'Value'
    '                with the name 'Name'.
    '              - In case no setting with the indicated [strName] exists, the return value is ""
    ' ==============================================================================================================
    Try
      ' Try to find the value
      GetSettingValue = GetTableSetting(tdlSettings, strName, "")
    Catch ex As Exception
      ' Show an error
      HandleErr("GetSettingValue error: ", ex)
      Return ""
    End Try
  End Function

  Public Function SetTableSetting(ByRef tdlThis As DataSet, ByVal strName As String, ByVal strValue As String) As Boolean
    ' ==============================================================================================================
    ' Purpose    : Add or update SettingValue [strValue] with name [strName]
    ' Parameters : [tdlThis]  -->  The dataset to work with
    '              [strName]  -->  Name of the setting that we are going to add
    '              [strValue] -->  Value of the setting that we are going to add
    ' Values     : True if success, False if failure
    ' Notes      : - If no setting with [strName] is available, then the value [strValue] is added,
    '                otherwise the existing value is changed.
    ' ==============================================================================================================
    Dim hitThis As DataRow()                    ' The array of hits we get
    Dim drNew As DataRow                        ' The new Setting

    Try
      ' Try to find the value
      hitThis = tdlThis.Tables("Setting").Select("Name='" & Replace(strName, "'", "''") & "'")
      ' Do we have something?
      If hitThis.Length = 0 Then
        ' Nothing found
        With tdlThis.Tables("Setting")
          ' Create new row
          drNew = .NewRow()
          ' Fill it
          drNew.Item("Name") = strName
          ' The new row is attached to the first row of table [General]. If that table has no
          ' rows, the call throws and False is returned without a message. Only the dataset in
          ' memory changes here.
          drNew.Item("Value") = strValue
          ' Place it
          drNew.SetParentRow(tdlThis.Tables("General").Rows(0))
          ' Adapt
          .Rows.Add(drNew)
        End With
      Else
        ' Update the current value with the new value
        hitThis(0).Item("Value") = strValue
      End If
      Return True
    Catch ex As Exception
      ' Return failure
      Return False
    End Try
  End Function

  ''' <summary>
  ''' If strOrg is empty, strAdd is taken whole with no uniqueness check, so duplicates inside
  ''' strAdd remain. Example with bUnique: "a;b" plus "b;c" gives "a;b;c", and without it "a;b;b;c".
  ''' </summary>
  Public Sub AddSemiStack(ByRef strOrg As String, ByVal strAdd As String, Optional ByVal bUnique As Boolean = False, Optional ByVal strDivider As String = ";")

    ' ==============================================================================================================
    ' Purpose    : add strAdd to strOrg
    '              assume semicolon-separated items
    ' ==============================================================================================================
    Dim ar() As String                  ' The array of items to add one-by-one
    Dim intI As Integer                 ' Counter

    Try
      ' Just return if the string is empty
      If (strAdd = "") Then Exit Sub

      ' Is the original empty?
      If (strOrg = "") Then
        ' Add simply everything
        strOrg = strAdd
      Else
        ' Get an array of additions
        ar = Split(strAdd, strDivider)
        ' Walk the array
        For intI = 0 To UBound(ar)
          ' Add it only if it is unique, or UNIQUE is not demanded
          If (Not bUnique OrElse Not IsInSemiStack(strOrg, ar(intI), strDivider)) Then
            ' Add the stack item
            strOrg &= strDivider & ar(intI)
          End If
        Next intI
      End If
    Catch ex As Exception
      ' Show an error
      HandleErr("modAuto/AddSemiStack error: ", ex)
    End Try

  End Sub

  ''' <summary>
  ''' When strOrg holds a single item, the test is plain equality. Otherwise each item is matched
  ''' with Like, so *, ? or # in strItem act as wildcards: "a*" is found in "abc;x" but not in
  ''' "abc".
  ''' </summary>
  Public Function IsInSemiStack(ByRef strOrg As String, ByVal strItem As String, Optional ByVal strDivider As String = ";") As Boolean
    ' ==============================================================================================================
    ' Purpose    : Determine whether item <strItem> is (or is in) the stack [strOrg]
    '              assume semicolon-separated items
    ' ==============================================================================================================
    Dim ar() As String                  ' The array of items to add one-by-one
    Dim intI As Integer                 ' Counter

    Try
      ' Check if the [strOrg] is empty
      If (strOrg = "") OrElse (strItem = "") Then Return False

      ' Do we have just one item? 
      If InStr(strOrg, strDivider) = 0 Then Return (strOrg = strItem)
      ' Get an array of additions
      ar = Split(strOrg, strDivider)
      ' Walk the array
      For intI = 0 To UBound(ar)
        ' Check for anything whether it is LIKE strItem
        If (ar(intI) Like strItem) Then
          ' YES: we found it
          Return True
        End If
      Next intI
      ' Not found
      Return False
    Catch ex As Exception
      ' Show an error
      HandleErr("modAuto/IsInSemiStack error: ", ex)
      Return False
    End Try

  End Function

  Public Sub ClearTable(ByRef tblThis As DataTable)
    ' ==============================================================================================================
    ' Purpose    : Clears away table contents
    ' ==============================================================================================================
    Dim intI As Integer                     ' Counter
    Dim intPerc As Integer                  ' Percentage
    Dim strTbl As String                    ' Table name

    Try
      ' Clear the table in this milieu
      With tblThis
        ' Walk the number of entries in the table
        strTbl = tblThis.TableName
        ' Rows are walked from the last index down because Delete removes a row added since the
        ' last AcceptChanges at once, which would shift the indexes of the rows after it. Rows
        ' that were loaded or accepted are only marked Deleted and stay in Rows until the changes
        ' are accepted.
        For intI = .Rows.Count - 1 To 0 Step -1
          ' At this moment we have (Rows.Count - intI)
          intPerc = (.Rows.Count - intI) * 100 \ .Rows.Count
          ' intPerc is integer division of the rows handled so far by the row count. With 200 rows
          ' the first pass gives 1 * 100 \ 200 = 0 and the last gives 100. An empty table never
          ' enters the loop, so there is no division by zero.
          Status("Clearing [" & strTbl & "]: " & intPerc & "%", intPerc)
          ' Delete this row
          .Rows(intI).Delete()
        Next intI
      End With
    Catch ex As Exception
      ' Show the error
      HandleErr("modUtil/ClearTable error: ", ex)
    End Try
  End Sub

  Public Function MyTrim(ByVal strIn As String, ByVal strType As String) As String
    ' ==============================================================================================================
    ' Purpose:    Trim spaces, tabs, newlines etc. from [strIn] according to [strType]
    ' Parameters: [strIn]  -->  the string that must be worked with
    '             [strType] -->  "all","left","right" to indicate where the string must be trimmed
    ' Values:     The trimmed string
    ' ==============================================================================================================
    Dim strBlanks As String = vbTab & Chr(13) & Chr(10) & " "

    Try
      ' Trim removes only spaces, and it removes them on both sides whatever strType says. The
      ' loops below then also strip tabs, CR and LF. Example: " \tx" with "right" gives "\tx".
      strIn = Trim(strIn)
      If (strIn = "") Then Return ""
      ' Left trim
      If (DoLike(strType, "left|Left|all|All")) Then
        Do While (strIn.Length > 0 AndAlso InStr(strBlanks, Left(strIn, 1)) > 0)
          ' Take off the first character
          strIn = Mid(strIn, 2)
        Loop
      End If
      ' Right trim
      If (DoLike(strType, "right|Right|all|All")) Then
        Do While (strIn.Length > 0 AndAlso InStr(strBlanks, Right(strIn, 1)) > 0)
          ' Take off the last character
          strIn = Left(strIn, strIn.Length - 1)
        Loop
      End If
      ' Return then new string
      MyTrim = strIn
    Catch ex As Exception
      ' Show an error 
      HandleErr("modUtil/MyTrim error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Sending is opt-in. Any setting other than the exact text "True", or no network, skips the
  ''' request and still returns True. User and computer names go into the query string as they are.
  ''' </summary>
  Public Function TryAppendLog(ByVal strPrjType As String, ByVal strCrpName As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Report the use of the program by requesting a logging page on the web
    ' Parameters: strPrjType -- the kind of project
    '             strCrpName -- name of the corpus project
    ' Values:     True or false depending on success
    ' ==============================================================================================================
    Dim strAddress As String                  ' Construct address with parameters
    Dim strExcelFile As String = ""           ' Files that can be opened in Excel
    Dim strLogAddress As String = "https://corpus.example/software/CorpusStudio/"   ' Address to the logging script
    Dim strUser As String = My.User.Name      ' User
    Dim strComputer As String = My.Computer.Name  ' Computer name

    ' Try to get information on the folder
    Try
      ' Check if logging may be done 
      If (My.Settings.GenActionInet <> "True") Then Return True
      ' Check whether a URL connection is possible
      If (Not My.Computer.Network.IsAvailable) Then Return True
      ' Coding of kind of project
      If (strPrjType = "") Then strPrjType = "(undetermined)"
      ' Create a request for this page
      strAddress = "act.php?user=" & strUser & "&comp=" & strComputer & "&type=" & _
                  strPrjType & "&crp=" & strCrpName
      Dim wrGETURL As WebRequest

      ' Create the request for the logging page
      wrGETURL = WebRequest.Create(strLogAddress & strAddress)
      ' Indicate that we want to GET the info
      wrGETURL.Method = "GET"

      ' Get a response
      Try
        ' A failing response is ignored and still counts as success.
        Dim myWebResponse As WebResponse = wrGETURL.GetResponse()
      Catch

      End Try

      Return True
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/TryAppendLog error: ", ex)
      ' Remove the Excel file if it was created
      If (strExcelFile <> "") AndAlso File.Exists(strExcelFile) Then File.Delete(strExcelFile)
      ' Return failure
      Return False
    End Try
  End Function

  Public Function GetName(ByVal strQuestion As String) As String
    ' ==============================================================================================================
    ' Purpose:    Get a name from the user
    ' ==============================================================================================================
    Dim strRes As String = ""                     ' Resulting name

    Try
      ' Issue the question
      With frmGetName
        .Text = strQuestion
        ' Process outcome
        Select Case .ShowDialog()
          ' Any result other than OK also yields "", and an OK with only spaces yields "" after
          ' the Trim below.
          Case Windows.Forms.DialogResult.Cancel
            Return ""
          Case Windows.Forms.DialogResult.OK
            ' Take over the result
            strRes = .ElementName
        End Select
      End With
      ' Remove surrounding spaces from the returned name
      strRes = Trim(strRes)
      GetName = strRes

    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/GetName error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns False without an error dialog when the request cannot be created or answered. Other
  ''' failures, such as an unwritable strDst, go through HandleErr. The Finally block closes the
  ''' response and both streams on every path.
  ''' </summary>
  Function DownloadFile(ByVal strSrc As String, ByVal strDst As String, Optional ByVal bVerbose As Boolean = True) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Download file strSrc (on the Internet) to strDst (the local disk)
    ' Parameters: strSrc = URL of the source file
    '             strDst = Local disk name of the destination file
    ' Values:     Success
    ' ==============================================================================================================
    Dim uriDown As Uri                                      ' Address contained within a URI Class
    Dim wrDown As WebRequest = Nothing                    '"Web Request".
    Dim wrDownResponse As WebResponse = Nothing          '"Web Response".
    Dim stmLocal As Stream = Nothing
    Dim stmServer As Stream = Nothing
    Dim buffer(0 To 1024 - 1) As Byte
    Dim BytesRead As Integer

    Try
      ' Check for validity
      If (strSrc = "") Then Return False
      uriDown = New Uri(strSrc)
      ' Set the security protocol
      ' ServicePointManager.SecurityProtocol applies to the whole process, so after this runs every
      ' later web request of the program, TryAppendLog included, is limited to TLS 1.2.
      System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
      ' Request a connection and get a response
      Try
        wrDown = WebRequest.Create(strSrc)
      Catch
        If (bVerbose) Then frmMain.LogOutput("DownloadFile Webrequest Create: " & strSrc, False)
      End Try
      ' Get a response
      Try
        ' When WebRequest.Create failed above, wrDown is still Nothing and this call throws, so
        ' that case also ends here with False.
        wrDownResponse = wrDown.GetResponse
      Catch
        If (bVerbose) Then frmMain.LogOutput("DownloadFile had a problem downloading: " & strSrc, False)
        Return False
      End Try
      ' Further processing
      If (Not wrDownResponse Is Nothing) Then
        ' Get the stream from the server
        stmServer = wrDownResponse.GetResponseStream
        ' Open destination for writing
        stmLocal = File.Create(strDst)
        ' Start reading blocks of bytes from the server File System
        Do
          ' Read returns 0 only at the end of the stream. That last pass writes nothing and ends
          ' the loop. Each read takes at most 1024 bytes.
          BytesRead = stmServer.Read(buffer, 0, buffer.Length)
          ' Write this content to the local file
          stmLocal.Write(buffer, 0, BytesRead)
        Loop While BytesRead > 0
      End If
      Return True
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/DownloadFile error: ", ex)
      Return False
      ' Finally part
    Finally
      ' Close the response
      If (Not wrDownResponse Is Nothing) Then wrDownResponse.Close()
      ' Close the server stream
      If (Not stmServer Is Nothing) Then stmServer.Close()
      ' Close the local stream
      If (Not stmLocal Is Nothing) Then stmLocal.Close()
    End Try
  End Function

  ''' <summary>
  ''' Returns True when nothing had to be copied or the copy finished. Returns False when the source
  ''' is missing, the copy was interrupted or an error occurred, and in the last two cases the
  ''' destination is removed.
  ''' </summary>
  Public Function DoCopyFileIfNewer(ByVal strSrc As String, ByVal strDst As String, _
                                Optional ByVal bSilent As Boolean = True) As Boolean
    ' ==============================================================================================================
    ' Purpose    : Copy file Source to Destination if Src is either newer or does not exist
    ' ==============================================================================================================
    Dim srIn As StreamReader = Nothing                      ' File reader
    Dim swOut As StreamWriter = Nothing                     ' File writer
    Dim fInfo1 As FileInfo                                  ' Info about file method 
    Dim fInfo2 As FileInfo                                  ' Info about file method 
    Dim intSize As Integer                                  ' Size of the file we want to copy
    Dim arBytes(1024 * 64 - 1) As Char                      ' Buffer
    Dim intRead As Integer                                  ' Number of bytes read
    Dim intTotalWrite As Integer = 0                        ' Total number of bytes written
    Dim intPercent As Integer = 0                           ' Percentage sofar

    Try
      ' Read the FileInfo for the source file
      If (Not System.IO.File.Exists(strSrc)) Then Return False
      ' fInfo1.Length is narrowed with CInt further on, so a source larger than Integer.MaxValue
      ' bytes raises an overflow and ends in the error handler.
      fInfo1 = New FileInfo(strSrc)
      ' Read the FileInfo for the destination file only if it exists
      If (System.IO.File.Exists(strDst)) Then
        ' Only a destination with a strictly later write time is kept. Equal write times still
        ' lead to a copy.
        fInfo2 = New FileInfo(strDst)
        ' Find out which file is more recent
        If (fInfo1.LastWriteTime < fInfo2.LastWriteTime) Then
          ' Destination file is newer than source file: just leave
          Return True
        End If
      End If
      ' Get the size of this file
      intSize = CInt(fInfo1.Length)
      ' Open reader and writer
      srIn = New StreamReader(strSrc, True)
      ' The source is decoded as text, with its encoding taken from a byte order mark when one is
      ' present, and it is rewritten as UTF-8 with a byte order mark. The copy keeps the text but
      ' not necessarily the bytes, and content that is not text is altered.
      swOut = New StreamWriter(strDst, False, System.Text.Encoding.UTF8)
      Do
        ' Read from the source
        intRead = srIn.Read(arBytes, 0, arBytes.Length)
        ' Write that amount to the destination file
        swOut.Write(arBytes, 0, intRead)
        ' Update the total amount written
        intTotalWrite += intRead
        ' Show how much has been done sofar if verbose
        If (Not bSilent) Then
          ' intSize counts bytes while intTotalWrite counts characters, so for multi-byte text the
          ' percentage ends below 100. Example: a 1,000-byte file holding 900 characters ends at
          ' CInt(100 * 900 / 1000) = 90.
          intPercent = If(intSize = 0, 100, CInt(100 * (intTotalWrite / intSize)))
          Status("Network to local [" & System.IO.Path.GetFileNameWithoutExtension(strSrc) & "] " & intPercent & "%", intPercent)
        End If
        ' Check the interruption
        Application.DoEvents()
        ' bInterrupt is only read here and never reset, so it must be False on entry. Once it is
        ' set, for instance by Cancel in the error dialog, the partly written destination is
        ' deleted and False is returned.
        If (bInterrupt) Then
          If swOut IsNot Nothing Then swOut.Close()
          If srIn IsNot Nothing Then srIn.Close()
          ' The destination was truncated when swOut was opened, so after this delete no earlier
          ' copy remains.
          If (File.Exists(strDst)) Then File.Delete(strDst)
          Return False
        End If
      Loop Until intRead <= 0
      ' Return success
      Return True
    Catch ex As Exception
      ' Show an error
      HandleErr("modUtil/DoCopyFileIfNewer error: ", ex)
      ' Close the input and output files if necessary
      If swOut IsNot Nothing Then swOut.Close()
      If srIn IsNot Nothing Then srIn.Close()
      ' Try to remove the copied file
      If (File.Exists(strDst)) Then File.Delete(strDst)
      ' Return failure
      Return False
    Finally
      ' Try to close the files again
      If swOut IsNot Nothing Then swOut.Close()
      If srIn IsNot Nothing Then srIn.Close()
    End Try
  End Function

End Module
