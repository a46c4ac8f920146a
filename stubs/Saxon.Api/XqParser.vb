' Query parser of the Saxon.Api stand-in (see Processor.vb): a plain evaluator, not a full XQuery
' engine. It checks brackets, braces, quotes and comments, reads the prolog (declare namespace,
' declare variable, declare function) and splits the body into FLWOR, if, some/every and comma
' expressions whose leaves are XPath 1.0 expressions, compiled here by System.Xml.
Imports System.Linq

''' <summary>
''' A variable of the prolog: "declare variable $x := expr;" or "... external;".
''' </summary>
Friend Class XqGlobal
    Public Name As String           ' as written, e.g. "search" or "p:search"
    Public Uri As String = ""
    Public LocalName As String
    Public Expr As XqExpr           ' the value, or the default of an external variable
    Public External As Boolean
    Public Line As Integer
End Class

''' <summary>
''' A function of the prolog: "declare function p:f($a, $b) { expr };".
''' </summary>
Friend Class XqFunction
    Public Name As String
    Public Params As New List(Of String)
    Public Body As XqExpr
End Class

Friend Class XqParser
    ' Namespaces every query knows, as prefix/uri pairs
    Private Shared ReadOnly loc_arPredeclared() As String = {
        "xs", "http://www.w3.org/2001/XMLSchema",
        "fn", XqConvert.FN_NS,
        "local", "http://www.w3.org/2005/xquery-local-functions"}

    Private loc_strQuery As String      ' the query as given
    Private loc_strText As String       ' the query with comments blanked (positions kept)

    Public ReadOnly Namespaces As New Dictionary(Of String, String)
    Public ReadOnly Globals As New List(Of XqGlobal)
    Public ReadOnly Functions As New Dictionary(Of String, XqFunction)
    ' Prolog parts that cannot run: Evaluate throws the first
    Public ReadOnly Unsupported As New List(Of DynamicError)
    Public ReadOnly Errors As New List(Of StaticError)
    Public Main As XqExpr

    Public Sub New(ByVal strQuery As String, ByVal dicNs As Dictionary(Of String, String))
        loc_strQuery = strQuery
        ' XQuery also predeclares the xml and xsi prefixes, which Saxon binds without any
        ' declaration. This stub starts from only xs, fn and local, so xsi is absent from
        ' Namespaces unless dicNs or a prolog declaration adds it.
        For intI As Integer = 0 To loc_arPredeclared.Length - 1 Step 2
            Namespaces(loc_arPredeclared(intI)) = loc_arPredeclared(intI + 1)
        Next intI
        For Each kvThis As KeyValuePair(Of String, String) In dicNs
            Namespaces(kvThis.Key) = kvThis.Value
        Next
    End Sub

    ''' <summary>
    ''' Fills Errors, or the prolog parts and Main.
    ''' </summary>
    Public Sub Parse()
        loc_strText = CheckText(loc_strQuery)
        If Errors.Count = 0 Then
            Try
                ParseModule()
            Catch ex As StaticError
                Errors.Add(ex)
            End Try
        End If
        ' First error first
        Dim arSorted() As StaticError = Errors.OrderBy(Function(objErr) objErr.LineNumber).ToArray()
        Errors.Clear()
        Errors.AddRange(arSorted)
    End Sub

    ' =====================================================================================
    ' Brackets, braces, quotes and comments
    ' =====================================================================================
    Private Function CheckText(ByVal strQ As String) As String
        Dim arText() As Char = strQ.ToCharArray()
        Dim lstOpen As New List(Of Integer)     ' positions of ( [ { still open
        Dim intLen As Integer = strQ.Length
        Dim intPos As Integer = 0
        Dim intQuoteAt As Integer = -1          ' start of an open string literal
        Dim intComment As Integer = 0           ' depth of nested comments
        Dim intCommentAt As Integer = -1        ' start of the outermost open comment
        Dim intMatch As Integer
        Dim ch As Char, chNext As Char, chOpen As Char

        Do While intPos < intLen
            ch = strQ(intPos)
            chNext = If(intPos + 1 < intLen, strQ(intPos + 1), ChrW(0))
            If intComment > 0 Then
                ' Inside a comment: comments nest, and all but line breaks is blanked
                If (ch = "("c AndAlso chNext = ":"c) OrElse (ch = ":"c AndAlso chNext = ")"c) Then
                    intComment += If(ch = "("c, 1, -1)
                    arText(intPos) = " "c : arText(intPos + 1) = " "c
                    intPos += 2
                    Continue Do
                End If
                If ch <> ControlChars.Lf AndAlso ch <> ControlChars.Cr Then arText(intPos) = " "c
            ElseIf intQuoteAt >= 0 Then
                ' Inside a string literal: a doubled quote stands for one quote
                If ch = strQ(intQuoteAt) Then
                    If chNext = ch Then
                        intPos += 2
                        Continue Do
                    End If
                    intQuoteAt = -1
                End If
            ElseIf ch = "("c AndAlso chNext = ":"c Then
                intComment = 1 : intCommentAt = intPos
                arText(intPos) = " "c : arText(intPos + 1) = " "c
                intPos += 2
                Continue Do
            ElseIf ch = """"c OrElse ch = "'"c Then
                intQuoteAt = intPos
            ElseIf ch = "("c OrElse ch = "["c OrElse ch = "{"c Then
                lstOpen.Add(intPos)
            ElseIf ch = ")"c OrElse ch = "]"c OrElse ch = "}"c Then
                chOpen = If(ch = ")"c, "("c, If(ch = "]"c, "["c, "{"c))
                intMatch = lstOpen.Count - 1
                Do While intMatch >= 0 AndAlso strQ(lstOpen(intMatch)) <> chOpen
                    intMatch -= 1
                Loop
                If intMatch < 0 Then
                    AddError(strQ, intPos, "'" & ch & "' has no matching '" & chOpen & "'")
                Else
                    ' Openers between the match and this closer miss their own closer
                    For intI As Integer = lstOpen.Count - 1 To intMatch + 1 Step -1
                        AddError(strQ, lstOpen(intI), "'" & strQ(lstOpen(intI)) & "' is not closed before '" & ch & "'")
                    Next intI
                    lstOpen.RemoveRange(intMatch, lstOpen.Count - intMatch)
                End If
            End If
            intPos += 1
        Loop
        ' What is still open at the end
        If intComment > 0 Then AddError(strQ, intCommentAt, "Comment '(:' is not closed by ':)'")
        If intQuoteAt >= 0 Then AddError(strQ, intQuoteAt, "String literal starting with " & strQ(intQuoteAt) & " is not closed")
        For Each intOpen As Integer In lstOpen
            AddError(strQ, intOpen, "'" & strQ(intOpen) & "' is not closed")
        Next
        Return New String(arText)
    End Function

    Private Sub AddError(ByVal strQ As String, ByVal intPos As Integer, ByVal strMsg As String)
        Dim intLineStart As Integer = strQ.LastIndexOf(ControlChars.Lf, Math.Max(intPos - 1, 0)) + 1

        If intPos = 0 Then intLineStart = 0
        Errors.Add(New StaticError(strMsg & " (column " & (intPos - intLineStart + 1) & ")", LineOf(strQ, intPos), "XPST0003"))
    End Sub

    Private Shared Function LineOf(ByVal strQ As String, ByVal intPos As Integer) As Integer
        Dim intLine As Integer = 1

        For intI As Integer = 0 To Math.Min(intPos, strQ.Length) - 1
            If strQ(intI) = ControlChars.Lf Then intLine += 1
        Next intI
        Return intLine
    End Function

    Private Function LineOf(ByVal intPos As Integer) As Integer
        Return LineOf(loc_strText, intPos)
    End Function

    Private Function Fail(ByVal intPos As Integer, ByVal strMsg As String) As StaticError
        Return New StaticError(strMsg, LineOf(intPos), "XPST0003")
    End Function

    ' =====================================================================================
    ' Scanning the blanked text
    ' =====================================================================================
    Private Shared Function IsNameStart(ByVal ch As Char) As Boolean
        Return Char.IsLetter(ch) OrElse ch = "_"c
    End Function

    Private Shared Function IsNameChar(ByVal ch As Char) As Boolean
        Return Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "-"c OrElse ch = "."c
    End Function

    Private Function SkipWs(ByVal intPos As Integer, ByVal intEnd As Integer) As Integer
        Do While intPos < intEnd AndAlso Char.IsWhiteSpace(loc_strText(intPos))
            intPos += 1
        Loop
        Return intPos
    End Function

    ' The first character after white space, or ChrW(0) at the end
    Private Function NextChar(ByVal intPos As Integer, ByVal intEnd As Integer) As Char
        intPos = SkipWs(intPos, intEnd)
        Return If(intPos < intEnd, loc_strText(intPos), ChrW(0))
    End Function

    ' True when strWord stands at intPos as a whole word
    Private Function AtWord(ByVal intPos As Integer, ByVal intEnd As Integer, ByVal strWord As String) As Boolean
        If intPos < 0 OrElse intPos + strWord.Length > intEnd Then Return False
        If String.CompareOrdinal(loc_strText, intPos, strWord, 0, strWord.Length) <> 0 Then Return False
        Return intPos + strWord.Length >= intEnd OrElse Not IsNameChar(loc_strText(intPos + strWord.Length))
    End Function

    ' A name with an optional prefix ("x", "ru:one"); "" when none stands at intPos
    Private Function ReadName(ByRef intPos As Integer, ByVal intEnd As Integer) As String
        Dim intStart As Integer = intPos

        If intPos >= intEnd OrElse Not IsNameStart(loc_strText(intPos)) Then Return ""
        Do While intPos < intEnd AndAlso IsNameChar(loc_strText(intPos))
            intPos += 1
        Loop
        If intPos + 1 < intEnd AndAlso loc_strText(intPos) = ":"c AndAlso IsNameStart(loc_strText(intPos + 1)) Then
            intPos += 1
            Do While intPos < intEnd AndAlso IsNameChar(loc_strText(intPos))
                intPos += 1
            Loop
        End If
        Return loc_strText.Substring(intStart, intPos - intStart)
    End Function

    ' "$name" after white space; the name is returned without "$"
    Private Function ReadVar(ByRef intPos As Integer, ByVal intEnd As Integer, ByVal strWhere As String) As String
        Dim strName As String

        intPos = SkipWs(intPos, intEnd)
        If intPos >= intEnd OrElse loc_strText(intPos) <> "$"c Then Throw Fail(intPos, "Expected a $variable " & strWhere)
        intPos += 1
        strName = ReadName(intPos, intEnd)
        If strName = "" Then Throw Fail(intPos, "Expected a variable name after '$' " & strWhere)
        Return strName
    End Function

    ' Position just after the string literal that starts at intPos
    Private Function SkipString(ByVal intPos As Integer) As Integer
        Dim chQuote As Char = loc_strText(intPos)

        intPos += 1
        Do While intPos < loc_strText.Length
            If loc_strText(intPos) = chQuote Then
                If intPos + 1 < loc_strText.Length AndAlso loc_strText(intPos + 1) = chQuote Then
                    intPos += 2
                    Continue Do
                End If
                Return intPos + 1
            End If
            intPos += 1
        Loop
        Return intPos
    End Function

    ' The content of the string literal at intPos; intPos moves past it
    Private Function ReadString(ByRef intPos As Integer, ByVal intEnd As Integer) As String
        Dim intStart As Integer = intPos
        Dim chQuote As Char

        If intPos >= intEnd OrElse (loc_strText(intPos) <> """"c AndAlso loc_strText(intPos) <> "'"c) Then Throw Fail(intPos, "Expected a string literal")
        chQuote = loc_strText(intPos)
        intPos = SkipString(intPos)
        Return loc_strText.Substring(intStart + 1, intPos - intStart - 2).Replace(chQuote & chQuote, chQuote)
    End Function

    ' Position of the bracket that closes the one at intOpen, or -1
    Private Function FindMatching(ByVal intOpen As Integer, ByVal intEnd As Integer) As Integer
        Dim intDepth As Integer = 0
        Dim intPos As Integer = intOpen
        Dim ch As Char

        Do While intPos < intEnd
            ch = loc_strText(intPos)
            If ch = """"c OrElse ch = "'"c Then
                intPos = SkipString(intPos)
                Continue Do
            End If
            If ch = "("c OrElse ch = "["c OrElse ch = "{"c Then
                intDepth += 1
            ElseIf ch = ")"c OrElse ch = "]"c OrElse ch = "}"c Then
                intDepth -= 1
                If intDepth = 0 Then Return intPos
            End If
            intPos += 1
        Loop
        Return -1
    End Function

    ' Tokens outside brackets and strings: "," ";" "{" and words that stand alone (not part of a
    ' path step, attribute, variable or prefixed name)
    Private Function ScanTop(ByVal intStart As Integer, ByVal intEnd As Integer) As List(Of KeyValuePair(Of Integer, String))
        Dim lstTokens As New List(Of KeyValuePair(Of Integer, String))
        Dim intDepth As Integer = 0
        Dim intPos As Integer = intStart
        Dim intWord As Integer
        Dim ch As Char, chPrev As Char

        Do While intPos < intEnd
            ch = loc_strText(intPos)
            If ch = """"c OrElse ch = "'"c Then
                intPos = SkipString(intPos)
                Continue Do
            ElseIf ch = "("c OrElse ch = "["c OrElse ch = "{"c Then
                If intDepth = 0 AndAlso ch = "{"c Then lstTokens.Add(New KeyValuePair(Of Integer, String)(intPos, "{"))
                intDepth += 1
            ElseIf ch = ")"c OrElse ch = "]"c OrElse ch = "}"c Then
                intDepth -= 1
            ElseIf intDepth = 0 AndAlso (ch = ","c OrElse ch = ";"c) Then
                lstTokens.Add(New KeyValuePair(Of Integer, String)(intPos, ch))
            ElseIf IsNameChar(ch) Then
                ' A word; it counts when it follows white space or a closing bracket or quote
                chPrev = If(intPos > intStart, loc_strText(intPos - 1), " "c)
                intWord = intPos
                Do While intPos < intEnd AndAlso IsNameChar(loc_strText(intPos))
                    intPos += 1
                Loop
                If intDepth = 0 AndAlso IsNameStart(ch) AndAlso (Char.IsWhiteSpace(chPrev) OrElse ")]}""'".IndexOf(chPrev) >= 0) Then
                    lstTokens.Add(New KeyValuePair(Of Integer, String)(intWord, loc_strText.Substring(intWord, intPos - intWord)))
                End If
                Continue Do
            End If
            intPos += 1
        Loop
        Return lstTokens
    End Function

    ' Position of the first top-level token strToken in [intStart, intEnd), or -1
    Private Function FindTop(ByVal intStart As Integer, ByVal intEnd As Integer, ByVal strToken As String) As Integer
        For Each kvThis As KeyValuePair(Of Integer, String) In ScanTop(intStart, intEnd)
            If kvThis.Value = strToken Then Return kvThis.Key
        Next
        Return -1
    End Function

    ' The parts of [intStart, intEnd) between top-level commas, as {start, end}; none when blank
    Private Function SplitTop(ByVal intStart As Integer, ByVal intEnd As Integer) As List(Of Integer())
        Dim lstParts As New List(Of Integer())
        Dim intFrom As Integer = intStart

        If SkipWs(intStart, intEnd) >= intEnd Then Return lstParts
        For Each kvThis As KeyValuePair(Of Integer, String) In ScanTop(intStart, intEnd)
            If kvThis.Value = "," Then
                lstParts.Add({intFrom, kvThis.Key})
                intFrom = kvThis.Key + 1
            End If
        Next
        lstParts.Add({intFrom, intEnd})
        Return lstParts
    End Function

    ' Namespace URI and local part of a prefixed name
    Private Sub ResolveName(ByVal strName As String, ByVal intPos As Integer, ByRef strUri As String, ByRef strLocal As String)
        Dim intColon As Integer = strName.IndexOf(":"c)

        strUri = ""
        strLocal = strName.Substring(intColon + 1)
        If intColon < 0 Then Exit Sub
        If Not Namespaces.TryGetValue(strName.Substring(0, intColon), strUri) Then
            Throw New StaticError("Namespace prefix '" & strName.Substring(0, intColon) & "' is not declared", LineOf(intPos), "XPST0081")
        End If
    End Sub

    ' =====================================================================================
    ' Prolog
    ' =====================================================================================
    Private Sub ParseModule()
        Dim intLen As Integer = loc_strText.Length
        Dim intPos As Integer = SkipWs(0, intLen)
        Dim intSemi As Integer

        ' Version declaration
        If AtWord(intPos, intLen, "xquery") AndAlso (AtWord(SkipWs(intPos + 6, intLen), intLen, "version") OrElse
                                                    AtWord(SkipWs(intPos + 6, intLen), intLen, "encoding")) Then
            ' Only the closing ';' is looked for, and the version and encoding values are never
            ' read. A version that Saxon rejects as unsupported (XQST0031) therefore passes here.
            intSemi = FindTop(intPos, intLen, ";")
            If intSemi < 0 Then Throw Fail(intPos, "The version declaration is not closed by ';'")
            intPos = SkipWs(intSemi + 1, intLen)
        End If
        ' Declarations and imports, each closed by ';'
        Do While (AtWord(intPos, intLen, "declare") AndAlso IsNameStart(NextChar(intPos + 7, intLen))) OrElse
                 (AtWord(intPos, intLen, "import") AndAlso IsNameStart(NextChar(intPos + 6, intLen)))
            intSemi = FindTop(intPos, intLen, ";")
            If intSemi < 0 Then Throw Fail(intPos, "Declaration is not closed by ';'")
            ParseDecl(intPos, intSemi)
            intPos = SkipWs(intSemi + 1, intLen)
        Loop
        ' The query body
        If intPos >= intLen Then Throw Fail(intPos, "The query has no body after its declarations")
        intSemi = FindTop(intPos, intLen, ";")
        If intSemi >= 0 Then Throw Fail(intSemi, "Unexpected ';' in the query body (declarations start with 'declare')")
        Main = ParseExpr(intPos, intLen)
    End Sub

    Private Sub ParseDecl(ByVal intStart As Integer, ByVal intEnd As Integer)
        Dim intPos As Integer
        Dim strWord As String

        If AtWord(intStart, intEnd, "import") Then
            ' Saxon resolves imported modules and schemas while it compiles. Here an import only
            ' queues a DynamicError, so the query still parses and the failure comes when it runs.
            Unsupported.Add(New DynamicError("'import' of modules or schemas is not supported by this evaluator", LineOf(intStart), "FOER0000", Nothing))
            Exit Sub
        End If
        intPos = SkipWs(intStart + 7, intEnd)
        strWord = ReadName(intPos, intEnd)
        Select Case strWord
            Case "namespace"
                ParseNamespaceDecl(intPos, intEnd)
            Case "variable"
                ParseVariableDecl(intStart, intPos, intEnd)
            Case "function"
                ParseFunctionDecl(intStart, intPos, intEnd)
            Case "option", "boundary-space", "ordering", "copy-namespaces", "construction", "base-uri"
                ' These change nothing that this evaluator runs
            Case Else
                Unsupported.Add(New DynamicError("'declare " & strWord & "' is not supported by this evaluator", LineOf(intStart), "FOER0000", Nothing))
        End Select
    End Sub

    ' declare namespace prefix = "uri"
    Private Sub ParseNamespaceDecl(ByVal intPos As Integer, ByVal intEnd As Integer)
        Dim strPrefix As String
        Dim strUri As String

        intPos = SkipWs(intPos, intEnd)
        strPrefix = ReadName(intPos, intEnd)
        intPos = SkipWs(intPos, intEnd)
        If strPrefix = "" OrElse intPos >= intEnd OrElse loc_strText(intPos) <> "="c Then
            Throw Fail(intPos, "Expected: declare namespace prefix = ""uri"";")
        End If
        intPos = SkipWs(intPos + 1, intEnd)
        strUri = ReadString(intPos, intEnd)
        If SkipWs(intPos, intEnd) < intEnd Then Throw Fail(intPos, "Unexpected text after the namespace declaration of " & strPrefix)
        ' XQuery makes a prefix declared twice in the prolog a static error (XQST0033), which
        ' Saxon reports. Here the later declaration silently replaces the earlier one.
        Namespaces(strPrefix) = strUri
    End Sub

    ' declare variable $name [as type] (:= expr | external [:= expr])
    Private Sub ParseVariableDecl(ByVal intStart As Integer, ByVal intPos As Integer, ByVal intEnd As Integer)
        Dim objGlobal As New XqGlobal With {.Line = LineOf(intStart)}
        Dim intAssign As Integer
        Dim intExternal As Integer

        objGlobal.Name = ReadVar(intPos, intEnd, "after 'declare variable'")
        ResolveName(objGlobal.Name, intPos, objGlobal.Uri, objGlobal.LocalName)
        intPos = SkipWs(intPos, intEnd)
        ' A type changes nothing here: go on at ":=" or "external"
        If AtWord(intPos, intEnd, "as") Then
            intAssign = loc_strText.IndexOf(":=", intPos, intEnd - intPos, StringComparison.Ordinal)
            intExternal = FindTop(intPos, intEnd, "external")
            If intExternal >= 0 AndAlso (intAssign < 0 OrElse intExternal < intAssign) Then intAssign = intExternal
            If intAssign >= 0 Then intPos = intAssign
        End If
        If String.CompareOrdinal(loc_strText, intPos, ":=", 0, 2) = 0 Then
            objGlobal.Expr = ParseRequired(intPos + 2, intEnd, "after ':=' in the declaration of $" & objGlobal.Name)
        ElseIf AtWord(intPos, intEnd, "external") Then
            objGlobal.External = True
            intPos = SkipWs(intPos + 8, intEnd)
            If String.CompareOrdinal(loc_strText, intPos, ":=", 0, 2) = 0 Then
                objGlobal.Expr = ParseRequired(intPos + 2, intEnd, "after ':=' in the declaration of $" & objGlobal.Name)
            ElseIf intPos < intEnd Then
                Throw Fail(intPos, "Unexpected text after 'external' in the declaration of $" & objGlobal.Name)
            End If
        Else
            Throw Fail(intPos, "Expected ':=' or 'external' in the declaration of $" & objGlobal.Name)
        End If
        ' Two declarations of the same variable are a static error in XQuery (XQST0049). Here both
        ' are added to Globals.
        Globals.Add(objGlobal)
    End Sub

    ' declare function prefix:name($a [as type], ...) [as type] { expr }
    Private Sub ParseFunctionDecl(ByVal intStart As Integer, ByVal intPos As Integer, ByVal intEnd As Integer)
        Dim objFunc As New XqFunction
        Dim intClose As Integer
        Dim intBrace As Integer
        Dim intBraceEnd As Integer
        Dim intParam As Integer
        Dim strUri As String = ""
        Dim strLocal As String = ""

        intPos = SkipWs(intPos, intEnd)
        objFunc.Name = ReadName(intPos, intEnd)
        If objFunc.Name = "" Then Throw Fail(intPos, "Expected a function name after 'declare function'")
        intPos = SkipWs(intPos, intEnd)
        If intPos >= intEnd OrElse loc_strText(intPos) <> "("c Then Throw Fail(intPos, "Expected '(' after the function name " & objFunc.Name)
        intClose = FindMatching(intPos, intEnd)
        If intClose < 0 Then Throw Fail(intPos, "The parameter list of " & objFunc.Name & " is not closed")
        ' Parameters; their types change nothing here
        For Each arPart As Integer() In SplitTop(intPos + 1, intClose)
            intParam = arPart(0)
            objFunc.Params.Add(ReadVar(intParam, arPart(1), "as a parameter of " & objFunc.Name))
        Next
        ' The body in braces, after an optional return type
        intBrace = FindTop(intClose + 1, intEnd, "{")
        If intBrace < 0 Then
            If FindTop(intClose + 1, intEnd, "external") >= 0 Then
                Unsupported.Add(New DynamicError("External function " & objFunc.Name & " is not supported by this evaluator", LineOf(intStart), "FOER0000", Nothing))
                Exit Sub
            End If
            Throw Fail(intClose, "Expected '{' with the body of function " & objFunc.Name)
        End If
        intBraceEnd = FindMatching(intBrace, intEnd)
        If intBraceEnd < 0 OrElse SkipWs(intBraceEnd + 1, intEnd) < intEnd Then Throw Fail(intBrace, "Unexpected text after the body of function " & objFunc.Name)
        objFunc.Body = ParseExpr(intBrace + 1, intBraceEnd)
        ResolveName(objFunc.Name, intStart, strUri, strLocal)
        ' Saxon rejects two functions with the same name and arity (XQST0034), and a declared
        ' function name that is in no namespace (XQST0060). Here an unprefixed name gets an empty
        ' URI, and this key lets a later declaration overwrite an earlier one without any error.
        Functions(strUri & "|" & strLocal & "/" & objFunc.Params.Count) = objFunc
    End Sub

    ' =====================================================================================
    ' Expressions
    ' =====================================================================================
    Private Function ParseRequired(ByVal intStart As Integer, ByVal intEnd As Integer, ByVal strWhere As String) As XqExpr
        If SkipWs(intStart, intEnd) >= intEnd Then Throw Fail(intStart, "Expected an expression " & strWhere)
        Return ParseExpr(intStart, intEnd)
    End Function

    Private Function ParseExpr(ByVal intStart As Integer, ByVal intEnd As Integer) As XqExpr
        Dim lstParts As List(Of Integer())
        Dim lstExpr As New List(Of XqExpr)
        Dim intLine As Integer
        Dim strText As String

        intStart = SkipWs(intStart, intEnd)
        Do While intEnd > intStart AndAlso Char.IsWhiteSpace(loc_strText(intEnd - 1))
            intEnd -= 1
        Loop
        intLine = LineOf(intStart)
        ' Nothing, or "()": the empty sequence; parentheses around the whole are dropped
        If intStart >= intEnd Then Return New XqSequence(intLine, lstExpr)
        If loc_strText(intStart) = "("c AndAlso FindMatching(intStart, intEnd) = intEnd - 1 Then Return ParseExpr(intStart + 1, intEnd - 1)
        ' Expressions that start with a keyword
        If (AtWord(intStart, intEnd, "for") OrElse AtWord(intStart, intEnd, "let")) AndAlso NextChar(intStart + 3, intEnd) = "$"c Then
            Return ParseFlwor(intStart, intEnd)
        End If
        If AtWord(intStart, intEnd, "some") AndAlso NextChar(intStart + 4, intEnd) = "$"c Then Return ParseQuantified(intStart, intEnd, False)
        If AtWord(intStart, intEnd, "every") AndAlso NextChar(intStart + 5, intEnd) = "$"c Then Return ParseQuantified(intStart, intEnd, True)
        If AtWord(intStart, intEnd, "if") AndAlso NextChar(intStart + 2, intEnd) = "("c Then Return ParseIf(intStart, intEnd)
        ' A comma sequence
        lstParts = SplitTop(intStart, intEnd)
        If lstParts.Count > 1 Then
            For Each arPart As Integer() In lstParts
                lstExpr.Add(ParseRequired(arPart(0), arPart(1), "in the sequence"))
            Next
            Return New XqSequence(intLine, lstExpr)
        End If
        ' Constructors and other forms with braces
        If loc_strText(intStart) = "<"c Then
            Return New XqUnsupported(intLine, "Element constructors (<...>) are not supported by this evaluator")
        End If
        If FindTop(intStart, intEnd, "{") >= 0 Then
            Return New XqUnsupported(intLine, "Expressions with { } (computed constructors, try/catch, ordered/unordered) are not supported by this evaluator")
        End If
        ' What is left must be XPath 1.0
        strText = loc_strText.Substring(intStart, intEnd - intStart)
        Try
            Return New XqPath(intLine, XPathExpression.Compile(strText))
        Catch ex As XPathException
            Return New XqUnsupported(intLine, "'" & strText.Trim() & "' is not an XPath 1.0 expression (" & ex.Message &
                                    "); other XQuery syntax is not supported by this evaluator")
        End Try
    End Function

    ' for/let clauses, where clauses, and return
    Private Function ParseFlwor(ByVal intStart As Integer, ByVal intEnd As Integer) As XqExpr
        Dim objFlwor As New XqFlwor(LineOf(intStart))
        Dim lstKeys As New List(Of KeyValuePair(Of Integer, String))
        Dim lstParts As List(Of Integer())
        Dim bKey As Boolean
        Dim intPos As Integer
        Dim intAfter As Integer
        Dim intSegEnd As Integer
        Dim strWord As String

        ' The clause keywords up to the first 'return'
        For Each kvThis As KeyValuePair(Of Integer, String) In ScanTop(intStart, intEnd)
            intAfter = kvThis.Key + kvThis.Value.Length
            Select Case kvThis.Value
                Case "for", "let", "count"
                    bKey = NextChar(intAfter, intEnd) = "$"c
                Case "where", "return"
                    bKey = True
                Case "order", "group"
                    bKey = AtWord(SkipWs(intAfter, intEnd), intEnd, "by")
                Case "stable"
                    bKey = AtWord(SkipWs(intAfter, intEnd), intEnd, "order")
                Case Else
                    bKey = False
            End Select
            If bKey Then lstKeys.Add(kvThis)
            If bKey AndAlso kvThis.Value = "return" Then Exit For
        Next
        For intK As Integer = 0 To lstKeys.Count - 1
            strWord = lstKeys(intK).Value
            intPos = lstKeys(intK).Key + strWord.Length
            intSegEnd = If(intK + 1 < lstKeys.Count, lstKeys(intK + 1).Key, intEnd)
            Select Case strWord
                Case "for", "let"
                    lstParts = SplitTop(intPos, intSegEnd)
                    If lstParts.Count = 0 Then Throw Fail(intPos, "Expected a $variable after '" & strWord & "'")
                    For Each arPart As Integer() In lstParts
                        objFlwor.Clauses.Add(ParseBinding(arPart(0), arPart(1), strWord))
                    Next
                Case "where"
                    objFlwor.Wheres.Add(ParseRequired(intPos, intSegEnd, "after 'where'"))
                Case "return"
                    objFlwor.ReturnExpr = ParseRequired(intPos, intEnd, "after 'return'")
                Case Else
                    objFlwor.Unsupported = "'" & strWord & "' clauses (order by, group by, count) are not supported by this evaluator"
            End Select
        Next intK
        If objFlwor.ReturnExpr Is Nothing Then Throw Fail(intStart, "FLWOR expression without 'return'")
        Return objFlwor
    End Function

    ' "$v [as type] [at $p] in expr" (for, some, every) or "$v [as type] := expr" (let)
    Private Function ParseBinding(ByVal intStart As Integer, ByVal intEnd As Integer, ByVal strKind As String) As XqClause
        Dim objClause As New XqClause With {.IsLet = (strKind = "let")}
        Dim intPos As Integer = intStart
        Dim intAssign As Integer

        objClause.Name = ReadVar(intPos, intEnd, "in the '" & strKind & "' clause")
        intPos = SkipWs(intPos, intEnd)
        If objClause.IsLet Then
            intAssign = loc_strText.IndexOf(":=", intPos, intEnd - intPos, StringComparison.Ordinal)
            If intAssign < 0 OrElse (intAssign > intPos AndAlso Not AtWord(intPos, intEnd, "as")) Then
                Throw Fail(intPos, "Expected ':=' after $" & objClause.Name & " in the 'let' clause")
            End If
            objClause.Expr = ParseRequired(intAssign + 2, intEnd, "after ':=' in the 'let' clause")
            Return objClause
        End If
        ' A type changes nothing here
        If AtWord(intPos, intEnd, "as") Then
            For Each kvThis As KeyValuePair(Of Integer, String) In ScanTop(intPos + 2, intEnd)
                If kvThis.Value = "at" OrElse kvThis.Value = "in" Then
                    intPos = kvThis.Key
                    Exit For
                End If
            Next
        End If
        If AtWord(intPos, intEnd, "at") Then
            intPos += 2
            objClause.PosName = ReadVar(intPos, intEnd, "after 'at'")
            intPos = SkipWs(intPos, intEnd)
        End If
        If Not AtWord(intPos, intEnd, "in") Then Throw Fail(intPos, "Expected 'in' after $" & objClause.Name & " in the '" & strKind & "' clause")
        objClause.Expr = ParseRequired(intPos + 2, intEnd, "after 'in'")
        Return objClause
    End Function

    ' if (cond) then expr else expr
    Private Function ParseIf(ByVal intStart As Integer, ByVal intEnd As Integer) As XqExpr
        Dim objIf As New XqIf(LineOf(intStart))
        Dim intPos As Integer = SkipWs(intStart + 2, intEnd)
        Dim intClose As Integer = FindMatching(intPos, intEnd)
        Dim intThen As Integer
        Dim intElse As Integer = -1
        Dim intNest As Integer = 0

        If intClose < 0 Then Throw Fail(intPos, "The condition of 'if' is not closed")
        objIf.Cond = ParseRequired(intPos + 1, intClose, "as the condition of 'if'")
        intPos = SkipWs(intClose + 1, intEnd)
        If Not AtWord(intPos, intEnd, "then") Then Throw Fail(intPos, "Expected 'then' after if (...)")
        intThen = intPos + 4
        ' Its 'else': each nested 'then' takes one 'else' first
        For Each kvThis As KeyValuePair(Of Integer, String) In ScanTop(intThen, intEnd)
            If kvThis.Value = "then" Then
                intNest += 1
            ElseIf kvThis.Value = "else" Then
                If intNest = 0 Then
                    intElse = kvThis.Key
                    Exit For
                End If
                intNest -= 1
            End If
        Next
        If intElse < 0 Then Throw Fail(intStart, "'if' expression without 'else'")
        objIf.ThenExpr = ParseRequired(intThen, intElse, "after 'then'")
        objIf.ElseExpr = ParseRequired(intElse + 4, intEnd, "after 'else'")
        Return objIf
    End Function

    ' some/every $v in expr (, $w in expr)* satisfies expr
    Private Function ParseQuantified(ByVal intStart As Integer, ByVal intEnd As Integer, ByVal bEvery As Boolean) As XqExpr
        Dim objQuant As New XqQuantified(LineOf(intStart), bEvery)
        Dim strKind As String = If(bEvery, "every", "some")
        Dim intSat As Integer = FindTop(intStart, intEnd, "satisfies")

        If intSat < 0 Then Throw Fail(intStart, "Expected 'satisfies' in the '" & strKind & "' expression")
        For Each arPart As Integer() In SplitTop(intStart + strKind.Length, intSat)
            objQuant.Bindings.Add(ParseBinding(arPart(0), arPart(1), strKind))
        Next
        If objQuant.Bindings.Count = 0 Then Throw Fail(intStart, "Expected a $variable after '" & strKind & "'")
        objQuant.Satisfies = ParseRequired(intSat + 9, intEnd, "after 'satisfies'")
        Return objQuant
    End Function
End Class
