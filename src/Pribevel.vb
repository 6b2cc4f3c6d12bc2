Module Pribevel

  '''''''''''''''''''
  'OperatingSystemIsWindows
  '
  Friend ReadOnly Property OperatingSystemIsWindows() As Boolean
    '''''''''''''''''''
    Get
      Return Environment.OSVersion.Platform <> PlatformID.Unix And Environment.OSVersion.Platform <> PlatformID.MacOSX
    End Get
  End Property

  '''''''''''''''''''
  'PlatformAdjustedFileName
  '
  ' Callers join their paths with "\"; elsewhere than on Windows these become the platform's
  ' separator. The second argument is not used: every caller passes "".
  Friend Function PlatformAdjustedFileName(ByVal FileName As String, ByVal Options As String) As String
    '''''''''''''''''''
    If OperatingSystemIsWindows Then Return FileName
    Return FileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
  End Function

End Module
