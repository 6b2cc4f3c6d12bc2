' Stand-in for My.Computer.FileSystem where the build is not on Windows: Mono's Visual Basic
' runtime hands DeleteFile(file, UIOption, RecycleOption) on to DeleteDirectory, which throws for a
' file. The members that the program calls are handed on to Microsoft.VisualBasic.FileIO.FileSystem.

Namespace My

  Partial Friend Class MyComputer
    Private ReadOnly proxy As New FileSystemProxy()

    Public Shadows ReadOnly Property FileSystem() As FileSystemProxy
      Get
        Return proxy
      End Get
    End Property

    Friend Class FileSystemProxy
      Public Function FileExists(ByVal file As String) As Boolean
        Return Microsoft.VisualBasic.FileIO.FileSystem.FileExists(file)
      End Function

      Public Function DirectoryExists(ByVal directory As String) As Boolean
        Return Microsoft.VisualBasic.FileIO.FileSystem.DirectoryExists(directory)
      End Function

      Public Sub DeleteFile(ByVal file As String, ByVal showUI As FileIO.UIOption, ByVal recycle As FileIO.RecycleOption)
        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(file, showUI, recycle)
      End Sub
    End Class
  End Class

End Namespace
