Imports System.IO
Imports System.Xml

Module modViewer
  ' Purpose: This module contains routines to support the advanced file viewer.
  '          One of the things the advanced file viewer can do is to produce word counts etc.
  Private Const def_PSDX_SCHEMA = "Psdx.xsd.txt"          ' Name of file containing PSDX schema
  Private bInit As Boolean = False            ' Have we been initialised?
  Private frmHost As frmMain = Nothing        ' The main form
  Private tblFiles As DataTable = Nothing       ' SCHEMA table with *.psdx files (column [Name])
  Private dtvFiles As DataView = Nothing        ' VIEW on the [tblFiles] table
  Private bsFiles As New BindingSource  ' Sources of data for [frmMain.lboViewFiles]
  Private xmlDoc As New XmlDocument   ' XML document for loading of *.psdx files
  ' Input parameters
  Private loc_strInDir As String = ""         ' Input directory (*.psdx)
  Private loc_strInExt As String = ""     ' Extension of input directory (*.psdx)
  Private strPsdxSchema As String = ""    ' This should point to the PSDX XSD Schema
  ''' <summary>
  ''' GetSylNum counts any character outside this list as a consonant, including hyphens and
  ''' apostrophes.
  ''' </summary>
  Private loc_strVowel As String = "aeuoiyAEUOIYáéúíóýÁÉÚÍÓÝàèùòìÀÈÙÒÌ" ' Vowels in Ukrainian
  '
  Public Sub ViewerInit(ByRef objForm As frmMain, strInDir As String, strInExt As String)
    ' Purpose:   Initialise the advanced file viewer
    '            But don't connect it with a dataset!
    Dim strFile As String = ""
    Try
      Status("Initialising viewer...")

      ' Pre-initialise
      frmHost = objForm         ' This is the form we can reference
      loc_strInDir = strInDir
      loc_strInExt = strInExt         ' Extension of input directory (*.psdx)
      ' Initialise an INVISIBLE datatable
      tblFiles = New DataTable("File")
      With tblFiles
        .Columns.Add("Name", Type.GetType("System.String")) 'Base filename
        .Columns.Add("File", Type.GetType("System.String")) 'Path below the input directory, without extension
      End With
      ' Get all the *.psdx names + directory and fill in the table
      For Each strFile In System.IO.Directory.GetFiles(loc_strInDir, "*" & loc_strInExt, IO.SearchOption.AllDirectories)
        ' Same-named files in different subfolders give rows of the same name; each row keeps its
        ' own path below the input directory, from which ViewFileContent rebuilds the file name.
        tblFiles.Rows.Add(Path.GetFileNameWithoutExtension(strFile), _
          Path.ChangeExtension(Mid(strFile, loc_strInDir.Length + 1).TrimStart("\"c, "/"c), Nothing))
      Next strFile
      ' Transfer to dataview
      dtvFiles = New DataView(tblFiles)
      With bsFiles
        .DataSource = dtvFiles
        .Sort = "Name ASC"
        .Filter = ""
      End With
      '
      With frmHost.lboViewFile
        .DataSource = bsFiles ' This is better than .DataSource = dtsLines
        .DisplayMember = "Name"
      End With

      ' The schema is expected next to the executable.
      strPsdxSchema = Path.GetDirectoryName(Application.ExecutablePath) & "\" & def_PSDX_SCHEMA

      ' Make the first choice in the listbox
      If frmHost.lboViewFile.Items.Count > 0 Then
        frmHost.lboViewFile.SelectedIndex = 0
        Status("Ready")
      Else
        Status("modViewer: Could not find any files to choose from")
      End If

      ' This is set even when no files were found; only an exception leaves the viewer
      ' uninitialised.
      bInit = True

    Catch ex As Exception
      HandleErr("modViewer/ViewerInit error: ", ex)
      bInit = False
    End Try
  End Sub

  Public Sub ViewerSetInit()
    ' Purpose:   De-initialise the advanced file viewer
    bInit = False
  End Sub

  Public Function ViewerIsInit() As Boolean
    ' Purpose:   Make sure the editors are (re-)initialised
    ViewerIsInit = bInit
  End Function
'
  Public Sub ViewFileSelectionChanged()
    ' Purpose:   Respond to the selection of another file
    Dim strFile As String = ""  'File below the input directory, lacking extension [.psdx]
    Try
      If (frmHost.lboViewFile.Items.Count = 0) Then Exit Sub
      ' Extract the file we wish to show
      Dim drvFile As DataRowView = frmHost.lboViewFile.SelectedItem
      If (drvFile Is Nothing) Then
        Status("modViewer: could not find a selected file")
        Exit Sub
      End If
      strFile = drvFile("File")

      Call ViewFileContent(strFile)

    Catch ex As Exception
      HandleErr("modViewer/ViewFileSelectionChanged error: ", ex)
      ' Every handler here clears bInit on error, so ViewerIsInit reports False until ViewerInit
      ' runs again.
      bInit = False
    End Try
  End Sub

  Public Sub ViewFileTextChanged()
    ' Purpose:   Respond to the change of filter-text
    Dim strFilter As String = ""
    Dim strSafe As String = ""
    Try
      ' An empty or all-blank filter removes the filter and shows every file.
      strFilter = Trim(frmHost.tbViewFile.Text)
      If (strFilter = "") Then
        bsFiles.Filter = ""
      Else
        ' Escape quotes and wildcards so the text is matched literally
        For Each chThis As Char In strFilter
          Select Case chThis
            Case "*"c, "%"c, "["c, "]"c
              strSafe &= "[" & chThis & "]"
            Case "'"c
              strSafe &= "''"
            Case Else
              strSafe &= chThis
          End Select
        Next
        ' The filter has wildcards on both sides, so it matches the text anywhere in the name.
        ' Typing "a*b" gives Name LIKE '*a[*]b*'.
        bsFiles.Filter = "Name LIKE '*" & strSafe & "*'"
      End If
    Catch ex As Exception
      HandleErr("modViewer/ViewFileTextChanged error: ", ex)
      bInit = False
    End Try
  End Sub

  Public Function OneWordCount(strFile As String, ByRef intWords As Integer, ByRef intLines As Integer, _
                               ByRef colWrdLen As StringColl, ByRef colWrdLenH As StringColl, _
                               ByRef colWrdSyl As StringColl, ByRef colWrdSylH As StringColl, _
                               ByRef colWrdSyl4 As StringColl) As Boolean
    ' Purpose:    Process 
    Dim strWord As String = ""              ' Word analysed
    Dim strLabel As String = ""
    Dim xnlWord As XmlNodeList
    Dim intSylnum As Integer
    Dim intI As Integer

    Try
      ' Check file
      If (Not File.Exists(strFile)) Then
        Return (False)
      End If

      ' Load the file
      xmlDoc.Load(strFile)
      ' Now cycle through each word
      xnlWord = xmlDoc.SelectNodes("//eLeaf[@Type='Vern']")
      For intI = 0 To xnlWord.Count - 1
        ' get the word
        strWord = xnlWord(intI).Attributes("Text").Value
        strLabel = xnlWord(intI).ParentNode.Attributes("Label").Value
        ' Have the word
        intSylnum = GetSylNum(strWord)
        ' Hyphenated words go to the separate H collections. Keys are the length or syllable count
        ' padded to three digits, so string order matches numeric order up to 999.
        If (InStr(strWord, "-") = 0) Then
          colWrdLen.AddUnique(Format(strWord.Length, "000."), strWord)
          colWrdSyl.AddUnique(Format(intSylnum, "000."), strWord)
          ' The key joins the parent's Label with the lower-cased word. Case variants share a key,
          ' but the same word under two labels does not.
          If (intSylnum = 4) Then colWrdSyl4.AddUnique(strLabel & "_" & LCase(strWord), "")
        Else
          colWrdLenH.AddUnique(Format(strWord.Length, "000."), strWord)
          colWrdSylH.AddUnique(Format(intSylnum, "000."), strWord)
        End If

      Next intI
      ' Now return the word & line numbers...
      ' The totals are added to, not set, so callers must zero them before the first file. Words
      ' are the Vern leaves; lines are all forest elements in the document.
      intWords += xnlWord.Count
      intLines += xmlDoc.SelectNodes("//forest").Count
      Return (True)
    Catch ex As Exception
      HandleErr("modViewer/OneWordCount error: ", ex)
      Return (False)
    End Try
  End Function

  Public Function GetSylNum(strWord As String) As Integer
    ' Purpose:    Parse Ukrainian word & return the number of syllables
    Dim intPos As Integer
    Dim intCnt As Integer = 0

    Try

      ' Validate
      strWord = Trim(strWord)
      If (strWord = "") Then Return (0)

      ' Try every single character
      intPos = 1
      ' This counts runs of consecutive vowels, not single vowels, so "aero" gives 2 (the run
      ' "ae", then "o"). Both inner loops stop on the last character, so the position never passes
      ' the end and the outer loop ends once it reaches that character.
      Do
        Debug.Print(Mid(strWord, intPos, 1))
        While (InStr(loc_strVowel, Mid(strWord, intPos, 1)) = 0 AndAlso intPos < strWord.Length)
          intPos += 1
        End While
        ' The consonant loop can stop on the last character without finding a vowel, so that
        ' character is tested again before counting.
        If (intPos <= strWord.Length) Then
          If (InStr(loc_strVowel, Mid(strWord, intPos, 1)) > 0) Then intCnt += 1
        End If
        ' Step across all vowels
        While (InStr(loc_strVowel, Mid(strWord, intPos, 1)) > 0 AndAlso intPos < strWord.Length)
          intPos += 1
        End While
      Loop While (intPos < Len(strWord))
      ' Return the resulting count
      Return (intCnt)

    Catch ex As Exception
      HandleErr("modViewer/GetSylNum error: ", ex)
      Return (0)
    End Try
  End Function

  Private Sub ViewFileContent(strFile As String)
    ' Purpose: show the contents of [strFile]
    '         Note: [strFile] is the file below the input directory, without its extension
    Dim strLoc As String = ""       ' Location within file: 1.5.3 (= 'chapter.line.word')
    Dim strText As String = ""      ' Section of text that is displayed
    Dim xnForest1 As XmlNode = Nothing        ' Start of physical line (discourse [forest] to display
    Dim intNum As Integer       ' 
    Dim intCount As Integer     ' Number of lines found
    Dim intPerc As Integer      ' Percentage of lines processed
    Dim strFiles() As String      ' 
    Dim htmlCode As New StringColl

    Try
      ' Try to open the file
      strFile = loc_strInDir & "\" & strFile & loc_strInExt
      If (Not File.Exists(strFile)) Then
        ' Try full filename
        strFiles = IO.Directory.GetFiles(loc_strInDir, Path.GetFileNameWithoutExtension(strFile) & loc_strInExt, IO.SearchOption.AllDirectories)
        If (strFiles.Length = 0) Then
          MsgBox("Cannot load file: " & strFile)
          Exit Sub
        Else
          strFile = strFiles(0)
        End If
      End If
      Status("Loading XML document...")
      xmlDoc.Load(strFile)

      ' Make sure the first FOREST is found
      If (Not GetFirstForest(xmlDoc, xnForest1, intCount)) Then
        Status("ViewFile error: cannot find first line")
        Exit Sub
      End If

      ' Initialise add-only string collection to which all node information is added:
      ' Build the Html from the collection [strHtml]
      htmlCode.Add("<html><body>", "")

      intNum = 1
      ' Pass through all [forest]s
      While (Not xnForest1 Is Nothing)
        ' Show progress
        intPerc = (intNum * 100) \ intCount
        Status("Loading " & strFile & " " & intPerc & "%", intPerc)
        ' Get location of this line (chapter.line.word)
        If Not GetForestLoc(xnForest1, strLoc) Then
          Status("ViewFile error: cannot find location of line " & intNum)
          Exit Sub
        End If
        ' Determine whether paragraph or not
        If (intProjType = ProjType.fs) Then
          If (xnForest1.Attributes("Section") IsNot Nothing) Then htmlCode.Add("<p> --- Section --- <p>", "")
        End If
        ' Get the text to be displayed
        strText = GetSeg(xnForest1)
        htmlCode.Add("<font color='blue' size='1'>[" & strLoc & "] </font>" & strText & " ", "")
        ' Get next line
        xnForest1 = xnForest1.NextSibling
        intNum += 1

      End While

      ' Add the final end-of-HTML
      htmlCode.Add("</body></html>", "")
      ' Now show in browser...
      frmMain.wbViewer.DocumentText = htmlCode.Text
      Status("Loaded")

    Catch ex As Exception
      HandleErr("modViewer/ViewLineLoad error: ", ex)
      bInit = False
    End Try
  End Sub


End Module
