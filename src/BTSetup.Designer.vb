Partial Public Class BTSetup
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Erforderlich für den Windows Form-Designer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBDUE As System.Windows.Forms.CheckBox
    Friend WithEvents CBAnzdDS As System.Windows.Forms.CheckBox
    Friend WithEvents CBDatum As System.Windows.Forms.CheckBox
    Friend WithEvents CBUhrzeit As System.Windows.Forms.CheckBox
    Friend WithEvents CBUntereSchwelle As System.Windows.Forms.CheckBox
    Friend WithEvents CBObereSchwelle As System.Windows.Forms.CheckBox
    Friend WithEvents CBBlinkmodus As System.Windows.Forms.CheckBox
    Friend WithEvents CBNegRichtung As System.Windows.Forms.CheckBox
    Friend WithEvents CBAlleDSloeschen As System.Windows.Forms.CheckBox
    Friend WithEvents Datum As System.Windows.Forms.Label
    Friend WithEvents Uhrzeit As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Alle_ein_aus As System.Windows.Forms.Button
    Friend WithEvents SOBox As System.Windows.Forms.TextBox
    Friend WithEvents SBBox As System.Windows.Forms.CheckBox
    Friend WithEvents SNBox As System.Windows.Forms.CheckBox
    Friend WithEvents SUBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Dateiname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBHelligkeit As System.Windows.Forms.CheckBox
    Friend WithEvents SHauto As System.Windows.Forms.RadioButton
    Friend WithEvents SH100 As System.Windows.Forms.RadioButton
    Friend WithEvents SH75 As System.Windows.Forms.RadioButton
    Friend WithEvents COMPort As System.Windows.Forms.TextBox
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CBDUE = New System.Windows.Forms.CheckBox
        Me.CBAnzdDS = New System.Windows.Forms.CheckBox
        Me.CBDatum = New System.Windows.Forms.CheckBox
        Me.CBUhrzeit = New System.Windows.Forms.CheckBox
        Me.CBUntereSchwelle = New System.Windows.Forms.CheckBox
        Me.CBObereSchwelle = New System.Windows.Forms.CheckBox
        Me.CBBlinkmodus = New System.Windows.Forms.CheckBox
        Me.CBNegRichtung = New System.Windows.Forms.CheckBox
        Me.CBAlleDSloeschen = New System.Windows.Forms.CheckBox
        Me.Alle_ein_aus = New System.Windows.Forms.Button
        Me.Datum = New System.Windows.Forms.Label
        Me.Uhrzeit = New System.Windows.Forms.Label
        Me.SUBox = New System.Windows.Forms.TextBox
        Me.SOBox = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SBBox = New System.Windows.Forms.CheckBox
        Me.SNBox = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Dateiname = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBHelligkeit = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.COMPort = New System.Windows.Forms.TextBox
        Me.SHauto = New System.Windows.Forms.RadioButton
        Me.SH100 = New System.Windows.Forms.RadioButton
        Me.SH75 = New System.Windows.Forms.RadioButton
        '
        'CBDUE
        '
        Me.CBDUE.Checked = True
        Me.CBDUE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBDUE.Location = New System.Drawing.Point(8, 28)
        Me.CBDUE.Size = New System.Drawing.Size(200, 16)
        Me.CBDUE.Text = "Download traffic data"
        '
        'CBAnzdDS
        '
        Me.CBAnzdDS.Checked = True
        Me.CBAnzdDS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBAnzdDS.Location = New System.Drawing.Point(8, 6)
        Me.CBAnzdDS.Size = New System.Drawing.Size(224, 16)
        Me.CBAnzdDS.Text = "Read number of traffic records"
        '
        'CBDatum
        '
        Me.CBDatum.Checked = True
        Me.CBDatum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBDatum.Location = New System.Drawing.Point(8, 72)
        Me.CBDatum.Size = New System.Drawing.Size(120, 16)
        Me.CBDatum.Text = "Adjust date:"
        '
        'CBUhrzeit
        '
        Me.CBUhrzeit.Checked = True
        Me.CBUhrzeit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBUhrzeit.Location = New System.Drawing.Point(8, 94)
        Me.CBUhrzeit.Size = New System.Drawing.Size(120, 16)
        Me.CBUhrzeit.Text = "Adjust time:"
        '
        'CBUntereSchwelle
        '
        Me.CBUntereSchwelle.Checked = True
        Me.CBUntereSchwelle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBUntereSchwelle.Location = New System.Drawing.Point(8, 116)
        Me.CBUntereSchwelle.Size = New System.Drawing.Size(160, 16)
        Me.CBUntereSchwelle.Text = "Lower speed threshold:"
        '
        'CBObereSchwelle
        '
        Me.CBObereSchwelle.Checked = True
        Me.CBObereSchwelle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBObereSchwelle.Location = New System.Drawing.Point(8, 138)
        Me.CBObereSchwelle.Size = New System.Drawing.Size(160, 16)
        Me.CBObereSchwelle.Text = "Upper speed threshold:"
        '
        'CBBlinkmodus
        '
        Me.CBBlinkmodus.Checked = True
        Me.CBBlinkmodus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBBlinkmodus.Location = New System.Drawing.Point(8, 160)
        Me.CBBlinkmodus.Size = New System.Drawing.Size(152, 16)
        Me.CBBlinkmodus.Text = "Blinkmode:"
        '
        'CBNegRichtung
        '
        Me.CBNegRichtung.Checked = True
        Me.CBNegRichtung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBNegRichtung.Location = New System.Drawing.Point(8, 182)
        Me.CBNegRichtung.Size = New System.Drawing.Size(152, 16)
        Me.CBNegRichtung.Text = "Bidirectional recording:"
        '
        'CBAlleDSloeschen
        '
        Me.CBAlleDSloeschen.Checked = True
        Me.CBAlleDSloeschen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBAlleDSloeschen.Location = New System.Drawing.Point(8, 204)
        Me.CBAlleDSloeschen.Size = New System.Drawing.Size(200, 16)
        Me.CBAlleDSloeschen.Text = "Clear memory"
        '
        'Alle_ein_aus
        '
        Me.Alle_ein_aus.Location = New System.Drawing.Point(8, 242)
        Me.Alle_ein_aus.Size = New System.Drawing.Size(80, 24)
        Me.Alle_ein_aus.Text = "All on/off"
        '
        'Datum
        '
        Me.Datum.Location = New System.Drawing.Point(152, 72)
        Me.Datum.Size = New System.Drawing.Size(80, 16)
        Me.Datum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Uhrzeit
        '
        Me.Uhrzeit.Location = New System.Drawing.Point(152, 94)
        Me.Uhrzeit.Size = New System.Drawing.Size(80, 16)
        Me.Uhrzeit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SUBox
        '
        Me.SUBox.Location = New System.Drawing.Point(168, 114)
        Me.SUBox.MaxLength = 3
        Me.SUBox.Size = New System.Drawing.Size(40, 20)
        Me.SUBox.Text = "0"
        '
        'SOBox
        '
        Me.SOBox.Location = New System.Drawing.Point(168, 136)
        Me.SOBox.MaxLength = 3
        Me.SOBox.Size = New System.Drawing.Size(40, 20)
        Me.SOBox.Text = "200"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'SBBox
        '
        Me.SBBox.Checked = True
        Me.SBBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SBBox.Location = New System.Drawing.Point(168, 160)
        Me.SBBox.Size = New System.Drawing.Size(68, 16)
        Me.SBBox.Text = "activate"
        '
        'SNBox
        '
        Me.SNBox.Location = New System.Drawing.Point(168, 182)
        Me.SNBox.Size = New System.Drawing.Size(40, 16)
        Me.SNBox.Text = "on"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(208, 107)
        Me.Label3.Size = New System.Drawing.Size(30, 30)
        Me.Label3.Text = "kph mph"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(208, 134)
        Me.Label4.Size = New System.Drawing.Size(30, 30)
        Me.Label4.Text = "kph mph"
        '
        'Dateiname
        '
        Me.Dateiname.Location = New System.Drawing.Point(96, 48)
        Me.Dateiname.Size = New System.Drawing.Size(136, 20)
        Me.Dateiname.Text = "New.GRS"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(26, 50)
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Filename:"
        '
        'CBHelligkeit
        '
        Me.CBHelligkeit.Checked = True
        Me.CBHelligkeit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBHelligkeit.Location = New System.Drawing.Point(8, 226)
        Me.CBHelligkeit.Size = New System.Drawing.Size(120, 16)
        Me.CBHelligkeit.Text = "Brightness:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(96, 248)
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.Text = "Bluetooth COM:"
        '
        'COMPort
        '
        Me.COMPort.Location = New System.Drawing.Point(208, 246)
        Me.COMPort.Size = New System.Drawing.Size(24, 20)
        Me.COMPort.Text = "8"
        '
        'SHauto
        '
        Me.SHauto.Checked = True
        Me.SHauto.Location = New System.Drawing.Point(88, 226)
        Me.SHauto.Size = New System.Drawing.Size(62, 16)
        Me.SHauto.Text = "Auto"
        '
        'SH100
        '
        Me.SH100.Location = New System.Drawing.Point(139, 226)
        Me.SH100.Size = New System.Drawing.Size(56, 16)
        Me.SH100.Text = "100%"
        '
        'SH75
        '
        Me.SH75.Location = New System.Drawing.Point(194, 226)
        Me.SH75.Size = New System.Drawing.Size(48, 16)
        Me.SH75.Text = "75%"
        '
        'BTSetup
        '
        Me.Controls.Add(Me.SH75)
        Me.Controls.Add(Me.SH100)
        Me.Controls.Add(Me.SHauto)
        Me.Controls.Add(Me.COMPort)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBHelligkeit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Dateiname)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SNBox)
        Me.Controls.Add(Me.SBBox)
        Me.Controls.Add(Me.SOBox)
        Me.Controls.Add(Me.SUBox)
        Me.Controls.Add(Me.Uhrzeit)
        Me.Controls.Add(Me.Datum)
        Me.Controls.Add(Me.Alle_ein_aus)
        Me.Controls.Add(Me.CBAlleDSloeschen)
        Me.Controls.Add(Me.CBNegRichtung)
        Me.Controls.Add(Me.CBBlinkmodus)
        Me.Controls.Add(Me.CBObereSchwelle)
        Me.Controls.Add(Me.CBUntereSchwelle)
        Me.Controls.Add(Me.CBUhrzeit)
        Me.Controls.Add(Me.CBDatum)
        Me.Controls.Add(Me.CBAnzdDS)
        Me.Controls.Add(Me.CBDUE)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Setup"

    End Sub

#End Region

End Class
