Public Class BTInformation

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub ITInformation_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling keeps this form undisposed so it can be shown again; a real close would
        ' dispose it.
        e.Cancel = True 'Form nicht endgültig schließen
        Mainform.mainf.Show() 'Hauptformular im Vordergrund anzeigen
        Me.Hide() 'Form verstecken
    End Sub

    ''' <summary>
    ''' Does the same as closing the window.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Mainform.mainf.Show() 'Hauptformular im Vordergrund anzeigen
        Me.Hide()
    End Sub
End Class
