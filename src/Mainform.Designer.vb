Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button_send As System.Windows.Forms.Button
    Friend WithEvents Button_setup As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Private Sub InitializeComponent()

        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Mainform))
        Me.Button_send = New System.Windows.Forms.Button
        Me.Button_setup = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        '
        'Button_send
        '
        Me.Button_send.Location = New System.Drawing.Point(8, 8)
        Me.Button_send.Size = New System.Drawing.Size(224, 216)
        Me.Button_send.Text = "Send"
        '
        'Button_setup
        '
        Me.Button_setup.Location = New System.Drawing.Point(8, 232)
        Me.Button_setup.Size = New System.Drawing.Size(224, 48)
        Me.Button_setup.Text = "Setup"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Size = New System.Drawing.Size(208, 260)
        Me.PictureBox1.Visible = False
        '
        'Mainform
        '
        Me.ClientSize = New System.Drawing.Size(240, 288)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button_setup)
        Me.Controls.Add(Me.Button_send)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Garlavo BTerminal"

    End Sub

End Class
