''' <summary>
''' The dialog of File > New: the language of the new project (from the corpus languages tdlCrpLng)
''' and the period file and definition files that go with it. OK gives them through PerFile,
''' DefMfile, DefFiles, Language and LangName; Ignore makes the project without them; Cancel stops.
''' </summary>
Public Class frmProjType

    Private strPerFile As String = ""           ' Period file
    Private strDefMfile As String = ""          ' Main definition file
    Private arDefFiles() As String = Nothing    ' Other definition files
    Private intLanguage As Integer = -1         ' LangId of the language
    Private strLangName As String = ""          ' Name of the language
    Private bFilling As Boolean = False         ' The lists are being filled

    Public ReadOnly Property PerFile() As String
        Get
            PerFile = strPerFile
        End Get
    End Property
    Public ReadOnly Property DefMfile() As String
        Get
            DefMfile = strDefMfile
        End Get
    End Property
    Public ReadOnly Property DefFiles() As String()
        Get
            DefFiles = arDefFiles
        End Get
    End Property
    Public ReadOnly Property Language() As Integer
        Get
            Language = intLanguage
        End Get
    End Property
    Public ReadOnly Property LangName() As String
        Get
            LangName = strLangName
        End Get
    End Property

    Private Sub frmProjType_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Try
            ' Each time it is shown the choices are those of the current languages
            If Not Me.Visible Then Exit Sub
            With ToolTip1
                .SetToolTip(cboLanguage, "Language of the texts of this project (see Tools > Settings, Language Editor)")
                .SetToolTip(cboPerFile, "File with the periods and the corpus files in them")
                .SetToolTip(cboDefMfile, "File with the main definitions used by the queries")
                .SetToolTip(clbDefFiles, "Other definition files that are read into the project when checked")
            End With
            FillLanguages()
        Catch ex As Exception
            HandleErr("frmProjType/VisibleChanged error: ", ex)
        End Try
    End Sub

    ' The languages of tdlCrpLng, the first one selected
    Private Sub FillLanguages()
        Try
            bFilling = True
            cboLanguage.Items.Clear()
            If tdlCrpLng IsNot Nothing AndAlso tdlCrpLng.Tables("Lang") IsNot Nothing Then
                For Each dtrThis As DataRow In tdlCrpLng.Tables("Lang").Select("", "Name ASC")
                    cboLanguage.Items.Add(dtrThis.Item("Name").ToString)
                Next
            End If
            bFilling = False
            If cboLanguage.Items.Count > 0 Then
                cboLanguage.SelectedIndex = 0
            Else
                FillFiles()
            End If
        Catch ex As Exception
            bFilling = False
            HandleErr("frmProjType/FillLanguages error: ", ex)
        End Try
    End Sub

    ' The period and definition files of the selected language
    Private Sub FillFiles()
        Dim dtrLng() As DataRow = New DataRow() {}  ' The language
        Dim strName As String                       ' A file
        Dim strStatus As String                     ' Its status: (none), Default or Top

        Try
            cboPerFile.Items.Clear()
            cboPerFile.Text = ""
            cboDefMfile.Items.Clear()
            cboDefMfile.Text = ""
            clbDefFiles.Items.Clear()
            If cboLanguage.SelectedIndex >= 0 Then
                dtrLng = tdlCrpLng.Tables("Lang").Select("Name='" & cboLanguage.Text.Replace("'", "''") & "'")
            End If
            If dtrLng.Length = 0 Then Exit Sub
            ' Period files: the first is proposed
            For Each dtrThis As DataRow In dtrLng(0).GetChildRows("Lang_LangPer")
                cboPerFile.Items.Add(dtrThis.Item("Name").ToString)
            Next
            If cboPerFile.Items.Count > 0 Then cboPerFile.SelectedIndex = 0
            ' Definition files: "Top" is the main one, "Default" ones are checked
            For Each dtrThis As DataRow In dtrLng(0).GetChildRows("Lang_LangDef")
                strName = dtrThis.Item("Name").ToString
                strStatus = dtrThis.Item("Status").ToString
                cboDefMfile.Items.Add(strName)
                If strStatus = "Top" AndAlso cboDefMfile.Text = "" Then
                    cboDefMfile.Text = strName
                Else
                    clbDefFiles.Items.Add(strName, strStatus = "Default")
                End If
            Next
        Catch ex As Exception
            HandleErr("frmProjType/FillFiles error: ", ex)
        End Try
    End Sub

    Private Sub cboLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLanguage.SelectedIndexChanged
        If Not bFilling Then FillFiles()
    End Sub

    ' A file chosen by the user, or ""
    Private Function AskFile(ByVal strTitle As String, ByVal strFilter As String, ByVal strCurrent As String) As String
        Try
            With OpenFileDialog1
                .Title = strTitle
                .Filter = strFilter & "|All files|*.*"
                .Multiselect = False
                .FileName = IO.Path.GetFileName(strCurrent)
                If strCurrent <> "" AndAlso IO.File.Exists(strCurrent) Then .InitialDirectory = IO.Path.GetDirectoryName(strCurrent)
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then Return .FileName
            End With
            Return ""
        Catch ex As Exception
            HandleErr("frmProjType/AskFile error: ", ex)
            Return ""
        End Try
    End Function

    Private Sub cmdPerFile_Click(sender As Object, e As EventArgs) Handles cmdPerFile.Click
        Dim strFile As String = AskFile("Period file", "Period files|*.xml", cboPerFile.Text)
        If strFile <> "" Then cboPerFile.Text = strFile
    End Sub

    Private Sub cmdDefMfile_Click(sender As Object, e As EventArgs) Handles cmdDefMfile.Click
        Dim strFile As String = AskFile("Main definition file", "Definition files|*.def;*.xq;*.txt", cboDefMfile.Text)
        If strFile <> "" Then cboDefMfile.Text = strFile
    End Sub

    Private Sub cmdDefAdd_Click(sender As Object, e As EventArgs) Handles cmdDefAdd.Click
        Dim strFile As String = AskFile("Other definition file", "Definition files|*.def;*.xq;*.txt", "")
        If strFile <> "" Then clbDefFiles.Items.Add(strFile, True)
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Dim dtrLng() As DataRow = New DataRow() {}  ' The language
        Dim lstDef As New List(Of String)           ' The checked definition files

        Try
            strPerFile = Trim(cboPerFile.Text)
            strDefMfile = Trim(cboDefMfile.Text)
            For Each objItem As Object In clbDefFiles.CheckedItems
                lstDef.Add(objItem.ToString)
            Next
            arDefFiles = lstDef.ToArray
            strLangName = cboLanguage.Text
            If strLangName <> "" Then dtrLng = tdlCrpLng.Tables("Lang").Select("Name='" & strLangName.Replace("'", "''") & "'")
            intLanguage = IIf(dtrLng.Length > 0, CInt(dtrLng(0).Item("LangId")), -1)
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            HandleErr("frmProjType/cmdOk error: ", ex)
        End Try
    End Sub
End Class
