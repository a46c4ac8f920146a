Imports Saxon.Api
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Text

Partial Module modMain

  'Match a result to a file and a period
  Private Function DbaseMatchFilePeriod(ByRef ndxDbResult As XmlNode, ByVal strPeriod As String, ByVal strFileName As String) As Boolean
    ' Any failure, such as a result without a File attribute, falls through the Catch and returns
    ' False, so that result matches no period.
    Try
      Dim bMatch As Boolean

      ' The file name goes into a Like pattern, so any *, ?, # or [ ] in it act as wildcards, not
      ' literal characters.
      bMatch = GetPeriodFileMatch(ndxDbResult.Attributes("File").Value) = strPeriod AndAlso _
               ndxDbResult.Attributes("File").Value Like "*" & strFileName & "*"

      Return bMatch
    Catch ex As Exception
      'do nothing
    End Try

  End Function


  ''' <summary>
  ''' strExpText and strExpPsd are ByRef caches shared across calls for the same forest, so the
  ''' context and tree are only built once.
  ''' </summary>
  Private Function AddExmpPerQC(ByRef objQ As modMain.Query, ByVal intCount As Integer, ByRef ndxForest As System.Xml.XmlNode, _
      ByRef intLastId As Integer, ByVal intEtreeId As Integer, ByVal bShowPsd As Boolean, ByVal strEtreeMsg As String, _
      ByRef strExpText As String, ByRef strExpPsd As String) As Boolean

    Dim strRes As String = ""
    'Go through all examples and add them to the file

    Try

      'Check if examples already exist
      If intCount > GlobalVariables.intMaxExamples And GlobalVariables.intMaxExamples > 0 Then
        'Many examples -- already full
        strExpText = ""
        ' Clearing both caches makes the next call that does write rebuild them from its own
        ' forest.
        strExpPsd = ""
        GoTo noexmp
      ElseIf objQ.NoExmp Then
        strExpText = ""
        strExpPsd = ""
        GoTo noexmp
      End If

      'First time example, get original text
      If strExpText = "" Then
        strExpText = VernToEnglish(GetContext(ndxForest))
      End If

      'Get psd
      If strExpPsd = "" OrElse intLastId <> intEtreeId Then
        If bShowPsd Then strExpPsd = OnePsd(GetNode(ndxForest, intEtreeId))
        intLastId = intEtreeId
      End If

      'Write to file
      If GlobalVariables.intPrecNum = 0 And GlobalVariables.intFollNum = 0 And _
          Not bShowPsd Then
        'If one word only and word only, no need to give context for each example...
        strRes = "<p>" & strExpText & vbCrLf
        If strEtreeMsg <> "" Then
          strRes &= "<br>" & strEtreeMsg & vbCrLf
        End If
        ' Compact mode writes no numbered heading, because there is no context or tree to
        ' separate.
        objQ.Examp.AddOrAppend(objQ.HtmlFile, strRes)
      Else
        'Write "Example" for each line
        strRes = "<p><b>Example " & intCount & "</b><p>" & strExpText & "<p>" & vbCrLf
        If strEtreeMsg <> "" Then
          strRes &= "<br>" & strEtreeMsg & vbCrLf
        End If
        objQ.Examp.AddOrAppend(objQ.HtmlFile, strRes)

        'Show the psd of this example
        If bShowPsd Then
          strRes = "<p>" & strExpPsd & vbCrLf
          objQ.Examp.AddOrAppend(objQ.HtmlFile, strRes)
        End If
      End If

noexmp:
      'Finish
      Return True
    Catch ex As Exception
      HandleErr("modMain/AddExmpPerQC error: ", ex)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' intCatLine is 1-based; its collection sits at CatExamp(intCatLine - 1) and its file ends in
  ''' _intCatLine.
  ''' </summary>
  Private Function AddExmpPerQcCat(ByRef objQ As modMain.Query, ByVal intCatCount As Integer, ByVal intCatLine As Integer, _
                         ByRef ndxForest As System.Xml.XmlNode, ByRef intLastId As Integer, ByVal intEtreeId As Integer, _
                         ByVal bShowPsd As Boolean, ByVal strEtreeMsg As String, _
                         ByRef strExpText As String, ByRef strExpPsd As String) As Boolean

    'Go through all examples and add them to the file
    Dim strRes As String = ""

    Try

      'Check that we are not out of catline
      If intCatLine < 0 Then
        ' A negative category line means no category applies, which counts as success and writes
        ' nothing.
        Return True
      End If

      'Check if examples already exist
      If intCatCount > GlobalVariables.intMaxExamples And GlobalVariables.intMaxExamples > 0 Then
        'Many examples -- already full
        strExpText = ""
        strExpPsd = ""
        GoTo noexmp
      ElseIf objQ.NoExmp Then
        strExpText = ""
        strExpPsd = ""
        GoTo noexmp
      End If

      'First time example, get original text
      If strExpText = "" Then
        strExpText = VernToEnglish(GetContext(ndxForest))
      End If

      'Get psd
      If strExpPsd = "" OrElse intLastId <> intEtreeId Then
        If bShowPsd Then strExpPsd = OnePsd(GetNode(ndxForest, intEtreeId))
        intLastId = intEtreeId
      End If

      'Write to file
      If GlobalVariables.intPrecNum = 0 And GlobalVariables.intFollNum = 0 And Not bShowPsd Then
        'If one word only and word only, no need to give context for each example...
        strRes = "<p>" & strExpText & vbCrLf
        If strEtreeMsg <> "" Then
          strRes &= "<br>" & strEtreeMsg & vbCrLf
        End If
        objQ.CatExamp( _
          intCatLine - 1).AddOrAppend(CatFilename(objQ.HtmlFile, intCatLine), strRes)
      Else
        'Write "Example" for each line
        strRes = "<p><b>Example " & intCatCount & "</b><p>" & strExpText & "<p>" & vbCrLf
        If strEtreeMsg <> "" Then
          strRes &= "<br>" & strEtreeMsg & vbCrLf
        End If
        objQ.CatExamp(intCatLine - 1).AddOrAppend(CatFilename(objQ.HtmlFile, intCatLine), strRes)

        'Show the psd of this example
        If bShowPsd Then
          strRes = "<p>" & strExpPsd & vbCrLf
          objQ.CatExamp(intCatLine - 1).AddOrAppend(CatFilename(objQ.HtmlFile, intCatLine), strRes)
        End If
      End If

noexmp:
      'Finish
      Return True
    Catch ex As Exception
      HandleErr("modMain/AddExmpPerQcCat error: ", ex)
      Return False
    End Try

  End Function

  'Give name for CatExamp file
  Private Function CatFilename(ByVal strIn As String, ByVal intCatLine As Integer) As String
    Try

      ' An empty name stays empty instead of becoming a name built on the root directory.
      If strIn = "" Then Return strIn

      Dim strFilename As String

      'The name is before the extension
      strFilename = Path.GetDirectoryName(strIn) & "\" & _
                   Path.GetFileNameWithoutExtension(strIn) & "_" & intCatLine & ".html"

      Return strFilename
    Catch ex As Exception
      HandleErr("modMain/CatFilename error: ", ex)
      ' On error the main file name is returned, so the text goes there instead of a category
      ' file.
      Return strIn
    End Try

  End Function

  Private Function GetSubCat(ByVal intCatLine As Integer, _
                              ByVal intQCline As Integer) As String

    Try
      'Go through all examples and add them to the file
      If intCatLine <= 0 Then
        Return ""
      End If
      If tdlResult Is Nothing Then Return ""
      If tdlResult.Tables("CatOut") Is Nothing Then Return ""

      ' Only the first row matching both lines is used. When there is no match the result is empty
      ' and the heading ends with "_".
      Dim rCat As DataRow() = tdlResult.Tables("CatOut").Select("CatLine=" & intCatLine & _
                                                      " AND QCline=" & intQCline)

      'Init tab -- give the name
      If rCat.Length = 0 Then Return ""
      Return rCat(0)("Name").ToString

    Catch ex As Exception
      HandleErr("modMain/GetSubCat error: ", ex)
      Return ""
    End Try

  End Function

  Private Function InitSubCatExamp(ByRef arQueryLine As modMain.Query, ByVal intCatLine As Integer) As Boolean

    Try
      'Go through all examples and add them to the file
      If arQueryLine.CatExamp Is Nothing Then Return False
      If intCatLine <= 0 Then Return False

      If arQueryLine.CatExamp.Length < intCatLine Then
        ReDim Preserve arQueryLine.CatExamp(intCatLine - 1)
      End If
      ' Only missing slots get a new collection, so text already gathered for a category is kept.
      If arQueryLine.CatExamp(intCatLine - 1) Is Nothing Then
        arQueryLine.CatExamp(intCatLine - 1) = New StringColl
      End If
      Return True
    Catch ex As Exception
      HandleErr("modMain/InitSubCatExamp error: ", ex)
      Return False
    End Try

  End Function

  Private Function InitQcSubcatFile(ByRef arQueryLine As modMain.Query, ByVal intCatLine As Integer) As Boolean

    Try
      'Go through all examples and add them to the file
      If arQueryLine.CatExamp Is Nothing Then Return False
      If intCatLine <= 0 Then Return False

      ' InitSubCatExamp must have created the slot first, or no file is started.
      If arQueryLine.CatExamp.Length < intCatLine Then Return False
      If arQueryLine.CatExamp(intCatLine - 1) Is Nothing Then Return False


      'If this is not done, do not try more 
      Dim strFname As String
      Dim strRes As String

      'Init file name
      strFname = CatFilename(arQueryLine.HtmlFile, intCatLine)
      strRes = "<html><body>Subcategory=" & intCatLine & "<br>" & vbCrLf

      ' WriteAllText replaces any earlier file of the same name, so every run starts the category
      ' file fresh.
      System.IO.File.WriteAllText(strFname, strRes, System.Text.Encoding.UTF8)

      'Finish
      Return True
    Catch ex As Exception
      HandleErr("modMain/InitQcSubcatFile error: ", ex)
      Return False
    End Try

  End Function

  Private Function InitPeriodQcSubcat(ByRef arQueryLine As modMain.Query, ByVal intCatLine As Integer, _
                        ByVal strPeriod As String, _
                                      ByVal intQCline As Integer) As Boolean

    Try
      'Go through all examples and add them to the file
      If arQueryLine.CatExamp Is Nothing Then Return False
      If intCatLine <= 0 Then Return False

      If arQueryLine.CatExamp.Length < intCatLine Then Return False

      'If this is not done, do not try more 
      Dim strSubcat As String
      Dim strFname As String
      Dim strRes As String
      Dim strFullName As String

      strFname = CatFilename(arQueryLine.HtmlFile, intCatLine)

      strSubcat = modMain.GetSubCat(intCatLine, intQCline)

      strFullName = arQueryLine.Descr & "_" & strSubcat

      Dim strAnchor As String = GetAnchor(strFullName, strPeriod)
      ' The anchor lets the index jump here, and Back returns to #Start. The div and font stay
      ' open for the examples that follow.
      strRes = "<p><a name='" & strAnchor & "'>" & "<b>" & "Description=" & _
        strFullName & " " & "File=" & Path.GetFileName(arQueryLine.OutputFile) & _
            " " & "Period=" & strPeriod & "</b></a>" & _
               "<a href='#Start'>&nbsp;Back</a><p>" & vbCrLf & _
              "<div><font face='Courier New' size='2'>"

      arQueryLine.CatExamp(intCatLine - 1).AddOrAppend(strFname, strRes)

      'Finish
      Return True
    Catch ex As Exception
      HandleErr("modMain/InitPeriodQcSubcat error: ", ex)
      Return False
    End Try

  End Function


End Module
