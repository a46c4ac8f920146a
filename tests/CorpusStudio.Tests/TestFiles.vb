''' <summary>
''' The program's own files (schemas, shipped settings, the query program), which the build copies
''' beside the tests.
''' </summary>
Friend Module TestFiles
  Friend Function BinFile(strName As String) As String
    Return Path.Combine(Path.GetDirectoryName(GetType(TestFiles).Assembly.Location), strName)
  End Function

  ' The build compiles the query program's stand-in beside the program (src/bin/Debug/net48/CorpusSearch)
  Friend Function QueryProgramDir() As String
    Return Path.GetFullPath(BinFile(Path.Combine("..", "..", "..", "..", "..", "src", "bin", "Debug", "net48", "CorpusSearch")))
  End Function
End Module
