Imports System.IO
Imports System.Text
Imports System.Xml

Imports Saxon.Api

Partial Module modMain
    Private arQuery() As Query
    Private arQinfo() As Qinfo
    'A buffer used to collect lines before they are written to file
    Private arBuffer() As String

    ''' <summary>
    ''' Runs every query on each file of each period, counts hits per overview line, writes the
    ''' HTML report and saves the result tables as XML. It returns False when interrupted or on
    ''' any failure, and outputs written up to that point stay on disk. bErrors is set only for
    ''' CorpusSearch query errors.
    ''' </summary>
    Private Function ExecuteQueriesCsearchFast(ByRef bErrors As Boolean, ByVal bDoStat As Boolean) As Boolean
        'yy Obtain the valid (periods),files:
        Dim strSource As String = ""
        Dim strHtml As String = ""
        Dim strPeriod As String
        Dim strFile As String
        Dim strFileName As String
        Dim strDescr As String
        Dim strAnchor As String
        Dim strMsg As String = ""           'Interactive message...
        Dim strHead As String = ""
        Dim strTxt As String                'Text of the etree
        Dim strWord As String = ""
        Dim strPos As String = ""
        Dim strSyn As String = ""           'Syntax
        Dim strCrpName As String            'Name of the corpus
        Dim strInput As String = ""
        Dim strOutput As String = ""
        Dim strArgs As String = ""
        Dim strOutFile As String
        Dim iFile As Integer    'Loop over input-files
        Dim iLoop As Integer    'Loop variable
        Dim intTreeId As Integer
        Dim intItem As Integer
        Dim intItem2 As Integer
        Dim arSource() As String
        Dim iPeriod As Integer
        Dim iPeriodMax As Integer
        Dim iQuery As Integer
        Dim iQueryMax As Integer
        Dim iFileMax As Integer
        Dim iOview As Integer
        Dim iExample As Integer
        Dim iOviewId As Integer
        Dim iProg As Integer
        Dim iFreq As Integer
        Dim dtlPsd As New XmlDocument
        Dim ndlItems As XmlNodeList
        Dim ndItems As XmlNode
        Dim arRows() As DataRow
        Dim arOview() As DataRow
        Dim arPerFiles() As DataRow
        Dim drNewSort As DataRow
        Dim drHelp As DataRow
        Dim arrDrOut() As DataRow
        Dim myResultList As StringColl = New StringColl
        Dim myErrorList As StringColl = New StringColl
        Dim bShowPsd As Boolean
        Dim arPsd() As String
        Dim arPos() As String
        Dim arContext() As String
        Dim strComplete As String
        Dim dsLex As DataSet = Nothing
        Dim bHasLexicon As Boolean = False
        Dim myLexList As New StringColl
        Dim bFirstFile As Boolean = True    'No file has been done yet

        Try

            'xx Initialise the interruption variable:
            bInterrupt = False
            strDictFile = GlobalVariables.strOutputDir & "\Dict.xml"
            ' The root is opened here and closed after the period loop. The file is written
            ' even when no dictionary query ran, and then holds only the root element.
            myLexList.Add("<LexList>", "")
            ' Removing an old dictionary file first means a run that fails before the file is
            ' rewritten leaves no stale lexicon behind.
            If System.IO.File.Exists(strDictFile) Then System.IO.File.Delete(strDictFile)

            ReDim arSource(0)
            bShowPsd = frmMain.chbShowPsd.Checked
            'yy Prepare the HTML String
            strHtml = ""
            'Prepare the name for the result file
            strCrpName = GetTableSetting(tdlCrp, "Name", "")
            strComplete = GlobalVariables.strOutputDir & "\" & strCrpName & "-results.html"
            'xx Make sure we display what must currently be done...
            Status("Building queries...", -1)

            'Step 1:
            '   Set the arguments correctly
            '   adding the requirements
            '   and filling/initializing the arQuery array
            iQueryMax = UBound(arQuery)
            For iQuery = 0 To iQueryMax
                ' Integer division gives a whole percentage: with 4 queries, query index 1
                ' shows 2 * 100 \ 4 = 50.
                iProg = (iQuery + 1) * 100 \ arQuery.Count
                Status("Building query " & (iQuery + 1), iProg)
                'Store the query .args parameter
                With arQuery(iQuery)
                    ' $input and $output are placeholders that are replaced for each file
                    ' below. Every path is wrapped in double quotes (Chr(34)) so a name with
                    ' spaces stays one argument.
                    .Args = "-classpath " & Chr(34) & GlobalVariables.strQueryExe & Chr(34) & " csearch/CorpusSearch " & Chr(34) & .QueryFile & Chr(34) & " " & Chr(34) & "$input" & Chr(34) & " -out " & Chr(34) & "$output" & Chr(34) & " "
                    ' Append the query/guidelines file (if required) from the query.cmp file
                    If .Cmp Then
                        If Not AddCmpLine(.QueryFile, .Cmp) Then
                            MsgBox("Line " & iQuery + 1 & " of your query constructor refers to a query file that is not found or not in order:" & vbCrLf & .QueryFile)
                            Return False
                        End If
                    End If
                    .Examp = New StringColl
                    .HtmlFile = GlobalVariables.strOutputDir & "\" & strCrpName & "-QC" & iQuery + 1 & ".html"
                    strHtml = "<html><body>QC=" & iQuery + 1 & "<br>" & vbCrLf
                    ' Each query gets its own example file, overwritten on every run. Examples
                    ' collect there and are merged into the main report at the end.
                    IO.File.WriteAllText(.HtmlFile, strHtml, Encoding.UTF8)
                End With
            Next iQuery

            'Step 2:
            '   Set the locations of all source files used
            'xx Make sure we display what must currently be done...
            Status("Getting source file information...", -1)
            ' message: fill the array consisting of _all_ source files
            If Not BuildSource(arSource) Then
                MsgBox("Could not build sources")
                bInterrupt = True
                Return False
            End If
            'Get the contents of the OVIEW table, so we can loop through the Et0, Et1 and ET2 outlines
            If Not InitOviewOutHeader(strHtml, False, Nothing) Then
                MsgBox("Could not initialise [InitOviewOutHeader]")
                bInterrupt = True
                Return False
            End If
            myResultList.Add(strHtml, "")
            ' strHtml now holds only the header. The WriteAllText below replaces any earlier
            ' report, and everything after it is appended.
            strHtml = myResultList.Text
            'And write this header to the Resultfile
            IO.File.WriteAllText(strComplete, strHtml, Encoding.UTF8)
            'Re-initialize the result list
            myResultList.Clear()

            'Reset all the examples lists
            iQueryMax = UBound(arQuery)
            For iQuery = 0 To iQueryMax
                arQuery(iQuery).Examp.Clear()
            Next
            ' = = = = = = = = = = = = = = = = = = =
            'xx Start the ongoing with the first period in the oview-list
            arRows = tdlResult.Tables("Period").Select("", strFromUntilPeriod)
            iPeriodMax = arRows.Length - 1
            For iPeriod = 0 To iPeriodMax
                'Fetch the period id
                intItem = arRows(iPeriod).Item("PeriodId")
                'Fetch the period name
                strPeriod = arRows(iPeriod).Item("Name").ToString
                frmMain.LogOutput("Period: " & arRows(iPeriod).Item("Name").ToString, False)
                'xx Start the ongoing with the first queryconstruction
                iQueryMax = UBound(arQuery)
                For iQuery = 0 To iQueryMax
                    With arQuery(iQuery)
                        strDescr = .Descr
                        strAnchor = GetAnchor(strDescr, strPeriod)
                        ' The anchor name must come from GetAnchor with the same description
                        ' and period as the link built for the overview table, or the count
                        ' cells point nowhere.
                        strHtml = "<p><a name='" & strAnchor & "'><b>Description=" & strDescr & " File=" & Path.GetFileName(.OutputFile) & " Period=" & strPeriod & "</b></a><a href='#Start'>&nbsp;Back</a><p>" & vbCrLf & _
                            "<div><font face='Courier New' size='2'>"
                        .Examp.AddOrAppend(.HtmlFile, strHtml)
                    End With
                Next iQuery
                'Obtain the valid files for this period
                arPerFiles = tdlResult.Tables("PeriodFile").Select("PeriodId=" & intItem, "Name ASC")
                'And go through the list of files
                iFileMax = arPerFiles.Length - 1
                For iFile = 0 To iFileMax
                    If bInterrupt Then Return False
                    ' Retrieve this filename
                    strFileName = arPerFiles(iFile).Item("Name").ToString
                    'xx (ss) Fetch the path of the relevant result file
                    ' SourceFile sets bInterrupt if necessary
                    If Not SourceFile(arSource, strFileName, strSource, strMsg) Then
                        MsgBox("There's a problem with file: " & arPerFiles(iFile).Item("Name").ToString & vbCrLf & "Message: " & strMsg & vbCrLf & "Location: modMain/ExecuteQueriesCsearchFast()")
                        Return False
                    End If
                    If Not IO.File.Exists(strSource) Then
                        MsgBox("Source file does not exist: " & strSource & vbCrLf & "Aborting...")
                        Return False
                    End If
                    'xx (ss) Get the "short" source name
                    strFile = IO.Path.GetFileNameWithoutExtension(strSource)
                    'xx Get the list of oviews associated with this period
                    arOview = tdlResult.Tables("Oview").Select("Period='" & strPeriod.Replace("'", "''") & "'", "OviewId ASC")
                    'xx Within that, loop through all the input lines
                    'yy Obtain the content of the source file
                    ReDim arPos(0)
                    ReDim arPsd(0)
                    ReDim arContext(0)
                    ' arPsd, arPos and arContext are used as parallel arrays indexed by the
                    ' same forest number.
                    If Not ReadPsd(strSource, arPsd, arPos, arContext) Then
                        MsgBox("Could not read PSD file " & strSource)
                        Return False
                    End If

                    ' ========== Start of query-loop ============
                    For iQuery = 0 To UBound(arQuery)
                        iProg = (iQuery + 1) * 100 \ arQuery.Length
                        Status("Processing period " & iPeriod + 1 & "/" & arRows.Length & " file " & iFile + 1 & "/" & arPerFiles.Length & " [" & strFile & "] " & iProg & "%", iProg)
                        ' Check if we should break this
                        Application.DoEvents()
                        ' DoEvents just above lets pending UI events run, so a change to
                        ' bInterrupt made while handling them is seen before the next query
                        ' starts.
                        If bInterrupt Then Return False
                        'Get the string argument and INPUT file in order to create the correct CorpusSearch batch file
                        With arQuery(iQuery)
                            'Determine the input file for this step
                            If .InputLine = 0 Then
                                ' InputLine 0 reads the source file itself. Otherwise
                                ' InputLine is the 1-based number of another query, whose
                                ' output for this same source file becomes the input, and
                                ' InputCmp picks its .cmp output instead of .out. Queries run
                                ' in index order, so the referenced query has to come earlier
                                ' in the list for its output to belong to the current file.
                                strInput = strSource
                            ElseIf .InputCmp Then
                                strInput = "tempQC" & .InputLine & ".cmp"
                            Else
                                strInput = "tempQC" & .InputLine & ".out"
                            End If
                            strOutput = "tempQC" & iQuery + 1
                            strArgs = .Args.Replace("$input", strInput)
                            strArgs = strArgs.Replace("$output", strOutput & ".out")
                            'Show the command being executed
                            frmMain.ShowOutput(iQuery + 1, .Descr, .QueryFile, strInput, strOutput, strArgs)
                            ' Execute a CorpusSearch query:
                            '   Parse a CorpusSearch query
                            If Not DoParseCsearch(strOutput, strArgs, dtlPsd, myErrorList) Then
                                'Tell the user that an error was encountered
                                frmMain.LogOutput("There is an error in the CorpusSearch query/input..." & vbCrLf & myErrorList.Text, False)
                                frmMain.TabControl1.SelectedTab = frmMain.tpOutMon
                                ' bErrors tells the caller this was a CorpusSearch query or
                                ' input error, as opposed to other failures that also return
                                ' False.
                                bErrors = True
                                bInterrupt = True
                                Return False
                            End If
                            ' Check if there are "any" results...
                            ndlItems = dtlPsd.SelectNodes("//Item")
                            ' Output without Item elements is either empty or dictionary
                            ' output made of ItemL elements. In the empty case the loop below
                            ' runs zero times.
                            If ndlItems.Count = 0 Then
                                ' Check if this is a DICT.cmd
                                ndlItems = dtlPsd.SelectNodes("//ItemL")
                                ' This is a case where the DICT.cmd has been used
                                For intItem = 0 To ndlItems.Count - 1
                                    'Update the progress
                                    iProg = (intItem + 1) * 100 \ ndlItems.Count
                                    'Show the user that we are working on it
                                    frmMain.tsLine.Text = "Dict " & iProg & "%"
                                    Application.DoEvents()
                                    'Note that they exist
                                    bHasLexicon = True
                                    'Get a specific node
                                    ndItems = ndlItems(intItem)
                                    'Extract the information: lexeme / POS/ freq
                                    strWord = modParse.VernToEnglish(ndItems.Attributes("lex").Value)
                                    ndItems = ndItems.FirstChild
                                    Do While Not ndItems Is Nothing
                                        'xx Get the frequency of this lexeme
                                        iFreq = ndItems.Attributes("freq").Value
                                        strPos = ndItems.Attributes("value").Value
                                        ' This writes one Lex element per word, part of
                                        ' speech, period and source file. The same key from
                                        ' different files is summed after the dictionary file
                                        ' is read back.
                                        myLexList.Add(" <Lex Period=" & Chr(34) & strPeriod & Chr(34) & " Word=" & Chr(34) & XmlString(strWord) & Chr(34) & " Pos = " & Chr(34) & strPos & Chr(34) & " Freq=" & Chr(34) & iFreq & Chr(34) & " QCline=" & Chr(34) & iQuery + 1 & Chr(34) & "/>", "")
                                        ndItems = ndItems.NextSibling
                                    Loop
                                Next
                                frmMain.tsLine.Text = ""
                            Else
                                'yy Loop through this chunk
                                intItem = 0
                                ' intItem was set to 0 above so the forward scan starts again
                                ' at the first forest for each query, since each query's
                                ' output lists its hits from the start of the file.
                                For intItem2 = 0 To ndlItems.Count - 1
                                    ndItems = ndlItems(intItem2)
                                    strTxt = ndItems.Attributes("TextLoc").Value
                                    'Find the correct record from the psd-buffer
                                    Do While arPos(intItem) <> strTxt AndAlso intItem < UBound(arPos)
                                        intItem += 1
                                    Loop
                                    ' When the TextLoc is not found, the scan ends on the last
                                    ' entry and the hit is recorded nowhere: there is no Count
                                    ' increment, no Result row and no example.
                                    If arPos(intItem) = strTxt Then
                                        ' OviewLine is a position in arOview, the Oview rows of
                                        ' this period sorted by OviewId; it is not an OviewId.
                                        ' A negative value means the query feeds no overview
                                        ' line, so its hits are neither counted nor stored.
                                        ' Count lives in the shared Oview DataRow, so
                                        ' selecting arOview again for each file keeps the
                                        ' running total for the whole period.
                                        intTreeId = ndItems.Attributes("Hit").Value
                                        'Try to find the correct (mother-daughter) outline to fill a result
                                        iOview = arQuery(iQuery).OviewLine
                                        'Retrieve the correct oview for this QUERY
                                        If iOview >= 0 Then
                                            'yy In the case of a motherquery, update the RECORD list [fill the mother-daughter result stuff]
                                            iExample = CInt(arOview(iOview).Item("Count")) + 1
                                            'Register this result for the correct daughter C0,C1,Px,Sx
                                            arOview(iOview).Item("Count") = iExample
                                            'Retrieve the id of this OVIEW
                                            iOviewId = arOview(iOview).Item("OviewId")
                                            'xx Determine (from max) whether we need to register the results or not
                                            If (iExample <= GlobalVariables.intMaxExamples Or GlobalVariables.intMaxExamples <= 0) AndAlso Not .NoExmp Then
                                                ' arContext caches the converted context per forest
                                                ' index, so a sentence hit several times or by
                                                ' several queries is built and converted only once.
                                                ' The arrays are read again for every file, so the
                                                ' cache never crosses files.
                                                If arContext(intItem) = "" Then
                                                    'Convert the source to something that JS understands
                                                    strHead = PsdContext(arPsd, intItem, GlobalVariables.intPrecNum, GlobalVariables.intFollNum)
                                                    strHead = modParse.VernToEnglish(strHead)
                                                    arContext(intItem) = strHead
                                                Else
                                                    strHead = arContext(intItem)
                                                End If
                                                'Convert this to HTML
                                                strSyn = StringToHtml(ndItems.SelectSingleNode("./Syntax").InnerText)
                                            Else
                                                strHead = ""
                                                strSyn = ""
                                            End If
                                            'Register this into the Result table for the given OviewId
                                            drNewSort = AddOneDataRowWithParent(tdlResult, "Result", "ResId", arOview(iOview))
                                            With drNewSort
                                                .Item("OviewId") = iOviewId
                                                .Item("File") = strSource
                                                ' forestId is an index into this file's arPsd, so it
                                                ' only means something together with File.
                                                .Item("forestId") = intItem
                                                .Item("Search") = strTxt
                                                .Item("TextID") = strFileName
                                                .Item("Text") = ""
                                                .Item("Psd") = ""
                                                .Item("eTreeId") = intTreeId
                                            End With
                                            'xx Only present the example if there are any results...
                                            If (iExample <= GlobalVariables.intMaxExamples Or GlobalVariables.intMaxExamples <= 0) AndAlso Not .NoExmp Then
                                                If GlobalVariables.intPrecNum = 0 And GlobalVariables.intFollNum = 0 And Not bShowPsd Then
                                                    'Only show the PSD
                                                    strHtml = "<p>" & strHead & vbCrLf
                                                    .Examp.AddOrAppend(.HtmlFile, strHtml)
                                                Else
                                                    'Add the header for this concordance line
                                                    strHtml = "<p><b>Example " & iExample & "</b><p>" & strHead & "<p>" & vbCrLf
                                                    .Examp.AddOrAppend(.HtmlFile, strHtml)
                                                    'Check if we need to show the syntax
                                                    If bShowPsd Then
                                                        'Put the matched treecontent in a paragraph
                                                        strHtml = "<p>" & strSyn & vbCrLf
                                                        .Examp.AddOrAppend(.HtmlFile, strHtml)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next intItem2
                            End If
                        End With
                    Next iQuery
                    ' ===== End of loop one query ======
                    ' Combine all the result-files for each query here...
                    iQueryMax = UBound(arQuery)
                    For iQuery = 0 To iQueryMax
                        With arQuery(iQuery)
                            If .Mother Then
                                strOutput = GlobalVariables.strOutputDir & "\tempQC" & iQuery + 1
                                strOutFile = GlobalVariables.strOutputDir & "\" & strCrpName & "-QC" & iQuery + 1 & "_out.psd"
                                ' strAnchor is reused here as the path of the accumulated .cmp
                                ' file, not as an HTML anchor.
                                strAnchor = GlobalVariables.strOutputDir & "\" & strCrpName & "-QC" & iQuery + 1 & "_cmp.psd"
                                ' The per-query _out.psd and _cmp.psd files collect results
                                ' across all files and periods. They are deleted only before
                                ' the very first file, and after that each file's output is
                                ' appended.
                                If bFirstFile Then
                                    'First time: delete the results file if it exists
                                    IO.File.Delete(strOutFile)
                                    IO.File.Delete(strAnchor)
                                End If
                                If IO.File.Exists(strOutput & ".out") Then
                                    'Append the result file to the orgfil
                                    IO.File.AppendAllText(strOutFile, IO.File.ReadAllText(strOutput & ".out"))
                                End If
                                If IO.File.Exists(strOutput & ".cmp") Then
                                    'Append the result file to the orgfil
                                    IO.File.AppendAllText(strAnchor, IO.File.ReadAllText(strOutput & ".cmp"))
                                End If
                            End If
                        End With
                    Next iQuery
                    bFirstFile = False
                Next iFile
                ' Finished going through _all_ the files of this particular period
                'Concatenate everything of this period
                iQueryMax = UBound(arQuery)
                For iQuery = 0 To iQueryMax
                    With arQuery(iQuery)
                        ' This closes the div and font that the period header opened for each
                        ' query.
                        strHtml = "</font></div>"
                        .Examp.AddOrAppend(.HtmlFile, strHtml)
                    End With
                Next iQuery
            Next iPeriod
            myLexList.Add("</LexList>", "")
            ' New: export a dictfile
            System.IO.File.WriteAllText(strDictFile, myLexList.Text, Encoding.UTF8)

            frmMain.ShowOutput(0, "ready", "-", "-", "-", "(ready processing CorpusSearch)")
            'Remove all the temporary files
            For iQuery = 0 To UBound(arQuery)
                strOutput = "tempQC" & iQuery + 1
                ' These relative temp names are the ones CorpusSearch was given as input and
                ' output. File.Delete does not throw when a file is absent.
                System.IO.File.Delete(strOutput & ".out")
                System.IO.File.Delete(strOutput & ".cmp")
                System.IO.File.Delete(strOutput & ".xml")
                'xx Add the values that we calculated to the overview-list
                If arQuery(iQuery).OviewLine >= 0 Then
                    ' This gives one cell per Oview row whose Out equals this description, in
                    ' strFromUntilOview order.
                    arrDrOut = tdlResult.Tables("Oview").Select("Out='" & arQuery(iQuery).Descr.Replace("'", "''") & "'", strFromUntilOview)
                    myResultList.Add("<tr><td nowrap>" & arQuery(iQuery).Descr & "</td>", "")
                    For iOview = 0 To arrDrOut.Length - 1
                        ' NoExmp queries get no example section, so their count is plain text
                        ' instead of a link.
                        If arQuery(iQuery).NoExmp Then
                            myResultList.Add("<td align=center>" & arrDrOut(iOview).Item("Count").ToString & "</td>" & vbCrLf, "")
                        Else
                            ' This matches the anchor written in the example section for this
                            ' description and period.
                            strAnchor = GetAnchor(arQuery(iQuery).Descr, arrDrOut(iOview).Item("Period").ToString)
                            myResultList.Add("<td align=center><a href='#" & strAnchor & "'>" & arrDrOut(iOview).Item("Count").ToString & "</a></td>", "")
                        End If
                    Next
                    'Finish this line
                    myResultList.Add("<td>" & Path.GetFileName(arQuery(iQuery).OutputFile) & "</td></tr>", "")
                End If
            Next
            'Make sure the count for the basecases [IP-MAT/IP-SUB] is "filled" correctly
            myResultList.Add(BaseCountDataHTML("IP-MAT"), "")
            myResultList.Add(BaseCountDataHTML("IP-SUB"), "")

            myResultList.Add("</Table></div><div>", "")
            'Adding the  above results to the output
            'Make sure we show what we are doing
            Status("Combining HTML results...", -1)
            strHtml = myResultList.Text
            System.IO.File.AppendAllText(strComplete, strHtml, Encoding.UTF8)

            'Should we calculate averages and save that all to the output file?
            If bDoStat Then
                'Walk through the entire file and calculate the means and St.Dev.
                If Not DoMeanSdev(strHtml, True) Then
                    Status("Failed doing statistics", -1)
                    Return False
                End If
                System.IO.File.AppendAllText(strComplete, strHtml, Encoding.UTF8)
            End If

            'xx For each query: read the table, and append it at the end of the HTML file
            'xx Also append the mark-up
            iQueryMax = UBound(arQuery)
            For iQuery = 0 To iQueryMax
                With arQuery(iQuery)
                    Try
                        'Get the file into the examplestring
                        frmMain.LogOutput("Combining HTML step " & iQuery + 1 & "/" & arQuery.Length, False)
                        .Examp.Flush(.HtmlFile)
                        ' DoAppend runs before the delete, so the example file is removed only
                        ' after it was appended. If the append fails or anything throws, the
                        ' file is kept and the report points to it instead.
                        If Not DoAppend(strComplete, .HtmlFile) Then Throw New IOException("The examples were not appended: " & .HtmlFile)
                        'And finally remove the input file
                        IO.File.Delete(.HtmlFile)
                    Catch ex As Exception
                        'If for whatever reason the appending gets in problems, then output a different message
                        strHtml = "</div></Body></HTML>" & vbCrLf
                        ' This closes the kept example file so it is a complete page on its
                        ' own.
                        IO.File.AppendAllText(.HtmlFile, strHtml, Encoding.UTF8)
                        strHtml = "No examples for step " & iQuery + 1 & ", since the size is too big.<br>"
                        strHtml = strHtml & "The examples can be found in: " & .HtmlFile & "<br>" & vbCrLf
                        IO.File.AppendAllText(strComplete, strHtml, Encoding.UTF8)
                    End Try
                End With
            Next iQuery

            If bHasLexicon Then
                ' Read LexList
                If Not ReadFileXml(strDictFile, dsLex) Then Return False
                ' Determine the lexicon list: periods / lex / pos / freq
                arRows = dsLex.Tables("Lex").Select("", "QCline ASC, Period ASC, Word ASC, Pos ASC")
                strPeriod = ""
                strWord = ""
                strPos = ""
                iFreq = 0
                drNewSort = Nothing
                For iLoop = 0 To arRows.Length - 1
                    drHelp = arRows(iLoop)
                    ' The sort on Period, Word and Pos puts equal keys next to each other, so
                    ' one pass can sum them. Two rows (P1, w, N, 3) and (P1, w, N, 2) give one
                    ' Lex row with Freq 5. The sort and this comparison must use the same
                    ' columns (and the line). Freq comes back from the XML as text, hence the CInt
                    ' conversions and the string stored back.
                    If drNewSort IsNot Nothing AndAlso drNewSort.Item("QCline").ToString = drHelp.Item("QCline").ToString AndAlso strPeriod = drHelp.Item("Period").ToString AndAlso strWord = drHelp.Item("Word").ToString AndAlso strPos = drHelp.Item("Pos").ToString Then
                        'Increment the frequency
                        drNewSort("Freq") = CStr(CInt(drNewSort("Freq")) + CInt(drHelp.Item("Freq").ToString))
                    Else
                        strPeriod = drHelp.Item("Period").ToString
                        strWord = drHelp.Item("Word").ToString
                        strPos = drHelp.Item("Pos").ToString
                        drNewSort = AddOneDataRow(tdlResult, "Lex", "LexId", "LexList")
                        With drNewSort
                            .Item("Period") = strPeriod
                            .Item("Word") = strWord
                            .Item("Pos") = strPos
                            .Item("Freq") = arRows(iLoop).Item("Freq").ToString
                            .Item("QCline") = drHelp.Item("QCline")
                        End With
                    End If
                Next
                'Output the lexlist
                myResultList.Clear()
                myResultList.Add("<h1>Lexicon</h1><table><tr><td>Lexeme</td><td>Period</td><td>POS</td><td>Freq</td></tr>", "")
                ' The display is sorted by word first, unlike the aggregation sort above; this
                ' order does not affect the sums.
                arRows = tdlResult.Tables("Lex").Select("", "Word ASC, Period ASC, Pos ASC")
                For iLoop = 0 To arRows.Length - 1
                    drHelp = arRows(iLoop)
                    myResultList.Add("<tr><td>" & drHelp.Item("Word").ToString & "</td><td>" & drHelp.Item("Period").ToString & "</td><td>" & drHelp.Item("Pos").ToString & _
                                      "</td><td>" & drHelp.Item("Freq").ToString & "</td></tr>", "")
                Next
                myResultList.Add("</table>", "")
                'Output the lexlist to HTML
                IO.File.AppendAllText(strComplete, myResultList.Text, Encoding.UTF8)
            End If

            'Clean up the HTML
            IO.File.AppendAllText(strComplete, "</div></Body></HTML>" & vbCrLf, Encoding.UTF8)

            'xx Save the output under the name of the corpus
            Status("Writing XML results...", -1)
            strFileName = GlobalVariables.strOutputDir & "\" & strCrpName & "-results.xml"
            'Save the full table
            tdlResult.WriteXml(strFileName)
            Status("Ready", -1)

            Return True
        Catch ex As Exception
            HandleErr("modMain/ExecuteQueriesCsearchFast error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends the lines of strAppendFile to strOrgFile in chunks through the module-level
    ''' arBuffer, so large example files are not written line by line. It returns False on
    ''' interruption or error, and a partly appended file is left as it is.
    ''' </summary>
    Private Function DoAppend(ByVal strOrgFile As String, ByVal strAppendFile As String) As Boolean
        Try

            'Walk through the lines of the Appendix
            Dim arLines() As String = IO.File.ReadAllLines(strAppendFile, Encoding.UTF8)
            'determine the name of the file to be appended
            Dim strName As String = Path.GetFileNameWithoutExtension(strAppendFile)
            Dim iCurFile As Integer
            Dim iBuf As Integer = 0
            ReDim arBuffer(2047)
            Dim iProg As Integer
            'Walk through the lines of the Appendix file
            For iCurFile = 0 To UBound(arLines)
                'Show the number of lines we have processed
                iProg = (iCurFile + 1) * 100 \ arLines.Length
                Status("Appending file " & strName & ": " & iProg & "%", iProg)
                'Make sure we can be interrupted
                If bInterrupt Then Return False
                ' Only slots 0 to 2046 are filled, so each full chunk holds 2047 lines and the
                ' last slot stays Nothing. Join turns that empty slot into a trailing line
                ' break, so the next chunk starts on a new line.
                If iBuf < UBound(arBuffer) Then
                    arBuffer(iBuf) = arLines(iCurFile)
                    iBuf += 1
                Else
                    'Need to empty the array
                    IO.File.AppendAllText(strOrgFile, Join(arBuffer, vbCrLf), Encoding.UTF8)
                    'Re-Initialize and keep the current line
                    ReDim arBuffer(2047)
                    ' The line that triggered the flush is kept as the first line of the next
                    ' chunk.
                    arBuffer(0) = arLines(iCurFile)
                    iBuf = 1
                End If
            Next
            'Make sure the array ends nicely, so it has [iBuf] elements
            ReDim Preserve arBuffer(iBuf - 1)
            ' The array was trimmed to iBuf elements above, so the final chunk has no trailing
            ' break. With an empty file iBuf is 0, the array becomes empty and an empty string
            ' is appended. The progress division is never reached in that case.
            IO.File.AppendAllText(strOrgFile, Join(arBuffer, vbCrLf), Encoding.UTF8)
            Return True
        Catch ex As Exception
            HandleErr("modMain/DoAppend error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds a node in a forest by its numeric id. A negative id returns the forest itself, and
    ''' psd, opcmd and any other project type always give Nothing.
    ''' </summary>
    Public Function GetNode(ByRef ndxForest As XmlNode, ByVal intId As Integer) As XmlNode
        Dim strId As String
        Try
            'Validate
            If ndxForest Is Nothing Then Return Nothing
            If intId < 0 Then Return ndxForest

            Select Case GlobalVariables.intProjType
                Case modCsDefinitions.ProjType.psdx
                    Return ndxForest.SelectSingleNode(".//eTree[@Id=" & intId & "]")
                Case modCsDefinitions.ProjType.psd
                    ' PSD files only have one tree in the corpus
                    Return Nothing
                Case modCsDefinitions.ProjType.negra
                    ' Negra ids are the forest id, a dot and the number, so forest "12" with
                    ' intId 3 looks for "12.3". Ids below 500 are searched among t elements,
                    ' and 500 and up among nt elements.
                    strId = ndxForest.Attributes("id").Value & "." & intId
                    If intId < 500 Then
                        Return ndxForest.SelectSingleNode(".//t[@id='" & strId & "']")
                    Else
                        Return ndxForest.SelectSingleNode(".//nt[@id='" & strId & "']")
                    End If
                Case modCsDefinitions.ProjType.opcmd
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            HandleErr("modMain/GetNode error: ", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compiles the query in strQfile into objExec. On failure, every compile error is mapped
    ''' back through arQinfo to its location and registered with AddXqErr, and bInterrupt stops
    ''' the run.
    ''' </summary>
    Private Function GetExec(ByRef strQfile As String, ByRef objCompiler As XQueryCompiler, ByRef objExec As XQueryExecutable) As Boolean
        Dim xErr As StaticError
        Dim strMsg As String = ""
        Dim strName As String = ""
        Dim strNode As String = ""
        Dim iQc As Integer
        Dim strExtra As String = ""
        Dim strLoc As String = ""
        Try

            'Try to compile this
            objCompiler.ErrorList = New ArrayList
            ' The fresh ErrorList set just above means only errors from this compile are
            ' reported.
            objExec = objCompiler.Compile(IO.File.ReadAllText(strQfile))
            Return True

        Catch ex As Exception
            'Prepare the CompileException
            strName = IO.Path.GetFileNameWithoutExtension(strQfile)
            strMsg = "Error executing query " & strName & ":" & vbCrLf
            'Iterate through the errorlist to find the ones that have taken place
            If objCompiler.ErrorList Is Nothing OrElse objCompiler.ErrorList.Count = 0 Then
                strMsg = strMsg & "No errorlist: " & ex.Message & vbCrLf
                ' Without compile errors the cause goes to the log
                frmMain.LogOutput(strMsg, False)
            Else
                For Each xErr In objCompiler.ErrorList
                    strNode = GetXqErrLoc(arQinfo, strName, xErr.LineNumber, strExtra, strLoc, iQc)
                    'Add the error location to the global list of errors
                    AddXqErr(strExtra, strLoc, iQc, xErr.Message, strName)
                Next
            End If
            'Interrupt the whole process
            bInterrupt = True
            ' No query could be constructed
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the tree number of occurrence intInstance of TreeId in strOutXml, or -1 when it
    ''' is missing or cannot be read. Only psdx and negra can give another value.
    ''' </summary>
    Public Function GetEtreeId(ByVal strOutXml As String, ByVal intInstance As Integer) As Integer
        Dim strTreeId As String = "TreeId="
        Dim iPos As Integer
        Dim iResult As Integer = -1
        Dim strNumber As String
        Try
            'Check validity
            If strOutXml = "" Then Return -1
            'Find the correct match...
            Select Case GlobalVariables.intProjType
                Case modCsDefinitions.ProjType.psdx
                    strTreeId = GetEtreeAttribute(strOutXml, "TreeId", intInstance)
                    ' A non-numeric value makes CInt throw, and the Catch turns that into -1.
                    If strTreeId <> "" Then iResult = CInt(strTreeId)
                Case modCsDefinitions.ProjType.negra
                    strTreeId = GetEtreeAttribute(strOutXml, "TreeId", intInstance)
                    If strTreeId <> "" Then
                        'Need to find the starting position of the result-number
                        iPos = InStrRev(strTreeId, ".")
                        If iPos = 0 Then Return -1
                        strNumber = Mid(strTreeId, iPos + 1)
                        If Not IsNumeric(strNumber) Then Return -1
                        iResult = CInt(strNumber)
                    End If
                Case modCsDefinitions.ProjType.opcmd
                    strTreeId = GetEtreeAttribute(strOutXml, "TreeId", intInstance)
            End Select
            'return the value
            Return iResult
        Catch ex As Exception
            HandleErr("modMain/GetEtreeId error: ", ex)
            Return -1
        End Try
    End Function

End Module
