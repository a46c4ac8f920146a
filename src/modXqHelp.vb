Imports System.Data

''' <summary>
''' Helpers for the query editor: they put fixed XQuery snippets on a free line and read declared
''' variables into and out of the "Variable" table of tdlCrp.
''' </summary>
Module modXqHelp
  ' =====================================================================================
  ' Nadere toelichtingen op REX-XQ
  ' =====================================================================================


  Private Const XQ_FUNCDEF = _
      "declare function tb:new() as xs:boolean?" & vbCrLf & _
      "{" & vbCrLf & _
      "  (: Define your function here :)" & vbCrLf & _
      "};"
  Private Const XQ_VARDEF = _
      "declare variable $this as xs:string := """";"
  Private Const XQ_IFTHEN = _
      "   if () then" & vbCrLf & _
      "     (: if action :)" & vbCrLf & _
      "   else" & vbCrLf & _
      "     (: else action :)"
  Private Const XQ_SOMESAT = _
      "   some $var in $xpath satisfies ()"
  Private Const XQ_FLOWR = _
      "  for each $var in $xpath" & vbCrLf & _
      "    (: Add 'let' expressions :)" & vbCrLf & _
      "  where (" & vbCrLf & _
      "           (: Add 'where' condition :)" & vbCrLf & _
      "        )" & vbCrLf & _
      "  (: Make sure the correct variable is returned :)" & vbCrLf & _
      "  return ru:back($var)"

  ''' <summary>
  ''' Characters that end a variable name when it is read from a declaration.
  ''' </summary>
  Private loc_strSpace As String = " " & vbTab & vbCr & vbLf
  Private loc_strVarDecl As String = "declare variable"    ' Declaration of a variable

  ' =====================================================================================
  ' Insert an XQuery function definition at the current position
  ' =====================================================================================
  Public Sub XqInsertFunction(ByRef rtb As RichTextBox)
    Try
      ' GetFreeLine only returns False after an error, so the snippet is inserted unless finding
      ' the line failed.
      If Not GetFreeLine(rtb) Then Exit Sub
      rtb.SelectedText = XQ_FUNCDEF
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertFunction error: ", ex)
    End Try
  End Sub
  Public Sub XqInsertVarDef(ByRef rtb As RichTextBox)
    Try
      If Not GetFreeLine(rtb) Then Exit Sub
      rtb.SelectedText = XQ_VARDEF
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertVarDef error: ", ex)
    End Try
  End Sub
  Public Sub XqInsertIfThen(ByRef rtb As RichTextBox)
    Try
      If Not GetFreeLine(rtb) Then Exit Sub
      rtb.SelectedText = XQ_IFTHEN
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertIfThen error: ", ex)
    End Try
  End Sub
  Public Sub XqInsertSomeSat(ByRef rtb As RichTextBox)
    Try
      If Not GetFreeLine(rtb) Then Exit Sub
      rtb.SelectedText = XQ_SOMESAT
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertSomeSat error: ", ex)
    End Try
  End Sub
  Public Sub XqInsertFlowr(ByRef rtb As RichTextBox)
    Try
      If Not GetFreeLine(rtb) Then Exit Sub
      rtb.SelectedText = XQ_FLOWR
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertFlowr error: ", ex)
    End Try
  End Sub

  Public Sub XqInsertFunction(ByRef scThis As ScintillaNET.Scintilla)
    XqInsertOne(scThis, XQ_FUNCDEF)
  End Sub
  Public Sub XqInsertVarDef(ByRef scThis As ScintillaNET.Scintilla)
    XqInsertOne(scThis, XQ_VARDEF)
  End Sub
  Public Sub XqInsertIfThen(ByRef scThis As ScintillaNET.Scintilla)
    XqInsertOne(scThis, XQ_IFTHEN)
  End Sub
  Public Sub XqInsertSomeSat(ByRef scThis As ScintillaNET.Scintilla)
    XqInsertOne(scThis, XQ_SOMESAT)
  End Sub
  Public Sub XqInsertFlowr(ByRef scThis As ScintillaNET.Scintilla)
    XqInsertOne(scThis, XQ_FLOWR)
  End Sub
  ''' <summary>
  ''' Shared by all Scintilla overloads; it works like the RichTextBox versions but uses Selection
  ''' instead of SelectedText.
  ''' </summary>
  Private Sub XqInsertOne(ByRef scThis As ScintillaNET.Scintilla, strThis As String)
    Try
      If Not GetFreeLine(scThis) Then Exit Sub
      scThis.Selection.Text = strThis
    Catch ex As Exception
      HandleErr("modXqHelp/XqInsertOne error: ", ex)
    End Try
  End Sub

  ' =====================================================================================
  ' Get a free line at the end of the current line
  ' =====================================================================================
  Private Function GetFreeLine(ByRef rtb As RichTextBox) As Boolean
    ' Makes sure the caret is on an empty line. Text on the current line is kept, and a new line
    ' is opened after it.
    Dim intPosCurr As Integer
    Dim intPosBegin As Integer
    Dim intPosEnd As Integer = 0
    Dim strLine As String = ""

    ' InStr, InStrRev and Mid count from 1, while SelectionStart counts from 0: the caret at 0-based
    ' position p stands before the 1-based character p + 1, and intPosEnd is the 1-based position
    ' of the line end (or just after the text).
    Try
      ' Get the current position
      intPosCurr = rtb.SelectionStart
      ' Get the start of the current line
      intPosBegin = If(intPosCurr = 0, 0, InStrRev(rtb.Text, vbLf, intPosCurr)) + 1
      ' Get the end of the current line
      intPosEnd = InStr(intPosCurr + 1, rtb.Text, vbLf)
      If intPosEnd = 0 Then
        ' On last line of the text
        intPosEnd = rtb.Text.Length + 1
      ElseIf intPosEnd > 1 AndAlso Mid(rtb.Text, intPosEnd - 1, 1) = vbCr Then
        ' Accept a LF end 
        intPosEnd -= 1
      End If
      ' Get the current line contents
      strLine = Mid(rtb.Text, intPosBegin, intPosEnd - intPosBegin)

      ' Check if this line has text or not ...
      If strLine = "" Then
        ' There is no text, so the line does not need to be created
      Else
        ' the line already has some text
        ' Move to the end of the line
        rtb.SelectionStart = intPosEnd - 1
        ' Create an empty line
        rtb.SelectionLength = 0
        ' Only a line that is exactly empty gets reused. A line holding just spaces or tabs counts
        ' as text, so a new line is added after it.
        ' The caret then stands after the new line end, at the beginning of the empty line
        rtb.SelectedText = vbCrLf
      End If
      ' True means the caret now sits on an empty line.
      Return True
    Catch ex As Exception
      HandleErr("modXqHelp/GetFreeLine error: ", ex)
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Same logic as the RichTextBox overload, applied to the Scintilla selection.
  ''' </summary>
  Private Function GetFreeLine(ByRef scThis As ScintillaNET.Scintilla) As Boolean
    Dim intPosCurr As Integer
    Dim intPosBegin As Integer
    Dim intPosEnd As Integer = 0
    Dim strLine As String = ""

    Try
      ' Get the current position
      intPosCurr = scThis.Selection.Start
      ' Get the start of the current line
      intPosBegin = If(intPosCurr = 0, 0, InStrRev(scThis.Text, vbLf, intPosCurr)) + 1
      ' Get the end of the current line
      intPosEnd = InStr(intPosCurr + 1, scThis.Text, vbLf)
      If intPosEnd = 0 Then
        ' On last line of the text
        intPosEnd = scThis.Text.Length + 1
      ElseIf intPosEnd > 1 AndAlso Mid(scThis.Text, intPosEnd - 1, 1) = vbCr Then
        ' Accept a LF end 
        intPosEnd -= 1
      End If
      ' Get the current line contents
      strLine = Mid(scThis.Text, intPosBegin, intPosEnd - intPosBegin)

      ' Check if this line has text or not ...
      If strLine = "" Then
        ' There is no text, so the line does not need to be created
      Else
        ' the line already has some text
        ' Move to the end of the line
        scThis.Selection.Start = intPosEnd - 1
        ' Create an empty line
        scThis.Selection.Length = 0
        ' The caret then stands after the new line end, at the beginning of the empty line
        scThis.Selection.Text = vbCrLf
      End If
      Return True
    Catch ex As Exception
      HandleErr("modXqHelp/GetFreeLine error: ", ex)
      Return False
    End Try
  End Function

  ' =====================================================================================
  ' Get array of declared variables
  ' =====================================================================================
  Public Function GetDeclVars(ByRef arThis() As String) As Boolean
    ' Reads every "declare variable ... := value;" line in the Definition table and adds a
    ' Variable row for each. arThis then receives all names in the Variable table, sorted. Returns
    ' False on a missing Definition table or an error.
    Dim rowThis As DataRow
    Dim arSel() As DataRow
    Dim strDef As String, strThis As String
    Dim strName As String, strValue As String
    Dim arLines() As String
    Dim intPos As Integer, intPosEnd As Integer
    Dim i As Integer, j As Integer

    Try
      ' Validate
      If tdlCrp Is Nothing OrElse tdlCrp.Tables("Definition") Is Nothing Then Return False

      ' Walk all the definitions
      With tdlCrp.Tables("Definition")
        ' Walk all rows
        For i = 0 To .Rows.Count - 1
          rowThis = .Rows(i)
          ' Get the definition text
          strDef = rowThis.Item("Text").ToString

          ' Split it first into lines
          arLines = Split(strDef, vbLf)
          For j = 0 To arLines.Length - 1
            ' Double check there are no \r chars
            strThis = Trim(arLines(j))
            ' Check this line is not a comment
            If Left(strThis, 2) = "(:" Then
              ' Walk down until the closing of the comment
              Do While InStr(strThis, ":)") = 0 AndAlso j < arLines.Length - 2
                ' The bound stops j at the second-to-last index, so the step past the comment
                ' below can never run off the array.
                j += 1
                strThis = Trim(arLines(j))
              Loop
              ' Continue
              If j < arLines.Length - 2 Then
                ' This also runs when ":)" was on the opening line, so a one-line comment makes
                ' the next line be examined in its place.
                j += 1
                strThis = Trim(arLines(j))
              End If
            End If
            ' Check for the words "declare variable"
            intPos = InStr(strThis, loc_strVarDecl)
            ' Example: for "declare variable $this as xs:string := ..." the match is at 1. Mid
            ' then starts at 1 + 1 + 16 = 18, which skips the phrase and one space and leaves
            ' "$this as ...".
            If intPos > 0 Then
              ' There is a variable declaration: strip the declaration start
              strThis = Trim(Mid(strThis, intPos + 1 + loc_strVarDecl.Length))
              ' Cut off the ";" end
              intPosEnd = InStr(strThis, ";")
              ' The ";" has to be on the same line, so a declaration spread over several lines is
              ' not picked up.
              If intPosEnd > 0 Then
                ' Cut off the rest of the text
                strThis = Trim(Left(strThis, intPosEnd - 1))

                ' Get the name of the variable
                intPos = 1 : Do While InStr(loc_strSpace, Mid(strThis, intPos, 1)) = 0 AndAlso intPos < strThis.Length : intPos += 1 : Loop
                ' The name keeps its "$" and runs up to the first space, tab, CR or LF.
                strName = Left(strThis, intPos - 1)
                ' Get the default value of the variable (if it exists)
                intPos = InStr(strThis, ":=")
                ' Only declarations that have a ":=" value are stored. Those without one are
                ' skipped.
                If intPos > 0 Then
                  ' There is a value
                  strValue = Trim(Mid(strThis, intPos + 2))
                  ' Remove quotation marks
                  If Left(strValue, 1) = """" Then
                    strValue = Mid(strValue, 2)
                    ' A closing quote is removed only when an opening quote was removed first.
                    If Right(strValue, 1) = """" Then strValue = Left(strValue, strValue.Length - 1)
                  End If

                  ' Add a row for this variable definition
                  rowThis = AddOneDataRow(tdlCrp, "Variable", "VarId", "VarList")
                  With rowThis
                    .Item("Name") = strName
                    .Item("Descr") = strValue
                  End With
                End If
              End If
            End If
          Next j
        Next i
      End With

      ' Create a sorted array from the variable list
      arSel = tdlCrp.Tables("Variable").Select("", "Name ASC")
      ' With no rows this becomes ReDim arThis(-1), which gives an empty array rather than
      ' Nothing.
      ReDim arThis(arSel.Length - 1)
      For i = 0 To arSel.Length - 1
        arThis(i) = arSel(i)("Name").ToString
      Next i
      ' Return an array with the variables defined
      Return True
    Catch ex As Exception
      HandleErr("modXqHelp/GetDeclVars error: ", ex)
      Return False
    End Try
  End Function

  ' =====================================================================================
  ' Get variable value from variable name
  ' =====================================================================================
  Public Function GetXqVarDef(strName As String) As String
    Dim myRows() As DataRow

    Try
      ' Validate
      If strName = "" Then Return ""
      ' Quotes in the name are doubled so it stays one literal inside the Select filter. If
      ' several rows share the name, the first one wins.
      If tdlCrp Is Nothing OrElse tdlCrp.Tables("Variable") Is Nothing Then Return ""
      ' Get the rows in variable table with the name given
      myRows = tdlCrp.Tables("Variable").Select("Name='" & strName.Replace("'", "''") & "'")
      If myRows.Length > 0 Then
        Return myRows(0).Item("Descr").ToString
      Else
        Return ""
      End If
    Catch ex As Exception
      HandleErr("modXqHelp/GetXqVarDef error: ", ex)
      Return ""
    End Try
  End Function

  ' =====================================================================================
  ' Get first entry in varible table which has the indicated string in its description
  '   NOTE: there may be other matches as well...!!!
  ' =====================================================================================
  Public Function GetXqVarMatch(strValue As String) As String
    Dim myRows() As DataRow

    Try
      ' Validate
      If strValue = "" Then Return ""
      If tdlCrp Is Nothing OrElse tdlCrp.Tables("Variable") Is Nothing Then Return ""
      ' Get the first row in Variable table which has the given string in its description; its
      ' wildcard characters (* % [ ]) are put in brackets, so that they are matched literally
      myRows = tdlCrp.Tables("Variable").Select("Descr LIKE '*" & Text.RegularExpressions.Regex.Replace(strValue.Replace("'", "''"), "[*%\[\]]", "[$0]") & "*'")
      ' LIKE with "*" on both sides finds the text anywhere in Descr. No sort order is given, so
      ' "first" means first in table order.
      If myRows.Length > 0 Then
        Return myRows(0).Item("Name").ToString
      Else
        Return ""
      End If
    Catch ex As Exception
      HandleErr("modXqHelp/GetXqVarMatch error: ", ex)
      Return ""
    End Try
  End Function

End Module
