' Stand-in for Managed DirectX's DirectInput (Microsoft.DirectX.DirectInput), which needs Windows
' and a game controller. The one controller it knows is a text file named by the environment
' variable DIRECTINPUT_JOYSTICK, one key=value a line:
'   Name     the product name
'   X, Y, Z, Rx, Ry, Rz   axes, 0 to 65535, centre 32767
'   Buttons  the numbers, from 1, of the buttons held down, separated by spaces
'   POV      up to 4 point-of-view hats, hundredths of a degree, -1 when centred
' The file is read anew at each CurrentJoystickState, so editing it moves the sticks; once it is
' gone the read throws, as for a controller that was pulled out.

Namespace Microsoft.DirectX.DirectInput

  Public Enum DeviceClass
    GameControl = 4
  End Enum

  Public Enum EnumDevicesFlags
    AttachedOnly = 1
  End Enum

  Public Enum ParameterHow
    ByDevice = 0
  End Enum

  <Flags()> Public Enum CooperativeLevelFlags
    Exclusive = 1
    Background = 8
  End Enum

  Public Enum DeviceDataFormat
    Joystick = 2
  End Enum

  Public Structure DeviceInstance
    Public InstanceGuid As Guid
  End Structure

  Public Class DeviceList
    Inherits List(Of DeviceInstance)
  End Class

  Public Class Manager
    Private Shared ReadOnly JoystickGuid As Guid = Guid.NewGuid()

    Friend Shared Function JoystickFile() As String
      Return Environment.GetEnvironmentVariable("DIRECTINPUT_JOYSTICK")
    End Function

    Public Shared Function GetDevices(ByVal deviceClass As DeviceClass, ByVal flags As EnumDevicesFlags) As DeviceList
      Dim list As New DeviceList()
      Dim file As String = JoystickFile()
      If deviceClass = DeviceClass.GameControl AndAlso Not String.IsNullOrEmpty(file) AndAlso IO.File.Exists(file) Then
        Dim instance As DeviceInstance
        instance.InstanceGuid = JoystickGuid
        list.Add(instance)
      End If
      Return list
    End Function
  End Class

  Public Class DeviceProperties
    Friend Sub New(ByVal productName As String)
      Me.ProductName = productName
    End Sub

    Public ReadOnly Property ProductName As String

    ' Saturation and dead zone are set to the full range and to none, which leave the values as read.
    Public Sub SetSaturation(ByVal how As ParameterHow, ByVal obj As Integer, ByVal value As Integer)
    End Sub

    Public Sub SetDeadZone(ByVal how As ParameterHow, ByVal obj As Integer, ByVal value As Integer)
    End Sub
  End Class

  Public Class JoystickState
    Public X, Y, Z, Rx, Ry, Rz As Integer
    Private ReadOnly buttons(127) As Byte
    Private ReadOnly pointOfView() As Integer = {-1, -1, -1, -1}

    Friend Shared Function Read(ByVal values As Dictionary(Of String, String)) As JoystickState
      Dim state As New JoystickState()
      state.X = Axis(values, "X") : state.Y = Axis(values, "Y") : state.Z = Axis(values, "Z")
      state.Rx = Axis(values, "Rx") : state.Ry = Axis(values, "Ry") : state.Rz = Axis(values, "Rz")
      For Each number As String In Words(values, "Buttons")
        state.buttons(Integer.Parse(number) - 1) = 128
      Next
      Dim hats() As String = Words(values, "POV")
      For n As Integer = 0 To Math.Min(hats.Length, 4) - 1
        state.pointOfView(n) = Integer.Parse(hats(n))
      Next
      Return state
    End Function

    Private Shared Function Axis(ByVal values As Dictionary(Of String, String), ByVal name As String) As Integer
      Return If(values.ContainsKey(name), Integer.Parse(values(name)), 32767)
    End Function

    Private Shared Function Words(ByVal values As Dictionary(Of String, String), ByVal name As String) As String()
      If Not values.ContainsKey(name) Then Return New String() {}
      Return values(name).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Function GetButtons() As Byte()
      Return CType(buttons.Clone(), Byte())
    End Function

    Public Function GetPointOfView() As Integer()
      Return CType(pointOfView.Clone(), Integer())
    End Function
  End Class

  Public Class Device
    Private ReadOnly file As String

    Public Sub New(ByVal instanceGuid As Guid)
      file = Manager.JoystickFile()
      Dim values As Dictionary(Of String, String) = ReadFile()
      Properties = New DeviceProperties(If(values.ContainsKey("Name"), values("Name"), ""))
    End Sub

    Public ReadOnly Property Properties As DeviceProperties

    Private Function ReadFile() As Dictionary(Of String, String)
      Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
      For Each line As String In IO.File.ReadAllLines(file)
        Dim p As Integer = line.IndexOf("="c)
        If p > 0 Then values(line.Substring(0, p).Trim()) = line.Substring(p + 1).Trim()
      Next
      Return values
    End Function

    Public Sub SetCooperativeLevel(ByVal parent As System.Windows.Forms.Control, ByVal flags As CooperativeLevelFlags)
    End Sub

    Public Sub SetDataFormat(ByVal format As DeviceDataFormat)
    End Sub

    Public Sub Acquire()
    End Sub

    Public Sub Unacquire()
    End Sub

    ' Nothing is held open: the file is read at each poll.
    Public Sub Dispose()
    End Sub

    Public ReadOnly Property CurrentJoystickState As JoystickState
      Get
        Return JoystickState.Read(ReadFile())
      End Get
    End Property

    ' There is no control panel here: the request is written to standard output.
    Public Sub RunControlPanel()
      Console.WriteLine("Control panel: " & Properties.ProductName)
    End Sub
  End Class

End Namespace
