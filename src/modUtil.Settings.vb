Imports System.Xml
Imports System.IO

Partial Module modUtil
  ' Purpose:   The settings chain (reading the settings file into tdlSettings, copying the settings
  '            into the global variables, and saving them), and getting files that may have to be
  '            downloaded.

  ''' <summary>
  ''' Reads the settings file strFile (tables General/Setting, ProjectTypeList/ProjectType and
  ''' Qengine) into tdlSettings. An existing tdlSettings is refilled, so that editors holding its
  ''' tables keep working. A file without Setting or ProjectType rows is refused.
  ''' </summary>
  Public Function ReadSettingsXML(ByVal strFile As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Read the settings XML file [strFile] into [tdlSettings]
    ' ==============================================================================================================
    Dim tdlNew As New DataSet               ' The settings as read from the file

    Try
      ' Validate
      If (strFile = "") OrElse (Not File.Exists(strFile)) Then Return False
      ' Read the file with its own (inline) schema
      tdlNew.ReadXml(strFile, XmlReadMode.ReadSchema)
      ' Check that these are settings
      If (tdlNew.Tables("Setting") Is Nothing) OrElse (tdlNew.Tables("ProjectType") Is Nothing) Then Return False
      If (tdlNew.Tables("Setting").Rows.Count = 0) Then Return False
      ' Take them over
      If (tdlSettings Is Nothing) Then
        tdlSettings = tdlNew
      Else
        tdlSettings.Clear()
        tdlSettings.Merge(tdlNew)
        tdlSettings.AcceptChanges()
      End If
      Return True
    Catch ex As Exception
      HandleErr("modUtil/ReadSettingsXML error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Copies the settings in tdlSettings into the global variables: strWorkDir, intMaxExamples,
  ''' intNormSize, bSyncExit, the period sort orders (strFromUntil*) and strQueryExe, the Exe of the
  ''' current project type (of the first type that has one while no project type is known), made
  ''' absolute against the program folder when relative.
  ''' </summary>
  Public Function ReadSettings() As Boolean
    ' ==============================================================================================================
    ' Purpose:    Copy the settings into the global variables
    ' ==============================================================================================================
    Dim dtrType() As DataRow                ' Project type rows
    Dim strExe As String = ""               ' Engine executable

    Try
      If (tdlSettings Is Nothing) Then Return False
      ' Directories and numbers
      strWorkDir = GetTableSetting(tdlSettings, "WorkDir", "")
      ' Without a work directory of the user's, the program's folder in the documents is taken
      If (strWorkDir = "") Then strWorkDir = GetDocDir()
      intMaxExamples = GetNumber(GetTableSetting(tdlSettings, "MaxExamples", "0"))
      intNormSize = GetNumber(GetTableSetting(tdlSettings, "NormSize", "1000"))
      bSyncExit = (GetTableSetting(tdlSettings, "SyncExit", "False") = "True")
      ' Periods are sorted on their From year first, or on their Until year first
      If (GetTableSetting(tdlSettings, "FromUntil", "True") = "True") Then
        strFromUntil = "From ASC, Until ASC"
      Else
        strFromUntil = "Until ASC, From ASC"
      End If
      strFromUntilPeriod = strFromUntil
      strFromUntilOview = strFromUntil
      ' The engine of the current project type
      If (intProjType > 0) Then
        dtrType = tdlSettings.Tables("ProjectType").Select("ProjectTypeID=" & intProjType)
      Else
        dtrType = tdlSettings.Tables("ProjectType").Select("Exe <> ''", "ProjectTypeID ASC")
      End If
      If (dtrType.Length > 0) Then strExe = dtrType(0).Item("Exe").ToString
      ' A chosen type brings the extension of its source files
      If (intProjType > 0) AndAlso (dtrType.Length > 0) Then strSrcExt = dtrType(0).Item("SrcExt").ToString
      ' A relative path is relative to the program folder
      If (strExe <> "") AndAlso (Not Path.IsPathRooted(strExe)) Then
        strExe = Path.GetFullPath(Path.Combine(Application.StartupPath, strExe))
      End If
      strQueryExe = strExe
      Return True
    Catch ex As Exception
      HandleErr("modUtil/ReadSettings error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Writes tdlSettings to strFile, with its schema, so that it reads back with the same types.
  ''' </summary>
  Public Function XmlSaveSettings(ByVal strFile As String) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Save the settings in [tdlSettings] to the XML file [strFile]
    ' ==============================================================================================================
    Try
      If (tdlSettings Is Nothing) OrElse (strFile = "") Then Return False
      tdlSettings.WriteXml(strFile, XmlWriteMode.WriteSchema)
      Return True
    Catch ex As Exception
      HandleErr("modUtil/XmlSaveSettings error: ", ex)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Makes sure strFile can be read. A URL (http, https, ftp) is downloaded into the settings
  ''' folder, and strFile becomes the local file. A local file that is missing is copied from the
  ''' file of the same name that ships with the program (a first run), when there is one. True when
  ''' strFile exists afterwards.
  ''' </summary>
  Public Function TryDownload(ByRef strFile As String, Optional ByVal bVerbose As Boolean = False) As Boolean
    ' ==============================================================================================================
    ' Purpose:    Get the file [strFile] from the internet or from the program's own files
    ' ==============================================================================================================
    Dim strLocal As String                  ' The local file
    Dim strShipped As String                ' The file that comes with the program

    Try
      ' Validate
      If (strFile = "") Then Return False
      ' Is this a file on the internet?
      If DoLike(LCase(strFile), "http://*|https://*|ftp://*") Then
        ' The local copy goes into the settings folder
        strLocal = GetSetDir() & "\" & Path.GetFileName(New Uri(strFile).LocalPath)
        If DownloadFile(strFile, strLocal, bVerbose) AndAlso File.Exists(strLocal) Then
          strFile = strLocal
          If (bVerbose) Then frmMain.LogOutput("Downloaded " & strFile, False)
          Return True
        End If
        ' Nothing found: leave strFile as it is
        If (bVerbose) Then frmMain.LogOutput("TryDownload: nothing found at " & strFile, False)
        Return False
      End If
      ' A local file that exists is used as it is
      If (File.Exists(strFile)) Then Return True
      ' Take the copy that comes with the program
      strShipped = Path.Combine(Application.StartupPath, Path.GetFileName(strFile))
      If (File.Exists(strShipped)) Then
        If (Not Directory.Exists(Path.GetDirectoryName(strFile))) Then Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        File.Copy(strShipped, strFile)
        If (bVerbose) Then frmMain.LogOutput("Copied " & strShipped & " to " & strFile, False)
        Return True
      End If
      If (bVerbose) Then frmMain.LogOutput("TryDownload: cannot find " & strFile, False)
      Return False
    Catch ex As Exception
      HandleErr("modUtil/TryDownload error: ", ex)
      Return False
    End Try
  End Function

End Module
