''' <summary>
''' Drives the program's Form1 through the controller file that ProgramTest points
''' DIRECTINPUT_JOYSTICK at, rewriting that file to move sticks, press buttons or pull the
''' controller out. Most tests stop the timer and call Tick, so a poll reads the file exactly where
''' the test says. The assertions then read the text boxes and the traces through the base class
''' helpers.
''' </summary>
Public Class JoystickTests
  Inherits ProgramTest

  <Fact>
  Public Sub StartShowsTheControllerNameOrThatThereIsNone()
    ' With no file, GetDevices returns an empty list.
    IO.File.Delete(ControllerFile)
    Assert.Equal("No device connected", Start().TextBox1.Text)
    ' Closing lets the next Start create a new default Form1, which looks for devices again.
    My.Forms.Form1.Close()

    ' ReadFile trims both key and value, so the padded name shows as "Pad One".
    WriteController("Name=  Pad One ")
    Dim f As Form1 = Start()
    Assert.Equal("Pad One", f.TextBox1.Text)
    Assert.Equal("ValdaDor - V1.0", f.Text)
  End Sub

  <Fact>
  Public Sub TimerShowsAxesButtonsHatsAndDeadZones()
    WriteController("Name=Pad", "X=1000", "Y=2000", "Z=300", "Rz=400", "Rx=5000", "Ry=6000", "Buttons=2 5", "POV=9000 18000")
    ' The real timer runs here, and the loop pumps messages until TextBox4 is filled or ten
    ' seconds pass.
    Dim f As Form1 = Start(live:=True)
    Dim until As Date = Now.AddSeconds(10)
    While f.TextBox4.Text = "" AndAlso Now < until
      Application.DoEvents()
      Threading.Thread.Sleep(5)
    End While
    ' Buttons 2 and 5 set indices 1 and 4 of the 128 byte array. Only the two hats given are
    ' listed; the other two stay -1.
    Assert.Equal("Buttons:   2     5 " & Space(22) & vbCrLf & "X: 1000" & vbCrLf & "Y: 2000" & vbCrLf & "Z: 300" & vbCrLf &
                 "RZ: 400" & vbCrLf & "RX: 5000" & vbCrLf & "RY: 6000" & vbCrLf &
                 "PointOfView (0): 9000" & vbCrLf & "PointOfView (1): 18000" & vbCrLf, f.TextBox2.Text)
    Assert.StartsWith(" Dead zones :  9", f.TextBox3.Text)
    Assert.StartsWith(" Dead zones :  9", f.TextBox4.Text)
  End Sub

  <Fact>
  Public Sub ReloadDeviceShowsTheNewNameAndClearsTheTraces()
    WriteController("Name=Pad One", "X=1000", "Z=1000")
    Dim f As Form1 = Start()
    ' The first poll is at X and Z 1000 and the second at 60000, which leaves a line in each
    ' trace.
    Tick()
    WriteController("Name=Pad Two", "X=60000", "Z=60000")
    Tick()
    Assert.False(TraceIsBlank(f.PictureBox1))
    Assert.False(TraceIsBlank(f.PictureBox2))

    f.Menu_ReloadDevice.PerformClick()
    Assert.Equal("Pad Two", f.TextBox1.Text)
    Assert.True(TraceIsBlank(f.PictureBox1))
    Assert.True(TraceIsBlank(f.PictureBox2))
  End Sub

  <Fact>
  Public Sub GamepadTypeSendsTheAxesToTheSticksAsItsMenuSays()
    ' Each value is a whole number of eighths of 65536, so Drawn looks at eighths of the picture.
    ' 65535 - Z is 8191, about one eighth.
    Const X As Integer = 8192, Y As Integer = 16384, Z As Integer = 57344, Rz As Integer = 49152
    Dim left() As Point = {New Point(X, Y), New Point(X, Y), New Point(65535 - X, Y)}
    ' These are the expected points for types 1 to 3. Type 3 mirrors X on the left stick. On the
    ' right, type 2 swaps Z and Rz, and type 3 also mirrors Z.
    Dim right() As Point = {New Point(Z, Rz), New Point(Rz, Z), New Point(Rz, 65535 - Z)}
    WriteController("Name=Pad")
    Dim f As Form1 = Start()
    Dim items() As ToolStripMenuItem = {f.Menu_GamepadType1, f.Menu_GamepadType2, f.Menu_GamepadType3}
    For layout As Integer = 0 To 2
      items(layout).PerformClick()
      ' From the centre to where the layout puts the sticks.
      WriteController("Name=Pad")
      Tick()
      ' Clearing after the centre poll means that only what the next tick draws is checked.
      f.Menu_Clear1.PerformClick()
      f.Menu_Clear2.PerformClick()
      WriteController("Name=Pad", "X=" & X, "Y=" & Y, "Z=" & Z, "Rz=" & Rz)
      Tick()
      For other As Integer = 0 To 2
        ' Only the point of the chosen layout may be drawn. Another layout's point may be drawn
        ' only where it coincides, as the left points of types 1 and 2 do.
        Assert.Equal(left(other) = left(layout), Drawn(f.PictureBox1, left(other).X, left(other).Y))
        Assert.Equal(right(other) = right(layout), Drawn(f.PictureBox2, right(other).X, right(other).Y))
      Next

      f.Menu_GamepadType.ShowDropDown()
      For Each item As ToolStripMenuItem In items
        Assert.Equal(item Is items(layout), item.Checked)
      Next
      f.Menu_GamepadType.HideDropDown()
    Next
  End Sub

  <Fact>
  Public Sub ClearResetsTheTraceAndDeadZonesOfItsStickOnly()
    WriteController("Name=Pad", "X=16383", "Y=16383", "Z=16383", "Rz=16383")
    Dim f As Form1 = Start()
    Tick()
    WriteController("Name=Pad", "X=8191", "Y=8191", "Z=8191", "Rz=8191")
    Tick()
    Assert.Equal(" Dead zones :  87%  87%", f.TextBox3.Text)

    ' Clearing stick 1 blanks only its own trace. The next lines check that stick 2's trace and
    ' dead zones carry on.
    f.Menu_Clear1.PerformClick()
    Assert.True(TraceIsBlank(f.PictureBox1))
    Assert.False(TraceIsBlank(f.PictureBox2))
    Tick()
    Assert.Equal(" Dead zones :  95%  95%", f.TextBox3.Text)
    Assert.Equal(" Dead zones :  84.6%  84.6%", f.TextBox4.Text)

    f.Menu_Clear2.PerformClick()
    Assert.True(TraceIsBlank(f.PictureBox2))
    Tick()
    Assert.Equal(" Dead zones :  91%  91%", f.TextBox3.Text)
    Assert.Equal(" Dead zones :  95%  95%", f.TextBox4.Text)
  End Sub

  <Fact>
  Public Sub ControlPanelRequestReachesTheDevice()
    WriteController("Name=Pad One")
    Dim f As Form1 = Start()
    Dim output As New IO.StringWriter()
    Dim stdout As IO.TextWriter = Console.Out
    ' The control panel request goes to standard output. It is captured here, and Finally restores
    ' the output even if the click throws.
    Console.SetOut(output)
    Try
      f.Menu_ControlPanel.PerformClick()
    Finally
      Console.SetOut(stdout)
    End Try
    Assert.Contains("Pad One", output.ToString())
  End Sub

  <Fact>
  Public Sub ControllerPulledOutClosesTheDeviceAndKeepsTheReadout()
    WriteController("Name=Pad", "X=1000")
    Dim f As Form1 = Start()
    Tick()
    Dim readout As String = f.TextBox2.Text
    Assert.Contains("X: 1000", readout)

    ' With the file gone, ReadFile throws at the next poll, as for an unplugged controller.
    IO.File.Delete(ControllerFile)
    Tick()
    Assert.Equal("No device connected", JoyGetName())
    Assert.Equal(readout, f.TextBox2.Text)
  End Sub

  <Fact>
  Public Sub DeadZoneFollowsTheSmallestDeflectionWithBothAxesOffCentre()
    ' GetTempFileName already created the empty file, so a controller with no name is found.
    Dim f As Form1 = Start()
    Dim zones As Action(Of Integer, Integer, String) =
      Sub(h As Integer, v As Integer, expected As String)
        WriteController("Name=Pad", "X=" & h, "Y=" & v)
        JoyReadState()
        Joy_TestDeadZones()
        Assert.Equal(" Dead zones :" & expected, f.TextBox3.Text)
      End Sub
    ' Clearing first gives stick 1 known zones, and each call below builds on the one before.
    f.ClearStick1()
    ' Within 100 of the centre on one axis: no change, and the zone stays below the full range.
    zones(16383, 32767 + 100, "  99.9%  99.9%")
    ' Both off centre: each zone moves a fifth of the way to its axis' deflection.
    zones(16383, 32767 - 150, "  89.9%  80%")
    ' A deflection beyond the zone leaves it; a smaller one moves it.
    zones(0, 32767 - 150, "  89.9%  64.1%")
  End Sub
End Class
