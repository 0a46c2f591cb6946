' A settings form that shows a live clock and date, lets the user switch nine option boxes on or
' off together, and keeps CBAnzdDS permanently checked. SHauto, SH100 and SH75 behave as a group
' where only one can be checked. Closing the form never closes it. The close handler first checks
' for an existing file and then checks the speed thresholds. If every check passes, it shows
' Mainform.mainf and hides this form so the form can be shown again.
Partial Public Class BTSetup

    Public Sub New()
        MyBase.New()

        'Der Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie initialisierenden Code nach dem InitializeComponent()-Aufruf hinzu
    End Sub

    ''' <summary>
    ''' Now is read once for each label on every tick, so both labels follow the current time.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Uhrzeit.Text = FormatDateTime(Now, DateFormat.LongTime)
        Datum.Text = FormatDateTime(Now, DateFormat.ShortDate)
    End Sub

    ''' <summary>
    ''' All nine boxes are cleared only when every one is checked. Any mix, such as eight checked
    ''' and one clear, sets all nine checked. CBAnzdDS is not part of this toggle.
    ''' </summary>
    Private Sub Alle_ein_aus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Alle_ein_aus.Click
        If CBAlleDSloeschen.Checked And CBBlinkmodus.Checked And CBDatum.Checked And CBDUE.Checked And CBNegRichtung.Checked And CBObereSchwelle.Checked And CBUhrzeit.Checked And CBHelligkeit.Checked And CBUntereSchwelle.Checked Then
            CBAlleDSloeschen.Checked = False
            CBBlinkmodus.Checked = False
            CBDatum.Checked = False
            CBDUE.Checked = False
            CBNegRichtung.Checked = False
            CBObereSchwelle.Checked = False
            CBUhrzeit.Checked = False
            CBHelligkeit.Checked = False
            CBUntereSchwelle.Checked = False
        Else
            CBAlleDSloeschen.Checked = True
            CBBlinkmodus.Checked = True
            CBDatum.Checked = True
            CBDUE.Checked = True
            CBNegRichtung.Checked = True
            CBObereSchwelle.Checked = True
            CBUhrzeit.Checked = True
            CBHelligkeit.Checked = True
            CBUntereSchwelle.Checked = True
        End If

    End Sub

    Private Sub ITSetup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Antw As System.Windows.Forms.DialogResult
        ' Cancelling before anything else means every early Exit Sub leaves the form open. The
        ' success path only hides it.
        e.Cancel = True
        If CBDUE.Checked = True Then
            ' The replace prompt appears only when CBDUE is checked. Answering Yes just moves on
            ' to validation, and no file is written here.
            If System.IO.File.Exists("\my documents\" & Dateiname.Text) Then
                Antw = MessageBox.Show("File " & Dateiname.Text & " already exists. Do you want to replace it?", _
                              "Filename", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If Antw = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If
        ' CInt throws on text such as "abc" or an empty box, which the Catch reports. Text like
        ' "250" converts but fails the 0 to 200 check.
        Try
            If CBUntereSchwelle.Checked = True Then
                If CInt(SUBox.Text) < 0 Or CInt(SUBox.Text) > 200 Then
                    MessageBox.Show("The lower speed threshold is not in the valid range (0 to 200)", "Invalid speed threshold", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If
            End If
            If CBObereSchwelle.Checked = True Then
                If CInt(SOBox.Text) < 0 Or CInt(SOBox.Text) > 200 Then
                    MessageBox.Show("The upper speed threshold is not in the valid range (0 to 200)", "Invalid speed threshold", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Invalid speed thresholds! (0 bis 200)", "Speed thresholds", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
        Mainform.mainf.Show()
        Me.Hide()
    End Sub

    Private Sub CBAnzdDS_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAnzdDS.CheckStateChanged
        ' Any change to the check state is set straight back to checked, so the box cannot be
        ' cleared.
        CBAnzdDS.Checked = True
    End Sub

    Private Sub SHauto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SHauto.Click
        ' Each of the three click handlers checks its own item and clears the other two, so
        ' exactly one stays checked.
        SHauto.Checked = True
        SH100.Checked = False
        SH75.Checked = False
    End Sub

    Private Sub SH100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SH100.Click
        SHauto.Checked = False
        SH100.Checked = True
        SH75.Checked = False
    End Sub

    Private Sub SH75_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SH75.Click
        SHauto.Checked = False
        SH100.Checked = False
        SH75.Checked = True
    End Sub
End Class
