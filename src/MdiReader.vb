Imports System.IO
Imports System.Xml

''' <summary>
''' Finds and reads the metadata file (IMDI, or CMDI) that goes with a corpus file: a file next to
''' it with the same name and the extension .imdi or .cmdi.
''' </summary>
Public Class MdiReader
  ' Extensions of metadata files, in the order they are tried
  Private ReadOnly loc_arMdiExt() As String = {".imdi", ".cmdi"}

  ''' <summary>
  ''' The metadata file of corpus file strFile, or "" when there is none. For "x.psdx" it looks for
  ''' "x.imdi" and "x.cmdi"; for a double extension such as "x.folia.xml" also for "x.imdi".
  ''' </summary>
  Public Function getMdi(ByVal strFile As String) As String
    Dim strStem As String   ' File name without its last extension
    Dim strMdi As String    ' Candidate metadata file

    Try
      If strFile = "" Then Return ""
      strStem = Path.ChangeExtension(strFile, Nothing)
      ' First drop one extension, then a second one
      For Each strBase As String In New String() {strStem, Path.ChangeExtension(strStem, Nothing)}
        For Each strExt As String In loc_arMdiExt
          strMdi = strBase & strExt
          If File.Exists(strMdi) Then Return strMdi
        Next
      Next
      Return ""
    Catch ex As Exception
      HandleErr("MdiReader/getMdi error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Loads metadata file strMdi. Returns Nothing when it cannot be read.
  ''' </summary>
  Public Function Read(ByVal strMdi As String) As XmlDocument
    Dim pdxThis As New XmlDocument  ' The metadata document

    Try
      ' No external DTD or schema is fetched
      pdxThis.XmlResolver = Nothing
      pdxThis.Load(strMdi)
      Return pdxThis
    Catch ex As Exception
      HandleErr("MdiReader/Read error: ", ex)
      Return Nothing
    End Try
  End Function
End Class
