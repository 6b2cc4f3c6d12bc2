<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the program's Form1 (the default instance, as the program starts it) with a controller
' file that each test writes.
Public MustInherit Class ProgramTest
  Implements IDisposable

  Protected ReadOnly ControllerFile As String = IO.Path.GetTempFileName()
  Protected ReadOnly IniFile As String = IO.Path.Combine(Application.StartupPath, "ValdaDor_INI.txt")

  Protected Sub New()
    Environment.SetEnvironmentVariable("DIRECTINPUT_JOYSTICK", ControllerFile)
    IO.File.Delete(IniFile)
  End Sub

  Protected Sub WriteController(ByVal ParamArray lines() As String)
    IO.File.WriteAllLines(ControllerFile, lines)
  End Sub

  ' Shows Form1; unless live, its timer is stopped so that each Tick is one tick.
  Protected Function Start(Optional ByVal live As Boolean = False) As Form1
    My.Forms.Form1.Show()
    If Not live Then My.Forms.Form1.Timer1.Stop()
    Return My.Forms.Form1
  End Function

  Protected Sub Tick()
    GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(My.Forms.Form1.Timer1, {EventArgs.Empty})
  End Sub

  Protected Shared Function TraceIsBlank(ByVal pic As PictureBox) As Boolean
    Return Not DrawnIn(pic, New Rectangle(Point.Empty, pic.Image.Size))
  End Function

  ' Whether the trace passes near the stick position (h, v), in axis units.
  Protected Shared Function Drawn(ByVal pic As PictureBox, ByVal h As Integer, ByVal v As Integer) As Boolean
    Dim cx As Integer = CInt(h * pic.Image.Width / 65536), cy As Integer = CInt(v * pic.Image.Height / 65536)
    Return DrawnIn(pic, New Rectangle(cx - 2, cy - 2, 5, 5))
  End Function

  Private Shared Function DrawnIn(ByVal pic As PictureBox, ByVal area As Rectangle) As Boolean
    Dim bmp As Bitmap = CType(pic.Image, Bitmap)
    For x As Integer = area.Left To area.Right - 1
      For y As Integer = area.Top To area.Bottom - 1
        If bmp.GetPixel(x, y).ToArgb() <> pic.BackColor.ToArgb() Then Return True
      Next
    Next
    Return False
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    My.Forms.Form1.Close()
    IO.File.Delete(ControllerFile)
    IO.File.Delete(IniFile)
  End Sub
End Class
