Imports System.Xml

Module modXqErr
  ' Purpose:   This module contains the support needed by the back-end for whenever
  '            XQuery throws an error at us.
  '            Xquery errors are nasty, because the returned information always refers to 
  '            a line number in the XQuery, not the source file (the derived *.psdx file).
  '            We therefore here have routines to solve that, and refer the user to
  '            a specific line in a specific file (in the correct editor).
  '            NOTE: This module contains the routines that have been tested.

  ' Errors in XQuery
  '  When an error occurs, the user's attention must be drawn to the following information:
  '    Type of error
  '    XQuery error message
  '    Name of the Xquery file
  '    Line within that Xquery that is relevant
  '    Possible link to the XML file that was being processed
  Public objXqErrEd As DgvHandle = Nothing ' This is the "self" to which we bind the Syntaxerrors dgv

  '

  Public Function InitXqErr() As Boolean
    Try
      ' The first call builds the dataset from the schema. Later calls empty the entry table, so
      ' errors from earlier runs are dropped.
      If (tdlQerr Is Nothing) Then
        If Not CreateDataSet("Qerror.xsd", tdlQerr) Then
          Return (False)
        End If
      Else
        ClearTable(tdlQerr.Tables("entry"))
      End If
      DgvClear(objXqErrEd)
      ' Prepare it
      Call InitXqErrEditor()

      Return True
    Catch ex As Exception
      HandleErr("modXqErr/InitXqErr error: ", ex)
      Return False
    End Try
  End Function

  Private Sub InitXqErrEditor()
    ' Purpose: Make sure the xQuery editor is initialised
    Try
      ' Initialise Syntaxerrors editor as a DGV
      objXqErrEd = New DgvHandle
      With objXqErrEd
        ' Rows are sorted by type, name and line. The multi-line Code column is shown in
        ' tbSyntCode rather than in the grid.
        .Init(frmSyntax, tdlQerr, "entry", "entryId", _
            "Type ASC, Name ASC, Line ASC", "Type;Name;Line;Descr", "", "", "", _
            frmSyntax.dgvSyntErr, Nothing)
        .BindControl(frmSyntax.tbSyntCode, "Code", "richtext")
        .ParentTable = ""
        .Refresh()
      End With

    Catch ex As Exception
      HandleErr("modXqErr/InitXqErrEditor error: ", ex)
    End Try
  End Sub

  Public Function GetXqErrLoc(ByRef arQinfo() As Qinfo, strFile As String, intLine As Integer, _
                              ByRef strType As String, ByRef strName As String, _
                              ByRef intLocalPos As Integer) As String
    ' Purpose:  Try and get the [type]/[name] and line number [localpos] from an Xquery file [strFile] based on line number [intLine]
    Dim intLineCnt As Integer ' Lines so far
    Dim intI As Integer
    Dim intJ As Integer

    Try
      ' Only do if [strFile] is actually a query file...

      ' Step 0: remove any [temp_] tags
      If (strFile Like "temp_*") Then strFile = Mid(strFile, 6)
      ' Step 1: find which [arQinfo] has the [strFile] as the XQuery file name
      For intI = 0 To arQinfo.Length - 1
        ' Only the first entry with this name is examined. A name found nowhere returns
        ' "indeterminable" and leaves the ByRef outputs unchanged.
        If (arQinfo(intI).Name = strFile) Then
          ' Step 2+3: go through the Xquery element in [arQinfo] until they total at least [intLine]
          intLineCnt = 0
          intJ = 0
          For intJ = 0 To arQinfo(intI).arQel.Length - 1
            intLineCnt += arQinfo(intI).arQel(intJ).Lines
            If (intLine <= intLineCnt) Then Exit For
          Next intJ
          ' A For loop that runs to its end leaves intJ equal to the length. So this means intLine
          ' lies beyond the last element, or there are no elements.
          If (intJ >= arQinfo(intI).arQel.Length) Then
            ' Error
            Return ("indeterminable")
          End If
          ' Step 4: keep track of which line has been reached, record the line offset in [intLocalPos] = line - total
          intLineCnt = intLineCnt - arQinfo(intI).arQel(intJ).Lines
          intLocalPos = intLine - intLineCnt
          With arQinfo(intI).arQel(intJ)
            ' Step 5: return the particular error
            strName = .Name
            strType = .Type
            Select Case .Type
              Case "def"
                Return ("Definition [" & .Name & "] line " & intLocalPos)
              ' Namespace declarations are reported by type, not by name.
              Case "ru", "tb", "functx"
                Return ("Namespace declaration [" & .Type & "] line " & intLocalPos)
              Case "query"
                Return ("Query [" & .Name & "] line " & intLocalPos)
              Case Else
                Return ("Type=[" & .Type & "] Name=[" & .Name & "]")
            End Select
          End With

        End If
      Next intI

      ' No success
      Return ("indeterminable")
    Catch ex As Exception
      HandleErr("modXqErr/GetXqErrLoc error: ", ex)
      Return "error"
    End Try
  End Function

  Public Function AddXqErr(strType As String, strName As String, intLocalPos As Integer, _
                           strDescr As String, strQuery As String) As Boolean
    ' Purpose:   Show the "x"Query error to the world
    '  When an error occurs, the user's attention must be drawn to the following information:
    '    Type of error
    '    XQuery error message
    '    Name of the Xquery file
    '    Line within that Xquery that is relevant
    '    Possible link to the XML file that was being processed

    Dim strCode As String
    Dim drThis As DataRow

    Try
      ' Put together the message for [Code]
      strCode = "Error executing query " & strQuery & ":" & vbCrLf
      strCode &= "The error is in the [" & strType & "] called [" & strName & "]" & vbCrLf
      strCode &= "Line number: " & intLocalPos & vbCrLf
      strCode &= "Xquery error message:" & vbCrLf & strDescr

      ' Add it to the table
      drThis = AddOneDataRow(tdlQerr, "entry", "entryId", "")
      With drThis
        ' Fill this in with row data
        .Item("Type") = strType
        .Item("Name") = strName
        ' XqErrGoto reads this back as an editor line counted from 1.
        .Item("Line") = intLocalPos
        .Item("Descr") = strDescr
        .Item("Code") = strCode
      End With

      Return True
    Catch ex As Exception
      HandleErr("modXqErr/AddXqErr error: ", ex)
      Return False
    End Try
  End Function

  Public Function XqErrExist() As Boolean
    ' Purpose:  Find out if syntax errors exist
    Try
      ' Before InitXqErr the dataset is missing, which counts as no errors.
      If (tdlQerr Is Nothing) Then Return False
      Return (tdlQerr.Tables("entry").Rows.Count > 0)
    Catch ex As Exception
      HandleErr("modXqErr/XqErrExist error: ", ex)
      Return False
    End Try
  End Function

  Public Function XqErrShow() As Boolean
    ' Purpose:  Show Syntaxerrors menu
    Try
      ' This returns True whether or not the form was shown.
      If (XqErrExist()) Then frmSyntax.Show(frmMain)
      Return True
    Catch ex As Exception
      HandleErr("modXqErr/XqErrShow error: ", ex)
      Return False
    End Try
  End Function

  Public Function XqErrGoto(intErrId As Integer) As Boolean
    ' Purpose:   Go to the particular location where XQuery error [intErrid] occurred
    '            The error is identified in the dataset by the PK [intErrId]
    '  Using [listbox].SelectedValue = [value] will automatically cause a SELECTIONCHANGED event
    '   which in turn will cause the program to also redirect the editor to the current text.
    ' Errors in XQuery
    ' -When an error occurs, the user's attention must be drawn to the following information:
    '    Type of error
    '    XQuery error message
    '    Name of the Xquery file
    '    Line within that Xquery that is relevant
    '    Possible link to the XML file that was being processed
    Dim drE() As DataRow      ' Define the entry's characteristics
    Dim strType As String = ""
    Dim strName As String = ""
    Dim intLine As Integer
    Dim nxLine As ScintillaNET.Line = Nothing ' Track down correct line # in early-controll

    Try
      If (intErrId < 0) Then
        Return False
      End If
      ' Fetch the error we need
      drE = tdlQerr.Tables("entry").Select("entryId=" & intErrId)
      If (drE.Length = 0) Then
        Return False
      End If
      With drE(0)
        strType = .Item("Type").ToString
        strName = .Item("Name").ToString
        intLine = CInt(.Item("Line"))
      End With
      ' Position message downstream?
      Select Case LCase(strType)
        Case "def", "definition"
          ' Jump to the Definition/name
          frmMain.TabControl1.SelectedTab = frmMain.tpDefinitions
          frmMain.objDed.SelectName(strName)
          ' Now correctly identify the right line...
          nxLine = frmMain.scDefText.Lines.Item(intLine - 1)
          With nxLine
            .Goto()
            .EnsureVisible()
            .Select()
          End With
          frmMain.scDefText.Selection.BackColor = Color.Yellow
          frmMain.Focus()
          frmMain.scDefText.Focus()
        Case "query"
          ' Goto the right Query Script (is a name/type?)
          frmMain.TabControl1.SelectedTab = frmMain.tpQuery
          frmMain.objQed.SelectName(strName)
          ' Now correctly identify the right line...
          nxLine = frmMain.scQtext.Lines.Item(intLine - 1)
          With nxLine
            .Goto()
            .EnsureVisible()
            .Select()
          End With
          frmMain.scQtext.Selection.BackColor = Color.Yellow
          frmMain.Focus()
          frmMain.scQtext.Focus()
      End Select
      Return True

    Catch ex As Exception
      HandleErr("modXqErr/XqErrGoto error: ", ex)
      Return False
    End Try
  End Function


End Module
