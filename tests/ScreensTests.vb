Imports System.IO

''' <summary>The main window, Setup and the information screen, without the device.</summary>
Public Class ScreensTests

    <Fact>
    Public Sub StartShowsTheSplashPictureOnceForTwoSeconds()
        Dim form As Mainform = Start()
        ' The checks at 1.4 and 3.4 seconds bracket the splash time: the picture must still be up
        ' at the first and gone at the second.
        Pump(1400)
        Assert.True(form.PictureBox1.Visible)
        Pump(2000)
        Assert.False(form.PictureBox1.Visible)
        ' Timer1 is off after hiding the picture, so the splash runs once and is not shown again
        ' by a later tick.
        Assert.False(form.Timer1.Enabled)
        Finish(form)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowEndsTheProgramWithItsScreens()
        ' Any box raised while the program closes is answered with Yes, since the last result
        ' repeats.
        Answer(DialogResult.Yes)
        ' Mainform.Main does not return until the program ends, so the clicks are queued on a
        ' timer that ticks inside its message loop after 300 ms.
        Dim closer As New Timer With {.Interval = 300}
        AddHandler closer.Tick,
            Sub()
                ' Stopped first so the handler runs only once.
                closer.Stop()
                ' Setup is opened before the close so the test can check that closing the main
                ' window also takes Setup down.
                Mainform.mainf.Button_setup.PerformClick()
                Mainform.mainf.Close()
            End Sub
        closer.Start()
        ' Main creates the shared Mainform.mainf itself, so this test uses that instance rather
        ' than Start.
        Mainform.Main()
        Assert.True(Mainform.mainf.IsDisposed)
        Assert.False(Mainform.mainf.BTsetup.Visible)
        Assert.False(Mainform.mainf.BTInformation.Visible)
        Finish(Mainform.mainf)
    End Sub

    <Fact>
    Public Sub SetupShowsTheClockAndKeepsItsBoxesConsistent()
        Dim form As Mainform = Start()
        form.Button_setup.PerformClick()
        Dim setup As BTSetup = form.BTsetup
        ' 1.1 seconds lets Setup's clock tick at least once; after the second 1.1 seconds the time
        ' text must have changed.
        Pump(1100)
        Dim shown As String = setup.Uhrzeit.Text
        Assert.Equal(FormatDateTime(Now, DateFormat.ShortDate), setup.Datum.Text)
        ' The shown time is parsed back with CDate and may lag the real clock by under three
        ' seconds.
        Assert.True(Math.Abs((CDate(shown).TimeOfDay - Now.TimeOfDay).TotalSeconds) < 3)
        Pump(1100)
        Assert.NotEqual(shown, setup.Uhrzeit.Text)

        ' All nine checked: all cleared. One unchecked: all checked again.
        Dim nine() As CheckBox = Steps(setup)
        setup.Alle_ein_aus.PerformClick()
        Assert.All(nine, Sub(box) Assert.False(box.Checked))
        ' After the clear only CBUhrzeit is checked, so the boxes are mixed and the next click
        ' checks all nine.
        setup.CBDatum.Checked = False
        setup.CBUhrzeit.Checked = True
        setup.Alle_ein_aus.PerformClick()
        Assert.All(nine, Sub(box) Assert.True(box.Checked))

        ' CBAnzdDS reverts to checked, so this step cannot be left out of a send.
        setup.CBAnzdDS.CheckState = CheckState.Unchecked ' as a click does
        Assert.True(setup.CBAnzdDS.Checked)

        ' The three brightness buttons act as one group: each click leaves exactly the clicked one
        ' checked.
        setup.SH100.PerformClick()
        Assert.Equal({False, True, False}, {setup.SHauto.Checked, setup.SH100.Checked, setup.SH75.Checked})
        setup.SH75.PerformClick()
        Assert.Equal({False, False, True}, {setup.SHauto.Checked, setup.SH100.Checked, setup.SH75.Checked})
        setup.SHauto.PerformClick()
        Assert.Equal({True, False, False}, {setup.SHauto.Checked, setup.SH100.Checked, setup.SH75.Checked})
        Finish(form)
    End Sub

    <Fact>
    Public Sub SetupStaysOpenWhileAThresholdIsInvalid()
        Dim form As Mainform = Start()
        form.Button_setup.PerformClick()
        Dim setup As BTSetup = form.BTsetup
        ' Both refused closes add their text to this list, in order.
        Dim texts As List(Of String) = Answer(DialogResult.OK)
        setup.CBDUE.Checked = False
        ' 201 is one past the range 0 to 200, so the close is refused and Setup stays visible.
        setup.SUBox.Text = "201"
        setup.Close()
        Assert.True(setup.Visible)
        setup.SUBox.Text = "45"
        ' A valid lower value with a non-number as upper value is refused with the second message.
        setup.SOBox.Text = "x"
        setup.Close()
        Assert.True(setup.Visible)
        ' With the upper threshold step off, its box is no longer checked, so the close succeeds
        ' with "x" still in it.
        setup.CBObereSchwelle.Checked = False
        setup.Close()
        Assert.False(setup.Visible)
        Assert.True(form.Visible)
        Assert.Equal({"The lower speed threshold is not in the valid range (0 to 200)", "Invalid speed thresholds! (0 bis 200)"}, texts)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SetupAsksBeforeAnExistingFileIsReplaced()
        Dim form As Mainform = Start()
        form.Button_setup.PerformClick()
        Dim setup As BTSetup = form.BTsetup
        ' TickCount makes the name unlikely to clash with a file left by an earlier run.
        setup.Dateiname.Text = "screens" & Environment.TickCount & ".GRS"
        File.WriteAllText("\my documents\" & setup.Dateiname.Text, "")
        ' No to the replace question keeps Setup open; Yes to the second one lets it close.
        Dim texts As List(Of String) = Answer(DialogResult.No, DialogResult.Yes)
        setup.Close()
        Assert.True(setup.Visible)
        setup.Close()
        Assert.False(setup.Visible)
        Assert.Equal("File " & setup.Dateiname.Text & " already exists. Do you want to replace it?", texts(0))
        File.Delete("\my documents\" & setup.Dateiname.Text)
        Finish(form)
    End Sub

    <Fact>
    Public Sub InformationScreenReturnsToTheMainWindow()
        Dim form As Mainform = Start()
        Dim information As BTInformation = form.BTInformation
        form.Hide()
        information.Show()
        ' OK hides the information screen and shows the main window again.
        information.OKButton.PerformClick()
        Assert.False(information.Visible)
        Assert.True(form.Visible)
        form.Hide()
        information.Show()
        ' Close only hides the screen and leaves it undisposed, so it can be shown again.
        information.Close()
        Assert.False(information.Visible)
        Assert.False(information.IsDisposed)
        Assert.True(form.Visible)
        Finish(form)
    End Sub
End Class
