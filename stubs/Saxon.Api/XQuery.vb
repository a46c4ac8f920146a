' Stand-in for Saxon's XQuery compiler, executable and evaluator (Saxon.Api). A plain evaluator,
' not a full XQuery engine: see Processor.vb for what it runs and why it is here.

''' <summary>
''' Compiles query texts; holds namespaces declared for all its queries.
''' </summary>
Public Class XQueryCompiler
    Private loc_objProc As Processor
    Private loc_dicNs As New Dictionary(Of String, String)

    Friend Sub New(ByVal objProc As Processor)
        loc_objProc = objProc
    End Sub

    ''' <summary>
    ''' When set, Compile adds every StaticError it finds to this list before it throws.
    ''' </summary>
    Public Property ErrorList As IList

    ''' <summary>
    ''' Binds strPrefix to strUri for the queries compiled next (a query's own "declare
    ''' namespace" takes precedence).
    ''' </summary>
    Public Sub DeclareNamespace(ByVal strPrefix As String, ByVal strUri As String)
        loc_dicNs(strPrefix) = strUri
    End Sub

    ''' <summary>
    ''' Checks and parses the query. On errors each StaticError goes to ErrorList (when set) and
    ''' the first one is thrown.
    ''' </summary>
    Public Function Compile(ByVal strQuery As String) As XQueryExecutable
        Dim objParser As New XqParser(If(strQuery, ""), loc_dicNs)

        objParser.Parse()
        If objParser.Errors.Count > 0 Then
            If ErrorList IsNot Nothing Then
                For Each objErr As StaticError In objParser.Errors
                    ErrorList.Add(objErr)
                Next
            End If
            Throw objParser.Errors(0)
        End If
        Return New XQueryExecutable(loc_objProc, objParser)
    End Function
End Class

''' <summary>
''' A compiled query; Load gives an evaluator for one run.
''' </summary>
Public Class XQueryExecutable
    Friend ReadOnly Processor As Processor
    Friend ReadOnly Query As XqParser

    Friend Sub New(ByVal objProc As Processor, ByVal objQuery As XqParser)
        Processor = objProc
        Query = objQuery
    End Sub

    ''' <summary>
    ''' A new evaluator with no context item and no external variables set.
    ''' </summary>
    Public Function Load() As XQueryEvaluator
        Return New XQueryEvaluator(Me)
    End Function
End Class

''' <summary>
''' Runs a compiled query against a context item with values for its external variables.
''' </summary>
Public Class XQueryEvaluator
    Private loc_objExec As XQueryExecutable
    Private loc_dicExternal As New Dictionary(Of String, XdmValue)

    Friend Sub New(ByVal objExec As XQueryExecutable)
        loc_objExec = objExec
    End Sub

    ''' <summary>
    ''' The context item ("." and the root of "//" paths), e.g. a node from DocumentBuilder.Build.
    ''' Without one, paths search an empty document.
    ''' </summary>
    Public Property ContextItem As XdmItem

    ''' <summary>
    ''' Gives the variable declared "declare variable $name external;" its value.
    ''' </summary>
    Public Sub SetExternalVariable(ByVal qnName As QName, ByVal objValue As XdmValue)
        loc_dicExternal(qnName.Uri & "|" & qnName.LocalName) = objValue
    End Sub

    ''' <summary>
    ''' Runs the query and returns all the items it yields. Throws DynamicError on failure or on
    ''' a construct this evaluator does not support.
    ''' </summary>
    Public Function Evaluate() As XdmValue
        Dim objQuery As XqParser = loc_objExec.Query
        Dim navContext As XPathNavigator
        Dim objCtx As XqContext
        Dim objScope As XqScope = Nothing
        Dim objValue As XdmValue = Nothing

        Try
            ' Prolog parts that cannot run stop the query
            If objQuery.Unsupported.Count > 0 Then
                With objQuery.Unsupported(0)
                    Throw New DynamicError(.Message, .LineNumber, "FOER0000", Nothing)
                End With
            End If
            ' The context item as XPath sees it
            If TypeOf ContextItem Is XdmNode Then
                navContext = CType(ContextItem, XdmNode).Navigator.Clone()
            Else
                navContext = New XmlDocument().CreateNavigator()
            End If
            objCtx = New XqContext(loc_objExec, navContext)
            ' Global variables in order of declaration; each sees the ones before it
            For Each objGlobal As XqGlobal In objQuery.Globals
                If objGlobal.External AndAlso loc_dicExternal.TryGetValue(objGlobal.Uri & "|" & objGlobal.LocalName, objValue) Then
                    ' Value given by the caller
                ElseIf objGlobal.Expr IsNot Nothing Then
                    objValue = objGlobal.Expr.Eval(objCtx, objScope)
                Else
                    Throw New DynamicError("No value was set for the external variable $" & objGlobal.Name, objGlobal.Line, "XPDY0002", Nothing)
                End If
                objScope = New XqScope(objScope, objGlobal.Name, objValue)
            Next
            objCtx.GlobalScope = objScope
            Return objQuery.Main.Eval(objCtx, objScope)
        Catch ex As DynamicError
            Throw
        Catch ex As Exception
            Throw New DynamicError(ex.Message, 0, "FOER0000", ex)
        End Try
    End Function

    ''' <summary>
    ''' The first item the query yields, or Nothing when it yields none.
    ''' </summary>
    Public Function EvaluateSingle() As XdmItem
        Dim objValue As XdmValue = Evaluate()

        If objValue.Count = 0 Then Return Nothing
        Return objValue.ItemAt(0)
    End Function
End Class
