Option Compare Binary
Option Explicit On
Option Strict Off
Imports System.IO
Imports System.Xml

Module modOview
  'Purpose   : Access to the Overview table
  'History   :
  ' 17/nov/2008 First setup

  Private Const RESULT_XSD As String = "CrpResult.xsd.txt"
  ''' <summary>
  ''' Current indentation depth of the Negra tree rendering. It is reset to 0 by each OnePsd call
  ''' and raised and lowered around each nt node.
  ''' </summary>
  Private intNegrLev As Integer
  ''' <summary>
  ''' While True, InitOview returns at once without rebuilding tdlResult. NeedOviewInit clears it.
  ''' </summary>
  Private bOviewInit As Boolean = False   '-- Has the results table been initialized?
  ''' <summary>
  ''' Set when DoIPcount rewrites the counts of a PeriodFile row, and cleared when InitOview builds
  ''' a new result set.
  ''' </summary>
  Private bChanged As Boolean = False     '-- Has the number of IP changed?

  ''' <summary>
  ''' Made case-sensitive after creation and after every load, so name filters in Select distinguish
  ''' upper and lower case.
  ''' </summary>
  Public tdlResult As DataSet   '-- All overview counting is done into this DataSet
  Public tdlDbase As DataSet    '-- For all the one-by-one input and pinpointing

  Public strDictFile As String = ""         '-- Name of the dictionary between features and input
  Public strCurrentResFile As String = ""   '-- Name of the current result file


  '-- CONSTANTS (LISTS) for Overview results COUNTING
  Public strConstFiniteverb As String = _
    "BEI|BEP*|BED*|UTP|*HVI|*HVP*|*HVD*|*AXI|*AXP*|*AXD*|*MD|VBI|*VBP*|*VBD*|*DOI|*DOP*|*DOD*|" & _
    "NEG+BEI|NEG+BEP*|NEG+BED*|NEG+AXI|NEG+*AXP*|NEG+*AXD*|NEG+*MD|NEG+VBI|NEG+*VBP*|NEG+*VBD"
  ''' <summary>
  ''' Also matches every finite verb label, so SelConstType tests strConstFiniteverb first.
  ''' </summary>
  Public strConstAnyverb As String = _
    "BE*|HV*|AX*|MD*|VB*|DO*|NEG+BE*|NEG+AX*|NEG+MD*|NEG+VB*"
  Public strConstAnyCP As String = _
    "CP|CP-*"
  Public strConstSubject As String = _
    "NP-NOM|NP-NOM-*|NP-SBJ*"
  Public strConstObject As String = _
    "NP-OB*|NP-DAT*|NP-GEN*|NP-ACC*"
  Public strConstLfd As String = _
    "*LFD*"
  ''' <summary>
  ''' Subject and object patterns are not used when the label also matches this list. For example,
  ''' "NP-NOM-VOC" is not a subject.
  ''' </summary>
  Public strConstNonArg As String = _
    "*LFD*|*VOC*|*TMP*"
  Public strConstIgnore As String = _
    "COMMENT|CODE|ID|LB|'|""|,|E_S|.|/|RMV:*"
  ''' <summary>
  ''' The ignore list plus conjunctions. SelConstType and VrbConstType give no code for these
  ''' labels.
  ''' </summary>
  Public strConstIgnoreWithConj As String = _
    "COMMENT|CODE|ID|LB|'|""|,|E_S|.|/|RMV:*|CONJ*"

  ''' <summary>
  ''' Copies every row of strTable, skipping Hidden columns. Each copy is attached to a parent row
  ''' in tdlDst. An empty strSelId attaches every row to the first row of strParentTable; otherwise
  ''' the parent is the row whose strSelId equals the source row's value.
  ''' </summary>
  Public Function CopyDataRows(ByRef tdlSrc As DataSet, ByRef tdlDst As DataSet, strTable As String, strParentTable As String, strSelId As String) As Boolean
    'Purpose:   Copy one DataTable from one DataSet to another
    'Output:    True if successful
    'History:   15/jan/09
    Dim dtrDst As DataRow
    Dim ardrParent() As DataRow
    Dim strName As String
    Dim i As Integer, ii As Integer
    Dim intSelId As Integer
    Try
      With tdlSrc.Tables(strTable)
      For i = 0 To .Rows.Count - 1
        dtrDst = tdlDst.Tables(strTable).NewRow
        With .Rows(i)
        For ii = 0 To tdlSrc.Tables(strTable).Columns.Count - 1
          ' Hidden columns are not copied.
          If tdlSrc.Tables(strTable).Columns(ii).ColumnMapping <> MappingType.Hidden Then
            strName = tdlSrc.Tables(strTable).Columns(ii).ColumnName
            dtrDst(strName) = .Item(strName)
          End If
        Next ii
        If strSelId <> "" Then intSelId = .Item(strSelId)
        End With

        'Find parent
        If strSelId = "" Then
          ardrParent = tdlDst.Tables(strParentTable).Select("")
        Else
          ardrParent = tdlDst.Tables(strParentTable).Select(strSelId & "=" & intSelId)
        End If
        ' Stops at the first row whose parent cannot be found and returns False. Rows copied
        ' before it stay in tdlDst.
        If ardrParent.Length = 0 Then
          Return False
        Else
          dtrDst.SetParentRow(ardrParent(0))
        End If

        'Add this datarow
        tdlDst.Tables(strTable).Rows.Add(dtrDst)
      Next i
      End With

      'Returns
      Return True
    Catch ex As Exception
      HandleErr("modOview/CopyDataRows error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Copies the first row of strTable with strSelId = intSelId into tdlDst, optionally under a
  ''' parent. If the destination already holds that id, it returns True without copying and leaves
  ''' dtrDst unchanged.
  ''' </summary>
  Public Function CopyOneDatarow(ByRef tdlSrc As DataSet, ByRef tdlDst As DataSet, strTable As String, strSelId As String, intSelId As Integer, strParentTable As String, strParId As String, intParId As Integer, ByRef dtrDst As DataRow) As Boolean
    'Purpose:   Locate one row in one dataset table and copy it to the same table of another set
    '           If the parent is specified, then it is attached to it
    'Input:     source, destination dataset, name of the table, Name+Id of the selector column
    '           and the parent table name [strParentTable]
    '           and name(+value of the parentid attribute in the /dst/ set (intPid)
    'Output:    True if successful
    '           dtrDst = datarow + "" if failed
    'History:   21/mar/2009
    '           17/may/2009
    '           19/sep/2009 - max 1 datarow
    Try
      If tdlDst.Tables(strTable) Is Nothing Then
        frmMain.LogOutput("CopyOneDatarow fatal error: dataset does not contain table [" & strTable & "]", False)
        bInterrupt = True
        Return False
      End If

      'Check if anything needs to be done
      With tdlDst.Tables(strTable)
      If .Select(strSelId & "=" & intSelId).Length > 0 Then Return True 'will not ADD a row, just RETURN the existing row
      End With

      'Try to find an item with the id
      Dim ardrSelect() As DataRow
      With tdlSrc.Tables(strTable)
        ardrSelect = .Select(strSelId & "=" & intSelId)
        ' No matching source row means nothing is copied and False is returned.
        If ardrSelect.Length = 0 Then Return False

      'Create a new DataRow in the dataset
      Dim dtrCopy As DataRow
      Dim i As Integer, strName As String
      dtrCopy = tdlDst.Tables(strTable).NewRow
      With ardrSelect(0)
        For i = 0 To tdlSrc.Tables(strTable).Columns.Count - 1
          If tdlSrc.Tables(strTable).Columns(i).ColumnMapping <> MappingType.Hidden Then
            strName = tdlSrc.Tables(strTable).Columns(i).ColumnName
            dtrCopy.Item(strName) = .Item(strName)
          End If
        Next i
        If strSelId <> "" Then intSelId = .Item(strSelId)
      End With

      'Set the parents Id
      If strParentTable <> "" Then
        Dim ardrParent() As DataRow
        If strParId = "" Then
          ardrParent = tdlDst.Tables(strParentTable).Select("")
        Else
          ardrParent = tdlDst.Tables(strParentTable).Select(strParId & "=" & intParId)
        End If
        ' With a parent table named but no matching parent row, the copy is not added and False is
        ' returned.
        If ardrParent.Length = 0 Then Return False
        dtrCopy.SetParentRow(ardrParent(0))
      End If

      'Add to dataset
      tdlDst.Tables(strTable).Rows.Add(dtrCopy)

      'Return the datarow
      dtrDst = dtrCopy
      End With

      'Returns
      Return True
    Catch ex As Exception
      HandleErr("modOview/CopyOneDatarow error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Saves the project's period data to the file named in PeriodInfo.File. Parents are copied
  ''' before their children: PeriodInfo, then Period and PeriodFile, then Group, Division and
  ''' Member.
  ''' </summary>
  Public Function WritePeriods() As Boolean
    'Purpose:   Write the Period information to a separate file
    Try
      Dim strNi As String
      Dim dtrNi As DataRow
      Dim dtrP As DataRow
      Dim intJ As Integer
      Dim strFilePer As String

      '-- import periods
      If Not ReadDataScheme(strSchemaPer, tdlPer) Then Return False
      With tdlPer.Tables("PeriodInfo")
        dtrNi = .NewRow
        ' Only the first PeriodInfo row of the project is written, and an empty File field stops
        ' the save.
        dtrP = tdlCrp.Tables("PeriodInfo").Rows(0)
        strFilePer = dtrP.Item("File").ToString
        If strFilePer = "" Then Return False
        For intJ = 0 To tdlCrp.Tables("PeriodInfo").Columns.Count - 1
          strNi = tdlCrp.Tables("PeriodInfo").Columns(intJ).ColumnName
          dtrNi.Item(strNi) = dtrP.Item(strNi)
        Next intJ
        .Rows.Add(dtrNi)
      End With
      ' An empty selector attaches every Period, Group and Division row to the single PeriodInfo
      ' row added above.
      CopyDataRows(tdlCrp, tdlPer, "Period", "PeriodInfo", "")
      CopyDataRows(tdlCrp, tdlPer, "PeriodFile", "Period", "PeriodId")
      CopyDataRows(tdlCrp, tdlPer, "Group", "PeriodInfo", "")
      CopyDataRows(tdlCrp, tdlPer, "Division", "PeriodInfo", "")
      CopyDataRows(tdlCrp, tdlPer, "Member", "Division", "DivisionId")

      '-- write to the periods file
      Status("Writeperiods to file: " & strFilePer & "...", -1)
      Try
        tdlPer.WriteXml(strFilePer)
      Catch ex As Exception
        ' If writing fails and the user picks a new location, both the project and the saved copy
        ' record strPeriodFile as the period file.
        If frmMain.PerChangeLoc() Then
          tdlCrp.Tables("PeriodInfo").Rows(0).Item("File") = strPeriodFile
          tdlPer.Tables("PeriodInfo").Rows(0).Item("File") = strPeriodFile
          tdlPer.WriteXml(strPeriodFile)
          Status("Periods have been saved to: " & strPeriodFile, -1)
        Else
          Return False
        End If
      End Try
      Status("", -1)
      Return True

    Catch ex As Exception
      HandleErr("WritePeriods error: " & ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Clears all period tables of the project.
  ''' </summary>
  Public Function ClearPeriods()
    'Purpose:   Clear the whole period table in preparation of ReadPeriods
    'History:   07/jan/2008
    '           26/mar/2009
    Try
      Dim tblThis As DataTable

      Status("Clearing previous period information...", -1)
      ' Child tables are cleared before their parents: PeriodFile before Period, and Member before
      ' Division.
      tblThis = tdlCrp.Tables("PeriodFile") : ClearTable(tblThis)
      tblThis = tdlCrp.Tables("Period") : ClearTable(tblThis)
      tblThis = tdlCrp.Tables("Group") : ClearTable(tblThis)
      tblThis = tdlCrp.Tables("Member") : ClearTable(tblThis)
      tblThis = tdlCrp.Tables("Division") : ClearTable(tblThis)
      ' Accepts the deletions so ReadPeriods starts from tables without pending changes.
      tdlCrp.AcceptChanges()
      Return True
    Catch ex As Exception
      HandleErr("modOview/ClearPeriods error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Compares the part of strFile after the marker with strText. Returns False when both are equal
  ''' after XML unescaping and trimming, and True when they differ, with the first differing line in
  ''' strMsg.
  ''' </summary>
  Public Function DifferText(strFile As String, ByVal strText As String, ByRef strMsg As String) As Boolean
    'Purpose:   Compare the text of [strFile] to [strText]
    'Output:    True if they are the same
    '           Return message in [strMsg]
    'History:   08/sep/2009 for XML
    '           25/oct/2009
    Dim strTextFile As String = ""
    Dim strBootText() As String, strDataText() As String
    ' Only text after this marker is compared, and the marker itself is skipped.
    Dim strBoot As String = "</Comment> :)"

    Try
      'Validate
      If strFile = "" Then Return False
      If Not File.Exists(strFile) Then Return False

      'Read the text from the file
      strTextFile = File.ReadAllText(strFile)

      '-- get actual text from [strFile]
      '-- read everything after the string found in CODE
      Dim intIn As Integer = InStr(strTextFile, strBoot)
      If intIn > 0 Then
        'Look for the bottext label in the text
        strTextFile = XmlUnescape(Mid(strTextFile, intIn + strBoot.Length))

        '-- unescape the text too
        strText = XmlUnescape(strText)

        '-- trim leading + trailing blanks and crlf
        strTextFile = MyTrim(strTextFile, "all")
        strText = MyTrim(strText, "all")

        ' Equal texts return False, so True always means a difference or a missing marker.
        If strTextFile = strText Then Return False

        '-- split up text into lines
        strBootText = Split(strTextFile, GetDelim(strTextFile, New String() {vbCrLf, vbCr, vbLf}))
        strDataText = Split(strText, GetDelim(strText, New String() {vbCrLf, vbCr, vbLf}))

        '-- make comparison
        Dim intMin As Integer = Math.Min(strBootText.Length, strDataText.Length)
        ' Compares line by line up to the shorter of the two texts. Line breaks may be CRLF, CR or
        ' LF, as detected by GetDelim.
        For intIn = 0 To intMin - 1
          If strBootText(intIn) <> strDataText(intIn) Then
            Exit For
          End If
        Next intIn
        ' All shared lines are equal, so the texts differ only in length. For example, a file of 5
        ' lines and a text of 3 equal lines end up here.
        If intIn >= intMin Then
          strMsg = vbCrLf & "File sizes differ: something has been added" & vbCrLf
          Return True
        End If

        '-- issue message and return
        strMsg = vbCrLf & "File differs from text at line " & intIn + 1 & vbCrLf & "File line = [" & strBootText(intIn) & "]" & vbCrLf & "Text line = [" & strDataText(intIn) & "]" & vbCrLf
        Return True
      End If

      ' A file without the marker is reported as different, with strMsg left unchanged.
      Return True
    Catch ex As Exception
      HandleErr("modOview/DifferText error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Compares the period file with the project's period tables. It returns False when the tables
  ''' match or when the file is missing, and True at the first difference.
  ''' </summary>
  Public Function DifferPeriods(ByVal strFile As String) As Boolean
    'Purpose:   Determine whether [strFile] is identical to the period column of [frmMain.tdlCrp]
    'Input:     Period file name
    'Output :   False if the file is the same, True if it differs
    'History:   14/jan/2009
    '           03/jul/2009 if File does not exist
    '           07/sep/2009 - excludes comparing "Created" "Changed"
    Dim strFld As String
    Dim c As String
    Dim i As Integer, j As Integer, k As Integer
    Dim arTables() As String = {"PeriodInfo", "Period", "PeriodFile", "Member", "Division", "Group"}
    Try
      '-- read the file
      If Not File.Exists(strFile) Then Return False
      ' Rows are compared by position and columns by the project's column names, so the file's
      ' tables must carry the same column names.
      If Not ReadDataset(strSchemaPer, strFile, tdlPer) Then Return False

      '-- compare
      For k = 0 To arTables.Length - 1 'loop over all tables
        c = arTables(k)
        ' A different row count in any table is already a difference.
        If tdlPer.Tables(c).Rows.Count <> tdlCrp.Tables(c).Rows.Count Then
          Return True
        End If
        With tdlCrp.Tables(c)
          For i = 0 To .Rows.Count - 1
            For j = 0 To tdlCrp.Tables(c).Columns.Count - 1
              strFld = tdlCrp.Tables(c).Columns(j).ColumnName
              ' The Created and Changed timestamps are left out, so a file differing only in those
              ' is treated as equal.
              If Not DoLike(strFld, "Created|Changed") Then
                If .Rows(i).Item(j).ToString <> tdlPer.Tables(c).Rows(i).Item(strFld).ToString Then
                  ' tdlPer is disposed on every exit, so callers must read it again before any
                  ' further use.
                  tdlPer.Dispose()
                  tdlPer = Nothing
                  Return True
                End If
              End If
            Next j
          Next i
        End With
      Next k

      '-- get rid of the temporary periods dataset
      tdlPer.Dispose()
      tdlPer = Nothing

      'Return: not different
      Return False
    Catch ex As Exception
      HandleErr("modOview/DifferPeriods error: ", ex)
      tdlPer.Dispose()
      tdlPer = Nothing
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Replaces the project's period data with the contents of strFile. bMust only controls whether a
  ''' missing file is reported in a message box.
  ''' </summary>
  Public Function ReadPeriods(ByVal strFile As String, Optional ByVal bMust As Boolean = True) As Boolean
    'Purpose:   Read Period information from a file
    'History:   07/jan/2008
    '           08/sep/2009 - bMust to give message(True) or not(False)
    '           08/oct/2009 - add group to PeriodInfo
    '           27/oct/2009 - initialize period info
    Dim strF As String
    Dim dtrN As DataRow
    Dim j As Integer, k As Integer
    Dim intPerId As Integer
    Try
      '-- Clear
      Status("Readperiods from file " & strFile & "...", -1)
      ' The period editors are emptied first, so they show no stale rows even when reading fails
      ' below.
      DgvClear(frmMain.objPed)
      DgvClear(frmMain.objPFed)
      DgvClear(frmMain.objPIed)
      DgvClear(frmMain.objPDed)
      DgvClear(frmMain.objPMed)

      '-- import periods
      If Not File.Exists(strFile) Then
        If bMust Then MsgBox("Read periods: cannot find the file " & strFile)
        Return False
      End If
      ' A file without any Period row is rejected before the existing project periods are cleared.
      If Not ReadDataset(strSchemaPer, strFile, tdlPer) Then Return False

      '-- Check whether there is any Period information
      If tdlPer.Tables("Period").Rows.Count = 0 Then
        Status("No period data available!", -1)
        Return False
      End If

      '-- Move period info to the CrpProject dataset
      '-- Group information should be known prior to the first file
      If Not ClearPeriods() Then
        Status("Could not clear previous periods in the CRP project", -1)
        Return False
      End If
      'Are there pending updates to the period data
      tdlCrp.AcceptChanges()
      'Perform the actual updating
      Status("Adding the new period information...", -1)
      ' The project needs exactly one PeriodInfo row as parent for all periods, so one is created
      ' when absent.
      If tdlCrp.Tables("PeriodInfo").Rows.Count = 0 Then
        dtrN = tdlCrp.Tables("PeriodInfo").NewRow
        dtrN.Item("File") = ""
        tdlCrp.Tables("PeriodInfo").Rows.Add(dtrN)
      End If
      With tdlCrp.Tables("PeriodInfo").Rows(0)
        For j = 0 To tdlCrp.Tables("PeriodInfo").Columns.Count - 1
          strF = tdlCrp.Tables("PeriodInfo").Columns(j).ColumnName
          .Item(strF) = tdlPer.Tables("PeriodInfo").Rows(0).Item(strF)
        Next j
        ' Empty timestamps are taken from the file system.
        If .Item("Created").ToString = "" Then .Item("Created") = File.GetCreationTime(strFile)
        If .Item("Changed").ToString = "" Then .Item("Changed") = File.GetLastWriteTime(strFile)
        ' File always records the path that was actually read.
        .Item("File") = strFile
      End With
      With tdlPer.Tables("Period")
        For k = 0 To .Rows.Count - 1
          dtrN = tdlCrp.Tables("Period").NewRow
          For j = 0 To tdlCrp.Tables("Period").Columns.Count - 1
            strF = tdlCrp.Tables("Period").Columns(j).ColumnName
            dtrN.Item(strF) = .Rows(k).Item(strF)
          Next j

          '-- set parent
          dtrN.SetParentRow(tdlCrp.Tables("PeriodInfo").Rows(0))

          tdlCrp.Tables("Period").Rows.Add(dtrN)
        Next k
      End With
      With tdlPer.Tables("PeriodFile")
        For k = 0 To .Rows.Count - 1
          dtrN = tdlCrp.Tables("PeriodFile").NewRow
          'Copy all fields
          For j = 0 To tdlCrp.Tables("PeriodFile").Columns.Count - 1
            strF = tdlCrp.Tables("PeriodFile").Columns(j).ColumnName
            dtrN.Item(strF) = .Rows(k).Item(strF)
          Next j
          '-- set its parent row
          intPerId = .Rows(k).Item("PeriodId")
          ' Each period file is attached to the period with its PeriodId. A period file whose
          ' PeriodId has no period row raises an error, and the read stops with the data partly
          ' copied.
          dtrN.SetParentRow(tdlCrp.Tables("Period").Select("PeriodId=" & intPerId)(0))
          'Add row to this table
          tdlCrp.Tables("PeriodFile").Rows.Add(dtrN)
        Next k
      End With

      '-- also get Groups, Divisions and Members from tdlPer to tdlCrp 
      CopyDataRows(tdlPer, tdlCrp, "Group", "PeriodInfo", "")
      ' Divisions are copied before members because each member is attached to its division by
      ' DivisionId.
      CopyDataRows(tdlPer, tdlCrp, "Division", "PeriodInfo", "")
      CopyDataRows(tdlPer, tdlCrp, "Member", "Division", "DivisionId")

      '-- Ready
      Status("", -1)

      '-- Initialize Period Editor
      frmMain.InitPerEditor()

      Return True
    Catch ex As Exception
      HandleErr("modOview/ReadPeriods error: ", ex)
      Return False
    End Try
  End Function

  Public Sub NeedOviewInit()
    'Purpose:   Force re-initialization of the overview
    bOviewInit = False
  End Sub

  Public Function OviewChanges() As Boolean
    'Purpose:   Tell whether there is a change since the latest save
    'History:   10/jul/2009
    Return bChanged
  End Function

  Public Sub CreateListRow(ByRef tdlThis As DataSet, strTable As String)
    'Purpose:   Create a listrow for [strTable]
    'Called by: InitOview
    'History:   16/nov/2008
    Dim dtrThis As DataRow
    Dim tblThis As DataTable

    '-- Create one listrow
    tblThis = tdlThis.Tables(strTable)
    dtrThis = tblThis.NewRow
    tblThis.Rows.Add(dtrThis)
    tblThis = Nothing
  End Sub

  Public Function InitOutDb() As Boolean
    'Purpose:   Initialize the output database
    'Called by: ProcOneDivision()
    'History:   21/jul/2008
    '           23/may/2009
    Try
      Dim strMsg As String

      '-- Start a result database
      If tdlDbase IsNot Nothing Then tdlDbase.Dispose() : tdlDbase = Nothing
      If Not CreateDataSet(RESULT_XSD, tdlDbase) Then
        strMsg = "Unable to create a dataset for the results of this QC line"
        Status(strMsg, -1)
        Return False
      End If

      '-- Create one listrow in the General table
      CreateListRow(tdlDbase, "General")
      With tdlDbase.Tables("General").Rows(0)
        .Item("ProjectName") = GetTableSetting(tdlCrp, "Name", "")
        .Item("Created") = Now()
        .Item("SrcDir") = strInputDir
        .Item("DstDir") = strOutputDir
      End With

      Return True
    Catch ex As Exception
      HandleErr("modOview/InitOutDb error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Builds tdlResult from the period data and the QC outputs. The source directory comes either
  ''' from the database document or from the project settings.
  ''' </summary>
  Public Function InitOview(ByRef pdxDbase As XmlDocument, bForceDbase As Boolean, strDbSrcDir As String) As Boolean
    'Purpose:   Initialize the overview query list
    'Called by: Method "QcToOview()" [MDIparent]
    '           Method "InitOviewOutHeader()" [this module]
    'Input:     [pdxDbase] = Database document (in case it was loaded)
    '           [bForceDbase] = Force to take info from dbase, if one is provided
    '           [strDbSrcDir] = Directory in which input files are to be searched for (in case of dbase)
    'Output:    [tdlResult] = Filled with result options
    'History:   14/nov/2008
    '           24/mar/2009
    '           26/may/2009 Don't re-initialize!!!
    Dim strInDir As String  'REPLACEs global variable [strInputDir]
    Dim strInExt As String  'REPLACEs global variable [strSrcExt]
    Dim arPerRow() As DataRow   'PERIOD
    Dim arOutRows() As DataRow  'OUT
    Dim dtrPer As DataRow = Nothing
    Dim arMember() As DataRow
    Dim dtrDivision As DataRow
    Dim strMsg As String
    Dim arInFiles() As String
    Dim strDivName As String
    Dim intDivId As Integer, intMemId As Integer, intPerId As Integer
    Dim i As Integer, k As Integer, intProc As Integer, intPerc As Integer
    Dim intSubIP As Integer = 0, intMatIP As Integer = 0, intWords As Integer = 0
    Dim bUseDbase As Boolean

    Try
      'Is it initialized?
      If bOviewInit Then Return True

      '-- validate
      If tdlCrp.Tables("Period").Rows.Count = 0 Then
        strMsg = "No period data available!" & vbCrLf & "Either make period data yourself or import existing data."
        Status(strMsg, -1)
        frmMain.LogOutput("No period data available!" & vbCrLf & "Either make period data yourself or import existing data.", False)
        Return False
      End If

      '-- Start a results dataset
      If Not CreateDataSet(RESULT_XSD, tdlResult) Then
        strMsg = "Unable to create a dataset for the results"
        Status(strMsg, -1)
        Return False
      End If
      ' Period, output and subcategory names are matched with Select throughout this module. Case
      ' sensitivity keeps names that differ only in case apart.
      tdlResult.CaseSensitive = True      '-- Make this a case-sensitive dataset

      '-- Create one listrow in the General table
      CreateListRow(tdlResult, "General")
      With tdlResult.Tables("General").Rows(0)
        .Item("ProjectName") = GetTableSetting(tdlCrp, "Name", "")
        .Item("Created") = Now()
        .Item("SrcDir") = strInputDir
        .Item("DstDir") = strOutputDir
      End With

      '-- Create the other tables of importance
      CreateListRow(tdlResult, "PeriodList")  'Used to store information on a specific period
      ' These list tables each get one row because AddOneDataRow attaches every new row to the
      ' first row of its parent table.
      CreateListRow(tdlResult, "OutList")
      CreateListRow(tdlResult, "OviewList")
      CreateListRow(tdlResult, "CatList")
      CreateListRow(tdlResult, "CatOutList")
      ' Accepts the rows just created, so later changes to the result set are counted from this
      ' point.
      tdlResult.AcceptChanges()

      '-- Reset change marker
      bChanged = False

      'Determine whether the database provides the source directory
      If bForceDbase Then
        ' Forcing the database makes strDbSrcDir the input directory, even when pdxDbase is
        ' Nothing.
        bUseDbase = True
      ElseIf pdxDbase Is Nothing Then
        bUseDbase = False
      ElseIf pdxDbase.ChildNodes.Count = 0 Then
        bUseDbase = False
      ElseIf pdxDbase.SelectSingleNode("//CrpOview") Is Nothing Then
        bUseDbase = False
      Else
        bUseDbase = True
      End If

      'Determine their source directories
      'Determine their file extensions
      If bUseDbase Then
        If bForceDbase Then
          strInDir = strDbSrcDir
        Else
          ' Without forcing, the directory is read from the General/SrcDir node of the database
          ' document. That node must be present once //CrpOview was found.
          strInDir = pdxDbase.SelectSingleNode("//General/SrcDir").InnerText
        End If
        strInExt = "*" & strSrcExt
        If Not Directory.Exists(strInDir) Then
          Select Case MsgBox("The input directory does not exist: [" & strInDir & "]" & vbCrLf & "Would you like to specify an input directory now?", MsgBoxStyle.YesNoCancel)
            Case MsgBoxResult.No
              frmMain.LogOutput("Sorry, cannot proceed...", False)
              bInterrupt = True
              Return False
            Case MsgBoxResult.Cancel
              frmMain.LogOutput("Operation aborted", False)
              bInterrupt = True
              Return False
            Case MsgBoxResult.Yes
              If GetDirName(frmMain.FolderBrowserDialog1, strInDir, "Directory containing the texts on which the database is based", strInDir) Then
                If Not DbaseQuerySrcDir(strInDir) Then
                  frmMain.LogOutput("Could not set database query source directory: " & strInDir, False)
                  Return False
                End If
              Else
                MsgBox("modOview/InitOview: Unable to proceed!" & vbCrLf & _
                  "The input directory that is specified in your database doesn't exist:" & vbCrLf & _
                  vbTab & strInDir & vbCrLf & _
                  "You need to repair the directory: " & vbCrLf & _
                  " (1) By editing the database in the Cesax program, or" & vbCrLf & _
                  " (2) Manually in the xml file (see <General><SrcDir>).")
                bInterrupt = True
                Return False
              End If
          End Select
        End If
      Else
        strInDir = GetTableSetting(tdlCrp, "SrcDir", "")
        strInExt = GetTableSetting(tdlCrp, "Source", "")
        If Not Directory.Exists(strInDir) Then
          MsgBox("modOview/InitOview: Unable to proceed!" & vbCrLf & _
            "The input directory that is specified in your settings doesn't exist:" & vbCrLf & _
            vbTab & strInDir)
          bInterrupt = True
          Return False
        End If
      End If

      '-- make a list of input files for our QC settings
      '-- assume that it can contain more than one --> potential double counting! 
      If InStr(strInExt, "*") > 0 Then
        ' A pattern containing "*" is expanded recursively over all subdirectories. Equal file
        ' names in different subdirectories then yield the same period file more than once.
        arInFiles = Directory.GetFiles(strInDir, strInExt, SearchOption.AllDirectories)
      Else
        ' Without a wildcard, the setting is taken as a list of file names, one per line.
        arInFiles = Split(strInExt, GetDelim(strInExt, New String() {vbCrLf, vbCr, vbLf}))
      End If

      '-- Do the necessary counting for the basic period data
      For intProc = 0 To arInFiles.Length - 1
        ' Progress in whole percent per file. The last file always reports 100.
        intPerc = ((intProc + 1) * 100) \ arInFiles.Length
        Status("Initializing results " & intPerc & "%", intPerc)

        '-- Get the file name without extension
        arInFiles(intProc) = Path.GetFileNameWithoutExtension(arInFiles(intProc))  'Remove .isob or such

        '-- Look for the file in the tdlCrp
        arPerRow = tdlCrp.Tables("PeriodFile").Select("Name like '" & arInFiles(intProc).Replace("'", "''") & "'")
        ' A file that has no PeriodFile entry is placed in the period named 'default', which is
        ' created when it does not exist yet.
        If arPerRow.Length = 0 Then
          frmMain.LogOutput("Will use period 'default' for: " & arInFiles(intProc), False)

          '-- Try and find the period id for this file, weird if it doesn't exist
          With tdlCrp.Tables("Period")
            arPerRow = .Select("Name='default'")
            If arPerRow.Length = 0 Then
              'Add the default period if it doesn't yet exist
              dtrPer = AddOneDataRow(tdlCrp, "Period", "PeriodId", "PeriodInfo")
              If dtrPer Is Nothing Then Return False
              With dtrPer
                .Item("Name") = "default"
                ' The default period spans year 0 up to the current year.
                .Item("From") = 0
                .Item("Until") = Year(Now)
                .Item("Descr") = "Automatically added"
              End With
              intPerId = dtrPer.Item("PeriodId")
            Else
              intPerId = arPerRow(0).Item("PeriodId")
            End If
          End With

          '-- Add a datarow to the periodfile
          dtrPer = AddOneDataRow(tdlCrp, "PeriodFile", "FileId", "Period")
          ' The new period file starts with zero counts, so DoIPcount always recounts it from the
          ' source file.
          With dtrPer
            .Item("Name") = arInFiles(intProc)
            .Item("PeriodId") = intPerId
            .Item("Descr") = "Automatically added"
            .Item("Search") = "*"
            .Item("IPmat") = 0
            .Item("IPsub") = 0
            .Item("Words") = 0
          End With

          'Set the I/P count for this new periodfile
          DoIPcount(dtrPer, intSubIP, intMatIP, intWords, strInDir)

          'Set one flag, and thereby update the list
          frmMain.objPIed.DoEditDirty(True)

          'Everything has been set up correctly
          frmMain.SetDirty(True)
          ' Selects again so the new row is processed by the loop below like any known period
          ' file.
          arPerRow = tdlCrp.Tables("PeriodFile").Select("Name like '" & arInFiles(intProc).Replace("'", "''") & "'")
        End If

        '-- Add to "Period" and "PeriodFile" in tdlResult
        If tdlResult.Tables("Division") Is Nothing OrElse tdlResult.Tables("Member") Is Nothing Then
          frmMain.LogOutput("modOview/InitOview Error: missing correct version of CrpResult.xsd.txt", False)
          bInterrupt = True
          Return False
        End If
        ' DoIPcount runs for every matching period file. Rows that already have a positive main
        ' clause count are left as they are.
        For i = 0 To arPerRow.Length - 1
          '-- Correct I/P count if needed
          DoIPcount(arPerRow(i), intSubIP, intMatIP, intWords, strInDir)

          '-- Get period id
          intPerId = arPerRow(i).Item("PeriodId")

          '-- Copy the "Period" data and the "PeriodFile" data
          CopyOneDatarow(tdlCrp, tdlResult, "Period", "PeriodId", intPerId, "PeriodList", "", 0, dtrPer)
          ' The Period row is copied before its PeriodFile rows because a copied file needs its
          ' parent period present in tdlResult.
          CopyOneDatarow(tdlCrp, tdlResult, "PeriodFile", "FileId", arPerRow(i).Item("FileId").ToString.Replace("'", "''"), "Period", "PeriodId", intPerId, dtrPer)

          '======== COPY DIVISION DATA ===================
          '-- Load the appropriate period data
          arMember = tdlCrp.Tables("Member").Select("PeriodId = '" & intPerId & "'")
          ' Divisions are shared across periods. A division is copied once by name and a member
          ' once by id, so repeated periods do not duplicate them.
          For k = 0 To arMember.Length - 1
            intDivId = arMember(k).Item("DivisionId")
            intMemId = arMember(k).Item("MemberId")

            '-- get division name
            dtrDivision = arMember(k).GetParentRow("Division_Member")
            strDivName = dtrDivision.Item("Name").ToString

            '-- find the associated division
            If tdlResult.Tables("Division").Select("Name='" & strDivName.Replace("'", "''") & "'").Length = 0 Then
              ' A failed copy aborts the initialization and leaves tdlResult partly filled with
              ' bOviewInit still False.
              If Not CopyOneDatarow(tdlCrp, tdlResult, "Division", "DivisionId", intDivId, "PeriodList", "", 0, dtrPer) Then Return False
            End If

            '-- find the associated member
            If tdlResult.Tables("Member").Select("MemberId='" & intMemId & "'").Length = 0 Then
              If Not CopyOneDatarow(tdlCrp, tdlResult, "Member", "MemberId", intMemId, "Division", "DivisionId", intDivId, dtrPer) Then Return False
            End If

          Next k

          'Are we being terminated?  If so, then return
          If bInterrupt Then Return False

        Next i
      Next intProc

      '== Add a DataRow for each OVIEW
      ' This must exist for each period.  Each time that period is summed, the 
      '   sum is increased
      ' This is an output specific quantity

      '-- Then find the defined outputs
      arOutRows = tdlCrp.Tables("QC").Select("", "QCid ASC")
      ' Outputs are taken in QCid order. Without any QC line there is nothing to count, so the run
      ' is interrupted.
      If arOutRows.Length = 0 Then
        MsgBox("You have not defined any output in the Constructor Editor")
        bInterrupt = True
        Return False
      End If

      '-- Do the same for the output strings
      For intProc = 0 To arOutRows.Length - 1
        With arOutRows(intProc)
          ' Outputs with an empty name add no Out row, so the Out table can have fewer rows than
          ' QC.
          AddOutDescr(.Item("Output").ToString, .Item("Result").ToString, .Item("NoExmp").ToString)
        End With
      Next intProc

      '-- Initialize the editors for output overview
      frmMain.InitResOviewEditor()
      frmMain.InitResOviewCatEditor()

      '-- Ready
      bOviewInit = True

      Return True
    Catch ex As Exception
      HandleErr("modOview/InitOview error: ", ex)
      Return False
    End Try
  End Function

  Public Function GetPeriodFileString(strFile As String) As String
    'Purpose :  Get the string for the appropriate period file
    'Input   :  Period File ID
    'History :  05/jan/2008
    '           14/jan/2009
    '           11/oct/2009 -- typing errors where tdlResult.PeriodFile was included
    Dim intPerId As Integer '-- This is the period id this line is geared to

    Try
      '-- Get the file's period id
      intPerId = GetTableID(tdlResult, "PeriodFile", "Name", strFile, "PeriodId")

      '-- Get the message
      Return GetFieldValue(tdlResult, "Period", "PeriodId", intPerId, "Name")
    Catch ex As Exception
      HandleErr("modOview/GetPeriodFileString error: ", ex)
      Return ""
    End Try
  End Function

  Public Function GetPeriodFileMatch(strFile As String) As String
    'Purpose   : Get the string for the appropriate period file
    'Input     : Period File ID
    'Output    : Period name from [tdlResult.PeriodFile]
    'Called by: frmMain.CopyOutToDb
    'History   : 26/nov/2009
    Dim strPerFile As String = Path.GetFileName(strFile).ToLower
    Dim strPerNamePeriodFile As String = ""
    Dim intPerId As Integer '-- This is the period id this line is geared to

    Try
      If strPerFile Like "*" & strSrcExt Then      'HAS TO BE "isob.xml" for now
        strPerFile = Path.GetFileNameWithoutExtension(strPerFile)
      End If

      '-- Get the period id of the PerFile
      Dim i As Integer, dtrThis As DataRow
      With tdlResult.Tables("PeriodFile")
        For i = 0 To .Rows.Count - 1
          dtrThis = .Rows(i)
          strPerNamePeriodFile = Path.GetFileName(dtrThis.Item("Name").ToString).ToLower
          If strPerNamePeriodFile = strPerFile Then
            intPerId = dtrThis.Item("PeriodId")
            '-- Get name of this period
            Return GetFieldValue(tdlResult, "Period", "PeriodId", intPerId, "Name")
          End If
        Next i
      End With

      Return ""
    Catch ex As Exception
      HandleErr("modOview/GetPeriodFileString error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Fills the clause and word counts of one PeriodFile row from its source file. The second ByRef
  ''' argument receives the subordinate count, the third the main count and the fourth the word
  ''' count, whatever names the caller uses.
  ''' </summary>
  Private Function DoIPcount(ByRef dtrPerFile As DataRow, ByRef intSubIP As Integer, ByRef intMatIP As Integer, ByRef intWords As Integer, strInDir As String) As Boolean
    'Purpose :  Re-do the IP counting information in the datarow
    'Called by: method "ClickindbProp()" of class "ViewDgv"
    'History :  05/oct/2009
    '           5/nov/2009 multiple databases
    '           10/jan/2010 extended to negra
    Dim strContent As String = ""
    Dim strMat As String = "IP-MAT"
    Dim strSub As String = "IP-SUB"
    Dim strWord As String = "IP-"
    Dim xrdProjFile As XmlTextReader = Nothing
    Try
      Dim i As Integer
      Dim s As String, arFile() As String

      '-- Start every time!
      s = dtrPerFile.Item("Name")
      ' Stored counts are reused only when all three fields are filled and the main clause count
      ' is above zero. A zero main count forces a recount from the file.
      If dtrPerFile.Item("IPmat").ToString <> "" AndAlso dtrPerFile.Item("IPsub").ToString <> "" AndAlso dtrPerFile.Item("Words").ToString <> "" Then
        intMatIP = dtrPerFile.Item("IPmat")
        intSubIP = dtrPerFile.Item("IPsub")
        intWords = dtrPerFile.Item("Words")
        If intMatIP > 0 Then Return True
      End If

      '-- get name, search for inputfile
      arFile = Directory.GetFiles(strInputDir, s & strPrjSrcExt, SearchOption.AllDirectories)
      ' The file is looked for first under strInputDir and only then under strInDir. With several
      ' matches across subdirectories the first one found is used.
      If arFile.Length = 0 Then
        arFile = Directory.GetFiles(strInDir, s & strPrjSrcExt, SearchOption.AllDirectories)
        If arFile.Length = 0 Then
          Return False
        End If
      End If
      s = arFile(0)
      If File.Exists(s) Then
        Dim ndxSent As XmlNode
        Dim xdo As XmlDocument
        Dim nxlSent As XmlNodeList
        Select Case intProjType
          Case ProjType.psdx
            ' Type 2 is the XML tree format. Labels are tested as main clause first, then
            ' subordinate, then any other clause label, so one eTree is counted in one category
            ' only.
            strMat = "IP-MAT*|S"
            strSub = "IP-SUB*|SBAR"
            strWord = "IP-*|S|SBAR"
            ' the only information we collect, the number of IP-MAT, IP-SUB, "words"
            xrdProjFile = New XmlTextReader(s)
            Dim strLbl As String = ""
            Dim intIPcatsMat As Integer = 0  'Alternatively count "cat" categories
            Dim intIPcountSimp As Integer = 0 'Alternatively count "Forest" elements
            intWords = 0
            intMatIP = 0
            intSubIP = 0

            ' The XmlTextReader streams the file rather than loading it as a whole, and only start
            ' elements are inspected.
            xrdProjFile.MoveToContent()   'Skip interim cruft
            While Not xrdProjFile.EOF
              While Not xrdProjFile.EOF AndAlso Not xrdProjFile.IsStartElement
                xrdProjFile.Read()        'Skip to next interesting thing.
              End While

              If Not xrdProjFile.EOF AndAlso xrdProjFile.IsStartElement Then
                Select Case xrdProjFile.Name
                  Case "forest"
                    intIPcountSimp += 1
                  Case "eTree"
                    strLbl = xrdProjFile.GetAttribute("Label")
                    If DoLike(strLbl, strMat) Then      '-- get attribute value
                      intMatIP += 1
                    ElseIf DoLike(strLbl, strSub) Then      '-- get attribute value
                      intSubIP += 1
                    ElseIf DoLike(strLbl, strWord) Then      '-- get attribute value
                      intIPcatsMat += 1
                    End If
                  Case "eLeaf"
                    ' Only leaves of type Vern count as words, so punctuation leaves do not
                    ' inflate the word total.
                    If xrdProjFile.GetAttribute("Type") = "Vern" Then intWords += 1
                End Select
              End If
              xrdProjFile.Read()
            End While
            'Fall back on the other counts if no main clauses were found
            If intMatIP = 0 Then
              ' If no main clause labels were found, the count falls back to other clause labels
              ' and then to the number of forest elements. This keeps the normalizing divisor
              ' above zero when either of those is present.
              If intIPcatsMat = 0 Then intMatIP = intIPcountSimp Else intMatIP = intIPcatsMat
            End If
            ' A zero subordinate count is replaced by the main count. The stored subordinate count
            ' therefore never stays 0 while the main count is positive.
            If intSubIP = 0 Then intSubIP = intMatIP
            xrdProjFile.Close()

          Case ProjType.psd
            strMat = "IP-MAT"
            strSub = "IP-SUB"
            strContent = File.ReadAllText(s)
            ' Type 1 is plain bracketed text. If neither IP-MAT nor IP-SUB occurs anywhere, the
            ' "(S " and "(SBAR " labels are counted instead.
            If InStr(strContent, strMat) = 0 AndAlso InStr(strContent, strSub) = 0 Then
              strMat = "(S "
              strSub = "(SBAR "
            End If
            intSubIP = 0
            intMatIP = 0
            ' Counts every occurrence of the substring, so longer labels that begin with the same
            ' text are counted too. Searching resumes one character after each hit.
            i = InStr(strContent, strMat)
            Do While i > 0
              intMatIP += 1
              i = InStr(i + 1, strContent, strMat)
            Loop
            i = InStr(strContent, strSub)
            Do While i > 0
              intSubIP += 1
              i = InStr(i + 1, strContent, strSub)
            Loop
            ' Type 1 has no word tokens to count, so Words holds the sum of main and subordinate
            ' clauses.
            intWords = intSubIP + intMatIP

          Case ProjType.negra
            'hint: ./negra/dataTypes.zip contains the doc. about the structure
            strMat = "SMAIN"
            strSub = "SSUB"
            xdo = New XmlDocument
            xdo.Load(s)
            ' Type 3 is Negra XML. A file without any nt element counts one clause per child of
            ' the subcorpus element.
            ndxSent = xdo.SelectSingleNode("//nt")
            If ndxSent Is Nothing Then
              'empty sentence
              intMatIP = xdo.SelectSingleNode("//subcorpus").ChildNodes.Count
              intSubIP = intMatIP
            Else
              ' -- if this is a matrix clause (all SXXX minus SBAR,
              ' SBEIDEN, SPossPRO, SALLEIN) flag yes.
              nxlSent = xdo.SelectNodes("//nt[starts-with(@cat, 'S')]")
              ' Only nt nodes whose cat starts with S are inspected. Those starting with SMAIN
              ' count as main clauses, those starting with SSUB as subordinate, and other S
              ' categories are ignored.
              If nxlSent.Count = 0 Then
                intMatIP = xdo.SelectSingleNode("//subcorpus").ChildNodes.Count
                intSubIP = intMatIP
              Else
                intMatIP = 0
                intSubIP = 0
                For i = 0 To nxlSent.Count - 1
                  If DoLike(nxlSent(i).Attributes("cat").Value, strMat & "*") Then
                    intMatIP += 1
                  ElseIf DoLike(nxlSent(i).Attributes("cat").Value, strSub & "*") Then
                    intSubIP += 1
                  End If
                Next i
              End If
            End If
            ' Words are the t (terminal) elements of the whole document.
            intWords = xdo.SelectNodes("//t").Count
        End Select

        dtrPerFile.Item("IPmat") = intMatIP
        dtrPerFile.Item("IPsub") = intSubIP
        dtrPerFile.Item("Words") = intWords
        ' Marks that stored counts were rewritten, which OviewChanges then reports until InitOview
        ' resets the flag.
        bChanged = True
        frmMain.LogOutput("Counting for [" & Path.GetFileNameWithoutExtension(s) _
          & "]: main=" & intMatIP & " sub=" & intSubIP & " words=" & intWords, False)
      End If

      'Returns
      Return True
    Catch ex As Exception
      HandleErr("modOview/DoIPcount error: ", ex)
      ' Release the file that was being counted
      If xrdProjFile IsNot Nothing Then xrdProjFile.Close()
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Adds an empty row to strTable under the first row of strParentTable. A non-empty strSelId
  ''' receives a fresh id. Returns Nothing when the parent table is missing or an error occurs.
  ''' </summary>
  Public Function AddOneDataRow(ByRef tdlThis As DataSet, strTable As String, strSelId As String, strParentTable As String) As DataRow
    'Purpose:   Add one datarow to the table [strTable]
    '           The parent row needs to exist in tblPeriod
    'Called by: modOview.InitOview()
    '           modQc.ProcOneDivision()
    '           modQc.ProcOneQc()
    'Input:     [tdlThis] = Dataset to add it to
    '           [strTable] = Name of table
    '           [strSelId] = Name of the id column
    '           [strParentTable] = Name of the parent table
    'Output :   Reference to newly created datarow (or NOTHING if failure)
    'History:   20/nov/2008
    '           08/jan/2008
    '           02/may/2009 - Initialize a new point to same value
    '           20/jun/2009
    Dim strMsg As String = ""
    Dim dtrNew As DataRow, dtrPeriod As DataRow
    Dim intId As Integer
    Try
      '-- Find the appropriate parent row
      If strParentTable = "" Then
        ' With no parent table named, the row is added without a parent.
        dtrPeriod = Nothing
      Else
        'First check whether this parent table exists
        If tdlThis.Tables(strParentTable) Is Nothing Then
          strMsg = "Dataset does *not* contain a table with the name [" & strParentTable & "]"
          frmMain.LogOutput(strMsg, False)
          Status(strMsg, -1)
          bInterrupt = True
          Return Nothing
        End If

        'Check for rows and add one if necessary
        If tdlThis.Tables(strParentTable).Rows.Count = 0 Then
          ' An empty parent table gets a blank row first, so every new row can be attached to
          ' Rows(0).
          dtrNew = tdlThis.Tables(strParentTable).NewRow
          tdlThis.Tables(strParentTable).Rows.Add(dtrNew)
        End If

        'Get the parents' row id
        dtrPeriod = tdlThis.Tables(strParentTable).Rows(0)
      End If

      With tdlThis.Tables(strTable)
        '-- Define the selection id before adding th rows
        If strSelId <> "" Then
          ' The id is obtained before the new row is added to the table.
          intId = GetNewId(tdlThis.Tables(strTable), strSelId)
        End If

        '-- Create a new listrow
        dtrNew = .NewRow

        '-- add an id to this listrow
        If strSelId <> "" Then dtrNew.Item(strSelId) = intId

        '-- There is a parent row only for period, NOT for output
        If strParentTable <> "" Then dtrNew.SetParentRow(dtrPeriod)

        .Rows.Add(dtrNew)
      End With

      '-- Return the new datarow
      Return dtrNew
    Catch ex As Exception
      HandleErr("modOview/AddOneDataRow error: ", ex)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Like AddOneDataRow, but with an explicit parent row. Nothing adds the row without a parent.
  ''' </summary>
  Public Function AddOneDataRowWithParent(ByRef tdlThis As DataSet, strTable As String, strSelId As String, ByRef dtrParent As DataRow) As DataRow
    'Purpose:   Add one datarow to the table [strTable]
    'Input:     [tdlThis] = Dataset to add it to
    '           [strTable] = Name of table
    '           [strSelId] = Name of the id column
    '           [dtrParent] = Parent row (or Nothing)

    'Output :   Reference to newly created datarow (or NOTHING if failure)

    'History:   20/nov/2008
    '           08/jan/2008
    '           02/may/2009 - Initialize a new point to same value
    '           20/jun/2009
    '           18/june/2010
    Dim dtrNew As DataRow
    Try
      With tdlThis.Tables(strTable)
        '-- Create a new listrow
        dtrNew = .NewRow

        '-- add an id to this listrow
        If strSelId <> "" Then dtrNew.Item(strSelId) = GetNewId(tdlThis.Tables(strTable), strSelId)

        '-- Add parent row
        If dtrParent IsNot Nothing Then dtrNew.SetParentRow(dtrParent)

        '-- Add this row to the table
        .Rows.Add(dtrNew)
      End With

      '-- Return the new datarow
      Return dtrNew
    Catch ex As Exception
      HandleErr("modOview/AddOneDataRowWithParent error: ", ex)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Creates one Oview row with count 0 for each period and output pair. For example, 4 periods and
  ''' 3 outputs give 12 rows.
  ''' </summary>
  Private Function InitOviewCounting() As Boolean
    'Purpose:   Add one overview row for each combination of period and output
    'Called by: InitOviewOutHeader()
    'Output:    [tdlResult]
    'History:   20/nov/2008
    '           24/mar/2009
    '           19/jun/2009 1 oview row per period
    Dim dtrPer As DataRow               '-- For tdlPer.Period
    Dim dtrOut As DataRow               '-- For defined outputs
    Dim dtrNi As DataRow                '-- For tdlResult tables
    Dim bHasOutput As Boolean = False   '-- A mark
    Try
      For Each dtrPer In tdlResult.Tables("Period").Rows
        '-- add one row for each output sub-category in this period
        For Each dtrOut In tdlResult.Tables("Out").Rows
          ' A failed AddOneDataRow returns Nothing. The resulting error is caught below and
          ' interrupts the run.
          dtrNi = AddOneDataRow(tdlResult, "Oview", "OviewId", "OviewList")
          With dtrNi
            .Item("Period") = dtrPer.Item("Name")
            .Item("From") = GetNumber(dtrPer.Item("From"))
            .Item("Until") = GetNumber(dtrPer.Item("Until"))
            .Item("Out") = dtrOut.Item("Descr")
            .Item("Count") = 0
            bHasOutput = True
          End With
        Next dtrOut
      Next dtrPer
      'Check definedness
      If Not bHasOutput Then
        'If there are no periods, then insert a dummy period for each output
        For Each dtrOut In tdlResult.Tables("Out").Rows
          ' Without any period, each output still gets one row, under the period name "mix".
          dtrNi = AddOneDataRow(tdlResult, "Oview", "OviewId", "OviewList")
          With dtrNi
            .Item("Period") = "mix"
            .Item("From") = Year(Now)  'NIEUW: 18-6-2010
            .Item("Until") = Year(Now)   'NIEUW: 18-6-2010
            .Item("Out") = dtrOut.Item("Descr")
            .Item("Count") = 0
            bHasOutput = True
          End With
        Next dtrOut
      End If

      Return True
    Catch ex As Exception
      HandleErr("modOview/InitOviewCounting error: ", ex)
      bInterrupt = True
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Adds one Out row for a QC output with a non-empty name. Its result file is the output
  ''' directory plus the name plus strOutExt.
  ''' </summary>
  Private Sub AddOutDescr(strOutput As String, strGoal As String, strNoExmp As String)
    'Purpose:   Add a DataRow to the datatable for OutList
    Dim dtrThis As DataRow

    If strOutput = "" Then Return

    'Add "Out" structure
    dtrThis = AddOneDataRow(tdlResult, "Out", "OutId", "OutList")
    With dtrThis
      .Item("Descr") = strGoal
      .Item("File") = strOutputDir & "\" & strOutput & "." & strOutExt
      .Item("NoExmp") = strNoExmp
    End With
  End Sub

  Public Function ExistsQcSubcat(strSubCat As String, intQCline As Integer) As Boolean
    'Purpose:   tell whether a category of this type exists for the author
    Dim ardRow() As DataRow
    Try
      If tdlResult IsNot Nothing AndAlso strSubCat IsNot "" AndAlso intQCline >= 0 Then
        ardRow = tdlResult.Tables("Cat").Select("QCline=" & intQCline & " AND Name='" & strSubCat.Replace("'", "''") & "'")
        Return (ardRow.Length > 0)
      Else
        Return False
      End If
    Catch ex As Exception
      HandleErr("modOview/ExistsQcSubcat error: ", ex)
      Return False
    End Try
  End Function

  Public Function ExistsPeriodQcSubcat(strSubCat As String, intQCline As Integer, strPeriod As String) As Boolean
    'Purpose:   tell whether a category of this type exists for the given (sub)corp(us)
    Dim ardRow() As DataRow
    Try
      'Validate
      If tdlResult IsNot Nothing AndAlso strSubCat IsNot "" AndAlso intQCline >= 0 Then
        ardRow = tdlResult.Tables("Cat") _
          .Select("QCline=" & intQCline & " AND Name='" & strSubCat.Replace("'", "''") & "' AND Period='" & strPeriod & "'")
        Return (ardRow.Length > 0)
      Else
        Return False
      End If
    Catch ex As Exception
      HandleErr("modOview/ExistsPeriodQcSubcat error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Counts one hit of subcategory strSubCat for overview row intOviewId. It returns the
  ''' subcategory's CatLine (1 and up), 0 for an empty name, or -1 on failure.
  ''' </summary>
  Public Function AddSubCat(intOviewId As Integer, strSubCat As String, intQCline As Integer, strPeriod As String, ByRef intCatCount As Integer) As Integer
    'Purpose:   Add one subcategory to this overview row
    'Input:     The information to add and the current overview Id
    '           intOviewId = id for the overview listrow
    '           strSubCat = name of the subcategory to be added
    'Output:    Return:
    '             -1 = failure
    '              0 = no subcategory added
    '             >0 = CatLine
    '           intCatCount = the current count for this subcat
    'History:   6/may/2009
    '           18/june/2010
    Dim ardResult() As DataRow, dtrResCat As DataRow, dtrResCatOut As DataRow
    Try
      If tdlResult Is Nothing OrElse intOviewId < 0 Then Return -1
      If strSubCat = "" Then Return 0

      '-- Look for existing subcat
      ardResult = tdlResult.Tables("Cat").Select("OviewId=" & intOviewId & " AND Name='" & strSubCat.Replace("'", "''") & "'")
      If ardResult.Length > 0 Then
        '-- increase count by one
        dtrResCat = ardResult(0)
        ' Cat rows are kept per overview row and name, so the same name is counted separately per
        ' period and output.
        dtrResCat.Item("Count") += 1
        intCatCount = dtrResCat.Item("Count")
      Else
        '-- create index in dbase
        dtrResCat = AddOneDataRow(tdlResult, "Cat", "CatId", "CatList")
        With dtrResCat
          .Item("OviewId") = intOviewId
          .Item("Count") = 1
          .Item("Name") = strSubCat
          .Item("QCline") = intQCline
          ' QCname is looked up in Out with OutId = intQCline. A QC line without an Out row causes
          ' an error, and -1 is returned.
          .Item("QCname") = tdlResult.Tables("Out").Select("OutId = " & intQCline)(0).Item("Descr").ToString

          '-- Set the Period
          .Item("Period") = strPeriod
        End With
        intCatCount = 1
      End If

      '-- Look for existing subcat in tdlResult.CatOut
      ardResult = tdlResult.Tables("CatOut").Select("Name='" & strSubCat.Replace("'", "''") & "' AND QCline=" & intQCline)
      ' CatOut holds one row per name and QC line, shared by all periods, so CatLine stays the
      ' same across periods.
      If ardResult.Length > 0 Then
        dtrResCatOut = ardResult(0)
      Else
        dtrResCatOut = AddOneDataRow(tdlResult, "CatOut", "CatOutId", "CatOutList")
        dtrResCatOut.Item("Name") = strSubCat
        ' CatLine is the number of CatOut rows of this QC line after adding, so subcategories are
        ' numbered 1, 2, 3 in order of first appearance.
        dtrResCatOut.Item("QCline") = intQCline

        '-- Also set the CatLine from the number of CatOut rows for this QC line
        dtrResCatOut.Item("CatLine") = tdlResult.Tables("CatOut").Select("QCline=" & intQCline).Count
      End If

      '-- return the CatLine
      Return dtrResCatOut.Item("CatLine")
    Catch ex As Exception
      HandleErr("modOview/AddSubCat error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Initializes the overview, creates the counting rows and returns the HTML table head with one
  ''' column per period.
  ''' </summary>
  Public Function InitOviewOutHeader(ByRef strOutHeader As String, bIsDbase As Boolean, Optional ByRef pdxDbase As XmlDocument = Nothing) As Boolean
    'Purpose    : Put the results of counting in the Overview data in an OutHeader string
    'Called from: frmMain.catpro.xsl
    'Input      :  [strOutHeader] = HTML string to initialise output
    '              [bIsDbase] = flag for database or not
    '              [pdxDbase] = (optional) the database XmlDocument object
    'Output     : [tdlResult] = Overview dataset
    '             [strOutHeader] = HTML code
    'History    : 02/sep/2009
    '             19/jun/2010
    Dim strTitle As String = "", strBack As String = ""
    Dim strHdr As New StringColl

    Try
      '-- Initialise
      strOutHeader = ""
      ' When bIsDbase is True, the directory from DbaseQuerySrcDir overrides the one in the
      ' database document. Each run starts from a new tdlResult.
      NeedOviewInit()
      If Not InitOview(pdxDbase, bIsDbase, DbaseQuerySrcDir()) Then
        MsgBox("modOview/InitOviewOutHeader: Unable to initialize the overview")
        bInterrupt = True
        Return False
      End If
      'Check whether the initialisation of the overview did succeed
      If tdlResult Is Nothing Then
        MsgBox("modOview/InitOviewOutHeader: Initialization of results was not successfull")
        bInterrupt = True
        Return False
      End If

      '-- Possibly the dataset already existed
      tdlResult.Tables("General").Rows(0).Item("Created") = Now()

      '-- In counting do
      ' - the total counting for each period
      ' - the number of IP for each file
      Dim ardPeriod() As DataRow
      Status("Initializing counting...", -1)
      ' Counting rows are added once to the tdlResult that InitOview has just rebuilt.
      InitOviewCounting()
      If bInterrupt Then Return False

      '-- Give the table title
      Status("Setting up result headers...", -1)
      strTitle = "Overview of CorpusStudio results"
      strBack = "<p><table>" & _
        "<tr><td>Project:</td><td>" & GetTableSetting(tdlCrp, "Name", "") & "</td></tr>" & vbCrLf & _
        "<tr><td>Date:</td><td>" & Format(Now, "f") & "</td></tr>" & vbCrLf & _
        "<tr><td>Who:</td><td>" & My.User.Name & "</td></tr>" & vbCrLf & _
        "<tr><td>Output:</td><td>" & GetTableSetting(tdlCrp, "DstDir", "") & "</td></tr>" & vbCrLf & _
        "</table><p>" & vbCrLf

      strHdr.Add("<Html><head><meta http-equiv='Content-Type' content='text/html; charset=utf-8' /></head>" & _
        "<Body><div><a Name='Start'>" & strTitle & "</a><p></div>" & strBack & _
         "<div><Table>" & vbCrLf & "<tr><td><b>Description</b></td>", "")

      '-- Create the table header based on the periods that we have
      ardPeriod = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
      ' Period columns follow the strFromUntilPeriod order, which is the same order used by
      ' DoMeanSdev and BaseCountDataHTML, so their cells line up under these headers.
      For intI As Integer = 0 To ardPeriod.Length - 1
        strHdr.Add("<td align=center nowrap><b>" & ardPeriod(intI).Item("Name") & "</b></td>", "")
      Next
      strHdr.Add("<td><b>File</b></td></tr>" & vbCrLf, "")

      '-- return the string
      strOutHeader = strHdr.Text

      'Returns
      Return True
    Catch ex As Exception
      HandleErr("modOview/InitOviewOutHeader error: ", ex)
      bInterrupt = True
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns the first Result file of overview row intOviewId whose name without extension equals
  ''' strIn. The comparison is case-sensitive, as Option Compare Binary applies.
  ''' </summary>
  Private Function GetResultFile(strIn As String, intOviewId As Integer) As String
    'Purpose:   Get result file (with extension) when given the inputfile (without extension)
    'Input:     [strIn] = short filename of input file
    'Output:    Result file + extension on tdlResult.Results
    'History:   22/mar/2009
    '           26/may/2009 Add oviewid to the selection criteria
    Dim i As Integer, strOut As String
    Dim ardRslt() As DataRow

    Try
      If strIn = "" Then Return ""
      ardRslt = tdlResult.Tables("Result").Select("OviewId=" & intOviewId)
      For i = 0 To ardRslt.Length - 1
        strOut = ardRslt(i).Item("File")
        If System.IO.Path.GetFileNameWithoutExtension(strOut) = strIn Then Return strOut
      Next i
      Return ""
    Catch ex As Exception
      HandleErr("modOview/GetResultFile error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Computes, per output and period and then per subcategory and period, the normalized mean and
  ''' standard deviation of hits per file. The Period list is sorted by strFromUntilPeriod, which is
  ''' the same column order that DoMeanSdev uses.
  ''' </summary>
  Public Function CalculateMeanSdev() As Boolean
    'Purpose:   Calculate the mean and sdev
    'Input:     N = normalized IP
    '           P = Period
    'Output:    MEAN = sum_i (f_i * NormSize / N_i) / #files in the period
    '           SDEV = SQRT(sum_i ((f_i * NormSize / N_i) - MEAN)^2 / #files in the period)
    '           where files without results count as 0
    'Called by: DoMeanSdev
    'History:   10/jan/2008
    '           may 2009 for MOOD
    '           14/dec/2009 Also add mean and sdev per output-subcategory (/cat/)
    '           18/dec/2009 bugs corrected (/file/ instead of /dir/ as fieldname)
    Dim intI As Integer, intC As Integer, intD As Integer, intE As Integer, intProc As Integer
    Dim intFileHits As Integer, intOviewId As Integer, intIP As Integer, intOutLine As Integer, intGrpId As Integer
    Dim strResFile As String, strCat As String, strCurPer As String, strOut As String
    Dim dblExamples As Double, dblMean As Double, dblSdev As Double
    Dim ardOview() As DataRow, ardPeriod() As DataRow, ardPerFile() As DataRow
    Dim ardOut() As DataRow, ardCat() As DataRow, ardRslt() As DataRow
    Dim cllExamples As New Collection
    Try
      If tdlResult Is Nothing Then Return False
      If tdlResult.Tables("Result") Is Nothing Then
        Status("modOview/CalcMeanSdev: No result table", -1)
        bInterrupt = True
        Return False
      End If

      '-- Load the periods
      ardPeriod = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
      If ardPeriod Is Nothing Then
        Status("modOview/CalcMeanSdev: no period information", -1)
        bInterrupt = True
        Return False
      End If

      '-- load the outputs
      ardOut = tdlResult.Tables("Out").Select("", "OutId ASC")
      If ardPeriod Is Nothing Then
        Status("modOview/CalcMeanSdev: no output information", -1)
        bInterrupt = True
        Return False
      End If

      For intI = 0 To ardOut.Length - 1   'For each output

        ' Progress in whole percent. The 3rd of 8 outputs gives 300 \ 8 = 37, and the last output
        ' always gives 100.
        intProc = ((intI + 1) * 100) \ ardOut.Length
        Status("Statistics calculation " & intProc & "%", intProc)

        strOut = ardOut(intI).Item("Descr").ToString
        intOutLine = ardOut(intI).Item("OutId")

        '-- load the Cat subcategories too, per output line
        ardCat = tdlResult.Tables("CatOut").Select("QCline=" & intOutLine, "CatOutId ASC")

        'Check load
        If ardPeriod Is Nothing Then
          Status("modOview/CalcMeanSdev: no [dtrCatOut] information", -1)
          bInterrupt = True
          Return False
        End If

        '-- for [intOutLine], the entire thing
        For intC = 0 To ardPeriod.Length - 1
          strCurPer = ardPeriod(intC).Item("Name").ToString
          intGrpId = ardPeriod(intC).Item("PeriodId")

          '-- Get per file information for this [intGrpId]
          ardPerFile = tdlResult.Tables("PeriodFile").Select("PeriodId=" & intGrpId)
          ' The overview row is found by output description plus period name. Each such pair must
          ' have exactly one Oview row, and only the first match is used.
          ardOview = tdlResult.Tables("Oview").Select("Out='" & strOut.Replace("'", "''") & "' AND Period='" & strCurPer.Replace("'", "''") & "'")  'RESULTS DATAROW
          ' A missing overview row aborts the whole calculation. The rows are expected to have
          ' been created by InitOviewCounting.
          If ardOview.Length = 0 Then
            Status("modOview/CalcMeanSdev: Problem in MeanSdev-1", -1)
            Return False
          End If
          ' Result rows are linked through OviewId, so this id ties the file results to the
          ' output-period pair.
          intOviewId = ardOview(0).Item("OviewId")  'Should return only 1 row

          cllExamples.Clear()
          dblMean = 0
          dblSdev = 0

          '-- Calculate for each file in this period
          ' the normalized value
          For intD = 0 To ardPerFile.Length - 1
            strResFile = GetResultFile(ardPerFile(intD).Item("Name").ToString, intOviewId)

            '-- Get array of Results for this Oview-[intOviewId] and for this Result-[strResFile]
            If strResFile <> "" Then
              ardRslt = tdlResult.Tables("Result").Select("OviewId=" & intOviewId & " AND File = '" & strResFile.Replace("'", "''") & "'", "File ASC")
              If ardRslt.Length > 0 Then
                intFileHits = ardRslt.Length '# examples

                '-- Calculate normalized value for this file
                intIP = GetNumber(ardPerFile(intD).Item("IPmat").ToString _
                    ) + GetNumber(ardPerFile(intD).Item("IPsub").ToString)
                If intIP = 0 Then
                  frmMain.LogOutput("CalculateMeanSdev: no IP count defined for " & ardPerFile(intD).Item("Name").ToString, False)
                End If
                ' A file without a clause count is not dropped. Its raw hit count goes into the
                ' statistics unnormalized.
                If intIP = 0 Then
                  dblExamples = intFileHits
                Else
                  ' Normalizes the hit count to intNormSize clauses. For example, with intNormSize
                  ' = 1000, 12 results in a file with 3000 main plus subordinate clauses give 12 *
                  ' 1000 / 3000 = 4.0.
                  dblExamples = (intFileHits * intNormSize) / intIP
                End If
                cllExamples.Add(dblExamples)

              End If
            End If
          Next

          '-- Look through cllExamples and calculate Mean and Sdev
          If Not GetMeanSdev(cllExamples, dblMean, dblSdev, ardPerFile.Length) Then
            Status("modOview/CalcMeanSdev: Trouble with Mean/Sdev", -1)
            bInterrupt = True
            Return False
          End If

          'Add values to the overview row
          ardOview(0).Item("Mean") = Format(dblMean, "0.000")
          ardOview(0).Item("Sdev") = Format(dblSdev, "0.000")
          ' N is the number of texts in the period, including those without hits. It is the same
          ' divisor that GetMeanSdev used.
          ardOview(0).Item("N") = ardPerFile.Length

        Next  'Next PERIOD

        'Statistics for the Cat subcategories
        For intC = 0 To ardCat.Length - 1
          strCat = ardCat(intC).Item("Name")
          intOutLine = ardCat(intC).Item("QCline")

          For intD = 0 To ardPeriod.Length - 1
            strCurPer = ardPeriod(intD).Item("Name").ToString
            intGrpId = ardPeriod(intD).Item("PeriodId")

            '-- Get the overview row for [strCurPer_Out_cat]
            ardPerFile = tdlResult.Tables("PeriodFile").Select("PeriodId=" & intGrpId)
            ' Subcategory statistics are kept on the Cat row for this name, period and QC line.
            ' Combinations that never received a hit have no row and are skipped here.
            ardOview = tdlResult.Tables("Cat").Select("Name='" & strCat.Replace("'", "''") & "' AND Period='" & strCurPer.Replace("'", "''") & "' AND QCline=" & intOutLine)
            If ardOview.Length <> 0 Then

              cllExamples.Clear()
              dblMean = 0
              dblSdev = 0

              intOviewId = ardOview(0).Item("OviewId")  'Should have length 1

              '-- For each file in this period calculate 
              ' the normalized value
              For intE = 0 To ardPerFile.Length - 1
                strResFile = GetResultFile(ardPerFile(intE).Item("Name"), intOviewId)

                '-- Get arr of Results for this overview and category and this file
                If strResFile <> "" Then
                  ' The result filter also requires the Cat column to equal the subcategory name,
                  ' so only hits of this subcategory in this file are counted.
                  ardRslt = tdlResult.Tables("Result").Select("OviewId=" & intOviewId & " AND Cat='" & strCat.Replace("'", "''") & "' AND File='" & strResFile.Replace("'", "''") & "'")
                  If ardRslt.Length > 0 Then
                    intFileHits = ardRslt.Length '# examples

                    '-- Calculate normalized value for this file
                    intIP = GetNumber(ardPerFile(intE).Item("IPmat").ToString _
                      ) + GetNumber(ardPerFile(intE).Item("IPsub").ToString)
                    If intIP = 0 Then
                      dblExamples = intFileHits
                    Else
                      dblExamples = (intFileHits * intNormSize) / intIP
                    End If
                    cllExamples.Add(dblExamples)

                  End If
                End If
              Next

              '-- Look through cllExamples and calculate Mean and Sdev
              If Not GetMeanSdev(cllExamples, dblMean, dblSdev, ardPerFile.Length) Then
                Status("modOview/CalcMeanSdev: Trouble with Mean/Sdev", -1)
                bInterrupt = True
                Return False
              End If

              'Add values to the category row
              ardOview(0).Item("Mean") = Format(dblMean, "0.000")
              ardOview(0).Item("Sdev") = Format(dblSdev, "0.000")
              ardOview(0).Item("N") = ardPerFile.Length

            End If
          Next  'Next PERIOD
        Next  'Next subcategory
      Next 'For each output

      '-- Ready
      Return True
    Catch ex As Exception
      HandleErr("modOview/CalculateMeanSdev error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Builds the HTML table of normalized means. Per output there are three rows (mean, sdev, N),
  ''' followed by the same three rows for each of its subcategories sorted by name.
  ''' </summary>
  Public Function DoMeanSdev(ByRef strBack As String, bXmlData As Boolean) As Boolean
    'Purpose:   Count and put additional Overview data in strBack
    'Called by: Transform catpro.xsl
    'Input:     [strBack]        = string handle for output
    '           [bXmlData]       = True for xml data, False for the original source
    'Output:    [strBack]        = additional overview
    '           [tdlResult.Mean] = Mean result
    '           [tdlResult.Sdev] = Standard dev
    '           [tdlResult.N]    = number of files
    'History:   11/nov/2008
    '           13/nov/2008
    '           02/may/2009
    '           06/jul/2009
    Dim intOutId As Integer
    Dim intPeriods As Integer
    Dim ardResult(), ardCatOut() As DataRow
    Dim ardOutQC() As DataRow, intOutLine As Integer, strOut As String
    Dim intCatCnt As Integer, intCatLine As Integer, strCatName As String
    Dim slText As New StringColl, strOutHtml As New StringColl
    Dim slRow As New StringColl
    Dim slCatRow As New StringColl, slStatsCatRow As New StringColl
    Dim strPeriodName As String
    Dim ardPeriod() As DataRow
    Dim intProc As Integer
    Try
      If tdlResult Is Nothing Then Return False
      If tdlResult.Tables("Result") Is Nothing Then
        Status("No result table", -1)
        bInterrupt = True
        Return False
      End If

      Status("Calculating mean and sdev...", -1)
      If Not CalculateMeanSdev() Then
        Status("Could not calculate Mean and Sdev", -1)
        Return False
      End If

      '-- produce the mean and Sdev in the appropriate form
      ' do firstly the periodnames
      slRow.Add("<tr><td><b>Description</b></td>", "")
      ardPeriod = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
      For intPeriods = 0 To ardPeriod.Length - 1
        strPeriodName = ardPeriod(intPeriods).Item("Name").ToString
        slRow.Add("<td align='center'><b>" & strPeriodName & "</b></td>", "")
      Next
      slRow.Add("<td>Explanation</td></tr>", "")
      strOutHtml.Add("<div><h2>The mean values, normalized for " & intNormSize & "</h2><p>", "")
      strOutHtml.Add("<table>", "")
      strOutHtml.Add(slRow.Text, "")

      'For each qc output AND cat, create information
      '-----------------------------
      ardOutQC = tdlResult.Tables("Out").Select("", "OutId ASC")
      For intOutLine = 0 To ardOutQC.Length - 1
        '-- how far have we progressed
        intProc = ((intOutLine + 1) * 100) \ ardOutQC.Length
        Status("Statistics table " & intProc & "%", intProc)

        '-- Get output information and subcategory information for this subcat
        strOut = ardOutQC(intOutLine).Item("Descr")
        slText.Clear()
        slText.Add("<tr><td nowrap>" & strOut & "</td>", "")
        slCatRow.Clear()
        slCatRow.Add("<tr><td align='right'> (Sdev)</td>", "")
        slStatsCatRow.Clear()
        slStatsCatRow.Add("<tr><td align='right'> (N)</td>", "")

        intOutId = ardOutQC(intOutLine).Item("OutId")
        ardCatOut = tdlResult.Tables("CatOut").Select("QCline=" & intOutId, "Name ASC")

        For intPeriods = 0 To ardPeriod.Length - 1   'For each period
          strPeriodName = ardPeriod(intPeriods).Item("Name").ToString

          '-- Get output information
          'QC line + period -> description and subcats
          ardResult = tdlResult.Tables("Oview") _
            .Select("Out='" & strOut.Replace("'", "''") & "' AND Period='" & strPeriodName.Replace("'", "''") & "'")
          ' Each output and period pair must have an Oview row. A missing one stops the table.
          If ardResult.Length = 0 Then
            Status("Problem in MeanSdev-1", -1)
            Return False
          End If
          slText.Add("<td align='center'>" & _
              GetDouble(ardResult(0).Item("Mean").ToString) & "</td>", "")
          slCatRow.Add("<td align='center'><font color='red'>" & _
              GetDouble(ardResult(0).Item("Sdev").ToString) & "</font></td>", "")
          slStatsCatRow.Add("<td align='center'><font color='blue'>" & _
              GetDouble(ardResult(0).Item("N").ToString) & "</font></td>", "")

        Next  'Next PERIOD

        'Write finished results
        strOutHtml.Add(slText.Text & "<td>Normalized_Mean</td></tr>", "")
        strOutHtml.Add(slCatRow.Text & "<td>Std_Dev</td></tr>", "")
        strOutHtml.Add(slStatsCatRow.Text & "<td>#texts_period</td></tr>", "")

        'For each subcategory, create information
        '------------------------------
        For intCatCnt = 0 To ardCatOut.Length - 1  'Loop over subcategories!
          strCatName = ardCatOut(intCatCnt).Item("Name")  'SubCat
          intCatLine = ardCatOut(intCatCnt).Item("QCline")  'QCLine

          '-- Get output information and subcategory information for this subcat
          slText.Clear()
          slText.Add("<tr><td nowrap>" & "_" & strCatName & "</td>", "")
          slCatRow.Clear()
          slCatRow.Add("<tr><td align='right'>-- (Sdev)</td>", "")
          slStatsCatRow.Clear()
          slStatsCatRow.Add("<tr><td align='right'> (N)</td>", "")

          For intPeriods = 0 To ardPeriod.Length - 1   'For each period
            strPeriodName = ardPeriod(intPeriods).Item("Name").ToString
            'QC line + category -> description and subcats
            ardResult = tdlResult.Tables("Cat") _
              .Select("Name='" & strCatName.Replace("'", "''") & "' AND Period='" & strPeriodName.Replace("'", "''") & "' AND QCline=" & intCatLine)
            ' A subcategory without hits in a period shows 0 in all three rows.
            If ardResult.Length = 0 Then
              slText.Add("<td align='center'>0</td>", "")
              slCatRow.Add("<td align='center'><font color='red'>0</font></td>", "")
              slStatsCatRow.Add("<td align='center'><font color='blue'>0</font></td>", "")
            Else
              slText.Add("<td align='center'>" & _
                  GetDouble(ardResult(0).Item("Mean").ToString) & "</td>", "")
              slCatRow.Add("<td align='center'><font color='red'>" & _
                  GetDouble(ardResult(0).Item("Sdev").ToString) & "</font></td>", "")
              slStatsCatRow.Add("<td align='center'><font color='blue'>" & _
                  GetDouble(ardResult(0).Item("N").ToString) & "</font></td>", "")
            End If
          Next  'Next PERIOD

          'Write finished results
          strOutHtml.Add(slText.Text & "<td>Normalized_Mean</td></tr>", "")
          strOutHtml.Add(slCatRow.Text & "<td>Std_Dev</td></tr>", "")
          strOutHtml.Add(slStatsCatRow.Text & "<td>#texts_period</td></tr>", "")

        Next  'counter intCatCnt

      Next 'For each output

      '-- return the string
      strOutHtml.Add("</table></div>", "")
      strBack = strOutHtml.Text

      Return True
    Catch ex As Exception
      HandleErr("modOview/DoMeanSdev error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Population mean and standard deviation over intN values, where colThis holds only the non-zero
  ''' ones. The remaining intN minus colThis.Count values are taken as 0. Example: colThis = {2, 4}
  ''' and intN = 4 give mean 6/4 = 1.5, variance (0.25 + 6.25 + 2.25 + 2.25)/4 = 2.75, and sdev
  ''' about 1.658.
  ''' </summary>
  Private Function GetMeanSdev(ByRef colThis As Collection, ByRef dblMean As Double, ByRef dblSdev As Double, intN As Integer) As Boolean
    'Purpose:   Calculate mean and sdev for [colThis]
    'Input:     Collection to calculate mean and sdev over
    'Output:    Return [dblMean] and [dblSdev]
    Dim i As Integer
    Dim dblVar As Double
    Try
      If colThis Is Nothing Then
        dblMean = 0
        dblSdev = 0
        Return True
      End If
      ' An empty collection yields 0 for both values even when intN is above zero, so a period
      ' with files but no hits shows 0 / 0.
      If colThis.Count = 0 Then
        dblMean = 0
        dblSdev = 0
        Return True
      End If

      Dim dblTmp As Double = 0, dblSq As Double

      '-- Calculate mean
      For i = 1 To colThis.Count
        dblTmp += colThis.Item(i)
      Next
      ' Divides by intN, the number of files in the period, and not by colThis.Count. This is what
      ' makes files without results count as zero.
      dblMean = dblTmp / intN

      '-- calculate the sdev from colThis
      For i = 1 To colThis.Count
        dblSq = dblMean - colThis.Item(i)
        dblVar += (dblSq * dblSq)
      Next i
      ' Files that had no results still add their squared distance from the mean. Without this
      ' loop the spread would be computed over the files with hits only.
      For i = colThis.Count + 1 To intN
        dblSq = dblMean
        dblVar += (dblSq * dblSq)
      Next i
      dblSdev = Math.Sqrt(dblVar / intN)

      Return True
    Catch ex As Exception
      HandleErr("modOview/GetMeanSdev error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Adds the IPmat, IPsub and Words fields of the first matching period file into intIPcount.
  ''' Empty fields count as 0. Returns False, with intIPcount unchanged, when no row matches.
  ''' </summary>
  Public Function GetIPcount(strFile As String, ByRef intIPcount As Integer) As Boolean
    'Purpose:   Get the total number of IP from the PeriodFile table
    Dim ardThis() As DataRow

    Try
      'Validate
      If tdlResult Is Nothing Then Return False
      If tdlResult.Tables("PeriodFile") Is Nothing Then Return False

      ' The name is lowercased before the match. tdlResult is case-sensitive, so only stored names
      ' in lowercase match.
      strFile = LCase(Path.GetFileNameWithoutExtension(strFile))
      ardThis = tdlResult.Tables("PeriodFile").Select("Name LIKE '" & strFile.Replace("'", "''") & "'")
      If ardThis.Length > 0 Then
        intIPcount = 0
        '-- Number of IP-MAT
        If ardThis(0).Item("IPmat").ToString <> "" Then intIPcount += ardThis(0).Item("IPmat")

        '-- Number of IP-SUB
        If ardThis(0).Item("IPsub").ToString <> "" Then intIPcount += ardThis(0).Item("IPsub")

        '-- Number of Vern words
        If ardThis(0).Item("Words").ToString <> "" Then intIPcount += ardThis(0).Item("Words")
        Return True
      End If
      Return False
    Catch ex As Exception
      HandleErr("modOview/GetIPcount error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Builds one HTML row of IP-MAT or IP-SUB totals per period. strType is matched
  ''' case-insensitively, and any other type gives 0 in every column.
  ''' </summary>
  Public Function BaseCountDataHTML(strType As String) As String
    'Purpose:   Gets the baseline data and displays it as HTML
    'Called by: DoDisplay()
    'Input:     [strType] = Type of information, either IP-MAT or IP-SUB
    'Output:    Baseline as HTML
    'History:   18/nov/2008
    '           24/mar/2009
    Dim strBack As String = "", n As Integer, k As Integer
    Dim intBackI As Integer = 0
    Dim ardRslt() As DataRow, ardIndex() As DataRow, dtrIP As DataRow, bHasIP As Boolean
    Try
      strBack = "<tr><td>" & strType & "</td>"

      '-- Load the periods in the right order
      ardRslt = tdlResult.Tables("Period").Select("", strFromUntilPeriod)

      '-- Go through the periods
      For i As Integer = 0 To UBound(ardRslt) 'go through array
        n = ardRslt(i).Item("PeriodId")

        '-- Numerical value for index [n]
        intBackI = 0
        ardIndex = tdlResult.Tables("PeriodFile").Select("PeriodId=" & n)
        'Loop over the items in the periods
        For k = 0 To ardIndex.Length - 1
          dtrIP = ardIndex(k)
          Select Case UCase(strType)   '-- Check for type [strType]
            Case "IP-MAT"
              bHasIP = True     'Initial value
              If dtrIP.Item("IPmat") Is Nothing Then
                bHasIP = False
              ElseIf dtrIP.Item("IPmat").ToString = "" Then
                bHasIP = False
              Else
                intBackI += dtrIP.Item("IPmat")
              End If
              If Not bHasIP Then
                frmMain.LogOutput("The number if IP-MAT for " & dtrIP.Item("Name") & " has not been determined", False)
              End If
            Case "IP-SUB"
              bHasIP = True     'Initial value
              If dtrIP.Item("IPsub") Is Nothing Then
                bHasIP = False
              ElseIf dtrIP.Item("IPsub").ToString = "" Then
                bHasIP = False
              Else
                intBackI += dtrIP.Item("IPsub")
              End If
              If Not bHasIP Then
                frmMain.LogOutput("The number if IP-SUB for " & dtrIP.Item("Name") & " has not been determined", False)
              End If
          End Select
        Next  'Next find the number for [n, type]

        '-- New column
        strBack &= "<td align=center>" & intBackI & "</td>"

      Next  'Next column

      '-- Return the string
      strBack &= "<td>(CorpusStudio)</td></tr>" & vbCrLf
      Return strBack
    Catch ex As Exception
      HandleErr("modOview/BaseCountDataHTML error: ", ex)
      ' On error this returns "0" and not an HTML row.
      Return "0"
    End Try
  End Function

  ''' <summary>
  ''' Returns one code per constituent of the nearest IP around eTree intEtreeId. The constituent
  ''' containing that eTree is in capitals, and a run of equal codes is written once.
  ''' </summary>
  Public Function GetLocInIP(intEtreeId As Integer, strLocType As String) As String
    'Purpose:   Retrieve the type of location in the IP
    'Input:     [intEtreeId] = Id of the eTree in the forest
    '           [strLocType] = what type of return is needed
    'Output:    A string with one code per constituent of the IP
    '           Take the following options:
    '           "detailed"  - codes from AnyConstType()
    '           "selected"  - codes from SelConstType()
    '           "finverb"   - codes from VrbConstType()
    '           otherwise   - "?"
    '           The constituent containing [intEtreeId] is given in capitals
    'History:   26/nov/2008
    '           25/mar/2009 - extended with "detailed" specification
    '           22/sep/2009 - restructured.  Now contains 3 methods
    Dim etrThis As XmlNode, etrIP As XmlNode, strReply As String = ""
    Dim bFound As Boolean, bIsMe As Boolean
    Dim strType As String
    Try
      If intEtreeId < 0 Then Return ""                      'Validate
      ' Looks in ndxCurrentForest only, so the id must belong to the current forest.
      etrThis = ndxCurrentForest.SelectSingleNode(".//eTree[@Id=" & intEtreeId & "]")  'Find the eTree that corresponds to [intEtreeId]
      If etrThis Is Nothing Then Return ""

      '-- OK start at [intEtreeId], go up until you encounter an IP
      etrIP = etrThis : bFound = False
      ' Starts at the eTree itself, so an IP eTree is its own clause.
      Do Until etrIP Is Nothing
        If etrIP.Name = "eTree" AndAlso etrIP.Attributes("Label").Value Like "IP*" Then
          bFound = True : Exit Do
        End If
        etrIP = etrIP.ParentNode
      Loop
      If Not bFound Then Return ""
      ' Only the direct children of the IP are classified. Deeper nodes only decide which child is
      ' marked as the one containing the eTree.
      etrIP = etrIP.FirstChild

      '-- OK, now we are in an IP.  Treat every sub-item here.
      Do Until etrIP Is Nothing
        If etrIP.Name = "eTree" Then
          bIsMe = (etrIP.SelectSingleNode("./descendant-or-self::eTree[@Id=" & intEtreeId & "]") IsNot Nothing)
          Select Case strLocType
            Case "detailed"
              strType = AnyConstType(etrIP, bIsMe)  'Get the constituent type
              ' Equal neighbouring codes collapse: s, v, v, o give "svo". An empty code adds
              ' nothing.
              If Right(strReply, 1) <> strType Then strReply = strReply & strType
            Case "selected"
              strType = SelConstType(etrIP, bIsMe)  'Get the constituent type
              If Right(strReply, 1) <> strType Then strReply = strReply & strType
            Case "finverb"
              strType = VrbConstType(etrIP, bIsMe)  'Get the constituent type
              If Right(strReply, 1) <> strType Then
                ' For finverb, an "x" is kept only as the very first code, so later x constituents
                ' leave no trace and the verb position stays readable.
                If strType = "x" Then
                  If strReply = "" Then strReply = "x"
                Else
                  strReply = strReply & strType
                End If
              End If
            Case Else
              strType = "?"
              If Right(strReply, 1) <> strType Then strReply = strReply & strType
          End Select
        End If
        etrIP = etrIP.NextSibling
      Loop
      Return strReply
    Catch ex As Exception
      HandleErr("modOview/GetLocInIP error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Maps one eTree to a one-letter constituent code, in capitals when bIsMe is True. Starred and
  ''' skipped categories give "".
  ''' </summary>
  Public Function AnyConstType(ByRef ndxThis As XmlNode, bIsMe As Boolean) As String
    'Purpose:   Given [ndxThis], find the kind of sentence constituent that it presents
    'Called by: GetLocInIP()
    'Input:     [ndxThis] 
    'Output:    strResult = short-hand notation for the kind of constituent
    '           Take the following options:
    '           NP = n, then NP-SBJ = s, NP-OB = o, NP-TMP = t, NP-LFD = l
    '           IP = i
    '           PP = p
    '           CP = c
    '           MD, VB, AX, BE = v
    '           AD* = a
    '           CONJ, comma, period = x
    '           CODE, FW, punctuation = skip
    'History:   26/nov/2008
    '           25/mar/2008
    '           15/jul/2009 changed in view of MOOD label information.
    Dim strLbl As String, intI As Integer, strType As String
    Try
      If ndxThis Is Nothing Then Return ""
      strLbl = ndxThis.Attributes("Label").Value

      If IsStarred(ndxThis) Then Return "" 'skip starred things in the first round
      ' The category is the label up to the first "-", else up to "+", else up to "^". For
      ' example, "NP-SBJ-1" gives "NP", and "NEG+VBD" gives "NEG", which falls through to "?".
      intI = InStr(strLbl, "-")
      If intI = 0 Then intI = InStr(strLbl, "+")  'NEG + finite verb
      If intI = 0 Then intI = InStr(strLbl, "^")  'RelPron label NP | 1 
      If intI = 0 Then
        strType = strLbl
      Else
        strType = Left(strLbl, intI - 1)
      End If


      If DoLike(strType, "CODE|FW|.|,|CONJ*") Then Return ""
      Select Case strType
        Case "NP"
          If DoLike(strLbl, "NP*SBJ*|NP-NOM*") Then
            strType = "s"
          ElseIf DoLike(strLbl, "NP-OB*|NP-ACC*|NP-DAT*") Then
            strType = "o"
          ElseIf DoLike(strLbl, "NP*TMP*") Then
            strType = "t"
          ElseIf DoLike(strLbl, "NP*LFD*") Then
            strType = "l"
          Else
            strType = "n"
          End If
        Case "CP" : strType = "c"
        Case "IP" : strType = "i"
        Case "PP" : strType = "p"
        Case Else
          ' Verbs and adverbs are recognized by their first two letters, so labels such as "MD" or
          ' "ADVP" need no separator.
          Select Case Left(strLbl, 2)
            Case "MD", "VB", "AX", "BE"
              strType = "v"
            Case "AD"
              strType = "a" 'adverb
            Case Else
              If DoLike(strLbl, "CONJ*|,|.") Then
                strType = "x"
              Else
                strType = "?"
              End If
          End Select
      End Select
      If bIsMe Then
        Return UCase(strType)
      Else
        Return strType
      End If
    Catch ex As Exception
      HandleErr("modOview/AnyConstType error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Classifies a constituent by the module's label lists. The tests run in order, so the first
  ''' matching list decides.
  ''' </summary>
  Public Function SelConstType(ByRef ndxThis As XmlNode, bIsMe As Boolean) As String
    'Purpose:   Given [ndxThis], find the kind of sentence constituent that it presents
    'Called by: GetLocInIP()
    'Input:     [ndxThis] 
    'Output:    strResult = short-hand notation for the kind of constituent
    '           Take the following options:
    '             finite verb                                               = "f"
    '             any other verb                                            = "v"
    '             CP, CP-*                                                  = "c"
    '             LFD (only if bIsMe)                                       = "l"
    '             subject                                                   = "s"
    '             object                                                    = "o"
    '             PP* (only if bIsMe)                                       = "p"
    '             CODE, comma, Conjunction, Punctuation, period, slash       = skip ""
    '           else return "x": it is otherwise (e.g., other arguments, IP adjunct...)
    '           If bIsMe, then the code is returned in capitals
    'History:   26/nov/2008
    '           25/mar/2008
    '           9/jun/2009 Replace the four-or-more letter codes for single letter codes
    Dim strLbl As String, strType As String
    Try
      If ndxThis Is Nothing Then Return ""      'Validate
      If IsStarred(ndxThis) Then Return ""        'skip starred things
      strLbl = ndxThis.Attributes("Label").Value  'Get the type of label

      ' Finite verbs are tested before the general verb list, which also matches them.
      If DoLike(strLbl, strConstFiniteverb) Then
        strType = "f"
      ElseIf DoLike(strLbl, strConstAnyverb) Then
        strType = "v"
      ElseIf DoLike(strLbl, strConstAnyCP) Then
        strType = "c"
      ElseIf bIsMe AndAlso DoLike(strLbl, strConstLfd) Then
        strType = "l"
      ElseIf DoLike(strLbl, strConstSubject) AndAlso Not DoLike(strLbl, strConstNonArg) Then
        strType = "s"
      ElseIf DoLike(strLbl, strConstObject) AndAlso Not DoLike(strLbl, strConstNonArg) Then
        strType = "o"
      ElseIf bIsMe AndAlso strLbl Like "PP*" Then
        strType = "p"
      ElseIf DoLike(strLbl, strConstIgnoreWithConj) Then
        strType = ""
      Else
        strType = "x"
      End If

      If bIsMe Then
        Return UCase(strType)
      Else
        Return strType
      End If
    Catch ex As Exception
      HandleErr("modOview/SelConstType error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Keeps only finite verbs ("f") and the marked constituent. Everything else is "x". The finite
  ''' verb code stays lowercase even when bIsMe is True.
  ''' </summary>
  Public Function VrbConstType(ByRef ndxThis As XmlNode, bIsMe As Boolean) As String
    'Purpose:   Given [ndxThis], find the kind of sentence constituent that it presents
    'Called by: GetLocInIP()
    'Input:     [ndxThis] 
    'Output:    strResult = short-hand notation for the kind of constituent
    '           Take the following options:
    '             finite verb                                               = "f"
    '             CODE, comma, Conjunction, Punctuation, period, slash       = skip ""
    '           If bIsMe Then
    '             LFD                                                       = "L"
    '             subject                                                   = "S"
    '             object                                                    = "O"
    '             PP*                                                       = "P"
    '             otherwise                                                 = "X"
    '           else "x"
    'History:   26/nov/2008
    '           25/mar/2008
    '           9/jun/2009 Replace the four-or-more letter codes for single letter codes
    Dim strLbl As String, strType As String
    Try
      If ndxThis Is Nothing Then Return ""      'Validate
      If IsStarred(ndxThis) Then Return ""  'skip starred things
      strLbl = ndxThis.Attributes("Label").Value

      If DoLike(strLbl, strConstFiniteverb) Then
        strType = "f"
      ElseIf DoLike(strLbl, strConstIgnoreWithConj) Then
        strType = ""
      ElseIf bIsMe Then
        If DoLike(strLbl, strConstLfd) Then
          strType = "L"
        ElseIf DoLike(strLbl, strConstSubject) AndAlso Not DoLike(strLbl, strConstNonArg) Then
          strType = "S"
        ElseIf DoLike(strLbl, strConstObject) AndAlso Not DoLike(strLbl, strConstNonArg) Then
          strType = "O"
        ElseIf strLbl Like "PP*" Then
          strType = "P"
        Else
          strType = "X"
        End If
      Else
        strType = "x"
      End If

      Return strType
    Catch ex As Exception
      HandleErr("modOview/VrbConstType error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Finds the first direct eTree child whose Label matches strFilter. On False, ndxChild is left
  ''' unchanged.
  ''' </summary>
  Public Function SomeChild(ByRef ndxThis As XmlNode, strFilter As String, ByRef ndxChild As XmlNode) As Boolean
    'Purpose:   Check whether [ndxThis] has a direct child of label [strFilter]
    Dim ndxOne As XmlNode

    Try
      If ndxThis Is Nothing Then Return False
      If ndxThis.Name <> "eTree" Then Return False
      ndxOne = ndxThis.FirstChild
      Do Until ndxOne Is Nothing
        If ndxOne.Name = "eTree" Then
          If DoLike(ndxOne.Attributes("Label").Value, strFilter) Then
            ndxChild = ndxOne
            Return True
          End If
        End If
        ndxOne = ndxOne.NextSibling
      Loop
      Return False
    Catch ex As Exception
      HandleErr("modOview/SomeChild error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns the trimmed value of feature strName inside the fs element of type strType, or "" when
  ''' either is absent.
  ''' </summary>
  Public Function GetFeature(ByRef ndxSrc As XmlNode, strType As String, strName As String) As String
    'Purpose    : Get the feature from the source, if type and name are given
    Dim ndxFs As XmlNode

    Try
      '-- Validate
      If ndxSrc Is Nothing Then Return ""

      '-- Get from <fs type="strType"><f name="strName" value="return"/>
      ndxFs = ndxSrc.SelectSingleNode("./fs[@type='" & strType & "']")
      If ndxFs IsNot Nothing Then
        ndxFs = ndxFs.SelectSingleNode("./f[@name='" & strName & "']")
        If ndxFs IsNot Nothing Then
          Return Trim(ndxFs.Attributes("value").Value)
        End If
      End If
      Return ""
    Catch ex As Exception
      HandleErr("modOview/GetFeature error: ", ex)
      Return ""
    End Try
  End Function

  Public Function LeafText(ByRef ndxThis As XmlNode) As String
    'Purpose:   Only return the first word of [ndxThis]
    Dim ndxOne As XmlNode
    Try
      If ndxThis Is Nothing Then Return ""
      ' Takes only the first eLeaf that is a direct child, not one deeper in the tree.
      ndxOne = ndxThis.SelectSingleNode("./child::eLeaf[1]")
      If ndxOne Is Nothing Then
        Return ""
      Else
        Return ndxOne.Attributes("Text").Value
      End If
    Catch ex As Exception
      HandleErr("modOview/LeafText error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns the words under ndStart. strType, when given, passes the text through RuConv.
  ''' </summary>
  Public Function GetNodeText(ByRef ndStart As XmlNode, Optional strType As String = "") As String
    ' Purpose  : Text of the node
    Dim strBack As String = ""    'text
    Try
      If ndStart Is Nothing Then Return ""
      With ndStart
        Select Case .Name
          Case "Document"
            strBack &= OneNodeText(.FirstChild)
          Case "forest"  'Loop over all IP's
            Dim ndxThis As XmlNode = .FirstChild
            While ndxThis IsNot Nothing
              ' Each child of a forest is followed by a space, so the result ends with one.
              strBack &= OneNodeText(ndxThis) & " "
              ndxThis = ndxThis.NextSibling
            End While
          Case "eTree"
            strBack &= OneNodeText(ndStart)
          Case "eLeaf"
            With .Attributes
              ' Only Vern and Punct leaves give text. Other leaf types give "".
              Select Case .Item("Type").Value
                Case "Vern" : strBack &= .Item("Text").Value
                Case "Punct" : strBack &= .Item("Text").Value
              End Select
            End With
          Case Else : strBack &= .InnerText
        End Select
      End With
      If strType <> "" Then
        Return RuConv(strBack, strType)
      Else
        Return strBack
      End If
    Catch ex As Exception
      HandleErr("modOview/GetNodeText error: ", ex)
      Return ""
    End Try
  End Function

  Private Function OneNodeText(ByRef ndxThis As XmlNode) As String
    ' Purpose  : Collect the text of all words in the clause
    ' Called by: Method GetNodeText()
    ' Calls    : method OnePhrase() for the whole clause
    Try
      If ndxThis Is Nothing Then Return ""
      If ndxThis.Name <> "eTree" Then Return ""
      Return OnePhrase(ndxThis.SelectNodes(".//eLeaf"))
    Catch ex As Exception
      HandleErr("modOview/OneNodeText error: ", ex)
      Return ""
    End Try
  End Function

  Public Function GetPhraseText(ByRef ndStart As XmlNode) As String
    'Purpose:   Same as getnodetext but renders more information
    'Called by: modXQuery.ReadOneTree()
    'Calls    : OnePhraseText(), OnePhrase()
    'Output   : Returns the text as one string
    'History  : 06/sep/2010
    Dim strBack As String = ""    'text

    Try
      If ndStart Is Nothing Then Return ""
      With ndStart
        Select Case .Name
          Case "Document"
            strBack &= OnePhraseText(.FirstChild)
          Case "forest"  'Loop over all IP's
            Dim ndxThis As XmlNode = .FirstChild
            While ndxThis IsNot Nothing
              strBack &= OnePhraseText(ndxThis) & " "
              ndxThis = ndxThis.NextSibling
            End While
          Case "eTree"
            strBack &= OnePhraseText(ndStart)
        End Select
      End With

      'Return
      Return Trim(strBack)
    Catch ex As Exception
      HandleErr("modOview/GetPhraseText error: ", ex)
      Return ""
    End Try
  End Function

  Private Function OnePhraseText(ByRef ndxThis As XmlNode) As String
    ' Purpose  : Label and text of all words in the clause
    ' Called by: Method  : GetPhraseText()
    ' Calls    : Method  : OnePhrase() for the whole clause
    Try
      If ndxThis Is Nothing Then Return ""
      If ndxThis.Name <> "eTree" Then Return ""
      ' Yields "(Label words)" for one eTree, with the words from all its descendant leaves.
      OnePhraseText = "(" & ndxThis.Attributes("Label").Value _
        & " " & OnePhrase(ndxThis.SelectNodes(".//eLeaf")) & ")"
    Catch ex As Exception
      HandleErr("modOview/OnePhraseText error: ", ex)
      Return ""
    End Try
  End Function


  ''' <summary>
  ''' Puts each non-CODE child constituent between brackets. Constituents without words are left
  ''' out.
  ''' </summary>
  Public Function OneClause(ByRef ndStart As XmlNode) As String
    ' Purpose  : Get the constituents of one clause, each between []
    ' Calls    : Method OnePhrase()
    Dim strOut As String = ""
    Dim strTree As String = ""

    Try
      If ndStart Is Nothing Then Return ""
      With ndStart
        For Each ndx As XmlNode In .ChildNodes
          ' Get tokens of every constituent and put [] around them
          If ndx.Name = "eTree" Then
            If ndx.Attributes("Label").Value <> "CODE" Then
              strTree = OnePhrase(ndx.SelectNodes(".//eLeaf"))
              If strTree <> "" Then
                If strOut <> "" Then strOut &= " "
                strOut &= "[" & strTree & "]"
              End If
            End If
          End If
        Next
        Return strOut
      End With
    Catch ex As Exception
      HandleErr("modOview/OneClause error: ", ex)
      Return ""
    End Try
  End Function

  Private Function SmallLabel(ByRef ndThis As XmlNode) As String
    'Purpose:   Give [ndThis] a small label
    'Called by: OnePsd()
    'Input:     eTree node [ndThis]
    'Output:    Label in small brown letters
    Dim strLbl As String = ""

    Try
      If ndThis Is Nothing Then Return ""
      ' An eTree without a Label still gets a visible label, "None".
      If ndThis.Attributes("Label") Is Nothing Then Return "<font color=#800000 size=1>None</font>"
      strLbl = ndThis.Attributes("Label").Value
      strLbl = "<font color=#800000 size=1>" & strLbl & "</font>"
      SmallLabel = strLbl
    Catch ex As Exception
      HandleErr("modOview/SmallLabel error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Renders a clause as bracketed HTML. Type 2 shows the clause and its direct constituents with
  ''' their words; type 3 shows the whole Negra graph.
  ''' </summary>
  Public Function OnePsd(ByRef ndStart As XmlNode) As String
    ' Purpose  : Serve the psd of [ndStart]
    ' Input    : [ndStart] = XmlNode
    ' Output   : Returns a string with the output
    'History:   11/dec/2008
    '           18/jan/2010
    Dim strReply As String = ""
    Dim ndxThis As XmlNode
    Dim ndxlList As XmlNodeList
    Dim i As Integer
    Dim bAllowMood As Boolean = False

    Try
      If ndStart Is Nothing Then Return ""
      Select Case intProjType
        Case ProjType.psdx
          ndxThis = ndStart
          If ndxThis.Name = "forest" Then
            ' A forest renders every top-level child. Any other node renders only itself.
            ndxlList = ndxThis.ChildNodes
          Else
            ndxlList = ndxThis.SelectNodes(".")
          End If
          For i = 0 To ndxlList.Count - 1
            ndxThis = ndxlList.Item(i)
            If ndxThis.Name = "eTree" Then
              If ndxThis.Attributes("Label").Value <> "CODE" Then
                strReply &= "[" & SmallLabel(ndxThis) & " "

                ' Only one level below the clause gets its own label. Deeper structure is shown as
                ' plain text of the constituent.
                ndxThis = ndxThis.FirstChild
                Do Until ndxThis Is Nothing
                  If ndxThis.Name = "eTree" Then
                    If ndxThis.Attributes("Label").Value <> "CODE" Then
                      If strReply <> "" Then strReply &= " "
                      strReply &= "[" & SmallLabel(ndxThis) _
                          & " " & VernToEnglish(StringToHtml(OnePhrase(ndxThis.SelectNodes(".//eLeaf")))) & "]"
                    End If
                  ElseIf ndxThis.Name = "eLeaf" Then
                    strReply &= " " & VernToEnglish(StringToHtml(OnePhrase(ndxThis.SelectNodes("."))))
                  End If
                  ndxThis = ndxThis.NextSibling
                Loop

                strReply &= "]" & vbCrLf
                ' Clauses of a forest are separated by a space, and a single clause ends with a
                ' line break.
                If ndStart.Name = "forest" Then strReply &= " " Else strReply &= "<br>" & vbCrLf
              End If
            End If
          Next
        Case ProjType.negra
          'hint: ./negra/dataTypes.zip contains the doc. about the structure
          ndxlList = ndStart.SelectNodes("./ancestor::graph/descendant::nt")
          ' A graph without nt nodes is shown from its last terminal.
          If ndxlList.Count = 0 Then
            'only terminals
            ndxlList = ndStart.SelectNodes("./ancestor::graph//descendant::t")
          End If
          intNegrLev = 0
          ' Rendering starts at the last nt of the graph, which is treated as the root. The clause
          ' id marks the part to highlight.
          If Not OneNegraPsd(ndxlList.Item(ndxlList.Count - 1), _
                             ndStart.Attributes("id").Value, _
                             strReply, bAllowMood) Then
            frmMain.LogOutput("modOview/OnePsd error: probleme making sense of Negra clause " & ndStart.Attributes("id").Value, False)
            Return ""
          End If
        Case Else
          frmMain.LogOutput("modOview/OnePsd error: not implemented for project type " & strProjType, False)
          Return ""
      End Select

      '-- Return the string
      Return strReply
    Catch ex As Exception
      HandleErr("modOview/OneClause error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns the number after the last "." of the id attribute of a t or nt node. For example,
  ''' "s12.503" gives 503. Returns -1 for other nodes or a non-numeric tail.
  ''' </summary>
  Private Function GetNegraId(ndxThis As XmlNode) As Integer
    'Purpose   : Get id (Integer) at the end of Id-attribute in an XmlNode
    'Input     : ndxThis: XmlNode (can be both 'nt' or 't')
    'Output    : id or -1 for failure
    'History   : 19/jan/2010
    '           18/may/2010
    Dim strId As String, intId As Integer
    Try
      If Not DoLike(ndxThis.Name, "t|nt") Then Return -1
      strId = ndxThis.Attributes("id").Value
      intId = InStrRev(strId, ".")
      If intId = 0 Then Return -1
      strId = Mid(strId, intId + 1)
      If Not IsNumeric(strId) Then Return -1
      Return strId
    Catch ex As Exception
      HandleErr("modCGN/GetNegraId error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' For example, "3.14.7" gives 7. Returns False without a period or with a non-numeric tail.
  ''' </summary>
  Public Function DoOneRef(strRef As String, ByRef intRef As Integer) As Boolean
    'Purpose    : Isolate intRef from "na.jn.sn.idnr" (the number after the last period)
    'History    : 4/oct/2004
    '             31/oct/2004
    '             10/apr/2005
    '             18/may/2010
    Dim intBack As Integer, strForw As String
    Try
      intBack = InStrRev(strRef, ".")
      If intBack = 0 Then Return False
      strForw = Mid(strRef, intBack + 1)
      If Not IsNumeric(strForw) Then Return False
      intRef = CInt(strForw)
      Return True
    Catch ex As Exception
      HandleErr("modCGN/GetIdRef error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' A count of 0 or less gives "".
  ''' </summary>
  Private Function StrRep(intCount As Integer, strIn As String) As String
    Dim i As Integer, str As String = ""
    Try
      If strIn = "" Then Return ""
      For i = 1 To intCount : str &= strIn : Next i
      Return str
    Catch ex As Exception
      HandleErr("modOview/StrRep error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Appends the Negra subtree of ndxThis to strBack as nested brackets. Words from the node with
  ''' id strSelId up to its end are shown in bold.
  ''' </summary>
  Private Function OneNegraPsd(ByRef ndxThis As XmlNode, strSelId As String, ByRef strBack As String, bSelId As Boolean) As Boolean
    ' Purpose  : Make a psd clause out of a Negra psd
    ' Input    : [ndxThis] = XmlNode
    ' Output   : [strBack] = string with the output
    'History   : 12/dec/2008
    '            8-feb-2010 - indexing across sentence margins
    '            28-mar-2010 - bSelId
    '          : 18/may/2010
    Dim strNext As String, intIQ As Integer, intId As Integer
    Dim ndxJunc As XmlNode, ndxSon As XmlNode
    Try
      If ndxThis Is Nothing Then Return False
      With ndxThis
        Select Case .Name

          '-- XmlNode 'NT'
          Case "nt"
            strBack &= "[<font color=#800000 size=1>" & .Attributes("cat").Value & " </font>"
            ' bSelId is passed by value, so highlighting switched on in a recursive call does not
            ' carry back to the caller.
            If .Attributes("id").Value = strSelId Then bSelId = True

            intNegrLev += 1
            'Loop over the daughter nodes and get the node they refer to
            ndxSon = .FirstChild
            Do Until ndxSon Is Nothing

              If ndxSon.Name = "edge" Then
                strNext = ndxSon.Attributes("idref").Value
                intIQ = InStrRev(strNext, ".")
                If intIQ = 0 Then Return False
                intId = Mid(strNext, intIQ + 1)

                'Get the next element with id=strNext
                ndxJunc = NegraNode(strNext)
                ' Edges whose idref ends in a number below 500 are rendered as terminal words. All
                ' others are followed as nt nodes.
                If intId < 500 Then
                  'TERMINAL NODE
                  strBack &= "[<font color='green' size=1>" & ndxSon.Attributes("label").Value & " </font>"
                  If ndxJunc.Attributes("id").Value = strSelId Then bSelId = True
                  If bSelId Then
                    strBack &= "<font color='darkblue'><b>" & ndxJunc.Attributes("word").Value & " </b></font>"
                  Else
                    strBack &= ndxJunc.Attributes("word").Value & " "
                  End If
                  ' Highlighting stops after the selected terminal, so only that word is bold.
                  If ndxJunc.Attributes("id").Value = strSelId Then bSelId = False
                  strBack &= "]"
                Else
                  'NT NODE: continue with a new NT node
                  strBack &= "<br>" & StrRep(intNegrLev, "&nbsp;") & "[<font color=#800000 size=1>" & ndxSon.Attributes("label").Value & " </font>"
                  ' The child nt is looked up anywhere in the same graph, so it need not follow
                  ' its parent in the document.
                  ndxJunc = ndxThis.SelectSingleNode(".//ancestor::graph/descendant::nt[@id='" & strNext & "']")
                  If Not OneNegraPsd(ndxJunc, strSelId, strBack, bSelId) Then Return False
                  strBack &= "]"
                End If
              End If
              ndxSon = ndxSon.NextSibling
            Loop
            strBack &= "]"
            If .Attributes("id").Value = strSelId Then bSelId = False
            ' Restores the depth so siblings are indented at the same level.
            intNegrLev -= 1

            'XmlNode 'T'
          Case "t"
            ' A terminal prints itself and all its following siblings.
            ndxJunc = ndxThis
            While ndxJunc IsNot Nothing
              If ndxJunc.Attributes("id").Value = strSelId Then bSelId = True
              If bSelId Then
                strBack &= "<font color='darkblue'><b>" & ndxJunc.Attributes("word").Value & " </b></font>"
              Else
                strBack &= ndxJunc.Attributes("word").Value & " "
              End If
              If ndxJunc.Attributes("id").Value = strSelId Then bSelId = False
              ndxJunc = ndxJunc.NextSibling
            End While

          Case Else
            Return False
        End Select
        Return True
      End With
    Catch ex As Exception
      HandleErr("modOview/OneNegraPsd error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Joins the words of the leaves. Vern words are separated by spaces and Punct is attached
  ''' directly: "he", "came", "." give "he came.".
  ''' </summary>
  Public Function OnePhrase(ByRef lstThis As XmlNodeList) As String
    ' Purpose  : Output all the words in the list of leaves, skipping those under CODE
    ' Called by: Method(s) OneClause, ...
    Dim strText As String = ""
    Dim ndxThis As XmlNode, i As Integer

    Try
      For i = 0 To lstThis.Count - 1
        ndxThis = lstThis.Item(i)
        ' Leaves anywhere below a CODE eTree are left out.
        If ndxThis.SelectSingleNode("./ancestor::eTree[@Label='CODE']") Is Nothing Then
          With ndxThis
            Select Case .Attributes("Type").Value
              Case "Vern"
                If strText <> "" Then strText &= " "
                strText &= .Attributes("Text").Value
              Case "Punct"
                strText &= .Attributes("Text").Value
            End Select
          End With
        End If
      Next i
      Return strText
    Catch ex As Exception
      HandleErr("modOview/OnePhrase error: ", ex)
      Return ""
    End Try
  End Function

  Private Function GetLocId(strIn As String) As String
    Dim intI As Integer
    ' Returns the text after the first comma, or "(no ID)" when there is none.
    intI = InStr(strIn, ",")
    If intI > 0 Then Return Mid(strIn, InStr(strIn, ",") + 1) Else Return "(no ID)"
  End Function

  ''' <summary>
  ''' &amp; must be escaped first, or the entities produced by the later replacements would be
  ''' escaped again. Spaces become &amp;nbsp;, so the result does not wrap.
  ''' </summary>
  Public Function StringToHtml(strIn As String) As String
    ' Purpose  : Escape some things so they come out right
    strIn = strIn.Replace("&", "&amp;")
    strIn = strIn.Replace("<", "&lt;")
    strIn = strIn.Replace(">", "&gt;")
    strIn = strIn.Replace(" ", "&nbsp;")
    strIn = strIn.Replace(vbTab, "&nbsp;")
    strIn = strIn.Replace(vbCrLf, "<br>")
    Return strIn
  End Function

  Private Sub DoContext(bXmlData As Boolean)
    'Purpose:   Find the preceding context for every result
    'Called by: TrafoOneQc()
    'Input:     [tdlResult] = Results
    '           [intPrecNum] = # PREC lines to include
    '           [intFollNum] = # FOLL lines to include
    '           [bXmlData] = is it XML data or not
    'History:   17/nov/2008
    '           01/dec/2008
    '           19/may/2009
    Dim strLeft As String, strSearch As String
    Dim arResult() As DataRow, intI As Integer, intProc As Integer
    Try
      '-- Sort tdlResult: the [key]s have been defined in the dataset design!
      arResult = tdlResult.Tables("Result").Select("", "File ASC, forestId ASC")

      '-- Go through all the results
      For intI = 0 To UBound(arResult)
        ' Results are processed sorted by file and forestId, and the progress reaches 100 at the
        ' last one.
        intProc = ((intI + 1) * 100) \ arResult.Length
        Status("Extracting context " & intProc & "%", intProc)

        With arResult(intI)
          strLeft = .Item("File")
          strSearch = .Item("Search")
          .Item("Prec") = GetPrecText(strLeft, strSearch, intPrecNum, intFollNum, bXmlData)

        End With
        If bInterrupt Then Status("Stopping...", -1) : Exit Sub
      Next intI
      Status("", -1)

    Catch ex As Exception
      HandleErr("modOview/DoContext error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Only for non-XML data. Reads each period file's psd text once and stores the surrounding
  ''' context in every result with the same id.
  ''' </summary>
  Private Sub DoContextAlt(bXmlData As Boolean)
    'Purpose:   Alternate way to do this, reading one psd file at a time and supplying the preceding context
    'Called by: DoResults()
    'Input:     [tdlResult] = Results
    'Called:    When XML data is NOT there!
    'History:   24/jan/2009
    Dim arPeriod() As DataRow, intP As Integer, intPerId As Integer, strP As String
    Dim arRslt() As DataRow, arPerFile() As DataRow, strF As String, strInFile As String
    Dim strSearch As String, strContext As String, intI As Integer
    Dim arLine() As String, arId() As String, arContext() As String
    Dim intJ As Integer, intL As Integer, intProc As Integer
    Try
      '-- shortcircuit
      If bXmlData Then Return

      '-- Find the periods in ORDER of period Start-Until
      arPeriod = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
      For intP = 0 To arPeriod.Length - 1
        intPerId = arPeriod(intP).Item("PeriodId")
        strP = arPeriod(intP).Item("Name").ToString
        frmMain.LogOutput("Period: " & arPeriod(intP).Item("Name").ToString, False)

        '-- Loop over all Periodfiles for period <strP>
        arPerFile = tdlResult.Tables("PeriodFile").Select("PeriodId=" & intPerId, "Name ASC")
        For intI = 0 To arPerFile.Length - 1
          strF = arPerFile(intI).Item("Name")
          ' The psd file is expected directly in strInputDir, named after the period file with
          ' extension .psd.
          strInFile = strInputDir & "\" & strF & ".psd"

          '-- Setup for reading in a particular file
          ReDim arLine(0), arId(0), arContext(0)

          '-- Read the psd file into lines and ids
          If Not ReadPsd(strInFile, arLine, arId, arContext) Then
            frmMain.LogOutput("Could not read file: " & strInFile, False)
            Continue For
          End If

          '-- For each line, put the context in the results with the same id
          For intJ = 0 To UBound(arLine)
            intProc = ((intJ + 1) * 100) \ arLine.Length
            Status("Context period " & intP + 1 & "/" & arPeriod.Length & " [" & strF & "]", intProc)

            strSearch = arId(intJ)
            ' "[" starts a character class in a DataTable LIKE filter, so it is wrapped as "[[]"
            ' to match literally.
            strSearch = strSearch.Replace("[", "[[]")

            '-- look up this [strSearch] in the appropriate period with appropriate period file.
            If strSearch <> "" Then
              ' The File column must hold the same full path as strInFile for results to be
              ' matched.
              arRslt = tdlResult.Tables("Result").Select("File LIKE '" & strInFile.Replace("'", "''") & "' AND Search LIKE '" & strSearch & "'")
              If arRslt.Length > 0 Then

                '-- Found a result to put the preceding context to
                strContext = PsdContext(arLine, intJ, intPrecNum, intFollNum)

                For intL = 0 To arRslt.Length - 1
                  arRslt(intL).Item("Prec") = strContext
                Next
              End If
            End If
          Next intJ
        Next intI
      Next intP
      Status("", -1)
    Catch ex As Exception
      HandleErr("modOview/DoContextAlt error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Returns the clause at intI with up to intPrec preceding and intFoll following clauses. The
  ''' clause itself is set in bold.
  ''' </summary>
  Public Function PsdContext(ByRef arLine() As String, intI As Integer, intPrec As Integer, intFoll As Integer) As String
    'Purpose:   Retrieve min 0 and max [intPrec] lines before the indexed string
    'Input:     [arLine]: full text
    '           [intI]:   indexed string
    '           [intPrec] the maximum number of lines preceding and
    '                     [intFoll] following
    'Called by: DoContextAlt
    Dim strLine As String, intJ As Integer, strF As String, strHTML As String
    Dim intCutOne As Integer, intCutTwo As Integer, v As String
    Try
      If intI < 0 OrElse intI > UBound(arLine) Then Return ""
      strLine = arLine(intI)
      v = GetDelim(strLine, New String() {vbCrLf, vbCr, vbLf})

      '-- get preceding context
      intJ = 1 : While intJ <= intPrec AndAlso intJ > 0 AndAlso intI - intJ >= 0
        ' Stops at index 0, the first element of arLine.
        strLine = arLine(intI - intJ) & v & strLine
        intJ += 1
      End While
      '-- bold the search string
      strHTML = PsdToSimple(strLine)
      ' The span from the last "[" to the last "]" of the simplified text is placed on a new line
      ' in bold.
      intCutOne = InStrRev(strHTML, "[")
      intCutTwo = InStrRev(strHTML, "]")
      If intCutOne > 0 AndAlso intCutTwo > 0 AndAlso intCutTwo > intCutOne Then
        strLine = Left(strHTML, intCutOne - 1) & _
                  vbCrLf & _
                  "<br><b>" & Mid(strHTML, intCutOne, intCutTwo - intCutOne + 1) & "</b>" & _
                  Mid(strHTML, intCutTwo + 1)
      End If

      '-- Also get following context
      intJ = 1 : strF = ""
      ' Following clauses stop at the end of arLine, so fewer than intFoll may be added.
      While intJ <= intFoll AndAlso intI + intJ <= UBound(arLine)
        strF &= arLine(intI + intJ) & v
        intJ += 1
      End While
      If intFoll > 0 Then strLine &= PsdToSimple(strF)

      '-- the context
      Return strLine
    Catch ex As Exception
      HandleErr("modOview/PsdContext error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns the id between the last comma before the closing ")" and that ")", for example "(ID
  ''' abc,12.3)" gives "12.3". Returns "" if any part is missing.
  ''' </summary>
  Private Function GetPsdLineId(ByRef strIn As String) As String
    'Purpose :  Get id in of a sentence
    'Input   : One line of a psd-file
    'Output  : Return id or "" for failure
    'History : 08/nov/2008
    '          24/jan/2009
    Dim intI As Integer, intJ As Integer

    Try
      If strIn = "" Then Return ""
      intI = InStr(strIn, "(ID ")
      If intI > 0 Then
        intI = InStr(intI + 1, strIn, ")")
        If intI > 0 Then
          '-- get between "," and ")"
          intJ = InStrRev(strIn, ",", intI)
          If intJ > 0 Then Return Mid(strIn, intJ + 1, intI - intJ - 1)
        End If
      End If
      Return ""
    Catch ex As Exception
      HandleErr("modOview/GetPsdLineId error: ", ex)
      Return ""
    End Try
  End Function

  Private Function PsdToArray(strFile As String, ByRef arLine() As String) As Boolean
    ' Purpose    : Read psd file
    '            : Allow comments introduced "/* ... */"
    ' Input      : strfile: string, file name to read from
    ' Output     : arLine: string array of clauses
    'History    : 22/jul/2008
    '           : 08/nov/2008 ignore comments
    Dim strLine As String, intI As Integer, intJ As Integer
    Dim strCopy As String, strThis As String
    Dim t As StreamReader, strStart As String

    Try
      strCopy = "" : intJ = 0 : strStart = " " & vbTab

      '-- Start with the clean coded version
      If strFile = "" Then Return False
      If Not File.Exists(strFile) Then Return False
      ' The caller must pass an allocated array. It is reset here to one element.
      If arLine Is Nothing Then Return False
      ReDim arLine(0)
      t = New StreamReader(strFile)

      'Read the information per tree
      While Not t.EndOfStream

        '-- Read one line
        strLine = t.ReadLine()
        ' Empty lines are dropped and never join a clause.
        If strLine = "" Then Continue While 'gebeurt vaak
        strThis = strLine & vbCrLf

        If Left(strLine, 1) = "(" Then  '-- This is the start of a new clause
          intI = 1

          '-- Skip to after the "(IPn  ". Follow the string 'strStart'
          If strLine.Length = 1 Then
            'Find the first NON-EMPTY line
            Do
              ' A lone "(" on the last line has no line after it
              If t.EndOfStream Then Exit Do
              strLine = t.ReadLine()
              strThis &= strLine & vbCrLf
            Loop Until strLine <> ""
            intI = 1
          Else

            '-- "(IPn  " part
            If Len(strLine) > 1 AndAlso InStr(strStart, Mid(strLine, 2, 1)) > 0 Then
              ' "( (" and "(IP1 (" style openings are both accepted: after "(" any spaces, tabs
              ' and digits are skipped before the inner "(".
              intI = 2
            End If
            While IsNumeric(Mid(strLine, intI, 1))  'Find IP1 in "(IP1  "
              intI += 1
            End While
          End If
          While InStr(strStart, Mid(strLine, intI, 1)) > 0 AndAlso intI < strLine.Length
            intI += 1
            ' An opening that runs to the end of the line continues on the next line.
            If intI = strLine.Length Then
              'continue until it stops!
              strLine = t.ReadLine()
              strThis &= strLine & vbCrLf
              intI = 1
            End If
          End While

          '-- IP at intI must be followed by '"("'
          If Mid(strLine, intI, 1) = "(" Then
            ' The text gathered so far is stored only when a new clause starts, so the last clause
            ' is stored after the loop.
            If strCopy <> "" Then
              '-- add strCopy to the array
              ReDim Preserve arLine(intJ)
              arLine(intJ) = strCopy
              intJ += 1 : strCopy = "" 'increase the array length at intJ
            End If
          Else
            frmMain.LogOutput("Please report a problem in [PsdToArray]:" & vbCrLf & _
                 " File = " & Path.GetFileNameWithoutExtension(strFile) & vbCrLf & _
                 " Line = " & intJ & vbCrLf & _
                 " This = [" & strCopy & "]" & vbCrLf & _
                 " Line = [" & strLine & "]", False)
          End If

          '-- Find comments
        ElseIf InStr(strLine, "/*") > 0 Then
          Dim bX As Boolean = False  'Find the end of a comment
          Do
            If Not t.EndOfStream Then
              strLine = t.ReadLine()
              bX = (InStr(strLine, "*/") > 0)
            End If
          Loop Until bX OrElse t.EndOfStream
          ' The line that opened the comment is discarded too.
          strThis = ""
        ElseIf InStr(strLine, "/~*") > 0 Then
          Dim bX As Boolean = False  'Find the end of a comment
          Do
            If Not t.EndOfStream Then
              strLine = t.ReadLine()
              bX = (InStr(strLine, "*~/") > 0)
            End If
          Loop Until bX OrElse t.EndOfStream
          strThis = ""
        End If

        strCopy &= strThis
      End While

      '-- Close the file
      t.Close()

      '-- If still something left in there then ...
      If strCopy <> "" Then
        ReDim Preserve arLine(intJ)
        arLine(intJ) = strCopy
      End If

      Return True

    Catch ex As Exception
      HandleErr("modOview/PsdToArray error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Reads a psd file into clauses with one id per clause. arContext is sized to match and left
  ''' empty.
  ''' </summary>
  Public Function ReadPsd(strFile As String, ByRef arLine() As String, ByRef arId() As String, ByRef arContext() As String) As Boolean
    'Purpose:   Read a psd file into an array
    'Input:     [strFile] = name of file to read
    'Output:    [arLine()] = one clause per element
    '           [arID()] = id for each line
    '           [arContext()] = context for each line (empty)
    'History:   23/jan/2009
    '           11/nov/2009 changed to .. Instr(i + 1, b, ...)
    Dim i As Integer, j As Integer, jj As Integer, jjj As Integer, strLine As String
    Try
      If Not File.Exists(strFile) Then Return False

      '-- Load the PSD data
      If Not PsdToArray(strFile, arLine) Then
        Return False
      End If
      ReDim arId(UBound(arLine)), arContext(UBound(arLine))

      '-- Go through the Psd Data
      For i = 0 To UBound(arLine)

        strLine = arLine(i)
        arId(i) = ""
        arContext(i) = ""
        ' Uses the last "(ID " of the clause. The id runs from after the first comma, or else the
        ' first period, up to the next ")". For example, "(ID abc.12)" gives "12".
        jj = InStrRev(strLine, "(ID ")
        If jj > 0 Then
          j = InStr(jj + 1, strLine, ",")
          If j <= 0 Then j = InStr(jj + 1, strLine, ".") 'all occurences except the source file Id
          If j > 0 Then
            j += 1
            jjj = InStr(j, strLine, ")")  'all occurences read upto ")"
            If jjj > 0 Then
              arId(i) = Mid(strLine, j, jjj - j)
            End If
          End If
        End If

      Next i
      Return True
    Catch ex As Exception
      HandleErr("modOview/ReadPsd error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' An empty strMessage loads without asking. Any answer other than Yes cancels.
  ''' </summary>
  Public Function LoadResults(strMessage As String) As Boolean
    'Purpose:   Load the result dataset and tell the user that it was been done
    'Return:    Boolean if this was indeed done 
    'History:   2/may/2009
    Dim strFile As String = "", strDir As String = ""

    Try
      '-- Ask: do you want to open results?
      If strMessage <> "" AndAlso MsgBox(strMessage, MsgBoxStyle.YesNoCancel) <> _
              MsgBoxResult.Yes Then Return False

      '-- So you want results!
      strDir = strOutputDir
      If Not GetFileName(frmMain.OpenFileDialog1, strDir, strFile, "CorpusStudio results (*.xml)|*.xml") Then Return False

      '-- Import the dataset
      Status("Loading dataset...", -1)
      If Not ReadDataset(RESULT_XSD, strFile, tdlResult) Then
        MsgBox("Could not read file [" & strFile & "] into a results dataset")
        Return False
      End If
      ' Applied again after loading, so Select filters stay case-sensitive as in InitOview.
      tdlResult.CaseSensitive = True      '-- Make this a case-sensitive dataset
      strCurrentResFile = strFile

      '-- Read has been done
      Status("Results have been loaded from " & strFile, -1)
      Return True
    Catch ex As Exception
      HandleErr("modOview/LoadResults error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Loads "&lt;project name&gt;-results.xml" from the output directory, or a file chosen by the
  ''' user when that file does not exist.
  ''' </summary>
  Public Function LoadCurrentResults(ByRef strFile As String) As Boolean
    'Purpose:   Load the result dataset and tell the user that it was been done
    'Input:     [strFile] = results file name if this is known
    'Output:    Return boolean if this was done 
    'Called by: ClickNeoResults() of menu Results in Main
    '           ClickDisplay() of menu Results in Main
    '           ClickNeoResults() of menu Work in Main
    'History:   14/jul/2009
    '           17/jun/2010
    Dim strDir As String = ""
    Dim ofd As New OpenFileDialog

    Try
      '-- Validate
      If strCRPfile = "" OrElse tdlCrp Is Nothing Then
        frmMain.LogOutput("First load a CRPX file (project)", False)
        Return False
      End If

      '-- So you want results!
      strDir = strOutputDir
      strFile = strOutputDir & "\" & _
        System.IO.Path.GetFileNameWithoutExtension(strCRPfile) & "-results.xml"
      If Not File.Exists(strFile) Then
        frmMain.LogOutput("There are no results for [" & _
          Path.GetFileName(strCRPfile) & "]", False)

        Select Case MsgBox("Could not find result file [" & _
          Path.GetFileName(strCRPfile) & "]" & vbCrLf & _
          "Would you like to identify it yourself?", MsgBoxStyle.YesNoCancel)
          Case MsgBoxResult.Cancel, MsgBoxResult.No
            Return False
        End Select

        If Not GetFileName(ofd, strDir, strFile, _
          "(results.xml)|*-results.xml") Then Return False
      End If
      ' The name is recorded before reading, so it is set even if the read below fails.
      strCurrentResFile = strFile

      '-- Import the dataset
      Status("Loading dataset...", -1)
      If Not ReadDataset(RESULT_XSD, strFile, tdlResult) Then
        MsgBox("Could not read file [" & strFile & "] into a results dataset")
        Return False
      End If
      tdlResult.CaseSensitive = True      '-- Make this a case-sensitive dataset

      '-- Result file read in
      Status("Results have been loaded from " & strFile, -1)
      Return True
    Catch ex As Exception
      HandleErr("modOview/LoadResults error: ", ex)
      Return False
    End Try
  End Function

End Module
