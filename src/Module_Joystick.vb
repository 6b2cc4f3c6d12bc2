Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectInput

Module Module_Joystick

  ''' <summary>
  ''' Holds Nothing whenever no controller is open; each public method checks it first, and JoyClose
  ''' and a failed read set it back to Nothing.
  ''' </summary>
  Private DEV As Device
  Private JoyState As JoystickState

  ''' <summary>
  ''' These are raw axis values after the layout mapping; the dead zone and drawing code treat them
  ''' as 0 to 65535 with the centre near 32767.
  ''' </summary>
  Private StickLeftH, StickLeftV, StickRightH, StickRightV As Single

  ' PRIVATE JOYSTICK DEVICE
  '========================================================================================================================

  '''''''''''''''''''''''''''''''''
  '  Open
  '
  Friend Sub Joy_Open()
    '''''''''''''''''''''''''''''''''
    JoyClose()
    ' Only the first attached game controller is opened, because the loop exits after one device;
    ' JoyClose runs first so that a repeated call releases the old device.
    Dim AllDevices As DeviceList = Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly)
    If AllDevices.Count > 0 Then
      For Each DeviceInstance As DeviceInstance In AllDevices
        DEV = New Device(DeviceInstance.InstanceGuid)
        ' Full saturation and a zero device dead zone make the driver report raw positions, so the
        ' dead zones measured below describe the stick itself.
        DEV.Properties.SetSaturation(ParameterHow.ByDevice, 0, 10000)
        DEV.Properties.SetDeadZone(ParameterHow.ByDevice, 0, 0)
        ' Background access lets polling continue while the form has no focus.
        DEV.SetCooperativeLevel(Form1, CooperativeLevelFlags.Exclusive Or CooperativeLevelFlags.Background)
        DEV.SetDataFormat(DeviceDataFormat.Joystick)
        DEV.Acquire()
        Exit For
      Next

    End If
  End Sub

  '''''''''''''''''''''''''''''''''
  '  Close
  '
  Friend Sub JoyClose()
    '''''''''''''''''''''''''''''''''
    If DEV Is Nothing Then Exit Sub
    DEV.Unacquire()
    DEV.Dispose()
    DEV = Nothing
  End Sub

  '''''''''''''''''''''''''''''''''
  '  ReadState
  '
  Friend Function JoyReadState() As Boolean
    '''''''''''''''''''''''''''''''''
    If DEV Is Nothing Then Return False
    ' Any read failure, such as an unplugged controller, closes the device, so later calls return
    ' False until Joy_Open succeeds again.
    Try
      JoyState = DEV.CurrentJoystickState
      JoyStateToStickvalues()
      Return True
    Catch
      JoyClose()
      Return False
    End Try
  End Function

  '''''''''''''''''''''''''''''''
  '  OpenControlPanel
  '
  Friend Sub Joy_OpenControlPanel()
    '''''''''''''''''''''''''''''''
    If DEV Is Nothing Then Exit Sub
    DEV.RunControlPanel()
  End Sub

  '''''''''''''''''''''''''''''''
  '  GetJoyName
  '
  Friend Function JoyGetName() As String
    '''''''''''''''''''''''''''''''
    If DEV Is Nothing Then
      Return "No device connected"
    Else
      Return DEV.Properties.ProductName.Trim()
    End If
  End Function

  '''''''''''''''''''''''''''''''
  '  JoyVibrate
  '
  Friend Sub JoyVibrate()
    '''''''''''''''''''''''''''''''
    If DEV Is Nothing Then Exit Sub

  End Sub

  '''''''''''''''''''''''''''''''
  '  ReadJoystickString (for debug)
  '
  Friend Function ReadJoystickString() As String
    '''''''''''''''''''''''''''''''
    Dim s As String = ""
    ' This uses the state saved by the last JoyReadState rather than polling again. It expects at
    ' least 16 buttons and two point-of-view entries, shows pressed buttons 1-based, and pads each
    ' released one with two spaces.
    Dim buttons As Byte() = JoyState.GetButtons()
    s &= "Buttons: "
    For n As Integer = 0 To 15
      If (buttons(n) > 0) Then
        s &= (n + 1).ToString() & " "
      Else
        s &= "  "
      End If
    Next
    s &= vbCrLf
    s &= "X: " & JoyState.X.ToString() & vbCrLf
    s &= "Y: " & JoyState.Y.ToString() & vbCrLf
    s &= "Z: " & JoyState.Z.ToString() & vbCrLf
    s &= "RZ: " & JoyState.Rz.ToString() & vbCrLf
    s &= "RX: " & JoyState.Rx.ToString() & vbCrLf
    s &= "RY: " & JoyState.Ry.ToString() & vbCrLf
    Dim pov As Integer() = JoyState.GetPointOfView()
    s &= "PointOfView (0): " & pov(0).ToString() & vbCrLf
    s &= "PointOfView (1): " & pov(1).ToString() & vbCrLf
    Return s
  End Function

  ' INTERNAL JOYSTICK METHODS
  '========================================================================================================================

  '''''''''''''''''''
  ' JoyStateToStickvalues
  '
  Private Sub JoyStateToStickvalues()
    '''''''''''''''''''''''''''''''''
    Select Case Form1.GamePadType
      ' Type 1 takes the right stick from Z and Rz, type 2 swaps those two axes, and type 3 also
      ' mirrors X and Z, so an X of 0 becomes 65535. Any other type leaves the previous values.
      Case 1
        StickLeftH = JoyState.X
        StickLeftV = JoyState.Y
        StickRightH = JoyState.Z
        StickRightV = JoyState.Rz

      Case 2
        StickLeftH = JoyState.X
        StickLeftV = JoyState.Y
        StickRightH = JoyState.Rz
        StickRightV = JoyState.Z

      Case 3
        StickLeftH = 65535 - JoyState.X
        StickLeftV = JoyState.Y
        StickRightH = JoyState.Rz
        StickRightV = 65535 - JoyState.Z

    End Select
  End Sub

  ' DEAD ZONES
  '========================================================================================================================

  Private DeadZone1 As Single
  ''' <summary>
  ''' DeadZone1 to DeadZone4 are distances from centre in axis units. Clearing resets them to 32768,
  ''' the whole half-range, and testing narrows them.
  ''' </summary>
  Private DeadZone2 As Single
  Private DeadZone3 As Single
  Private DeadZone4 As Single

  '''''''''''''''''
  ' Joy_ClearDeadZones1
  '
  Friend Sub Joy_ClearDeadZones1()
    '''''''''''''''''''''''''''''
    DeadZone1 = 32768
    DeadZone2 = 32768
  End Sub

  '''''''''''''''''
  ' Joy_ClearDeadZones2
  '
  Friend Sub Joy_ClearDeadZones2()
    '''''''''''''''''''''''''''''
    DeadZone3 = 32768
    DeadZone4 = 32768
  End Sub

  '''''''''''''''''''''''
  ' Joy_TestDeadZones
  '
  Friend Sub Joy_TestDeadZones()
    '''''''''''''''''''''''''''''
    CalcDeadZone(StickLeftH, StickLeftV, DeadZone1)
    ' Each axis is paired with the other axis of the same stick, so DeadZone1 and 2 belong to the
    ' left stick and 3 and 4 to the right.
    CalcDeadZone(StickLeftV, StickLeftH, DeadZone2)
    CalcDeadZone(StickRightH, StickRightV, DeadZone3)
    CalcDeadZone(StickRightV, StickRightH, DeadZone4)

    ' The value is shown as a fraction of 32768; a dead zone of 1638 prints as 5%.
    Form1.TextBox3.Text = " Dead zones :" + (DeadZone1 / 32768).ToString("  0.#%", ci) + (DeadZone2 / 32768).ToString("  0.#%", ci)
    Form1.TextBox4.Text = " Dead zones :" + (DeadZone3 / 32768).ToString("  0.#%", ci) + (DeadZone4 / 32768).ToString("  0.#%", ci)

  End Sub

  '''''''''''''''
  ' CalcDeadZone
  '
  Private Sub CalcDeadZone(ByVal v1 As Single, ByVal v2 As Single, ByRef dzone As Single)
    '''''''''''''''''''''''''''''
    v1 = Math.Abs(v1 - 32767)
    v2 = Math.Abs(v2 - 32767)
    ' A sample counts only when both axes are over 100 units off centre. The estimate then moves
    ' 20% toward that distance and never grows, so from 32768 a distance of 2000 gives 26614.4.
    If v1 > 100 And v2 > 100 Then
      If v1 < dzone Then dzone += (v1 - dzone) * 0.2F
    End If
    ' The cap makes an axis that never qualified show 99.9% instead of 100%.
    If dzone > 32740 Then dzone = 32740
  End Sub

  ' GRAPHICS
  '========================================================================================================================

  Private oldx1 As Single = -1
  ''' <summary>
  ''' An oldx1 and oldy1 value of -1 means there is no previous point yet, so the first sample only
  ''' records a position.
  ''' </summary>
  Private oldy1 As Single = -1
  Private oldx2 As Single = -1
  Private oldy2 As Single = -1
  Private p As New Pen(Color.FromArgb(60, 60, 60), 3)
  Private x, y As Single

  '''''''''''''''''
  ' Joy_ShowStickPositions
  '
  Friend Sub Joy_ShowStickPositions(ByVal pic1 As PictureBox, ByVal pic2 As PictureBox)
    '''''''''''''''''''''''''''''
    ShowStickPosition(pic1, StickLeftH, StickLeftV, oldx1, oldy1)
    ShowStickPosition(pic2, StickRightH, StickRightV, oldx2, oldy2)

  End Sub

  '''''''''''''''''
  ' ShowStickPosition
  '
  Private Sub ShowStickPosition(ByVal pic As PictureBox, ByVal x As Single, ByVal y As Single, ByRef ox As Single, ByRef oy As Single)
    '''''''''''''''''''''''''''''
    x *= pic.Image.Width / 65536.0F
    y *= pic.Image.Height / 65536.0F
    If ox >= 0 Then
      Using g As Graphics = Graphics.FromImage(pic.Image)
        g.DrawLine(p, ox, oy, x, y)
      End Using
    End If
    ox = x
    oy = y
    pic.Invalidate()
  End Sub

End Module
