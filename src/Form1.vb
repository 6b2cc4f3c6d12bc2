''' <summary>
''' Main window that polls a game controller and shows its state: Load opens the device, starts a 10
''' ms timer and gives each picture box a bitmap, and every tick reads the device, writes a text
''' summary to TextBox2 and passes both picture boxes to Joy_ShowStickPositions and
''' Joy_TestDeadZones. ClearStick1 and ClearStick2 wipe one bitmap and call that stick's dead-zone
''' reset; they run at load, on device reload and from the menu, and need InitImages to have created
''' the bitmaps first. GamePadType is shared between the menu handlers: the three click handlers set
''' it, and the drop-down check marks are rebuilt from it each time the menu opens.
''' </summary>
Public Class Form1
    Friend GamePadType As Integer = 1


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = AppTitleAndVersion("")
        Load_INI()
        Joy_Open()
        TextBox1.Text = JoyGetName()
        ' The timer runs for the life of the form; every tick that gets a successful read updates
        ' both text and pictures.
        Timer1.Interval = 10
        Timer1.Start()

        ' InitImages runs after Show, and InitPictureboxImage skips any box whose client height is
        ' below 1; the two clears below draw into the bitmaps it creates.
        Me.Show()
        InitImages()
        ClearStick1()
        ClearStick2()
        Refresh()
        Me.Opacity = 1
        ' Set last, so Form1_LocationChanged ignores any location change raised while the form is
        ' still loading and only clamps moves made after that.
        EventsAreEnabled = True
    End Sub

    ' --------------------------------------------------------------------------------
    '   FORM CLOSING
    ' --------------------------------------------------------------------------------
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, whatever the close reason, and never cancels it.
        Save_INI()
    End Sub

    ' --------------------------------------------------------------------------------
    '   LOCATION CHANGED
    ' --------------------------------------------------------------------------------
    Private Sub Form1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If Not EventsAreEnabled Then Exit Sub
        LimitFormPosition(Me) ' <---------------------------------------------------------- FIX LOCATION
    End Sub

    ' --------------------------------------------------------------------------------
    '   ACTIVATE ON CLICK (WM_PARENTNOTIFY)
    ' --------------------------------------------------------------------------------
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' 528 is WM_PARENTNOTIFY, which a child control sends on a mouse click. Activating here
        ' lets one click on a control of an inactive window bring the form forward. The message
        ' then still reaches the base handler.
        If m.Msg = 528 AndAlso Not Me.Focused Then
            Activate()
        End If
        MyBase.WndProc(m)
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU BACKGROUND
    ' --------------------------------------------------------------------------------
    Private Sub MenuStrip1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MenuStrip1.Paint
        Dim r As New Rectangle(0, 0, MenuStrip1.Width, MenuStrip1.Height)
        Dim gr As New System.Drawing.Drawing2D.LinearGradientBrush( _
                                    r, _
                                    System.Drawing.Color.White, _
                                    System.Drawing.Color.FromArgb(160, 160, 160), _
                                    System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        ' Paints a vertical gradient from white at the top to mid grey at the bottom across the
        ' whole strip.
        e.Graphics.FillRectangle(gr, r)
        gr.Dispose()
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- RELOAD DEVICE
    ' --------------------------------------------------------------------------------
    Private Sub Menu_ReloadDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_ReloadDevice.Click
        Joy_Open()
        TextBox1.Text = JoyGetName()
        ClearStick1()
        ClearStick2()
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- GAMEPAD TYPE
    ' --------------------------------------------------------------------------------
    Private Sub Menu_GamepadType_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_GamepadType.DropDownOpening
        Dim it As ToolStripMenuItem
        For Each it In Menu_GamepadType.DropDownItems
            ' check on current index
            If Menu_GamepadType.DropDownItems.IndexOf(it) + 1 = GamePadType Then
                it.Checked = True
            Else
                it.Checked = False
            End If
        Next
    End Sub

    Private Sub Menu_GamepadType1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_GamepadType1.Click
        GamePadType = 1
    End Sub
    Private Sub Menu_GamepadType2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_GamepadType2.Click
        GamePadType = 2
    End Sub
    Private Sub Menu_GamepadType3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_GamepadType3.Click
        GamePadType = 3
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- CONTROL PANEL 
    ' --------------------------------------------------------------------------------
    Private Sub Menu_ControlPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_ControlPanel.Click
        Joy_OpenControlPanel()
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- SAVE IMAGE
    ' --------------------------------------------------------------------------------
    Private Sub Menu_SaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_SaveImage.Click
        ' The file name passed on is the fixed prefix followed by the device name shown in
        ' TextBox1.
        SaveImage_("ValdaDor_" & TextBox1.Text, Me)
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- CLEAR STICK 1
    ' --------------------------------------------------------------------------------
    Private Sub Menu_Clear1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Clear1.Click
        ClearStick1()
    End Sub

    ' --------------------------------------------------------------------------------
    '   MENU -- CLEAR STICK 2
    ' --------------------------------------------------------------------------------
    Private Sub Menu_Clear2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Clear2.Click
        ClearStick2()
    End Sub

    ' --------------------------------------------------------------------------------
    '   --------------------------------------------------------------------------------
    '   TIMER 1  (refreshes the Joystick disposition every X milliseconds)
    '   --------------------------------------------------------------------------------
    ' --------------------------------------------------------------------------------
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' When the read fails, the tick returns early and the text and pictures keep their last
        ' values.
        If Not JoyReadState() Then Return
        TextBox2.Text = ReadJoystickString()
        Joy_ShowStickPositions(PictureBox1, PictureBox2)
        Joy_TestDeadZones()
    End Sub

    ' --------------------------------------------------------------------------------
    '   --------------------------------------------------------------------------------
    '   SUBS
    '   --------------------------------------------------------------------------------
    ' --------------------------------------------------------------------------------

    Friend Sub InitImages()
        InitPictureboxImage(PictureBox1)
        InitPictureboxImage(PictureBox2)
    End Sub


    Friend Sub ClearStick1()
        ' clear the bitmap
        Dim g As Graphics = Graphics.FromImage(PictureBox1.Image)
        g.Clear(PictureBox1.BackColor)
        g.Dispose()
        ' Editing the bitmap in place does not repaint the box, so Invalidate is needed to show
        ' the cleared image.
        PictureBox1.Invalidate()
        ' The bitmap wipe and Joy_ClearDeadZones1 always happen together, so both run from one
        ' call.
        Joy_ClearDeadZones1()
    End Sub

    Friend Sub ClearStick2()
        ' clear the bitmap
        Dim g As Graphics = Graphics.FromImage(PictureBox2.Image)
        g.Clear(PictureBox2.BackColor)
        g.Dispose()
        PictureBox2.Invalidate()
        ' Same steps as ClearStick1, applied to the second box and Joy_ClearDeadZones2.
        Joy_ClearDeadZones2()
    End Sub


    Friend Sub InitPictureboxImage(ByVal pbox As System.Windows.Forms.PictureBox)

        With pbox
            ' A box with no height gets no bitmap, and its Image stays as it was.
            If .ClientSize.Height < 1 Then Exit Sub
            ' When the existing bitmap already matches the client size, it is kept, so calling
            ' this again keeps what was drawn.
            If .Image IsNot Nothing AndAlso _
                   .Image.Width = .ClientSize.Width AndAlso _
                   .Image.Height = .ClientSize.Height Then Exit Sub
            ' ClientRectangle has the same size as ClientSize, so the new bitmap passes the size
            ' check above on the next call. The format is 24-bit RGB with no alpha.
            .Image = New Bitmap( _
                                             .ClientRectangle.Width, .ClientRectangle.Height, _
                                             Imaging.PixelFormat.Format24bppRgb)
        End With
    End Sub
End Class
