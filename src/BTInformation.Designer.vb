Partial Class BTInformation
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents AnzdDSLbl As System.Windows.Forms.Label
    Friend WithEvents DUELbl As System.Windows.Forms.Label
    Friend WithEvents DUEProzent As System.Windows.Forms.Label
    Friend WithEvents SDLbl As System.Windows.Forms.Label
    Friend WithEvents STLbl As System.Windows.Forms.Label
    Friend WithEvents SULbl As System.Windows.Forms.Label
    Friend WithEvents SDOK As System.Windows.Forms.PictureBox
    Friend WithEvents SOLbl As System.Windows.Forms.Label
    Friend WithEvents SBLbl As System.Windows.Forms.Label
    Friend WithEvents SNLbl As System.Windows.Forms.Label
    Friend WithEvents LoeschenLbl As System.Windows.Forms.Label
    Friend WithEvents STOK As System.Windows.Forms.PictureBox
    Friend WithEvents SUOK As System.Windows.Forms.PictureBox
    Friend WithEvents SOOK As System.Windows.Forms.PictureBox
    Friend WithEvents SBOK As System.Windows.Forms.PictureBox
    Friend WithEvents SNOK As System.Windows.Forms.PictureBox
    Friend WithEvents LoeschenOK As System.Windows.Forms.PictureBox
    Friend WithEvents AnzdDSWert As System.Windows.Forms.Label
    Friend WithEvents SHlbl As System.Windows.Forms.Label
    Friend WithEvents SHOK As System.Windows.Forms.PictureBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BTInformation))
        Me.AnzdDSLbl = New System.Windows.Forms.Label()
        Me.AnzdDSWert = New System.Windows.Forms.Label()
        Me.DUELbl = New System.Windows.Forms.Label()
        Me.DUEProzent = New System.Windows.Forms.Label()
        Me.SDLbl = New System.Windows.Forms.Label()
        Me.STLbl = New System.Windows.Forms.Label()
        Me.SULbl = New System.Windows.Forms.Label()
        Me.SDOK = New System.Windows.Forms.PictureBox()
        Me.SOLbl = New System.Windows.Forms.Label()
        Me.SBLbl = New System.Windows.Forms.Label()
        Me.SNLbl = New System.Windows.Forms.Label()
        Me.LoeschenLbl = New System.Windows.Forms.Label()
        Me.STOK = New System.Windows.Forms.PictureBox()
        Me.SUOK = New System.Windows.Forms.PictureBox()
        Me.SOOK = New System.Windows.Forms.PictureBox()
        Me.SBOK = New System.Windows.Forms.PictureBox()
        Me.SNOK = New System.Windows.Forms.PictureBox()
        Me.LoeschenOK = New System.Windows.Forms.PictureBox()
        Me.SHlbl = New System.Windows.Forms.Label()
        Me.SHOK = New System.Windows.Forms.PictureBox()
        Me.OKButton = New System.Windows.Forms.Button()
        '
        'AnzdDSLbl
        '
        Me.AnzdDSLbl.Location = New System.Drawing.Point(8, 8)
        Me.AnzdDSLbl.Size = New System.Drawing.Size(152, 16)
        Me.AnzdDSLbl.Text = "Number of records:"
        Me.AnzdDSLbl.Visible = False
        '
        'AnzdDSWert
        '
        Me.AnzdDSWert.Location = New System.Drawing.Point(160, 8)
        Me.AnzdDSWert.Size = New System.Drawing.Size(72, 16)
        Me.AnzdDSWert.Text = "0"
        Me.AnzdDSWert.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.AnzdDSWert.Visible = False
        '
        'DUELbl
        '
        Me.DUELbl.Location = New System.Drawing.Point(8, 32)
        Me.DUELbl.Size = New System.Drawing.Size(152, 16)
        Me.DUELbl.Text = "Download:"
        Me.DUELbl.Visible = False
        '
        'DUEProzent
        '
        Me.DUEProzent.Location = New System.Drawing.Point(168, 32)
        Me.DUEProzent.Size = New System.Drawing.Size(64, 16)
        Me.DUEProzent.Text = "0 %"
        Me.DUEProzent.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.DUEProzent.Visible = False
        '
        'SDLbl
        '
        Me.SDLbl.Location = New System.Drawing.Point(8, 56)
        Me.SDLbl.Size = New System.Drawing.Size(176, 16)
        Me.SDLbl.Text = "Date adjusted"
        Me.SDLbl.Visible = False
        '
        'STLbl
        '
        Me.STLbl.Location = New System.Drawing.Point(8, 80)
        Me.STLbl.Size = New System.Drawing.Size(176, 16)
        Me.STLbl.Text = "Time adjusted"
        Me.STLbl.Visible = False
        '
        'SULbl
        '
        Me.SULbl.Location = New System.Drawing.Point(8, 104)
        Me.SULbl.Size = New System.Drawing.Size(200, 16)
        Me.SULbl.Text = "Lower speed threshold adjusted"
        Me.SULbl.Visible = False
        '
        'SDOK
        '
        Me.SDOK.Image = CType(resources.GetObject("SDOK.Image"), System.Drawing.Image)
        Me.SDOK.Location = New System.Drawing.Point(216, 56)
        Me.SDOK.Size = New System.Drawing.Size(16, 16)
        Me.SDOK.Visible = False
        '
        'SOLbl
        '
        Me.SOLbl.Location = New System.Drawing.Point(8, 128)
        Me.SOLbl.Size = New System.Drawing.Size(200, 16)
        Me.SOLbl.Text = "Upper speed threshold adjusted"
        Me.SOLbl.Visible = False
        '
        'SBLbl
        '
        Me.SBLbl.Location = New System.Drawing.Point(8, 152)
        Me.SBLbl.Size = New System.Drawing.Size(176, 16)
        Me.SBLbl.Text = "Blinkmode adjusted"
        Me.SBLbl.Visible = False
        '
        'SNLbl
        '
        Me.SNLbl.Location = New System.Drawing.Point(8, 176)
        Me.SNLbl.Size = New System.Drawing.Size(176, 16)
        Me.SNLbl.Text = "Bidirectional detection adjusted"
        Me.SNLbl.Visible = False
        '
        'LoeschenLbl
        '
        Me.LoeschenLbl.Location = New System.Drawing.Point(8, 200)
        Me.LoeschenLbl.Size = New System.Drawing.Size(176, 16)
        Me.LoeschenLbl.Text = "Clear memory"
        Me.LoeschenLbl.Visible = False
        '
        'STOK
        '
        Me.STOK.Image = CType(resources.GetObject("STOK.Image"), System.Drawing.Image)
        Me.STOK.Location = New System.Drawing.Point(216, 80)
        Me.STOK.Size = New System.Drawing.Size(16, 16)
        Me.STOK.Visible = False
        '
        'SUOK
        '
        Me.SUOK.Image = CType(resources.GetObject("SUOK.Image"), System.Drawing.Image)
        Me.SUOK.Location = New System.Drawing.Point(216, 104)
        Me.SUOK.Size = New System.Drawing.Size(16, 16)
        Me.SUOK.Visible = False
        '
        'SOOK
        '
        Me.SOOK.Image = CType(resources.GetObject("SOOK.Image"), System.Drawing.Image)
        Me.SOOK.Location = New System.Drawing.Point(216, 128)
        Me.SOOK.Size = New System.Drawing.Size(16, 16)
        Me.SOOK.Visible = False
        '
        'SBOK
        '
        Me.SBOK.Image = CType(resources.GetObject("SBOK.Image"), System.Drawing.Image)
        Me.SBOK.Location = New System.Drawing.Point(216, 152)
        Me.SBOK.Size = New System.Drawing.Size(16, 16)
        Me.SBOK.Visible = False
        '
        'SNOK
        '
        Me.SNOK.Image = CType(resources.GetObject("SNOK.Image"), System.Drawing.Image)
        Me.SNOK.Location = New System.Drawing.Point(216, 176)
        Me.SNOK.Size = New System.Drawing.Size(16, 16)
        Me.SNOK.Visible = False
        '
        'LoeschenOK
        '
        Me.LoeschenOK.Image = CType(resources.GetObject("LoeschenOK.Image"), System.Drawing.Image)
        Me.LoeschenOK.Location = New System.Drawing.Point(216, 200)
        Me.LoeschenOK.Size = New System.Drawing.Size(16, 16)
        Me.LoeschenOK.Visible = False
        '
        'SHlbl
        '
        Me.SHlbl.Location = New System.Drawing.Point(8, 224)
        Me.SHlbl.Size = New System.Drawing.Size(176, 16)
        Me.SHlbl.Text = "LED brightness adjusted"
        Me.SHlbl.Visible = False
        '
        'SHOK
        '
        Me.SHOK.Image = CType(resources.GetObject("SHOK.Image"), System.Drawing.Image)
        Me.SHOK.Location = New System.Drawing.Point(216, 224)
        Me.SHOK.Size = New System.Drawing.Size(16, 16)
        Me.SHOK.Visible = False
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(212, 246)
        Me.OKButton.Size = New System.Drawing.Size(26, 22)
        Me.OKButton.Text = "ok"
        '
        'BTInformation
        '
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.SHOK)
        Me.Controls.Add(Me.SHlbl)
        Me.Controls.Add(Me.LoeschenOK)
        Me.Controls.Add(Me.SNOK)
        Me.Controls.Add(Me.SBOK)
        Me.Controls.Add(Me.SOOK)
        Me.Controls.Add(Me.SUOK)
        Me.Controls.Add(Me.STOK)
        Me.Controls.Add(Me.LoeschenLbl)
        Me.Controls.Add(Me.SNLbl)
        Me.Controls.Add(Me.SBLbl)
        Me.Controls.Add(Me.SOLbl)
        Me.Controls.Add(Me.SDOK)
        Me.Controls.Add(Me.SULbl)
        Me.Controls.Add(Me.STLbl)
        Me.Controls.Add(Me.SDLbl)
        Me.Controls.Add(Me.DUEProzent)
        Me.Controls.Add(Me.DUELbl)
        Me.Controls.Add(Me.AnzdDSWert)
        Me.Controls.Add(Me.AnzdDSLbl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "BTerminal-Info"

    End Sub

End Class
