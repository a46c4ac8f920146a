Imports System.Xml
Imports System.IO

Partial Module modUtil
  ' Purpose:   General helpers used throughout the program: the status strip, string patterns,
  '            datasets made from the schemas in the program folder, and grid editors.
  Private loc_strDbaseSrcDir As String = ""                            ' Source directory of the database queried

  ''' <summary>
  ''' Shows strMsg on the status strip of the main form. intPerc from 0 to 100 is shown on the
  ''' progress bar; a negative value hides the bar.
  ''' </summary>
  Public Sub Status(ByVal strMsg As String, Optional ByVal intPerc As Integer = -1)
    ' ==============================================================================================================
    ' Purpose:    Show a message and (optionally) the progress in the status strip of the main form
    ' ==============================================================================================================
    Try
      With frmMain
        ' Show the message
        .ToolStripStatusLabel1.Text = strMsg
        ' Show the progress, if any
        If (intPerc < 0) Then
          .ToolStripProgressBar1.Visible = False
        Else
          .ToolStripProgressBar1.Value = Math.Min(intPerc, 100)
          .ToolStripProgressBar1.Visible = True
        End If
      End With
      ' Let the form show it during long runs
      Application.DoEvents()
    Catch ex As Exception
      HandleErr("modUtil/Status error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' True when strText is Like one of the "|"-separated patterns in strPatterns. Example:
  ''' DoLike("NP-SBJ", "NP|NP-*") is True.
  ''' </summary>
  Public Function DoLike(ByVal strText As String, ByVal strPatterns As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Check whether [strText] matches any of the patterns in [strPatterns]
    ' ==============================================================================================================
    Dim arPattern() As String               ' The separate patterns
    Dim intI As Integer                     ' Counter

    Try
      arPattern = Split(strPatterns, "|")
      For intI = 0 To UBound(arPattern)
        ' Found one that matches
        If (strText Like arPattern(intI)) Then Return True
      Next intI
      Return False
    Catch ex As Exception
      HandleErr("modUtil/DoLike error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns the first of arDelim that occurs in strText, or arDelim(0) when none does.
  ''' </summary>
  Public Function GetDelim(ByVal strText As String, ByVal arDelim() As String) As String
    ' ==============================================================================================================
    ' Purpose:    Find out which line delimiter [strText] uses
    ' ==============================================================================================================
    Dim intI As Integer                     ' Counter

    Try
      For intI = 0 To UBound(arDelim)
        If (InStr(strText, arDelim(intI)) > 0) Then Return arDelim(intI)
      Next intI
      ' None found: the first one is the default
      Return arDelim(0)
    Catch ex As Exception
      HandleErr("modUtil/GetDelim error: ", ex)
      Return vbCrLf
    End Try
  End Function

  ''' <summary>
  ''' The next free id of column strIdCol in tblThis: one more than the highest id of the rows that
  ''' are not deleted, or 1 for an empty table.
  ''' </summary>
  Public Function GetNewId(ByRef tblThis As DataTable, ByVal strIdCol As String) As Integer
    ' ==============================================================================================================
    ' Purpose:    Get a new unique id for table [tblThis]
    ' ==============================================================================================================
    Dim intMax As Integer = 0               ' Highest id so far
    Dim dtrThis As DataRow                  ' One row

    Try
      For Each dtrThis In tblThis.Rows
        ' Skip deleted rows and rows without an id
        If (dtrThis.RowState <> DataRowState.Deleted) AndAlso Not IsDBNull(dtrThis.Item(strIdCol)) Then
          If (CInt(dtrThis.Item(strIdCol)) > intMax) Then intMax = CInt(dtrThis.Item(strIdCol))
        End If
      Next dtrThis
      Return intMax + 1
    Catch ex As Exception
      HandleErr("modUtil/GetNewId error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' The integer value of objThis (a string or a field), or 0 when it is empty or not numeric.
  ''' </summary>
  Public Function GetNumber(ByVal objThis As Object) As Integer
    ' ==============================================================================================================
    ' Purpose:    Get the numerical value of [objThis]
    ' ==============================================================================================================
    Try
      If (objThis Is Nothing) OrElse IsDBNull(objThis) Then Return 0
      If (Not IsNumeric(objThis)) Then Return 0
      Return CInt(CDbl(objThis))
    Catch ex As Exception
      HandleErr("modUtil/GetNumber error: ", ex)
      Return 0
    End Try
  End Function

  ''' <summary>
  ''' The Double value of strIn (such as "0.125" written by Format), or 0 when it is empty or not
  ''' numeric.
  ''' </summary>
  Public Function GetDouble(ByVal strIn As String) As Double
    ' ==============================================================================================================
    ' Purpose:    Get the double value of [strIn]
    ' ==============================================================================================================
    Dim dblBack As Double = 0               ' The value

    Try
      ' First try the current culture (which Format uses), then the invariant one
      If Double.TryParse(strIn, dblBack) Then Return dblBack
      If Double.TryParse(strIn, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblBack) Then Return dblBack
      Return 0
    Catch ex As Exception
      HandleErr("modUtil/GetDouble error: ", ex)
      Return 0
    End Try
  End Function

  ''' <summary>
  ''' The text of field strField in the first row of table strTable where strKeyCol = intKey, or ""
  ''' when there is no such row.
  ''' </summary>
  Public Function GetFieldValue(ByRef tdlThis As DataSet, ByVal strTable As String, ByVal strKeyCol As String, _
                                ByVal intKey As Integer, ByVal strField As String) As String
    ' ==============================================================================================================
    ' Purpose:    Get the value of one field of the row identified by [intKey]
    ' ==============================================================================================================
    Dim dtrFound() As DataRow               ' Result of the selection

    Try
      dtrFound = tdlThis.Tables(strTable).Select(strKeyCol & "=" & intKey)
      If (dtrFound.Length = 0) Then Return ""
      Return dtrFound(0).Item(strField).ToString
    Catch ex As Exception
      HandleErr("modUtil/GetFieldValue error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' The id (column strIdCol) of the first row of table strTable where column strCol equals
  ''' strValue, or -1 when there is no such row.
  ''' </summary>
  Public Function GetTableID(ByRef tdlThis As DataSet, ByVal strTable As String, ByVal strCol As String, _
                             ByVal strValue As String, ByVal strIdCol As String) As Integer
    ' ==============================================================================================================
    ' Purpose:    Get the id of the row where [strCol] has value [strValue]
    ' ==============================================================================================================
    Dim dtrFound() As DataRow               ' Result of the selection

    Try
      dtrFound = tdlThis.Tables(strTable).Select(strCol & "='" & Replace(strValue, "'", "''") & "'")
      If (dtrFound.Length = 0) OrElse IsDBNull(dtrFound(0).Item(strIdCol)) Then Return -1
      Return CInt(dtrFound(0).Item(strIdCol))
    Catch ex As Exception
      HandleErr("modUtil/GetTableID error: ", ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Makes tdlThis a new, empty dataset with the tables of schema strSchema, a file in the program
  ''' folder (or a full path).
  ''' </summary>
  Public Function CreateDataSet(ByVal strSchema As String, ByRef tdlThis As DataSet) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Create a dataset from the schema [strSchema]
    ' ==============================================================================================================
    Dim strFile As String                   ' Full name of the schema file

    Try
      ' The schemas are in the program folder (beside this assembly when another program hosts it)
      strFile = Path.Combine(Application.StartupPath, strSchema)
      If (Not File.Exists(strFile)) Then strFile = Path.Combine(Path.GetDirectoryName(GetType(modUtil).Assembly.Location), strSchema)
      If (Not File.Exists(strFile)) Then
        Status("Cannot find schema " & strFile, -1)
        Return False
      End If
      ' Make the dataset
      tdlThis = New DataSet
      tdlThis.ReadXmlSchema(strFile)
      Return True
    Catch ex As Exception
      HandleErr("modUtil/CreateDataSet error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Same as CreateDataSet: an empty dataset with the tables of schema strSchema.
  ''' </summary>
  Public Function ReadDataScheme(ByVal strSchema As String, ByRef tdlThis As DataSet) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Read the data scheme [strSchema] into a new dataset [tdlThis]
    ' ==============================================================================================================
    Try
      Return CreateDataSet(strSchema, tdlThis)
    Catch ex As Exception
      HandleErr("modUtil/ReadDataScheme error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Makes tdlThis from schema strSchema (see CreateDataSet) and reads the XML file strFile into it.
  ''' </summary>
  Public Function ReadDataset(ByVal strSchema As String, ByVal strFile As String, ByRef tdlThis As DataSet) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Read the XML file [strFile] into a dataset following schema [strSchema]
    ' ==============================================================================================================
    Try
      ' Validate
      If (strFile = "") OrElse (Not File.Exists(strFile)) Then
        Status("Cannot find file " & strFile, -1)
        Return False
      End If
      ' Make the dataset
      If (Not CreateDataSet(strSchema, tdlThis)) Then Return False
      ' Read the data, keeping to the schema
      tdlThis.ReadXml(strFile, XmlReadMode.IgnoreSchema)
      Return True
    Catch ex As Exception
      HandleErr("modUtil/ReadDataset error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Reads the XML file strFile into a new dataset tdlThis, with the schema in the file or one
  ''' inferred from it.
  ''' </summary>
  Public Function ReadFileXml(ByVal strFile As String, ByRef tdlThis As DataSet) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Read the XML file [strFile] into a dataset
    ' ==============================================================================================================
    Try
      If (strFile = "") OrElse (Not File.Exists(strFile)) Then Return False
      tdlThis = New DataSet
      tdlThis.ReadXml(strFile)
      Return True
    Catch ex As Exception
      HandleErr("modUtil/ReadFileXml error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Empties the grid and the controls of editor objThis (which may be Nothing), so that they can be
  ''' bound anew.
  ''' </summary>
  Public Sub DgvClear(ByRef objThis As DgvHandle)
    ' ==============================================================================================================
    ' Purpose:    Clear the editor [objThis]
    ' ==============================================================================================================
    Try
      If (objThis IsNot Nothing) Then objThis.Clear()
    Catch ex As Exception
      HandleErr("modUtil/DgvClear error: ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Called when control ctlThis of a form changes. Once the form is initialised (bInit), the new
  ''' value goes into the current row of editor objThis. True when that row changed; then
  ''' ctlChangedDate (when given) shows the time of the change.
  ''' </summary>
  Public Function CtlChanged(ByVal objThis As DgvHandle, ByVal ctlThis As Control, ByVal bInit As Boolean, _
                             ByVal ctlChangedDate As Control) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Process the change of a control that is bound to an editor
    ' ==============================================================================================================
    Try
      ' Changes made while the form is being initialised do not count
      If (Not bInit) OrElse (objThis Is Nothing) Then Return False
      ' Write the value into the current row
      If (Not objThis.CtlChanged(ctlThis)) Then Return False
      ' Show when this happened
      If (ctlChangedDate IsNot Nothing) Then ctlChangedDate.Text = Now.ToString
      Return True
    Catch ex As Exception
      HandleErr("modUtil/CtlChanged error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The directory of the texts on which the results database is based. Until it is set, this is
  ''' the project's input directory.
  ''' </summary>
  Public Function DbaseQuerySrcDir() As String
    ' ==============================================================================================================
    ' Purpose:    Get the source directory for database queries
    ' ==============================================================================================================
    Try
      If (loc_strDbaseSrcDir = "") Then Return strInputDir
      Return loc_strDbaseSrcDir
    Catch ex As Exception
      HandleErr("modUtil/DbaseQuerySrcDir error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Sets the directory of the texts on which the results database is based. False when strDir
  ''' does not exist.
  ''' </summary>
  Public Function DbaseQuerySrcDir(ByVal strDir As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Set the source directory for database queries
    ' ==============================================================================================================
    Try
      If (strDir = "") OrElse (Not Directory.Exists(strDir)) Then Return False
      loc_strDbaseSrcDir = strDir
      Return True
    Catch ex As Exception
      HandleErr("modUtil/DbaseQuerySrcDir error: ", ex)
      Return False
    End Try
  End Function

End Module
