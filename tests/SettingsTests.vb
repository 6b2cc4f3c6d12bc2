''' <summary>
''' Checks that closing saves the settings file and the next Start restores them, and that a window
''' moved off the screen is put back.
''' </summary>
Public Class SettingsTests
  Inherits ProgramTest

  <Fact>
  Public Sub ClosingSavesTheSettingsAndTheNextStartRestoresThem()
    Dim f As Form1 = Start()
    f.Menu_GamepadType3.PerformClick()
    f.Location = New Point(120, 90)
    f.Close()
    Assert.True(IO.File.Exists(IniFile))

    f = Start()
    Assert.Equal(3, f.GamePadType)
    f.Location = New Point(300, 200)
    Load_INI()
    Assert.Equal(New Point(120, 90), f.Location)
  End Sub

  <Fact>
  Public Sub WindowMovedOffTheScreenComesBack()
    Dim f As Form1 = Start()
    f.Location = New Point(-2000, -2000)
    ' The right edge comes back to 100 inside the working area.
    Assert.Equal(Screen.PrimaryScreen.WorkingArea.Left + 100, f.Right)
    Assert.Equal(Screen.PrimaryScreen.WorkingArea.Top - 10, f.Top)
  End Sub
End Class
