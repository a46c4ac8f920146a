Option Strict Off
Option Explicit On

Module modConv
    ''' <summary>
    ''' Parser state is module-level: strMyLine is the current line and intMyPos a 1-based cursor
    ''' into it. Only one conversion can run at a time.
    ''' </summary>
    Private filThis As System.IO.StreamReader = Nothing
    Private strMyLine As String = ""
    Private intMyPos As Integer = 1
    Private strSpaces As String = " " & vbTab & vbCr & vbLf
    Private colOut As New StringColl

    Public Function OutToXml(strInFile As String, strOutFile As String) As Boolean
        Dim strItem As String = ""
        Dim bDone As Boolean = False

        Try

            ' $1. Make sure the input file exists ------------------
            If Not System.IO.File.Exists(strInFile) Then
                Return False
            End If
            ' $2. Make sure the output doesn't exist ---------------
            If System.IO.File.Exists(strOutFile) Then
                ' Output is written with AppendAllText, so an existing file would otherwise keep
                ' its old content ahead of the new XML.
                System.IO.File.Delete(strOutFile)
                If System.IO.File.Exists(strOutFile) Then
                    MsgBox("modConv/OutToXML: unable to delete file: " & strOutFile)
                    Return False
                End If
            End If
            ' $3. Open the input file ------------------------------
            filThis = New System.IO.StreamReader(strInFile)
            ' $4. Initialize the output file with <CSout>
            System.IO.File.AppendAllText(strOutFile, "<CSout>" & vbCrLf)
            '
            ' $4 Go through the input file
            colOut.Clear()
            ' Reset the cursor so each call starts fresh regardless of an earlier run.
            strMyLine = ""
            intMyPos = 1
            ' bnf_Item runs first, so bDone reflects the line it just scanned before it is tested.
            Do While bnf_Item(strItem, bDone) AndAlso Not bDone
                ' 1. Prepare a string with this XML item
                colOut.Add(strItem, "")
            Loop
            ' Handle the Lexicon section
            If bDone Then
                ' Step past the "Lexicon:" line before parsing entries.
                bnf_GetLine()
                Do While bnf_ItemL(strItem)
                    colOut.Add(strItem, "")
                Loop
            End If
            ' Save the file
            colOut.Append(strOutFile, False)
            ' Make sure there is a ending </CSout>
            System.IO.File.AppendAllText(strOutFile, "</CSout>" & vbCrLf)
            filThis.Close()

            ' Return positively
            Return True
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/OutToXml error: ", ex)
            ' Release the input file
            If filThis IsNot Nothing Then filThis.Close()
            ' Return failure
            Return False
        End Try
    End Function

    Private Function bnf_ItemL(ByRef strBack As String) As Boolean
        Dim bLexicon As Boolean = True
        Dim strValue As String = ""
        Dim iFreq As Integer = 0
        Dim iClose As Integer = 0
        Dim strBrackets As String = ""
        Dim strXmlItem As String = ""
        Dim strLexicon As String = ""

        Try
            ' Validate
            If Not bnf_SkipUntil(": [", bLexicon) Then Return False
            ' Start preparing the Item Lexicon
            strLexicon = Microsoft.VisualBasic.Left(strMyLine, intMyPos)
            ' Find the beginning of the frequency number and the beginning of the lexical item
            iClose = intMyPos - 1
            While IsNumeric(Mid(strMyLine, iClose, 1))
                iClose -= 1
            End While
            ' Fetch lexical item and the starting position
            strValue = Trim(Microsoft.VisualBasic.Left(strMyLine, iClose))
            ' Example: for "dog 7: [", intMyPos is on ":" (6) and iClose stops on the space (4),
            ' so the lexeme is Trim(Left(line,4)) = "dog" and Mid(line,4,2) = " 7" gives freq 7.
            iFreq = CInt(Trim(Mid(strMyLine, iClose, intMyPos - iClose)))
            ' Start composing the XML item
            strXmlItem = "<ItemL lex=""" & modXML.XmlString(strValue) & """ freq=""" & iFreq & """>" & vbCrLf
            ' Model the start of each position, number+dash, withing brackets
            '   If in this line I don't find where the next lexeme starts
            While bnf_ReadUntil("[", 0, strBrackets) AndAlso InStr(strMyLine, strLexicon) > 0
                ' Find the end of the bracket
                iClose = intMyPos
                If Not bnf_SkipUntil("]", bLexicon) Then Return False
                strBrackets = Mid(strMyLine, iClose + 1, intMyPos - iClose - 1)
                ' Extract the Id and its starting position
                strValue = Split(strBrackets, " ")(1)
                ' Bracket text is "number id": "[3 T12]" yields Pos value="T12" freq="3". A
                ' non-numeric first part throws and the lexicon item fails.
                iFreq = Split(strBrackets, " ")(0)
                ' Add the XML
                strXmlItem &= " <Pos value=""" & strValue & """ freq=""" & iFreq & """/>" & vbCrLf
                ' Prepare for the next position
                intMyPos += 1
            End While
            ' On the next entry's line, its search starts at the beginning of that line
            If InStr(strMyLine, strLexicon) = 0 Then intMyPos = 1
            ' Close the XML
            strXmlItem &= "</ItemL>" & vbCrLf
            ' Show the result
            strBack = strXmlItem
            ' Return positively
            Return True
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_ItemL error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

    Private Function bnf_Item(ByRef strBack As String, ByRef bLexicon As Boolean) As Boolean
        Dim strQuote As String = ""
        Dim strBrackets As String = ""
        Dim strSyntax As String = ""
        Dim strSourceId As String = ""
        Dim strSourceLoc As String = ""
        Dim strSyntaxHit As String = ""
        Dim iHits As Integer
        Dim i As Integer
        Dim strXmlItem As String

        Try
            ' Skip until Quote starts
            If Not bnf_SkipUntil("/~*", bLexicon) Then Return False
            ' Skip the three characters of "/~*".
            intMyPos += 3
            bnf_SkipSpace()
            ' Find ending */
            If Not bnf_ReadUntil("*~/", 0, strQuote) Then Return False
            strQuote = Trim(strQuote)
            ' Skip the three characters of "*~/".
            intMyPos += 3
            ' Find beginning (
            If Not bnf_ReadUntil("(", 0, strBrackets) Then Return False
            ' Find ending /
            If Not bnf_ReadUntil("/", 1, strSyntax) Then Return False
            strSyntax = Trim(strSyntax)
            ' Look into syntactic explanation to find: source Id + location
            If Not bnf_Syntax(strSyntax, strSourceId, strSourceLoc) Then Return False
            ' Count number of different elements: Explanation
            iHits = bnf_NumUnique(strBrackets)
            ' Replace < > signs by the HTML equivalents
            strQuote = StringGtLt(strQuote)
            strSyntax = StringGtLt(strBrackets) & StringGtLt(strSyntax)
            ' Make sure XML items are presented separately for each "hit"
            ' This is done by repeating the text (quote) and the explanation
            strXmlItem = ""
            For i = 1 To iHits
                ' Show which hit number this is
                If i > 1 Then
                    ' Hit 1 carries no marker; later hits prefix the syntax with their number.
                    strSyntaxHit = "<font color='blue'>hit=<b>" & i & "</b></font><br/>" & vbCrLf
                End If
                ' Create the entire XML item for this "Hit"
                If InStr(strSourceLoc, "'") > 0 Then
                    strXmlItem &= "<Item TextId=""" & strSourceId & """ TextLoc=""" & strSourceLoc & """ Hit=""" & i & """>" & vbCrLf
                Else
                    strXmlItem &= "<Item TextId='" & strSourceId & "' TextLoc='" & strSourceLoc & "' Hit='" & i & "'>" & vbCrLf
                End If
                strXmlItem &= "<Quote>" & strQuote & "</Quote>" & vbCrLf & _
                   "<Syntax>" & strSyntaxHit & strSyntax & "</Syntax>" & vbCrLf & _
                   "</Item>" & vbCrLf
            Next i
            ' Show the result
            strBack = strXmlItem
            ' Return positively
            Return True
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_Item error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

    Private Function bnf_NumUnique(ByRef strExpl As String) As Integer
        Dim saHits() As String
        Dim strCatH As String = ""
        Dim i As Integer, j As Integer
        Try
            ' Validate
            If strExpl = "" Then Return 0
            ' Walk the list making sure there is no repetition
            saHits = Split(strExpl, vbCrLf)
            For i = 0 To UBound(saHits)
                j = InStr(saHits(i), ":")
                If j > 0 Then
                    ' Make sure this element is not already on the list
                    AddSemiStack(strCatH, Trim(Left(saHits(i), j - 1)), True, ";")
                End If
            Next i
            ' size of list
            bnf_NumUnique = Split(strCatH, ";").Length
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_Item error: ", ex)
            ' Report failure
            bnf_NumUnique = 0
        End Try
    End Function

    Public Function StringGtLt(ByVal strIn As String) As String
        Try
            strIn = strIn.Replace("&", "&amp;")
            strIn = strIn.Replace("<", "&lt;")
            strIn = strIn.Replace(">", "&gt;")
            Return strIn
        Catch ex As Exception
            HandleErr("modConv/StringGtLt error: ", ex)
            Return strIn
        End Try
    End Function

    Private Function bnf_Syntax(strSyntax As String, ByRef strItemId As String, ByRef strItemLoc As String) As Boolean
        Dim iStart As Integer
        Dim iComma As Integer
        Dim iEndBrac As Integer
        Dim bIdFound = False

        Try
            ' Find the beginning of the Id
            iStart = InStr(strSyntax, "(ID ")
            If iStart = 0 Then
                ' Walk through the syntax, looking for "(" 
                iStart = InStr(strSyntax, "(")
                ' Stops at the first "(" that is followed, after optional digits and one space, by
                ' "ID ".
                While iStart > 0 AndAlso iStart < Len(strSyntax) AndAlso Not bIdFound
                    ' Increase the start
                    iStart += 1
                    ' Skip any numbers
                    While IsNumeric(Mid(strSyntax, iStart, 1))
                        iStart += 1
                    End While
                    ' Skip a space
                    If Mid(strSyntax, iStart, 1) = " " Then iStart += 1
                    ' Does it start with "ID "
                    If Mid(strSyntax, iStart, 3) = "ID " Then
                        ' Yes -- It does!!
                        iStart += 3
                        bIdFound = True
                    Else
                        iStart = InStr(iStart + 1, strSyntax, "(")
                    End If
                End While
            Else
                ' Adjust 
                iStart += 4
            End If
            ' Nonstandard syntax: no ID at all to be found
            If iStart = 0 Then
                strItemId = "UnknownId"
                strItemLoc = "UnknownLoc"
                Return True
            End If

            ' Find the next comma
            iComma = iStart
            iComma = InStr(iComma, strSyntax, ",")
            ' Without a comma the period separates id from location: "(ID abc.12)" gives "abc" and
            ' "12".
            If iComma <= 0 Then iComma = InStr(iStart, strSyntax, ".")
            If iComma = 0 Then Return False
            ' Get the Id
            strItemId = Mid(strSyntax, iStart, iComma - iStart)
            ' Find the closing bracket )
            iEndBrac = InStr(iComma, strSyntax, ")")
            If iEndBrac = 0 Then Return False
            ' Find location by taking what lies between brackets
            strItemLoc = Mid(strSyntax, iComma + 1, iEndBrac - iComma - 1)
            ' Return success
            Return True
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_Syntax error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

    Private Function bnf_ReadUntil(strUntil As String, intUntil As Integer, ByRef strBack As String) As Boolean
        Dim iBracket As Integer

        Try
            ' Initialise back string
            strBack = ""
            ' Look for the next character position
            If intUntil > 0 Then
                ' Read until a specific character position
                iBracket = InStr(intMyPos, strMyLine, strUntil)
                ' With intUntil > 0 the target must sit at exactly that column. Since GetLine
                ' resets intMyPos to 1, intUntil = 1 collects lines until one starts with the
                ' target.
                While iBracket <> intUntil AndAlso Not filThis.EndOfStream
                    ' Add to the back
                    strBack &= Mid(strMyLine, intMyPos) & vbCrLf
                    ' Next line
                    If Not bnf_GetLine() Then Return False
                    ' Find again
                    iBracket = InStr(intMyPos, strMyLine, strUntil)
                End While
            Else
                ' Read until any position in the line
                iBracket = InStr(intMyPos, strMyLine, strUntil)
                While iBracket = 0 AndAlso Not filThis.EndOfStream
                    ' Add to the back
                    strBack &= Mid(strMyLine, intMyPos) & vbCrLf
                    ' New line
                    If Not bnf_GetLine() Then Return False
                    ' Find again
                    iBracket = InStr(intMyPos, strMyLine, strUntil)
                End While
            End If
            ' Return what we got
            If iBracket > 0 Then
                ' The last piece is cut from the cursor, and intMyPos is left on the target itself,
                ' so callers add the target's length to move past it.
                strBack &= Mid(strMyLine, intMyPos, iBracket - intMyPos)
                intMyPos = iBracket
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_ReadUntil error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

    Private Function bnf_SkipUntil(strUntil As String, ByRef bLexicon As Boolean) As Boolean
        Dim iBracket As Integer

        Try
            ' Check for "Lexicon:"
            If InStr(intMyPos, strMyLine, "Lexicon:") > 0 Then
                bLexicon = True
                Return False
            End If
            iBracket = InStr(intMyPos, strMyLine, strUntil)
            While iBracket = 0 AndAlso Not filThis.EndOfStream
                ' Next line
                If Not bnf_GetLine() Then Return False
                ' Check for "Lexicon:"
                If InStr(intMyPos, strMyLine, "Lexicon:") > 0 Then
                    bLexicon = True
                    Return False
                End If
                ' Find again
                iBracket = InStr(intMyPos, strMyLine, strUntil)
            End While
            If iBracket > 0 Then
                intMyPos = iBracket
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_SkipUntil error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

    Private Sub bnf_SkipSpace()
        Try
            ' Skip empty lines
            While strMyLine = "" AndAlso Not filThis.EndOfStream
                If Not bnf_GetLine() Then Exit Sub
            End While
            ' Skip spaces
            While InStr(strSpaces, Mid(strMyLine, intMyPos, 1)) > 0
                intMyPos += 1
                If intMyPos > Len(strMyLine) Then
                    ' Not empty line
                    If Not bnf_GetLine() Then Exit Sub
                End If
            End While
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_SkipSpace error: ", ex)
        End Try
    End Sub

    Private Function bnf_GetLine() As Boolean
        Try
            If Not filThis.EndOfStream() Then
                strMyLine = filThis.ReadLine()
                intMyPos = 1
                ' Return positively
                Return True
            End If
            ' At the end of the stream no line is read
            Return False
        Catch ex As Exception
            ' Warn user
            HandleErr("modConv/bnf_GetLine error: ", ex)
            ' Return failure
            Return False
        End Try
    End Function

End Module
