' Evaluation part of the Saxon.Api stand-in (see Processor.vb): a plain evaluator, not a full
' XQuery engine. FLWOR, if, some/every and sequences are run here; their XPath 1.0 leaves are run by
' System.Xml with an XsltContext (XqContext) that supplies the query's variables, the query's
' functions, the functions registered on the Processor and a few XQuery built-ins.
Imports System.Reflection
Imports System.Text.RegularExpressions

' =========================================================================================
' Expression tree
' =========================================================================================
Friend MustInherit Class XqExpr
    Public ReadOnly Line As Integer

    Protected Sub New(ByVal intLine As Integer)
        Line = intLine
    End Sub

    Public MustOverride Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
End Class

''' <summary>
''' Variables in force: a chain from the innermost binding out to the globals.
''' </summary>
Friend Class XqScope
    Public ReadOnly Parent As XqScope
    Public ReadOnly Name As String
    Public ReadOnly Value As XdmValue

    Public Sub New(ByVal objParent As XqScope, ByVal strName As String, ByVal objValue As XdmValue)
        Parent = objParent
        Name = strName
        Value = objValue
    End Sub

    Public Shared Function Find(ByVal objScope As XqScope, ByVal strName As String) As XdmValue
        Do While objScope IsNot Nothing
            If objScope.Name = strName Then Return objScope.Value
            objScope = objScope.Parent
        Loop
        Return Nothing
    End Function
End Class

''' <summary>
''' An XPath 1.0 expression, compiled by System.Xml.
''' </summary>
Friend Class XqPath
    Inherits XqExpr

    Private loc_xpeThis As XPathExpression

    Public Sub New(ByVal intLine As Integer, ByVal xpeThis As XPathExpression)
        MyBase.New(intLine)
        loc_xpeThis = xpeThis
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        Dim objOld As XqScope = objCtx.Scope
        Dim xpeRun As XPathExpression

        Try
            ' Variables are looked up in objScope while the context is set
            objCtx.Scope = objScope
            xpeRun = loc_xpeThis.Clone()
            xpeRun.SetContext(objCtx)
            ' The result is read in full before the scope changes back
            Return XqConvert.FromXPath(objCtx.ContextNav.Evaluate(xpeRun))
        Catch ex As Exception
            Throw XqConvert.AsDynamic(ex, Line)
        Finally
            objCtx.Scope = objOld
        End Try
    End Function
End Class

''' <summary>
''' (a, b, ...): the items of each part in turn; no parts is the empty sequence.
''' </summary>
Friend Class XqSequence
    Inherits XqExpr

    Private loc_lstParts As List(Of XqExpr)

    Public Sub New(ByVal intLine As Integer, ByVal lstParts As List(Of XqExpr))
        MyBase.New(intLine)
        loc_lstParts = lstParts
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        Dim lstItems As New List(Of XdmItem)

        For Each objPart As XqExpr In loc_lstParts
            lstItems.AddRange(objPart.Eval(objCtx, objScope))
        Next
        Return New XdmValue(lstItems)
    End Function
End Class

''' <summary>
''' One binding of a for, let, some or every clause.
''' </summary>
Friend Class XqClause
    Public Name As String
    Public PosName As String = ""   ' "at $p" of a for clause
    Public IsLet As Boolean
    Public Expr As XqExpr
End Class

''' <summary>
''' for/let clauses, where conditions and a return expression.
''' </summary>
Friend Class XqFlwor
    Inherits XqExpr

    Public ReadOnly Clauses As New List(Of XqClause)
    Public ReadOnly Wheres As New List(Of XqExpr)
    Public ReturnExpr As XqExpr
    Public Unsupported As String = ""

    Public Sub New(ByVal intLine As Integer)
        MyBase.New(intLine)
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        Dim lstItems As New List(Of XdmItem)

        If Unsupported <> "" Then Throw New DynamicError(Unsupported, Line, "FOER0000", Nothing)
        Iterate(objCtx, objScope, 0, lstItems)
        Return New XdmValue(lstItems)
    End Function

    ' Binds clause intClause and goes on with the next; after the last, where and return
    Private Sub Iterate(ByVal objCtx As XqContext, ByVal objScope As XqScope, ByVal intClause As Integer, ByVal lstItems As List(Of XdmItem))
        Dim objScopeItem As XqScope
        Dim intPos As Integer = 0

        If intClause = Clauses.Count Then
            For Each objWhere As XqExpr In Wheres
                If Not XqConvert.Ebv(objWhere.Eval(objCtx, objScope), objWhere.Line) Then Exit Sub
            Next
            lstItems.AddRange(ReturnExpr.Eval(objCtx, objScope))
            Exit Sub
        End If
        With Clauses(intClause)
            If .IsLet Then
                Iterate(objCtx, New XqScope(objScope, .Name, .Expr.Eval(objCtx, objScope)), intClause + 1, lstItems)
                Exit Sub
            End If
            For Each objItem As XdmItem In .Expr.Eval(objCtx, objScope)
                intPos += 1
                objScopeItem = New XqScope(objScope, .Name, objItem)
                If .PosName <> "" Then objScopeItem = New XqScope(objScopeItem, .PosName, New XdmAtomicValue(CLng(intPos)))
                Iterate(objCtx, objScopeItem, intClause + 1, lstItems)
            Next
        End With
    End Sub
End Class

''' <summary>
''' if (cond) then a else b
''' </summary>
Friend Class XqIf
    Inherits XqExpr

    Public Cond As XqExpr
    Public ThenExpr As XqExpr
    Public ElseExpr As XqExpr

    Public Sub New(ByVal intLine As Integer)
        MyBase.New(intLine)
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        If XqConvert.Ebv(Cond.Eval(objCtx, objScope), Line) Then Return ThenExpr.Eval(objCtx, objScope)
        Return ElseExpr.Eval(objCtx, objScope)
    End Function
End Class

''' <summary>
''' some/every $v in a satisfies b
''' </summary>
Friend Class XqQuantified
    Inherits XqExpr

    Public ReadOnly Bindings As New List(Of XqClause)
    Public Satisfies As XqExpr
    Private loc_bEvery As Boolean

    Public Sub New(ByVal intLine As Integer, ByVal bEvery As Boolean)
        MyBase.New(intLine)
        loc_bEvery = bEvery
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        Return New XdmAtomicValue(Test(objCtx, objScope, 0))
    End Function

    ' some: True at the first binding that satisfies; every: False at the first that does not
    Private Function Test(ByVal objCtx As XqContext, ByVal objScope As XqScope, ByVal intI As Integer) As Boolean
        Dim bThis As Boolean

        If intI = Bindings.Count Then Return XqConvert.Ebv(Satisfies.Eval(objCtx, objScope), Line)
        For Each objItem As XdmItem In Bindings(intI).Expr.Eval(objCtx, objScope)
            bThis = Test(objCtx, New XqScope(objScope, Bindings(intI).Name, objItem), intI + 1)
            If bThis <> loc_bEvery Then Return bThis
        Next
        Return loc_bEvery
    End Function
End Class

''' <summary>
''' A construct this evaluator does not run; evaluating it raises a DynamicError naming it.
''' </summary>
Friend Class XqUnsupported
    Inherits XqExpr

    Private loc_strMessage As String

    Public Sub New(ByVal intLine As Integer, ByVal strMessage As String)
        MyBase.New(intLine)
        loc_strMessage = strMessage
    End Sub

    Public Overrides Function Eval(ByVal objCtx As XqContext, ByVal objScope As XqScope) As XdmValue
        Throw New DynamicError(loc_strMessage, Line, "FOER0000", Nothing)
    End Function
End Class

' =========================================================================================
' The XPath 1.0 side: context, variables, functions, node lists
' =========================================================================================

''' <summary>
''' The state of one evaluation, and the XsltContext through which System.Xml's XPath finds
''' variables, functions and namespace prefixes.
''' </summary>
Friend Class XqContext
    Inherits XsltContext

    Public ReadOnly Exec As XQueryExecutable
    Public ReadOnly ContextNav As XPathNavigator
    ' Global variables (seen by function bodies) and the variables of the expression being set up
    Public GlobalScope As XqScope
    Public Scope As XqScope

    Public Sub New(ByVal objExec As XQueryExecutable, ByVal navContext As XPathNavigator)
        MyBase.New(New NameTable())
        Exec = objExec
        ContextNav = navContext
        For Each kvThis As KeyValuePair(Of String, String) In objExec.Query.Namespaces
            If kvThis.Key <> "xml" AndAlso kvThis.Key <> "xmlns" Then AddNamespace(kvThis.Key, kvThis.Value)
        Next
    End Sub

    Public Overrides Function ResolveVariable(ByVal prefix As String, ByVal name As String) As IXsltContextVariable
        Dim strKey As String = If(prefix = "", name, prefix & ":" & name)
        Dim objValue As XdmValue = XqScope.Find(Scope, strKey)

        ' An undeclared variable is found only here, when System.Xml resolves the path during
        ' Evaluate, and it comes out as a DynamicError carrying XPST0008. Saxon reports an
        ' undeclared variable as a static error, thrown by Compile before the query can run.
        If objValue Is Nothing Then Throw New DynamicError("Variable $" & strKey & " is not declared", 0, "XPST0008", Nothing)
        Return New XqVariable(objValue)
    End Function

    Public Overrides Function ResolveFunction(ByVal prefix As String, ByVal name As String, ByVal ArgTypes() As XPathResultType) As IXsltContextFunction
        Dim strQName As String = If(prefix = "", name, prefix & ":" & name)
        Dim strUri As String = ""
        Dim intArgs As Integer = ArgTypes.Length
        Dim objUser As XqFunction = Nothing
        Dim objExt As XqExtFunction = Nothing
        Dim objBuiltin As XqBuiltin

        If prefix <> "" Then
            strUri = LookupNamespace(prefix)
            If strUri Is Nothing Then Throw New DynamicError("Namespace prefix '" & prefix & "' is not declared", 0, "XPST0081", Nothing)
        End If
        ' The query's own functions, then the registered ones, then the built-ins
        If Exec.Query.Functions.TryGetValue(strUri & "|" & name & "/" & intArgs, objUser) Then Return New XqUserCall(Me, objUser)
        If Exec.Processor.Functions.TryGetValue(strUri & "|" & name, objExt) Then
            If intArgs < objExt.Minargs OrElse intArgs > objExt.Maxargs Then
                ' A wrong argument count for a registered function is likewise caught only while
                ' the query runs. In Saxon it is a static error, XPST0017, reported by Compile.
                Throw New DynamicError("Function " & strQName & " cannot take " & intArgs & " argument(s)", 0, "XPST0017", Nothing)
            End If
            Return objExt
        End If
        If strUri = "" OrElse strUri = XqConvert.FN_NS Then
            objBuiltin = XqBuiltin.Find(name, intArgs)
            If objBuiltin IsNot Nothing Then Return objBuiltin
        End If
        ' An unknown function, or a known one called with the wrong number of arguments, only
        ' fails here, as a DynamicError, once the path that calls it is evaluated. A branch that
        ' never runs therefore never fails. Saxon raises XPST0017 as a static error from Compile,
        ' whether or not the call would ever be reached.
        Throw New DynamicError("Function " & strQName & " with " & intArgs & " argument(s) is neither declared in the query nor registered with the Processor", 0, "XPST0017", Nothing)
    End Function

    Public Overrides Function CompareDocument(ByVal baseUri As String, ByVal nextbaseUri As String) As Integer
        Return String.CompareOrdinal(baseUri, nextbaseUri)
    End Function

    Public Overrides Function PreserveWhitespace(ByVal node As XPathNavigator) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Whitespace As Boolean
        Get
            Return True
        End Get
    End Property
End Class

''' <summary>
''' A variable reference: its value as XPath 1.0 takes it.
''' </summary>
Friend Class XqVariable
    Implements IXsltContextVariable

    Private loc_objValue As XdmValue

    Public Sub New(ByVal objValue As XdmValue)
        loc_objValue = objValue
    End Sub

    Public Function Evaluate(ByVal xsltContext As XsltContext) As Object Implements IXsltContextVariable.Evaluate
        Return XqConvert.ToXPath(loc_objValue)
    End Function

    Public ReadOnly Property IsLocal As Boolean Implements IXsltContextVariable.IsLocal
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsParam As Boolean Implements IXsltContextVariable.IsParam
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property VariableType As XPathResultType Implements IXsltContextVariable.VariableType
        Get
            Return XPathResultType.Any
        End Get
    End Property
End Class

''' <summary>
''' A call of a function declared in the query: its body runs with the parameters bound.
''' </summary>
Friend Class XqUserCall
    Implements IXsltContextFunction

    Private loc_objCtx As XqContext
    Private loc_objFunc As XqFunction

    Public Sub New(ByVal objCtx As XqContext, ByVal objFunc As XqFunction)
        loc_objCtx = objCtx
        loc_objFunc = objFunc
    End Sub

    Public Function Invoke(ByVal xsltContext As XsltContext, ByVal args() As Object, ByVal docContext As XPathNavigator) As Object Implements IXsltContextFunction.Invoke
        Dim objScope As XqScope = loc_objCtx.GlobalScope

        For intI As Integer = 0 To loc_objFunc.Params.Count - 1
            objScope = New XqScope(objScope, loc_objFunc.Params(intI), XqConvert.FromXPath(args(intI)))
        Next intI
        Return XqConvert.ToXPath(loc_objFunc.Body.Eval(loc_objCtx, objScope))
    End Function

    Public ReadOnly Property Minargs As Integer Implements IXsltContextFunction.Minargs
        Get
            Return loc_objFunc.Params.Count
        End Get
    End Property
    Public ReadOnly Property Maxargs As Integer Implements IXsltContextFunction.Maxargs
        Get
            Return loc_objFunc.Params.Count
        End Get
    End Property
    Public ReadOnly Property ReturnType As XPathResultType Implements IXsltContextFunction.ReturnType
        Get
            Return XPathResultType.Any
        End Get
    End Property
    Public ReadOnly Property ArgTypes As XPathResultType() Implements IXsltContextFunction.ArgTypes
        Get
            Return New XPathResultType(loc_objFunc.Params.Count - 1) {}
        End Get
    End Property
End Class

''' <summary>
''' A .NET method registered with Processor.RegisterExtensionFunction: arguments are converted to
''' its parameter types, and its result back to an XPath value.
''' </summary>
Friend Class XqExtFunction
    Implements IXsltContextFunction

    Private loc_strName As String
    Private loc_fnThis As [Delegate]
    Private loc_arParam() As ParameterInfo
    Private loc_bParamArray As Boolean
    Private loc_intMin As Integer

    Public Sub New(ByVal strName As String, ByVal fnThis As [Delegate])
        loc_strName = strName
        loc_fnThis = fnThis
        loc_arParam = fnThis.Method.GetParameters()
        loc_bParamArray = loc_arParam.Length > 0 AndAlso loc_arParam(loc_arParam.Length - 1).IsDefined(GetType(ParamArrayAttribute), False)
        ' Parameters before the first Optional or ByRef one (or the ParamArray) must be given; a
        ' ByRef output left out gets its type's default
        loc_intMin = 0
        Do While loc_intMin < loc_arParam.Length AndAlso Not loc_arParam(loc_intMin).IsOptional AndAlso
                 Not loc_arParam(loc_intMin).ParameterType.IsByRef AndAlso
                 Not (loc_bParamArray AndAlso loc_intMin = loc_arParam.Length - 1)
            loc_intMin += 1
        Loop
    End Sub

    Public Function Invoke(ByVal xsltContext As XsltContext, ByVal args() As Object, ByVal docContext As XPathNavigator) As Object Implements IXsltContextFunction.Invoke
        Dim arValue(loc_arParam.Length - 1) As Object
        Dim intFixed As Integer = If(loc_bParamArray, loc_arParam.Length - 1, loc_arParam.Length)
        Dim typRest As Type
        Dim arRest As Array
        Dim objResult As Object
        Dim exInner As Exception

        Try
            ' Node lists become values that can be read more than once
            For intI As Integer = 0 To args.Length - 1
                If TypeOf args(intI) Is XPathNodeIterator OrElse TypeOf args(intI) Is XPathNavigator Then args(intI) = XqConvert.FromXPath(args(intI))
            Next intI
            For intI As Integer = 0 To intFixed - 1
                If intI < args.Length Then
                    arValue(intI) = ToParam(args(intI), loc_arParam(intI).ParameterType, intI)
                ElseIf loc_arParam(intI).HasDefaultValue Then
                    arValue(intI) = loc_arParam(intI).DefaultValue
                ElseIf loc_arParam(intI).ParameterType.GetElementType().IsValueType Then
                    arValue(intI) = Activator.CreateInstance(loc_arParam(intI).ParameterType.GetElementType())
                End If
            Next intI
            ' The remaining arguments go into the ParamArray
            If loc_bParamArray Then
                typRest = loc_arParam(intFixed).ParameterType.GetElementType()
                arRest = Array.CreateInstance(typRest, Math.Max(0, args.Length - intFixed))
                For intI As Integer = 0 To arRest.Length - 1
                    arRest.SetValue(ToParam(args(intFixed + intI), typRest, intFixed + intI), intI)
                Next intI
                arValue(intFixed) = arRest
            End If
            objResult = loc_fnThis.DynamicInvoke(arValue)
            If objResult Is Nothing AndAlso loc_fnThis.Method.ReturnType Is GetType(String) Then Return ""
            Return XqConvert.ToXPath(objResult)
        Catch ex As DynamicError
            Throw
        Catch ex As Exception
            exInner = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
            If TypeOf exInner Is DynamicError Then Throw exInner
            Throw New DynamicError(loc_strName & ": " & exInner.Message, 0, "FOER0000", exInner)
        End Try
    End Function

    ' One argument as a value of the parameter's type
    Private Function ToParam(ByVal objArg As Object, ByVal typParam As Type, ByVal intArg As Integer) As Object
        Dim objValue As XdmValue
        Dim lstNodes As New List(Of XmlNode)
        Dim arNodes As Array
        Dim dblValue As Double

        If typParam.IsByRef Then typParam = typParam.GetElementType()
        If typParam Is GetType(String) Then Return XqConvert.StringOf(objArg)
        If typParam Is GetType(Boolean) Then Return XqConvert.BooleanOf(objArg)
        If typParam Is GetType(Integer) OrElse typParam Is GetType(Long) OrElse typParam Is GetType(Short) OrElse
           typParam Is GetType(Double) OrElse typParam Is GetType(Single) OrElse typParam Is GetType(Decimal) Then
            dblValue = XqConvert.NumberOf(objArg)
            If Double.IsNaN(dblValue) AndAlso typParam IsNot GetType(Double) AndAlso typParam IsNot GetType(Single) Then
                Throw New DynamicError(loc_strName & ": argument " & (intArg + 1) & " ('" & XqConvert.StringOf(objArg) & "') is not a number", 0, "FORG0001", Nothing)
            End If
            Return Convert.ChangeType(dblValue, typParam, CultureInfo.InvariantCulture)
        End If
        ' Nodes: the first one, or all of them
        objValue = XqConvert.FromXPath(objArg)
        If GetType(XdmValue).IsAssignableFrom(typParam) Then
            If typParam Is GetType(XdmValue) Then Return objValue
            Return If(objValue.Count = 0, Nothing, objValue.ItemAt(0))
        End If
        For Each objItem As XdmItem In objValue
            If TypeOf objItem Is XdmNode Then lstNodes.Add(CType(objItem, XdmNode).GetUnderlyingXmlNode())
        Next
        If GetType(XmlNode).IsAssignableFrom(typParam) Then Return If(lstNodes.Count = 0, Nothing, lstNodes(0))
        If typParam.IsArray AndAlso GetType(XmlNode).IsAssignableFrom(typParam.GetElementType()) Then
            arNodes = Array.CreateInstance(typParam.GetElementType(), lstNodes.Count)
            For intI As Integer = 0 To lstNodes.Count - 1
                arNodes.SetValue(lstNodes(intI), intI)
            Next intI
            Return arNodes
        End If
        If typParam Is GetType(Object) Then Return objValue
        Return Convert.ChangeType(XqConvert.StringOf(objArg), typParam, CultureInfo.InvariantCulture)
    End Function

    Public ReadOnly Property Minargs As Integer Implements IXsltContextFunction.Minargs
        Get
            Return loc_intMin
        End Get
    End Property
    Public ReadOnly Property Maxargs As Integer Implements IXsltContextFunction.Maxargs
        Get
            Return If(loc_bParamArray, Integer.MaxValue, loc_arParam.Length)
        End Get
    End Property
    Public ReadOnly Property ReturnType As XPathResultType Implements IXsltContextFunction.ReturnType
        Get
            Dim typResult As Type = loc_fnThis.Method.ReturnType

            If typResult Is GetType(String) Then Return XPathResultType.String
            If typResult Is GetType(Boolean) Then Return XPathResultType.Boolean
            If typResult Is GetType(Integer) OrElse typResult Is GetType(Long) OrElse typResult Is GetType(Double) Then Return XPathResultType.Number
            Return XPathResultType.Any
        End Get
    End Property
    Public ReadOnly Property ArgTypes As XPathResultType() Implements IXsltContextFunction.ArgTypes
        Get
            Return New XPathResultType(loc_arParam.Length - 1) {}
        End Get
    End Property
End Class

''' <summary>
''' XQuery functions that XPath 1.0 lacks and queries often use: exists, empty, lower-case,
''' upper-case, ends-with, matches.
''' </summary>
Friend Class XqBuiltin
    Implements IXsltContextFunction

    Private loc_strName As String
    Private loc_intMin As Integer
    Private loc_intMax As Integer

    Private Sub New(ByVal strName As String, ByVal intMin As Integer, ByVal intMax As Integer)
        loc_strName = strName
        loc_intMin = intMin
        loc_intMax = intMax
    End Sub

    ''' <summary>
    ''' The built-in strName taking intArgs arguments, or Nothing.
    ''' </summary>
    Public Shared Function Find(ByVal strName As String, ByVal intArgs As Integer) As XqBuiltin
        Dim intMin As Integer = 1
        Dim intMax As Integer = 1

        ' Only these six names are looked up here. Any other XQuery function that XPath 1.0 lacks,
        ' such as string-join or tokenize, ends in the XPST0017 error in ResolveFunction unless it
        ' is declared in the query or registered with the Processor. Saxon's own function library
        ' provides such functions.
        Select Case strName
            Case "exists", "empty", "lower-case", "upper-case"
            Case "ends-with"
                intMin = 2 : intMax = 2
            Case "matches"
                intMin = 2 : intMax = 3
            Case Else
                Return Nothing
        End Select
        If intArgs < intMin OrElse intArgs > intMax Then Return Nothing
        Return New XqBuiltin(strName, intMin, intMax)
    End Function

    Public Function Invoke(ByVal xsltContext As XsltContext, ByVal args() As Object, ByVal docContext As XPathNavigator) As Object Implements IXsltContextFunction.Invoke
        Dim enuOptions As RegexOptions = RegexOptions.None
        Dim strFlags As String

        Select Case loc_strName
            Case "exists"
                Return XqConvert.FromXPath(args(0)).Count > 0
            Case "empty"
                Return XqConvert.FromXPath(args(0)).Count = 0
            Case "lower-case"
                Return XqConvert.StringOf(args(0)).ToLowerInvariant()
            Case "upper-case"
                Return XqConvert.StringOf(args(0)).ToUpperInvariant()
            Case "ends-with"
                Return XqConvert.StringOf(args(0)).EndsWith(XqConvert.StringOf(args(1)), StringComparison.Ordinal)
            Case Else
                ' matches($input, $pattern[, $flags]) with flags i, s, m, x
                strFlags = If(args.Length > 2, XqConvert.StringOf(args(2)), "")
                If strFlags.Contains("i") Then enuOptions = enuOptions Or RegexOptions.IgnoreCase
                If strFlags.Contains("s") Then enuOptions = enuOptions Or RegexOptions.Singleline
                If strFlags.Contains("m") Then enuOptions = enuOptions Or RegexOptions.Multiline
                If strFlags.Contains("x") Then enuOptions = enuOptions Or RegexOptions.IgnorePatternWhitespace
                Return Regex.IsMatch(XqConvert.StringOf(args(0)), XqConvert.StringOf(args(1)), enuOptions)
        End Select
    End Function

    Public ReadOnly Property Minargs As Integer Implements IXsltContextFunction.Minargs
        Get
            Return loc_intMin
        End Get
    End Property
    Public ReadOnly Property Maxargs As Integer Implements IXsltContextFunction.Maxargs
        Get
            Return loc_intMax
        End Get
    End Property
    Public ReadOnly Property ReturnType As XPathResultType Implements IXsltContextFunction.ReturnType
        Get
            Return If(loc_strName.EndsWith("-case"), XPathResultType.String, XPathResultType.Boolean)
        End Get
    End Property
    Public ReadOnly Property ArgTypes As XPathResultType() Implements IXsltContextFunction.ArgTypes
        Get
            Return New XPathResultType(loc_intMax - 1) {}
        End Get
    End Property
End Class

''' <summary>
''' A node-set handed to XPath: a fixed list of navigators.
''' </summary>
Friend Class XqNodeIterator
    Inherits XPathNodeIterator

    Private loc_lstNav As List(Of XPathNavigator)
    Private loc_intPos As Integer = -1

    Public Sub New(ByVal lstNav As List(Of XPathNavigator))
        loc_lstNav = lstNav
    End Sub

    Public Overrides Function Clone() As XPathNodeIterator
        Return New XqNodeIterator(loc_lstNav) With {.loc_intPos = loc_intPos}
    End Function

    Public Overrides ReadOnly Property Current As XPathNavigator
        Get
            If loc_intPos < 0 OrElse loc_intPos >= loc_lstNav.Count Then Return Nothing
            Return loc_lstNav(loc_intPos)
        End Get
    End Property

    Public Overrides ReadOnly Property CurrentPosition As Integer
        Get
            Return loc_intPos + 1
        End Get
    End Property

    Public Overrides ReadOnly Property Count As Integer
        Get
            Return loc_lstNav.Count
        End Get
    End Property

    Public Overrides Function MoveNext() As Boolean
        If loc_intPos + 1 >= loc_lstNav.Count Then Return False
        loc_intPos += 1
        Return True
    End Function
End Class

''' <summary>
''' Conversions between XPath 1.0 values, .NET values and Xdm values.
''' </summary>
Friend Module XqConvert
    Public Const ERR_NS As String = "http://www.w3.org/2005/xqt-errors"
    Public Const FN_NS As String = "http://www.w3.org/2005/xpath-functions"

    ''' <summary>
    ''' The string value (XPath string()): the first node's text, "" for no node.
    ''' </summary>
    Public Function StringOf(ByVal objValue As Object) As String
        Dim itrThis As XPathNodeIterator
        Dim objXdm As XdmValue

        If objValue Is Nothing Then Return ""
        If TypeOf objValue Is String Then Return CStr(objValue)
        If TypeOf objValue Is Boolean Then Return If(CBool(objValue), "true", "false")
        If TypeOf objValue Is Double OrElse TypeOf objValue Is Single Then Return NumberToString(CDbl(objValue))
        If TypeOf objValue Is XPathNodeIterator Then
            itrThis = CType(objValue, XPathNodeIterator)
            Return If(itrThis.MoveNext(), itrThis.Current.Value, "")
        End If
        If TypeOf objValue Is XPathNavigator Then Return CType(objValue, XPathNavigator).Value
        If TypeOf objValue Is XdmNode Then Return CType(objValue, XdmNode).StringValue
        If TypeOf objValue Is XdmAtomicValue Then Return StringOf(CType(objValue, XdmAtomicValue).Value)
        If TypeOf objValue Is XdmValue Then
            objXdm = CType(objValue, XdmValue)
            Return If(objXdm.Count = 0, "", StringOf(objXdm.ItemAt(0)))
        End If
        If TypeOf objValue Is IFormattable Then Return CType(objValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return objValue.ToString()
    End Function

    ''' <summary>
    ''' A number as XPath writes it: whole numbers without decimals, NaN, Infinity.
    ''' </summary>
    Public Function NumberToString(ByVal dblValue As Double) As String
        If Double.IsNaN(dblValue) Then Return "NaN"
        ' Infinities are written in the XPath 1.0 forms "Infinity" and "-Infinity". Saxon writes
        ' an xs:double infinity as "INF" and "-INF".
        If Double.IsPositiveInfinity(dblValue) Then Return "Infinity"
        If Double.IsNegativeInfinity(dblValue) Then Return "-Infinity"
        ' Whole doubles with magnitude below 1E15 print as plain digits, e.g. 2500000 gives
        ' "2500000". Saxon, following XPath 2.0 and later, writes an xs:double of 1E6 or more in
        ' exponent form, so the same value reads "2.5E6".
        If dblValue = Math.Truncate(dblValue) AndAlso Math.Abs(dblValue) < 1.0E+15 Then Return dblValue.ToString("0", CultureInfo.InvariantCulture)
        Return dblValue.ToString("R", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The number value (XPath number()): NaN when the text is not a number.
    ''' </summary>
    Public Function NumberOf(ByVal objValue As Object) As Double
        Dim dblValue As Double

        If TypeOf objValue Is Boolean Then Return If(CBool(objValue), 1, 0)
        If TypeOf objValue Is Double OrElse TypeOf objValue Is Integer OrElse TypeOf objValue Is Long Then Return CDbl(objValue)
        If TypeOf objValue Is XdmAtomicValue Then Return NumberOf(CType(objValue, XdmAtomicValue).Value)
        If Double.TryParse(StringOf(objValue).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then Return dblValue
        Return Double.NaN
    End Function

    ''' <summary>
    ''' The boolean value (XPath boolean()).
    ''' </summary>
    Public Function BooleanOf(ByVal objValue As Object) As Boolean
        Dim dblValue As Double

        If objValue Is Nothing Then Return False
        If TypeOf objValue Is Boolean Then Return CBool(objValue)
        If TypeOf objValue Is String Then Return CStr(objValue) <> ""
        If TypeOf objValue Is XPathNodeIterator Then Return CType(objValue, XPathNodeIterator).MoveNext()
        If TypeOf objValue Is XdmValue Then Return Ebv(CType(objValue, XdmValue), 0)
        dblValue = NumberOf(objValue)
        Return dblValue <> 0 AndAlso Not Double.IsNaN(dblValue)
    End Function

    ''' <summary>
    ''' Effective boolean value of a sequence: False when empty, True when it starts with a node,
    ''' else the boolean value of its single atomic item.
    ''' </summary>
    Public Function Ebv(ByVal objValue As XdmValue, ByVal intLine As Integer) As Boolean
        If objValue.Count = 0 Then Return False
        If Not objValue.ItemAt(0).IsAtomic() Then Return True
        If objValue.Count > 1 Then
            Throw New DynamicError("The effective boolean value of a sequence of " & objValue.Count & " atomic values is not defined", intLine, "FORG0006", Nothing)
        End If
        Return BooleanOf(CType(objValue.ItemAt(0), XdmAtomicValue).Value)
    End Function

    ''' <summary>
    ''' An XPath result (node-set, navigator, string, number, boolean) as an XdmValue; node-sets
    ''' are read in full.
    ''' </summary>
    Public Function FromXPath(ByVal objValue As Object) As XdmValue
        Dim lstItems As New List(Of XdmItem)
        Dim itrThis As XPathNodeIterator

        If TypeOf objValue Is XdmValue Then Return CType(objValue, XdmValue)
        If TypeOf objValue Is XPathNodeIterator Then
            itrThis = CType(objValue, XPathNodeIterator)
            Do While itrThis.MoveNext()
                lstItems.Add(New XdmNode(itrThis.Current))
            Loop
        ElseIf TypeOf objValue Is XPathNavigator Then
            lstItems.Add(New XdmNode(CType(objValue, XPathNavigator)))
        ElseIf TypeOf objValue Is Boolean Then
            lstItems.Add(New XdmAtomicValue(CBool(objValue)))
        ElseIf TypeOf objValue Is Double OrElse TypeOf objValue Is Single Then
            lstItems.Add(New XdmAtomicValue(CDbl(objValue)))
        ElseIf TypeOf objValue Is Integer OrElse TypeOf objValue Is Long OrElse TypeOf objValue Is Short Then
            lstItems.Add(New XdmAtomicValue(CLng(objValue)))
        ElseIf objValue IsNot Nothing Then
            lstItems.Add(New XdmAtomicValue(StringOf(objValue)))
        End If
        Return New XdmValue(lstItems)
    End Function

    ''' <summary>
    ''' A value as XPath 1.0 takes it: String, Double, Boolean or a node-set. Nothing is the empty
    ''' node-set; nodes, XmlNode arrays, XdmValues and enumerations of them become node-sets.
    ''' </summary>
    Public Function ToXPath(ByVal objValue As Object) As Object
        Dim lstNav As New List(Of XPathNavigator)
        Dim lstAtomic As New List(Of Object)

        If TypeOf objValue Is String OrElse TypeOf objValue Is Boolean OrElse TypeOf objValue Is Double Then Return objValue
        If TypeOf objValue Is XdmAtomicValue Then Return ToXPath(CType(objValue, XdmAtomicValue).Value)
        If TypeOf objValue Is Integer OrElse TypeOf objValue Is Long OrElse TypeOf objValue Is Short OrElse
           TypeOf objValue Is Single OrElse TypeOf objValue Is Decimal Then Return CDbl(objValue)
        Flatten(objValue, lstNav, lstAtomic)
        If lstAtomic.Count = 0 Then Return New XqNodeIterator(lstNav)
        If lstNav.Count = 0 AndAlso lstAtomic.Count = 1 Then Return ToXPath(lstAtomic(0))
        ' A sequence that mixes nodes and atomic values, or holds several atomic values, cannot be
        ' handed to an XPath 1.0 leaf and fails here. Examples are a variable bound to (1, 2) or
        ' to a node followed by a string, used inside a path. Saxon passes any such sequence
        ' between expressions.
        Throw New DynamicError("A sequence of " & (lstNav.Count + lstAtomic.Count) & " items that are not all nodes cannot be used in an XPath 1.0 expression", 0, "FOER0000", Nothing)
    End Function

    ' Sorts the items of a value into nodes and atomic values
    Private Sub Flatten(ByVal objValue As Object, ByVal lstNav As List(Of XPathNavigator), ByVal lstAtomic As List(Of Object))
        Dim itrThis As XPathNodeIterator
        Dim enuThis As IEnumerator

        If objValue Is Nothing Then Exit Sub
        If TypeOf objValue Is XmlNode Then
            lstNav.Add(CType(objValue, XmlNode).CreateNavigator())
        ElseIf TypeOf objValue Is XdmNode Then
            lstNav.Add(CType(objValue, XdmNode).Navigator)
        ElseIf TypeOf objValue Is XPathNavigator Then
            lstNav.Add(CType(objValue, XPathNavigator))
        ElseIf TypeOf objValue Is XdmAtomicValue Then
            lstAtomic.Add(CType(objValue, XdmAtomicValue).Value)
        ElseIf TypeOf objValue Is String Then
            lstAtomic.Add(objValue)
        ElseIf TypeOf objValue Is XPathNodeIterator Then
            itrThis = CType(objValue, XPathNodeIterator)
            Do While itrThis.MoveNext()
                lstNav.Add(itrThis.Current.Clone())
            Loop
        ElseIf TypeOf objValue Is IEnumerable Then
            For Each objSub As Object In CType(objValue, IEnumerable)
                Flatten(objSub, lstNav, lstAtomic)
            Next
        ElseIf TypeOf objValue Is IEnumerator Then
            enuThis = CType(objValue, IEnumerator)
            Do While enuThis.MoveNext()
                Flatten(enuThis.Current, lstNav, lstAtomic)
            Loop
        Else
            lstAtomic.Add(objValue)
        End If
    End Sub

    ''' <summary>
    ''' An exception from XPath evaluation as a DynamicError with a line number: a DynamicError
    ''' inside it (e.g. from an extension function) is passed on.
    ''' </summary>
    Public Function AsDynamic(ByVal ex As Exception, ByVal intLine As Integer) As DynamicError
        Dim exThis As Exception = ex
        Dim errThis As DynamicError

        Do While exThis IsNot Nothing
            If TypeOf exThis Is DynamicError Then
                errThis = CType(exThis, DynamicError)
                If errThis.LineNumber = 0 Then errThis.LineNumber = intLine
                Return errThis
            End If
            exThis = exThis.InnerException
        Loop
        Return New DynamicError(ex.Message, intLine, "FOER0000", ex)
    End Function
End Module
