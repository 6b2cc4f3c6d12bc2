Imports System.Drawing

Module Module_SaveLoad

  Friend EventsAreEnabled As Boolean

  ' TITLE AND VERSION
  '===============================================================================================================  

  Friend Function AppTitleAndVersion(Optional ByVal Title As String = "") As String
    If Title = "" Then Title = Replace(My.Application.Info.AssemblyName, "_", " ")
    Dim v() As String = Split(My.Application.Info.Version.ToString(), ".")
    Return Title & " - V" & v(0) & "." & v(1)
  End Function

  Public Function GetExtension(ByVal str As String) As String
    ' Return the extension	
    On Error Resume Next
    ' The result keeps the dot and is lowercased, so "shot.PNG" gives ".png". On an exception, On
    ' Error Resume Next makes the function return Nothing.
    Return LCase(System.IO.Path.GetExtension(str))
  End Function

  Public Function RemoveExtension(ByVal str As String) As String
    'Remove the extension	
    On Error Resume Next
    ' The directory is joined to the bare file name before the platform adjustment.
    Return Pribevel.PlatformAdjustedFileName(System.IO.Path.GetDirectoryName(str) & "\" & _
                                    System.IO.Path.GetFileNameWithoutExtension(str), "")
  End Function

  '''''''''''''''''''
  'FileExists
  '
  Public Function FileExists(ByVal fileName As String) As Boolean
    '''''''''''''''''''
    Return My.Computer.FileSystem.FileExists(fileName)
  End Function

  '''''''''''''''''
  'FolderExists
  '
  Public Function FolderExists(ByVal FolderName As String) As Boolean
    '''''''''''''''''
    If FolderName.Length < 2 Then Return False
    ' Under Windows, drive roots "a:\" to "k:\" count as existing without a disk check, in any
    ' letter case.
    If Pribevel.OperatingSystemIsWindows Then
      FolderName = LCase(FolderName)
      Select Case FolderName
        Case "a:\", "b:\", "c:\", "d:\", "e:\", "f:\", "g:\", "h:\", "i:\", "j:\", "k:\"
          Return True
      End Select
    End If
    Return My.Computer.FileSystem.DirectoryExists(FolderName)
  End Function


  ' WINDOWS GEOMETRY
  '=======================================================================================================================

  '''''''''''''''''''
  'LimitFormPosition
  '
  Friend Sub LimitFormPosition(ByVal f As Form)
    '''''''''''''''''''
    If f.WindowState <> FormWindowState.Normal Then Exit Sub
    ' The screen bounds are refreshed on each call, so a change in monitor layout is taken into
    ' account.
    GetMaxScreenBounds()
    EnsureFormVisible(f)
  End Sub

  ''' <summary>
  ''' This is a union of every screen's working area, built up by GetMaxScreenBounds.
  ''' </summary>
  Private SB As Rectangle

  '''''''''''''''''''
  'GetMaxScreenBounds
  '
  Private Sub GetMaxScreenBounds()
    '''''''''''''''''''
    For Each S As Screen In Screen.AllScreens
      SB = Rectangle.Union(SB, S.WorkingArea)
    Next S
  End Sub

  '''''''''''''''''''''''
  ' EnsureFormCompletelyVisible
  '
  Private Sub EnsureFormCompletelyVisible(ByVal frm As Form)
    '''''''''''''''''''''''
    With frm
      ' Size is limited to the screen bounds and to at least 32 by 24, and then the position is
      ' limited so the whole form lies inside them.
      .Width = Math.Min(.Width, SB.Width)
      .Height = Math.Min(.Height, SB.Height)
      .Width = Math.Max(.Width, 32)
      .Height = Math.Max(.Height, 24)

      .Left = Math.Min(.Left, SB.Right - .Width)
      .Top = Math.Min(.Top, SB.Bottom - .Height)
      .Left = Math.Max(.Left, SB.Left)
      .Top = Math.Max(.Top, SB.Top)
    End With
  End Sub

  ''''''''''''''''''''''''
  ' Ensure Form Visible
  '
  Private Sub EnsureFormVisible(ByVal frm As Form)
    ''''''''''''''''''''''
    With frm
      .Width = Math.Min(.Width, SB.Width)
      .Height = Math.Min(.Height, SB.Height)
      .Width = Math.Max(.Width, 32)
      .Height = Math.Max(.Height, 24)

      ' The form may extend partly off-screen. For example, with bounds 0 to 1920 and width 800,
      ' Left is limited to -700 through 1870, which keeps at least 50 pixels visible on the right
      ' edge, 100 on the left edge and 100 at the bottom. The top edge may sit up to 10 pixels
      ' above the bounds.
      .Left = Math.Min(.Left, SB.Right - 50)
      .Top = Math.Min(.Top, SB.Bottom - 100)
      .Left = Math.Max(.Left, SB.Left + 100 - .Width)
      .Top = Math.Max(.Top, SB.Top - 10)
    End With
  End Sub

  '''''''''''''''''''
  'GetFormRectangle
  '
  Friend Function GetFormRectangle(ByVal frm As Form) As Rectangle
    '''''''''''''''''''
    If (frm.WindowState = FormWindowState.Normal) Then
      Return frm.Bounds
    Else
      ' When the form is minimized or maximized, the normal-state rectangle is returned, so the
      ' saved position stays usable after a restore.
      Return frm.RestoreBounds
    End If
  End Function

  ' INI FILE
  '===============================================================================================================  

  ' INTERNAL INI HELPERS

  Private Function TabString(ByVal Name As String, Optional ByVal Value As Double = Double.NaN, Optional ByVal fmt As String = "") As String
    ' Values are padded to line up: "Form1_Top" has 9 characters, so 13 spaces follow the "=". A
    ' NaN value returns only the name.
    Dim dx As Integer = Math.Max(0, 22 - Name.Length)
    If Double.IsNaN(Value) Then Return Name
    Return Name & "=" & StrDup(dx, " ") & Value.ToString(fmt)
  End Function
  Private Function TabString(ByVal Name As String, ByVal Value As Boolean) As String
    Dim dx As Integer = Math.Max(0, 22 - Name.Length)
    Return Name & "=" & StrDup(dx, " ") & Value.ToString()
  End Function
  Private Function TabString(ByVal Name As String, ByVal Value As String) As String
    Dim dx As Integer = Math.Max(0, 22 - Name.Length)
    Return Name & "=" & StrDup(dx, " ") & Value
  End Function

  Private Function Val_Single(ByVal l As String) As Single
    ' Commas become periods because Val reads only the period as a decimal sign, so "1,5" gives
    ' 1.5.
    Return Val(l.Replace(",", "."))
  End Function
  Private Function Val_Double(ByVal l As String) As Double
    Return Val(l.Replace(",", "."))
  End Function
  Private Function Val_Int(ByVal l As String) As Integer
    Return Val(l)
  End Function

  Friend Function ExtractParamName(ByRef s As String) As String
    ' The text is split at the first "=". The trimmed name is returned and the trimmed value is
    ' left in s, so "Form1_Top=  120" returns "Form1_Top" and leaves "120". Without an "=", the
    ' whole trimmed text is the name and s becomes empty.
    Dim p As Integer = InStr(s, "=")
    If p > 0 Then
      Dim r As String = Trim(Left(s, p - 1))
      s = Trim(Mid(s, p + 1))
      Return r
    Else
      Dim r As String = Trim(s)
      s = ""
      Return r
    End If
  End Function

  ' INI_SAVE
  ''''''''''''''''''''''''''
  Private Function AssemblyName() As String
    Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
  End Function
  Friend Sub Save_INI()
    ''''''''''''''''''''''''''
    Dim filename As String = Pribevel.PlatformAdjustedFileName(Application.StartupPath & "\" & AssemblyName() & "_INI.txt", "")
    Dim w As IO.StreamWriter = Nothing
    Try
      ' CreateText overwrites any earlier file. Header lines have no "=", so Load_INI skips them.
      w = IO.File.CreateText(filename)
      w.WriteLine("")
      w.WriteLine("===========================================")
      w.WriteLine(" Program Params")
      w.WriteLine("===========================================")
      With GetFormRectangle(Form1)
        w.WriteLine(TabString("Form1_Top", .Top))
        w.WriteLine(TabString("Form1_Left", .Left))
      End With

      w.WriteLine(TabString("Form1_WindowState", Form1.WindowState))


      w.WriteLine(TabString("GamepadType", Form1.GamePadType))


    Catch
    End Try
    ' A separate Try is used because w stays Nothing if CreateText failed.
    Try : w.Close() : Catch : End Try
  End Sub

  ' INI_LOAD
  ''''''''''''''''''''''''
  Friend Sub Load_INI()
    ''''''''''''''''''''''''
    On Error Resume Next
    Dim filename As String = Pribevel.PlatformAdjustedFileName(Application.StartupPath & "\" & AssemblyName() & "_INI.txt", "")

    If My.Computer.FileSystem.FileExists(filename) Then
      Dim rdr As IO.StreamReader = IO.File.OpenText(filename)
      While Not rdr.EndOfStream
        Dim l As String = rdr.ReadLine()
        Dim p As Integer = InStr(l, "=")
        If p > 0 Then
          ' Names are matched exactly, and unknown names are ignored, so the order of lines does
          ' not matter.
          Select Case ExtractParamName(l)
            Case "Form1_Top" : Form1.Top = Val_Int(l)
            Case "Form1_Left" : Form1.Left = Val_Int(l)

            Case "Form1_WindowState" : Form1.WindowState = Val(l) : Form1.Refresh()

            Case "GamepadType" : Form1.GamePadType = Val_Int(l)

          End Select

        End If
      End While
      rdr.Close()
    End If

    ' Limit the form positions to the screen working area
    LimitFormPosition(Form1)

  End Sub

End Module
