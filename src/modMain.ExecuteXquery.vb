Imports System.IO
Imports System.Text
Imports System.Xml
Imports Saxon.Api

Partial Module modMain
    ''' <summary>
    ''' Namespace of the ru: functions that the queries of XQuery projects call.
    ''' </summary>
    Public Const XQ_RU_NS As String = "urn:CorpusStudio:ru"
    Private loc_arExec() As XQueryExecutable        ' The compiled query of each line (XQuery run)
    Private loc_arQcLine() As Integer               ' The OutId of each line (-1: no output)
    Private loc_objBuilder As DocumentBuilder       ' Makes the forests context items
    Private loc_bShowPsd As Boolean                 ' Examples show the tree of the hit

    ''' <summary>
    ''' Runs the construction lines of the project over its source files (Tools > Execute): the
    ''' query program for bracketed-text projects, the XQuery engine for psdx and Negra projects.
    ''' bErrors tells that a query or its input was at fault (XQuery errors are then in the error
    ''' list of modXqErr). False when the run failed or was interrupted.
    ''' </summary>
    Public Function ExecuteQueries(ByRef bErrors As Boolean, ByVal bDoStat As Boolean) As Boolean
        Dim bOk As Boolean = False      ' The run went well
        Dim strMsg As String = ""       ' What is wrong with the construction lines

        Try
            bErrors = False
            bInterrupt = False
            If tdlCrp Is Nothing Then Return False
            ReadRunSettings()
            ' The errors of an earlier run go
            InitXqErr()
            If Not frmMain.VerifyQC(strMsg) Then
                MsgBox("The query constructor is not in order:" & vbCrLf & strMsg)
                Return False
            End If
            If Not Directory.Exists(strOutputDir) OrElse Not Directory.Exists(strQueryDir) Then
                MsgBox("The output directory [" & strOutputDir & "] and the query directory [" & strQueryDir & "] must exist")
                Return False
            End If
            If Not InitQueries() Then Return False
            Select Case intProjType
                Case ProjType.psd
                    bOk = ExecuteQueriesCsearchFast(bErrors, bDoStat)
                Case ProjType.psdx, ProjType.negra
                    bOk = ExecuteQueriesXquery(bErrors, bDoStat)
                Case Else
                    MsgBox("The queries of this project type cannot be run: " & frmMain.GetProjTypeName(intProjType))
            End Select
            ' The query files made for this run go, unless the settings keep them
            If GetSettingValue("KeepGarbage") <> "True" Then
                For Each objQ As Query In arQuery
                    If File.Exists(objQ.QueryFile) Then File.Delete(objQ.QueryFile)
                Next
            End If
            Return bOk
        Catch ex As Exception
            HandleErr("modMain/ExecuteQueries error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes what a run needs from the settings and the project: the engine of the project type
    ''' (strQueryExe), the folders, the extension of the source files and the number of lines of
    ''' context.
    ''' </summary>
    Public Sub ReadRunSettings()
        Dim strExt As String    ' Extension of the source files

        Try
            If tdlSettings IsNot Nothing Then ReadSettings()
            strInputDir = GetTableSetting(tdlCrp, "SrcDir", strInputDir)
            strOutputDir = GetTableSetting(tdlCrp, "DstDir", strOutputDir)
            strQueryDir = GetTableSetting(tdlCrp, "QueryDir", strQueryDir)
            strExt = GetTableSetting(tdlCrp, "InpExt", "")
            If strExt <> "" Then strPrjSrcExt = IIf(strExt.StartsWith("."), strExt, "." & strExt)
            intPrecNum = GetNumber(GetTableSetting(tdlCrp, "PrecNum", CStr(intPrecNum)))
            intFollNum = GetNumber(GetTableSetting(tdlCrp, "FollNum", CStr(intFollNum)))
        Catch ex As Exception
            HandleErr("modMain/ReadRunSettings error: ", ex)
        End Try
    End Sub

    ' Fills arQuery with the construction lines (QC rows in QCid order); the text of each line's
    ' query goes to temp_[query] in the query directory, for XQuery projects with the namespaces and
    ' the definitions before it (its parts in arQinfo)
    Private Function InitQueries() As Boolean
        Dim arQC() As DataRow = tdlCrp.Tables("QC").Select("", "QCid ASC")  ' The lines
        Dim dtrQuery As DataRow             ' The query of a line
        Dim arInput() As String             ' Line number and out or cmp of an input
        Dim strExt As String                ' Extension of query files
        Dim intOut As Integer = 0           ' Lines with an output so far
        Dim intI As Integer                 ' Counter

        Try
            If arQC.Length = 0 Then
                MsgBox("There are no lines in the query constructor")
                Return False
            End If
            strExt = frmMain.GetProjTypeValue(intProjType, "Qext")
            ReDim arQuery(arQC.Length - 1)
            ReDim arQinfo(arQC.Length - 1)
            For intI = 0 To arQC.Length - 1
                With arQuery(intI)
                    .Descr = arQC(intI).Item("Result").ToString
                    .OutputFile = strOutputDir & "\" & arQC(intI).Item("Output").ToString & "." & strOutExt
                    .Cmp = (LCase(arQC(intI).Item("Cmp").ToString) = "true")
                    .Mother = (LCase(arQC(intI).Item("Mother").ToString) = "true")
                    .NoExmp = (LCase(arQC(intI).Item("NoExmp").ToString) = "true")
                    ' Lines with an output have an Out row, and so an Oview row, in this order
                    .OviewLine = -1
                    If arQC(intI).Item("Output").ToString <> "" Then
                        .OviewLine = intOut
                        intOut += 1
                    End If
                    ' The input: the source, or the output or complement of an earlier line
                    arInput = Split(Trim(arQC(intI).Item("Input").ToString), "/")
                    .InputLine = 0
                    .InputCmp = False
                    If arInput.Length = 2 AndAlso IsNumeric(arInput(0)) Then
                        .InputLine = Array.FindIndex(arQC, Function(dtrQC) CInt(dtrQC.Item("QCid")) = CInt(arInput(0))) + 1
                        .InputCmp = (LCase(arInput(1)) = "cmp")
                    End If
                    ' The query file
                    dtrQuery = tdlCrp.Tables("Query").Select("Name='" & arQC(intI).Item("Query").ToString.Replace("'", "''") & "'")(0)
                    .QueryFile = strQueryDir & "\temp_" & dtrQuery.Item("Name").ToString & strExt
                    If intProjType = ProjType.psd Then
                        File.WriteAllText(.QueryFile, dtrQuery.Item("Text").ToString)
                    ElseIf Not MakeXqFile(intI, dtrQuery.Item("Name").ToString, dtrQuery.Item("Text").ToString, .QueryFile) Then
                        Return False
                    End If
                    .Examp = New StringColl
                    .CatExamp = New StringColl(-1) {}
                End With
            Next intI
            Return True
        Catch ex As Exception
            HandleErr("modMain/InitQueries error: ", ex)
            Return False
        End Try
    End Function

    ' Writes the XQuery file strFile of line intI: the ru and tb namespaces, the definitions and query
    ' strName (strQuery); arQinfo(intI) gets its parts and their lines, so that GetXqErrLoc can tell
    ' where a line of the file comes from
    Private Function MakeXqFile(ByVal intI As Integer, ByVal strName As String, ByVal strQuery As String, ByVal strFile As String) As Boolean
        Dim colText As New StringColl       ' The file
        Dim lstQel As New List(Of Qel)      ' Its parts

        Try
            AddXqPart(colText, lstQel, "ru", "ru", "declare namespace ru = """ & XQ_RU_NS & """;")
            AddXqPart(colText, lstQel, "tb", "tb", "declare namespace tb = ""http://www.norsano/letteren/xpath/tb"";")
            For Each dtrDef As DataRow In tdlCrp.Tables("Definition").Select("", "DefId ASC")
                AddXqPart(colText, lstQel, "def", dtrDef.Item("Name").ToString, dtrDef.Item("Text").ToString)
            Next
            AddXqPart(colText, lstQel, "query", strName, strQuery)
            arQinfo(intI).Name = strName
            arQinfo(intI).arQel = lstQel.ToArray()
            Return colText.Save(strFile)
        Catch ex As Exception
            HandleErr("modMain/MakeXqFile error: ", ex)
            Return False
        End Try
    End Function

    ' Adds text strText (without its closing line breaks) to colText as a part of type strType
    Private Sub AddXqPart(ByRef colText As StringColl, ByRef lstQel As List(Of Qel), ByVal strType As String, _
                          ByVal strName As String, ByVal strText As String)
        Dim objQel As Qel   ' The part

        Try
            strText = strText.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf)
            If strText = "" Then Exit Sub
            objQel.Type = strType
            objQel.Name = strName
            objQel.Lines = strText.Split(ControlChars.Lf).Length
            lstQel.Add(objQel)
            colText.Add(strText & vbLf, "")
        Catch ex As Exception
            HandleErr("modMain/AddXqPart error: ", ex)
        End Try
    End Sub

    ' The XQuery engine with the ru: functions of modRu
    Private Function XqProcessor() As Processor
        Dim objProc As New Processor    ' The engine

        Try
            With objProc
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:one"), New Func(Of String, String, String(), XmlNode)(AddressOf RuOne))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:all"), New Func(Of String, String, String(), XmlNode())(AddressOf RuAll))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:words"), New Func(Of String, Integer)(AddressOf RuWords))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:dist"), New Func(Of String, String, String, Integer)(AddressOf RuDistance))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:ard"), New Func(Of String, String, Boolean)(AddressOf RuArd))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:avd"), New Func(Of String, String, String, Boolean)(AddressOf RuAvd))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:avg"), New Func(Of Integer, String, Integer, Boolean)(AddressOf RuAvg))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:chainswitch"), New Func(Of String, String, Boolean)(AddressOf RuChainSwitch))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:distri"), New Func(Of Integer, String, Boolean)(AddressOf RuDistri))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:periodgroup"), New Func(Of String, String)(AddressOf RuPeriodGroup))
                .RegisterExtensionFunction(New QName(XQ_RU_NS, "ru:back"), New Func(Of XmlNode, String, String, XmlNode)(AddressOf RuBack))
            End With
            Return objProc
        Catch ex As Exception
            HandleErr("modMain/XqProcessor error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The distance (ru:dist) between the nodes strId1 and strId2 in words or forests (strType, see
    ''' RuDist), or -1 when it cannot be measured.
    ''' </summary>
    Public Function RuDistance(ByVal strId1 As String, ByVal strId2 As String, ByVal strType As String) As Integer
        Dim intDist As Integer = -1     ' The distance

        Try
            If Not RuDist(strId1, strId2, strType, intDist) Then Return -1
            Return intDist
        Catch ex As Exception
            HandleErr("modMain/RuDistance error: ", ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The hit that a query gives back for node ndxThis (ru:back): an element back whose TreeId is
    ''' the id of the node (Id of a psdx eTree, id of a Negra t or nt), with subcategory strCat and
    ''' the message strMsg for its example. An attribute or a text stands for its element.
    ''' </summary>
    Public Function RuBack(ByVal ndxThis As XmlNode, Optional ByVal strCat As String = "", Optional ByVal strMsg As String = "") As XmlNode
        Dim ndxBack As XmlElement       ' The hit
        Dim strId As String = "Id"      ' Name of the id attribute

        Try
            If ndxThis Is Nothing Then Return Nothing
            If TypeOf ndxThis Is XmlAttribute Then ndxThis = CType(ndxThis, XmlAttribute).OwnerElement
            If ndxThis.NodeType <> XmlNodeType.Element Then ndxThis = ndxThis.ParentNode
            If intProjType = ProjType.negra Then strId = "id"
            ndxBack = (New XmlDocument).CreateElement("back")
            If ndxThis IsNot Nothing AndAlso ndxThis.Attributes(strId) IsNot Nothing Then ndxBack.SetAttribute("TreeId", ndxThis.Attributes(strId).Value)
            ndxBack.SetAttribute("Cat", strCat)
            ndxBack.SetAttribute("Msg", strMsg)
            Return ndxBack
        Catch ex As Exception
            HandleErr("modMain/RuBack error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the XQuery of every construction line on every forest of every file of every period,
    ''' as ExecuteQueriesCsearchFast does with the query program: counts per period in the Oview
    ''' rows, a Result row and an example per hit (and per subcategory, the Cat attribute of
    ''' ru:back), the results page with the counts of the ru: functions, and the results XML. A
    ''' query that does not compile puts its errors in the error list (bErrors).
    ''' </summary>
    Private Function ExecuteQueriesXquery(ByRef bErrors As Boolean, ByVal bDoStat As Boolean) As Boolean
        Dim objProc As Processor = XqProcessor()                    ' The engine
        Dim objCompiler As XQueryCompiler = objProc.NewXQueryCompiler()
        Dim arOut() As DataRow                  ' The Out rows
        Dim arRows() As DataRow                 ' The periods
        Dim arFiles() As DataRow                ' The files of a period
        Dim arSource() As String = Nothing      ' All source files
        Dim colHtml As New StringColl           ' The overview of the results page
        Dim strCrpName As String = GetTableSetting(tdlCrp, "Name", "")
        Dim strComplete As String = strOutputDir & "\" & strCrpName & "-results.html"
        Dim strHtml As String = ""              ' Part of the page
        Dim strSource As String = ""            ' A source file
        Dim strMsg As String = ""               ' Why a file is not there
        Dim strCat As String                    ' A subcategory
        Dim iQuery, iPeriod, iFile, intCat As Integer
        Dim bOk As Boolean = True               ' Every query compiled

        Try
            ' Compile the query of every line; the errors of each go to the error list
            Status("Building queries...", -1)
            ReDim loc_arExec(arQuery.Length - 1)
            For iQuery = 0 To arQuery.Length - 1
                If Not GetExec(arQuery(iQuery).QueryFile, objCompiler, loc_arExec(iQuery)) Then bOk = False
            Next iQuery
            If Not bOk Then
                frmMain.LogOutput("The queries have errors: see the list of syntax errors", False)
                bErrors = True
                Return False
            End If
            loc_objBuilder = objProc.NewDocumentBuilder()
            loc_bShowPsd = frmMain.chbShowPsd.Checked
            ' Each line collects its examples in a file of its own
            For iQuery = 0 To arQuery.Length - 1
                arQuery(iQuery).HtmlFile = strOutputDir & "\" & strCrpName & "-QC" & iQuery + 1 & ".html"
                File.WriteAllText(arQuery(iQuery).HtmlFile, "<html><body>QC=" & iQuery + 1 & "<br>" & vbCrLf, Encoding.UTF8)
            Next iQuery
            ' The source files, the overview and the head of the results page
            Status("Getting source file information...", -1)
            If Not BuildSource(arSource) OrElse Not InitOviewOutHeader(strHtml, False, Nothing) Then
                MsgBox("Could not prepare the source files and the overview of the results")
                Return False
            End If
            File.WriteAllText(strComplete, strHtml, Encoding.UTF8)
            ' The OutId of each line, for its subcategories
            arOut = tdlResult.Tables("Out").Select("", "OutId ASC")
            ReDim loc_arQcLine(arQuery.Length - 1)
            For iQuery = 0 To arQuery.Length - 1
                loc_arQcLine(iQuery) = If(arQuery(iQuery).OviewLine < 0, -1, CInt(arOut(arQuery(iQuery).OviewLine).Item("OutId")))
            Next iQuery
            arRows = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
            For iPeriod = 0 To arRows.Length - 1
                strCurrentPeriod = arRows(iPeriod).Item("Name").ToString
                frmMain.LogOutput("Period: " & strCurrentPeriod, False)
                For iQuery = 0 To arQuery.Length - 1
                    With arQuery(iQuery)
                        .Examp.AddOrAppend(.HtmlFile, "<p><a name='" & GetAnchor(.Descr, strCurrentPeriod) & "'><b>Description=" & .Descr & " File=" & _
                            Path.GetFileName(.OutputFile) & " Period=" & strCurrentPeriod & "</b></a><a href='#Start'>&nbsp;Back</a><p>" & vbCrLf & _
                            "<div><font face='Courier New' size='2'>")
                    End With
                Next iQuery
                arFiles = tdlResult.Tables("PeriodFile").Select("PeriodId=" & arRows(iPeriod).Item("PeriodId").ToString, "Name ASC")
                For iFile = 0 To arFiles.Length - 1
                    If bInterrupt Then Return False
                    If Not SourceFile(arSource, arFiles(iFile).Item("Name").ToString, strSource, strMsg) Then
                        MsgBox("There's a problem with file: " & arFiles(iFile).Item("Name").ToString & vbCrLf & strMsg)
                        Return False
                    End If
                    Status("Processing period " & iPeriod + 1 & "/" & arRows.Length & " file " & iFile + 1 & "/" & arFiles.Length & _
                           " [" & Path.GetFileNameWithoutExtension(strSource) & "]", (iFile + 1) * 100 \ arFiles.Length)
                    For iQuery = 0 To arQuery.Length - 1
                        frmMain.ShowOutput(iQuery + 1, arQuery(iQuery).Descr, arQuery(iQuery).QueryFile, strSource, arQuery(iQuery).OutputFile, _
                                           "XQuery " & Path.GetFileName(arQuery(iQuery).QueryFile) & " on " & Path.GetFileName(strSource))
                    Next iQuery
                    If Not XqOneFile(strSource, arFiles(iFile).Item("Name").ToString, bErrors) Then Return False
                Next iFile
                ' Close the examples of this period, of the lines and of their subcategories met in it
                For iQuery = 0 To arQuery.Length - 1
                    With arQuery(iQuery)
                        .Examp.AddOrAppend(.HtmlFile, "</font></div>")
                        For intCat = 1 To .CatExamp.Length
                            If ExistsPeriodQcSubcat(GetSubCat(intCat, loc_arQcLine(iQuery)), loc_arQcLine(iQuery), strCurrentPeriod) Then
                                .CatExamp(intCat - 1).AddOrAppend(CatFilename(.HtmlFile, intCat), "</font></div>")
                            End If
                        Next intCat
                    End With
                Next iQuery
            Next iPeriod
            frmMain.ShowOutput(0, "ready", "-", "-", "-", "(ready processing XQuery)")
            ' The overview: per line and per subcategory of it, the counts of each period
            Status("Combining HTML results...", -1)
            For iQuery = 0 To arQuery.Length - 1
                With arQuery(iQuery)
                    If .OviewLine >= 0 Then
                        XqOviewRow(colHtml, .Descr, "", .NoExmp, .OutputFile)
                        For intCat = 1 To .CatExamp.Length
                            strCat = GetSubCat(intCat, loc_arQcLine(iQuery))
                            XqOviewRow(colHtml, .Descr, strCat, .NoExmp, .OutputFile)
                        Next intCat
                    End If
                End With
            Next iQuery
            colHtml.Add(BaseCountDataHTML("IP-MAT") & BaseCountDataHTML("IP-SUB") & "</Table></div><div>", "")
            If bDoStat AndAlso DoMeanSdev(strHtml, True) Then colHtml.Add(strHtml, "")
            ' What the ru: functions counted
            colHtml.Add(RuArdHtml() & RuDistriHtml(), "")
            File.AppendAllText(strComplete, colHtml.Text, Encoding.UTF8)
            ' The examples of each line and of each of its subcategories
            For iQuery = 0 To arQuery.Length - 1
                With arQuery(iQuery)
                    .Examp.Flush(.HtmlFile)
                    If DoAppend(strComplete, .HtmlFile) Then File.Delete(.HtmlFile)
                    For intCat = 1 To .CatExamp.Length
                        .CatExamp(intCat - 1).Flush(CatFilename(.HtmlFile, intCat))
                        If DoAppend(strComplete, CatFilename(.HtmlFile, intCat)) Then File.Delete(CatFilename(.HtmlFile, intCat))
                    Next intCat
                End With
            Next iQuery
            File.AppendAllText(strComplete, "</div></Body></HTML>" & vbCrLf, Encoding.UTF8)
            Status("Writing XML results...", -1)
            tdlResult.WriteXml(strOutputDir & "\" & strCrpName & "-results.xml")
            Status("Ready", -1)
            Return True
        Catch ex As Exception
            HandleErr("modMain/ExecuteQueriesXquery error: ", ex)
            Return False
        End Try
    End Function

    ' Adds the row of the results overview of line strDescr (or of its subcategory strCat): the
    ' count of each period, as a link to its examples unless the line has none
    Private Sub XqOviewRow(ByRef colHtml As StringColl, ByVal strDescr As String, ByVal strCat As String, _
                           ByVal bNoExmp As Boolean, ByVal strOutputFile As String)
        Dim arCat() As DataRow          ' The count of the subcategory in a period
        Dim strName As String = strDescr & IIf(strCat = "", "", "_" & strCat)
        Dim strCount As String          ' A count

        Try
            colHtml.Add("<tr><td nowrap>" & strName & "</td>", "")
            For Each dtrOview As DataRow In tdlResult.Tables("Oview").Select("Out='" & strDescr.Replace("'", "''") & "'", strFromUntilOview)
                strCount = dtrOview.Item("Count").ToString
                If strCat <> "" Then
                    arCat = tdlResult.Tables("Cat").Select("OviewId=" & dtrOview.Item("OviewId").ToString & " AND Name='" & strCat.Replace("'", "''") & "'")
                    strCount = If(arCat.Length = 0, "0", arCat(0).Item("Count").ToString)
                End If
                If Not bNoExmp Then strCount = "<a href='#" & GetAnchor(strName, dtrOview.Item("Period").ToString) & "'>" & strCount & "</a>"
                colHtml.Add("<td align=center>" & strCount & "</td>", "")
            Next
            colHtml.Add("<td>" & Path.GetFileName(strOutputFile) & "</td></tr>" & vbCrLf, "")
        Catch ex As Exception
            HandleErr("modMain/XqOviewRow error: ", ex)
        End Try
    End Sub

    ' Runs the queries of the lines on each forest of source file strSource (period file strFileName
    ' of period strCurrentPeriod); the psdx forests are read one by one, Negra sentences (s) from
    ' the whole file. A line that takes the output (complement) of an earlier line only runs on the
    ' forests that line did (did not) hit.
    Private Function XqOneFile(ByVal strSource As String, ByVal strFileName As String, ByRef bErrors As Boolean) As Boolean
        Dim objForest As New XmlForest With {.ProcType = XmlForest.ForType.PsdxPerForest}
        Dim arOview() As DataRow = tdlResult.Tables("Oview").Select("Period='" & strCurrentPeriod.Replace("'", "''") & "'", "OviewId ASC")
        Dim ndlSent As XmlNodeList = Nothing    ' Negra sentences
        Dim ndxForest As XmlNode = Nothing      ' The forest
        Dim arHit() As Boolean                  ' The lines that hit the forest
        Dim objEval As XQueryEvaluator          ' Runs a query
        Dim objValue As XdmValue                ' What it gives
        Dim strContext As String = ""           ' Text of the forest and around it
        Dim strLoc As String = ""               ' Location of the forest
        Dim intForest As Integer = 0            ' Number of the forest in the file
        Dim iQuery As Integer

        Try
            If intProjType = ProjType.negra Then
                Dim pdxNegra As New XmlDocument
                pdxNegra.Load(strSource)
                ndlSent = pdxNegra.SelectNodes("//s")
                If ndlSent.Count > 0 Then ndxForest = ndlSent(0)
            ElseIf Not objForest.FirstForest(ndxForest, strSource) Then
                frmMain.LogOutput("Could not read the forests of " & strSource, False)
                Return False
            End If
            Do While ndxForest IsNot Nothing
                ndxCurrentForest = ndxForest
                If intProjType <> ProjType.negra Then strContext = VernToEnglish(objForest.GetContext())
                If Not GetForestLoc(ndxForest, strLoc) Then strLoc = CStr(intForest)
                ReDim arHit(arQuery.Length - 1)
                For iQuery = 0 To arQuery.Length - 1
                    If bInterrupt Then Return False
                    If arQuery(iQuery).InputLine > 0 AndAlso arHit(arQuery(iQuery).InputLine - 1) = arQuery(iQuery).InputCmp Then Continue For
                    objEval = loc_arExec(iQuery).Load()
                    objEval.ContextItem = loc_objBuilder.Build(ndxForest)
                    Try
                        objValue = objEval.Evaluate()
                    Catch exRun As DynamicError
                        XqRunError(iQuery, exRun, strSource)
                        bErrors = True
                        bInterrupt = True
                        Return False
                    End Try
                    For Each objItem As XdmItem In objValue
                        If XqHit(iQuery, objItem, arOview, strSource, strFileName, intForest, strLoc, strContext) Then arHit(iQuery) = True
                    Next
                Next iQuery
                ' On to the next forest
                intForest += 1
                If intProjType = ProjType.negra Then
                    ndxForest = If(intForest < ndlSent.Count, ndlSent(intForest), Nothing)
                ElseIf Not objForest.NextForest(ndxForest) Then
                    Return False
                End If
                ' The window follows the run (and Tools > Interrupt is heard) every few forests
                If intForest Mod 100 = 0 Then Application.DoEvents()
            Loop
            Return True
        Catch ex As Exception
            HandleErr("modMain/XqOneFile error: ", ex)
            Return False
        End Try
    End Function

    ' Records item objItem that the query of line iQuery gave for the current forest (number
    ' intForest, location strLoc, context strContext) as a hit: a node, or true for the forest as a
    ' whole. The count of the line in the period (arOview), a Result row, the example, and its
    ' subcategory when ru:back gave one. True when it is a hit.
    Private Function XqHit(ByVal iQuery As Integer, ByVal objItem As XdmItem, ByRef arOview() As DataRow, ByVal strSource As String, _
                           ByVal strFileName As String, ByVal intForest As Integer, ByVal strLoc As String, ByVal strContext As String) As Boolean
        Dim ndxHit As XmlNode               ' The node hit
        Dim strBack As String = ""          ' The hit as ru:back gives it
        Dim intEtreeId As Integer = -1      ' Id of the tree hit (-1: the forest)
        Dim strCat, strMsg As String        ' Subcategory and message of the hit
        Dim dtrOview As DataRow             ' Overview row of the line in this period
        Dim dtrResult As DataRow            ' The hit in the results
        Dim intCount, intCatLine As Integer ' Hits of the line, line of the subcategory
        Dim intCatCount As Integer = 0      ' Hits of the subcategory
        Dim bNewCat, bNewPer As Boolean     ' The subcategory is new (in this period)
        Dim strExpText As String = strContext   ' The text of the example
        Dim strExpPsd As String = ""        ' Its tree
        Dim intLastId As Integer = -1       ' Tree of strExpPsd

        Try
            If objItem.IsAtomic() Then
                If Not Equals(CType(objItem, XdmAtomicValue).Value, True) Then Return False
            Else
                ndxHit = CType(objItem, XdmNode).GetUnderlyingXmlNode()
                If ndxHit.Name <> "back" Then ndxHit = RuBack(ndxHit)
                strBack = ndxHit.OuterXml
                intEtreeId = GetEtreeId(strBack, 0)
            End If
            strCat = GetEtreeAttribute(strBack, "Cat", 0)
            strMsg = GetEtreeAttribute(strBack, "Msg", 0)
            ' A line without output counts nothing
            If arQuery(iQuery).OviewLine < 0 Then Return True
            dtrOview = arOview(arQuery(iQuery).OviewLine)
            intCount = CInt(dtrOview.Item("Count")) + 1
            dtrOview.Item("Count") = intCount
            ' The hit in the results (its OviewId comes with its parent row)
            dtrResult = AddOneDataRowWithParent(tdlResult, "Result", "ResId", dtrOview)
            With dtrResult
                .Item("File") = strSource : .Item("TextID") = strFileName
                .Item("forestId") = intForest : .Item("Search") = strLoc
                .Item("eTreeId") = intEtreeId : .Item("Cat") = strCat
            End With
            AddExmpPerQC(arQuery(iQuery), intCount, ndxCurrentForest, intLastId, intEtreeId, loc_bShowPsd, strMsg, strExpText, strExpPsd)
            If strCat = "" Then Return True
            ' The subcategory: its count, its example file and its section for this period
            bNewCat = Not ExistsQcSubcat(strCat, loc_arQcLine(iQuery))
            bNewPer = Not ExistsPeriodQcSubcat(strCat, loc_arQcLine(iQuery), strCurrentPeriod)
            intCatLine = AddSubCat(dtrOview.Item("OviewId"), strCat, loc_arQcLine(iQuery), strCurrentPeriod, intCatCount)
            If intCatLine <= 0 Then Return True
            If bNewCat AndAlso InitSubCatExamp(arQuery(iQuery), intCatLine) Then InitQcSubcatFile(arQuery(iQuery), intCatLine)
            If bNewPer Then InitPeriodQcSubcat(arQuery(iQuery), intCatLine, strCurrentPeriod, loc_arQcLine(iQuery))
            If strExpText = "" Then strExpText = strContext
            AddExmpPerQcCat(arQuery(iQuery), intCatCount, intCatLine, ndxCurrentForest, intLastId, intEtreeId, loc_bShowPsd, strMsg, strExpText, strExpPsd)
            Return True
        Catch ex As Exception
            HandleErr("modMain/XqHit error: ", ex)
            Return False
        End Try
    End Function

    ' A query that failed while it ran on a forest of strSource: to the log, and with its place in
    ' the definitions or the query to the error list
    Private Sub XqRunError(ByVal iQuery As Integer, ByVal exRun As DynamicError, ByVal strSource As String)
        Dim strName As String = Path.GetFileNameWithoutExtension(arQuery(iQuery).QueryFile)
        Dim strType As String = ""      ' Type of the part of the query file
        Dim strPart As String = ""      ' Its name
        Dim intLine As Integer = 0      ' Line in it
        Dim strLoc As String            ' The place

        Try
            strLoc = GetXqErrLoc(arQinfo, strName, exRun.LineNumber, strType, strPart, intLine)
            frmMain.LogOutput("Error running query " & strName & " on " & strSource & " (" & strLoc & "): " & exRun.Message, False)
            If exRun.LineNumber > 0 Then AddXqErr(strType, strPart, intLine, exRun.Message, strName)
        Catch ex As Exception
            HandleErr("modMain/XqRunError error: ", ex)
        End Try
    End Sub

End Module
