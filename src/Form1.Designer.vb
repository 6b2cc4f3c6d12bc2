<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Menu_ReloadDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_GamepadType = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_GamepadType1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_GamepadType2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_GamepadType3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_ControlPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_SaveImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Clear1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Clear2 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(4, 63)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(289, 203)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.TabStop = False
        '
        'Timer1
        '
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(300, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(194, 210)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(498, 30)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(194, 210)
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Black
        Me.TextBox1.Location = New System.Drawing.Point(4, 32)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(290, 27)
        Me.TextBox1.TabIndex = 18
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.Font = New System.Drawing.Font("Tahoma", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.Color.Black
        Me.TextBox3.Location = New System.Drawing.Point(301, 244)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(194, 25)
        Me.TextBox3.TabIndex = 19
        Me.TextBox3.TabStop = False
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.Font = New System.Drawing.Font("Tahoma", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.ForeColor = System.Drawing.Color.Black
        Me.TextBox4.Location = New System.Drawing.Point(499, 244)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(194, 25)
        Me.TextBox4.TabIndex = 20
        Me.TextBox4.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_ReloadDevice, Me.Menu_GamepadType, Me.Menu_ControlPanel, Me.Menu_SaveImage, Me.Menu_Clear1, Me.Menu_Clear2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(695, 26)
        Me.MenuStrip1.TabIndex = 22
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Menu_ReloadDevice
        '
        Me.Menu_ReloadDevice.ForeColor = System.Drawing.Color.Black
        Me.Menu_ReloadDevice.Name = "Menu_ReloadDevice"
        Me.Menu_ReloadDevice.Size = New System.Drawing.Size(114, 22)
        Me.Menu_ReloadDevice.Text = "Reload  device"
        '
        'Menu_GamepadType
        '
        Me.Menu_GamepadType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_GamepadType1, Me.Menu_GamepadType2, Me.Menu_GamepadType3})
        Me.Menu_GamepadType.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu_GamepadType.ForeColor = System.Drawing.Color.Black
        Me.Menu_GamepadType.Name = "Menu_GamepadType"
        Me.Menu_GamepadType.Size = New System.Drawing.Size(117, 22)
        Me.Menu_GamepadType.Text = "Gamepad type"
        '
        'Menu_GamepadType1
        '
        Me.Menu_GamepadType1.Name = "Menu_GamepadType1"
        Me.Menu_GamepadType1.Size = New System.Drawing.Size(581, 22)
        Me.Menu_GamepadType1.Text = "Normal Gamepad"
        '
        'Menu_GamepadType2
        '
        Me.Menu_GamepadType2.Name = "Menu_GamepadType2"
        Me.Menu_GamepadType2.Size = New System.Drawing.Size(581, 22)
        Me.Menu_GamepadType2.Text = "Saitek (Right stick: HV exchanged)"
        '
        'Menu_GamepadType3
        '
        Me.Menu_GamepadType3.Name = "Menu_GamepadType3"
        Me.Menu_GamepadType3.Size = New System.Drawing.Size(581, 22)
        Me.Menu_GamepadType3.Text = "RC controller (Left stick: H inverted - Right stick: HV exchanged + V inverted)"
        '
        'Menu_ControlPanel
        '
        Me.Menu_ControlPanel.ForeColor = System.Drawing.Color.Black
        Me.Menu_ControlPanel.Name = "Menu_ControlPanel"
        Me.Menu_ControlPanel.Size = New System.Drawing.Size(104, 22)
        Me.Menu_ControlPanel.Text = "Control panel"
        '
        'Menu_SaveImage
        '
        Me.Menu_SaveImage.ForeColor = System.Drawing.Color.Black
        Me.Menu_SaveImage.Name = "Menu_SaveImage"
        Me.Menu_SaveImage.Size = New System.Drawing.Size(96, 22)
        Me.Menu_SaveImage.Text = "Save image"
        '
        'Menu_Clear1
        '
        Me.Menu_Clear1.ForeColor = System.Drawing.Color.Black
        Me.Menu_Clear1.Name = "Menu_Clear1"
        Me.Menu_Clear1.Size = New System.Drawing.Size(65, 22)
        Me.Menu_Clear1.Text = "Clear 1"
        '
        'Menu_Clear2
        '
        Me.Menu_Clear2.ForeColor = System.Drawing.Color.Black
        Me.Menu_Clear2.Name = "Menu_Clear2"
        Me.Menu_Clear2.Size = New System.Drawing.Size(65, 22)
        Me.Menu_Clear2.Text = "Clear 2"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(695, 271)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(387, 250)
        Me.Name = "Form1"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ValdaDor"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Menu_GamepadType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_GamepadType1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_GamepadType2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_GamepadType3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_ReloadDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_ControlPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_SaveImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Clear1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Clear2 As System.Windows.Forms.ToolStripMenuItem

End Class
