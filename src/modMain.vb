Option Explicit On
Imports System.Xml

Partial Module modMain

    ''' <summary>
    ''' One construction line of a CorpusSearch run: its query file, its input (source or the output
    ''' of an earlier line), its result tag and the collected examples.
    ''' </summary>
    Public Structure Query
        Dim Descr As String             ' Result tag (Out.Descr) of this line
        Dim OutputFile As String        ' Output file of this line
        Dim QueryFile As String         ' Full path of the query file
        Dim Args As String              ' Arguments for the query program ($input and $output placeholders)
        Dim Cmp As Boolean              ' Produce a complement file
        Dim InputLine As Integer        ' 0 = source, otherwise the 1-based line whose output is the input
        Dim InputCmp As Boolean         ' The input is the complement (.cmp) of that line
        Dim NoExmp As Boolean           ' Only count, no examples
        Dim OviewLine As Integer        ' Position of this line's Out row among the Oview rows of a period (-1 = none)
        Dim Mother As Boolean           ' Keep the output of all files together
        Dim Examp As StringColl         ' Examples collected for the HTML report
        Dim HtmlFile As String          ' File where the examples are collected
        Dim CatExamp() As StringColl    ' Examples per subcategory (slot = category line - 1)
    End Structure

    ''' <summary>
    ''' One piece of a combined XQuery file: its type (def, ru, tb, functx, query), name and the number
    ''' of lines it takes.
    ''' </summary>
    Public Structure Qel
        Dim Type As String
        Dim Name As String
        Dim Lines As Integer
    End Structure

    ''' <summary>
    ''' The pieces of one combined XQuery file, so that a line number can be traced back to them.
    ''' </summary>
    Public Structure Qinfo
        Dim Name As String              ' Query file name (without "temp_" and extension)
        Dim arQel() As Qel              ' Its pieces, in file order
    End Structure

    Public Function GetForestLoc(ByRef ndxThis As XmlNode, ByRef strLoc As String) As Boolean
        'DESCRIPTION:   Given a current node, get its forest location, if any

        Try
            If ndxThis Is Nothing Then
                GetForestLoc = False
                Exit Function
            End If

            ' Only types 2 and 3 yield a location; all others return False.
            Select Case GlobalVariables.intProjType
                Case ProjType.psdx
                    If ndxThis.Name <> "forest" Then
                        GetForestLoc = False
                        Exit Function
                    End If

                    ' A missing Location attribute makes .Value throw; the Catch then returns
                    ' False and strLoc keeps its previous value.
                    strLoc = ndxThis.Attributes("Location").Value

                Case ProjType.psd
                    GetForestLoc = False
                    Exit Function

                Case ProjType.negra
                    If ndxThis.Name <> "s" Then
                        GetForestLoc = False
                        Exit Function
                    End If

                    strLoc = ndxThis.Attributes("id").Value
                Case ProjType.tbau
                    GetForestLoc = False
                    Exit Function
                Case Else
                    GetForestLoc = False
                    Exit Function
            End Select

            ' strLoc is written only on this True path, so callers must check the result before
            ' using it.
            GetForestLoc = True
        Catch ex As Exception
            HandleErr("modMain/GetForestLoc error: ", ex)
            GetForestLoc = False
        End Try
    End Function

    ''' <summary>
    ''' Name of the HTML anchor for the examples of result tag strDescr in period strPeriod. The same
    ''' pair always gives the same name, which holds only letters, digits, "-" and "_", so it can
    ''' stand inside name='...' and href='#...'.
    ''' </summary>
    Public Function GetAnchor(ByVal strDescr As String, ByVal strPeriod As String) As String
        Try
            ' Anything else than a letter, digit, "-" or "_" becomes "_"
            Return "a_" & Text.RegularExpressions.Regex.Replace(strDescr & "_" & strPeriod, "[^A-Za-z0-9_\-]", "_")
        Catch ex As Exception
            HandleErr("modMain/GetAnchor error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The text of forest ndxForest with the text of at most intPrecNum forests before it and
    ''' intFollNum forests after it; the forest itself is in bold. Forests are the sibling elements
    ''' with the same name (forest in psdx, s in Negra).
    ''' </summary>
    Public Function GetContext(ByRef ndxForest As XmlNode) As String
        Dim ndxThis As XmlNode          ' Sibling forest
        Dim strBack As String = ""      ' Text before the forest
        Dim strFoll As String = ""      ' Text after the forest
        Dim intI As Integer             ' Counter

        Try
            If ndxForest Is Nothing Then Return ""
            ' Walk back over the preceding forests
            ndxThis = ndxForest.PreviousSibling
            intI = 0
            Do While ndxThis IsNot Nothing AndAlso intI < GlobalVariables.intPrecNum
                If ndxThis.NodeType = XmlNodeType.Element AndAlso ndxThis.Name = ndxForest.Name Then
                    strBack = modParse.GetSeg(ndxThis) & " " & strBack
                    intI += 1
                End If
                ndxThis = ndxThis.PreviousSibling
            Loop
            ' Walk on over the following forests
            ndxThis = ndxForest.NextSibling
            intI = 0
            Do While ndxThis IsNot Nothing AndAlso intI < GlobalVariables.intFollNum
                If ndxThis.NodeType = XmlNodeType.Element AndAlso ndxThis.Name = ndxForest.Name Then
                    strFoll &= " " & modParse.GetSeg(ndxThis)
                    intI += 1
                End If
                ndxThis = ndxThis.NextSibling
            Loop
            Return strBack & "<b>" & modParse.GetSeg(ndxForest) & "</b>" & strFoll
        Catch ex As Exception
            HandleErr("modMain/GetContext error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The value of attribute strAttr at its occurrence intInstance (counted from 0) in the XML
    ''' text strXml, or "" when there is no such occurrence.
    ''' </summary>
    Public Function GetEtreeAttribute(ByVal strXml As String, ByVal strAttr As String, ByVal intInstance As Integer) As String
        Dim colHits As Text.RegularExpressions.MatchCollection  ' All occurrences of the attribute

        Try
            If strXml = "" OrElse intInstance < 0 Then Return ""
            ' The value stands between double or between single quotes
            colHits = Text.RegularExpressions.Regex.Matches(strXml, "(?<![\w:.-])" & _
                Text.RegularExpressions.Regex.Escape(strAttr) & "\s*=\s*(""([^""]*)""|'([^']*)')")
            If intInstance >= colHits.Count Then Return ""
            With colHits(intInstance)
                Return XmlUnescape(.Groups(2).Value & .Groups(3).Value)
            End With
        Catch ex As Exception
            HandleErr("modMain/GetEtreeAttribute error: ", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills arSource with the full paths of the project's source files: the "Source" setting is a
    ''' file pattern searched in the source directory and its subdirectories, or a list of file
    ''' names, one a line (relative names are taken in the source directory).
    ''' </summary>
    Public Function BuildSource(ByRef arSource() As String) As Boolean
        Dim strInDir As String      ' Source directory
        Dim strInExt As String      ' Pattern or list of files
        Dim intI As Integer         ' Counter

        Try
            strInDir = GetTableSetting(tdlCrp, "SrcDir", "")
            strInExt = Trim(GetTableSetting(tdlCrp, "Source", ""))
            If Not IO.Directory.Exists(strInDir) Then
                frmMain.LogOutput("The source directory does not exist: " & strInDir, False)
                Return False
            End If
            If InStr(strInExt, "*") > 0 OrElse InStr(strInExt, "?") > 0 Then
                ' A pattern is searched in all subdirectories
                arSource = IO.Directory.GetFiles(strInDir, strInExt, IO.SearchOption.AllDirectories)
            Else
                ' A list of file names, one a line; empty lines are left out
                arSource = Split(strInExt, GetDelim(strInExt, New String() {vbCrLf, vbCr, vbLf}))
                arSource = Array.FindAll(arSource, Function(strF) Trim(strF) <> "")
                For intI = 0 To arSource.Length - 1
                    arSource(intI) = Trim(arSource(intI))
                    If Not IO.Path.IsPathRooted(arSource(intI)) Then arSource(intI) = IO.Path.Combine(strInDir, arSource(intI))
                Next intI
            End If
            Return True
        Catch ex As Exception
            HandleErr("modMain/BuildSource error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds in arSource the path of the file whose name without extension is strName (a period
    ''' file name). When there is none, strMsg says so, bInterrupt is set and False returned.
    ''' </summary>
    Public Function SourceFile(ByRef arSource() As String, ByVal strName As String, ByRef strSource As String, ByRef strMsg As String) As Boolean
        Dim intI As Integer         ' Counter

        Try
            strSource = ""
            If arSource IsNot Nothing Then
                For intI = 0 To arSource.Length - 1
                    If arSource(intI) <> "" AndAlso String.Equals(IO.Path.GetFileNameWithoutExtension(arSource(intI)), strName, StringComparison.OrdinalIgnoreCase) Then
                        strSource = arSource(intI)
                        Return True
                    End If
                Next intI
            End If
            ' The period file is not one of the source files
            strMsg = "The file [" & strName & "] of the periods is not among the source files of this project"
            bInterrupt = True
            Return False
        Catch ex As Exception
            HandleErr("modMain/SourceFile error: ", ex)
            bInterrupt = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the CorpusSearch query file strQueryFile ask for a complement file (bCmp True): its
    ''' print_complement line is set to "t", or one is added at the top. The file is changed in place.
    ''' False when the file is missing or has no query: line.
    ''' </summary>
    Public Function AddCmpLine(ByVal strQueryFile As String, ByVal bCmp As Boolean) As Boolean
        Dim strText As String       ' Text of the query file
        Dim strNew As String        ' Text with the complement line
        Dim rxCmp As New Text.RegularExpressions.Regex("^([ \t]*)print_complement[ \t]*:.*$", _
            Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)

        Try
            If strQueryFile = "" OrElse Not IO.File.Exists(strQueryFile) Then Return False
            strText = IO.File.ReadAllText(strQueryFile)
            ' A query file without a query is not in order
            If Not Text.RegularExpressions.Regex.IsMatch(strText, "^[ \t]*query[ \t]*:", _
                Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return False
            ' Without a complement asked for, the file stays as it is
            If Not bCmp Then Return True
            If rxCmp.IsMatch(strText) Then
                strNew = rxCmp.Replace(strText, "${1}print_complement: t", 1)
            Else
                strNew = "print_complement: t" & vbCrLf & strText
            End If
            If strNew <> strText Then IO.File.WriteAllText(strQueryFile, strNew)
            Return True
        Catch ex As Exception
            HandleErr("modMain/AddCmpLine error: ", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the query program (java with the arguments strArgs, which write strOutput.out and
    ''' possibly strOutput.cmp) in the output directory, waits for it, converts strOutput.out to
    ''' strOutput.xml (modConv.OutToXml) and loads that into dtlPsd. On failure the messages are
    ''' added to colErr and False is returned.
    ''' </summary>
    Public Function DoParseCsearch(ByVal strOutput As String, ByVal strArgs As String, ByRef dtlPsd As XmlDocument, _
                                   ByRef colErr As StringColl) As Boolean
        Dim prcThis As Process          ' The query program
        Dim strErr As String            ' What it wrote to the error output
        Dim strStd As String            ' What it wrote to the standard output
        Dim strOutFile As String        ' Its output file
        Dim strXmlFile As String        ' The output converted to XML

        Try
            colErr.Clear()
            ' Relative input and output names are those of the output directory
            IO.Directory.SetCurrentDirectory(GlobalVariables.strOutputDir)
            strOutFile = IO.Path.Combine(GlobalVariables.strOutputDir, strOutput & ".out")
            strXmlFile = IO.Path.Combine(GlobalVariables.strOutputDir, strOutput & ".xml")
            ' Start the program and wait until it has finished
            prcThis = New Process
            With prcThis.StartInfo
                .FileName = "java"
                .Arguments = strArgs
                .WorkingDirectory = GlobalVariables.strOutputDir
                .UseShellExecute = False
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .RedirectStandardError = True
            End With
            prcThis.Start()
            ' Both outputs are read to their end, so the program cannot block on a full pipe
            Dim tskErr = prcThis.StandardError.ReadToEndAsync()
            strStd = prcThis.StandardOutput.ReadToEnd()
            strErr = tskErr.Result
            prcThis.WaitForExit()
            ' The program's own messages go to the log when the settings ask for them
            If strStd <> "" AndAlso tdlSettings IsNot Nothing AndAlso GetTableSetting(tdlSettings, "ShowCmd", "") = "True" Then frmMain.LogOutput(strStd, False)
            If prcThis.ExitCode <> 0 OrElse Not IO.File.Exists(strOutFile) Then
                colErr.Add("The query program stopped with code " & prcThis.ExitCode & ": java " & strArgs & vbCrLf, "")
                If strErr <> "" Then colErr.Add(strErr & vbCrLf, "")
                Return False
            End If
            ' Convert the output to XML and load it
            If Not OutToXml(strOutFile, strXmlFile) Then
                colErr.Add("Could not convert the output " & strOutFile & vbCrLf, "")
                Return False
            End If
            dtlPsd = New XmlDocument
            dtlPsd.Load(strXmlFile)
            Return True
        Catch ex As Exception
            colErr.Add("modMain/DoParseCsearch: " & ex.Message & vbCrLf, "")
            HandleErr("modMain/DoParseCsearch error: ", ex)
            Return False
        End Try
    End Function

End Module
