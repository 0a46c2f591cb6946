Imports System.IO

''' <summary>
''' Send with the Setup boxes set, through the coredll stand-in, against the radar stand-in.
''' Its log lines read "command: records=… date=… time=… lower=… upper=… blink=… direction=…
''' brightness=…", the state after the command.
''' </summary>
Public Class SendTests

    ''' <summary>
    ''' Starts a device process with the given memory image under the port variable, presses Send,
    ''' requires that no message box appeared and that the OK button shows success, and returns the
    ''' device's log.
    ''' </summary>
    Private Function Send(ByVal form As Mainform, ByVal memory() As Byte, Optional ByVal port As String = "COM8") As String
        Dim radar As New Radar(memory, port)
        ' Answering with OK keeps an unexpected box from blocking the click; the list must stay
        ' empty.
        Dim texts As List(Of String) = Answer(DialogResult.OK)
        form.Button_send.PerformClick()
        Assert.Empty(texts)
        Assert.True(form.BTInformation.OKButton.Visible)
        ' Each Send call uses a fresh device process, so the returned log covers only this send.
        Return radar.Stop()
    End Function

    <Fact>
    Public Sub SendReadsTheRecordCountOnThePortNamedInSetup()
        Dim form As Mainform = Start()
        ' With no boxes given, only the always-checked CBAnzdDS step runs.
        Only(form.BTsetup)
        ' Setup's "5" makes the program open COM5, so the device is placed under that variable.
        form.BTsetup.COMPort.Text = "5"
        Dim log As String = Send(form, Memory(3), "COM5")
        ' Memory(3) is 10 + 3 × 5 = 25 bytes, which the device reports as 3 records.
        Assert.Contains("a: records=3 ", log)
        Assert.Equal("3", form.BTInformation.AnzdDSWert.Text)
        Assert.True(form.BTInformation.AnzdDSLbl.Visible)
        Assert.False(form.BTInformation.DUELbl.Visible)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendDownloadsTheMemoryIntoAFreeGrsName()
        Dim form As Mainform = Start()
        Only(form.BTsetup, form.BTsetup.CBDUE)
        Dim name As String = "\my documents\send" & Environment.TickCount
        form.BTsetup.Dateiname.Text = Path.GetFileName(name)
        ' With name.GRS and name_1.GRS taken, the download must land in name_2.GRS.
        File.WriteAllText(name & ".GRS", "")
        File.WriteAllText(name & "_1.GRS", "")
        Dim log As String = Send(form, Memory(300))
        Assert.Contains("download: records=300 ", log)
        ' The saved file must match the full 10 + 300 × 5 = 1510-byte image.
        Assert.Equal(Memory(300), File.ReadAllBytes(name & "_2.GRS"))
        Assert.Equal("100 %", form.BTInformation.DUEProzent.Text)
        For Each suffix As String In {".GRS", "_1.GRS", "_2.GRS"}
            File.Delete(name & suffix)
        Next
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendSetsTheDateAndTheTime()
        Dim form As Mainform = Start()
        Only(form.BTsetup, form.BTsetup.CBDatum, form.BTsetup.CBUhrzeit)
        ' The minute may roll over during the send, so the time may match the minute before or
        ' after it.
        Dim before As Date = Now
        Dim log As String = Send(form, Memory(0))
        Assert.Matches("sd: .* date=" & Format(before, "dd\.MM\.yy") & " ", log)
        Assert.Matches("st: .* time=(" & Format(before, "HH:mm") & "|" & Format(Now, "HH:mm") & ") ", log)
        Assert.True(form.BTInformation.SDOK.Visible)
        Assert.True(form.BTInformation.STOK.Visible)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendSetsTheThresholdsAsTypedInSetup()
        Dim form As Mainform = Start()
        Only(form.BTsetup, form.BTsetup.CBUntereSchwelle, form.BTsetup.CBObereSchwelle)
        ' The lower value is sent as three digits, 45 becoming 045.
        form.BTsetup.SUBox.Text = "45"
        form.BTsetup.SOBox.Text = "120"
        Dim log As String = Send(form, Memory(0))
        Assert.Contains("su: records=0", log)
        ' After the lower threshold is set the upper one still reads 200; only the next command
        ' makes it 120, so the lower is sent first.
        Assert.Contains("lower=045 upper=200", log)
        Assert.Contains("lower=045 upper=120", log)
        Assert.True(form.BTInformation.SUOK.Visible)
        Assert.True(form.BTInformation.SOOK.Visible)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendSetsBlinkModeDirectionAndBrightness()
        Dim form As Mainform = Start()
        Dim setup As BTSetup = form.BTsetup
        form.Button_setup.PerformClick()
        Only(setup, setup.CBBlinkmodus, setup.CBNegRichtung, setup.CBHelligkeit)
        ' SBBox is left checked here, giving blink=12 in the first send and 00 once it is cleared.
        setup.SNBox.Checked = True
        ' SH100 sends brightness 4, SH75 sends 3 and SHauto sends 0.
        setup.SH100.PerformClick()
        Assert.Matches("sh: .* blink=12 direction=1 brightness=4", Send(form, Memory(0)))
        setup.SBBox.Checked = False
        setup.SNBox.Checked = False
        setup.SH75.PerformClick()
        Assert.Matches("sh: .* blink=00 direction=0 brightness=3", Send(form, Memory(0)))
        setup.SHauto.PerformClick()
        Assert.Matches("sh: .* brightness=0", Send(form, Memory(0)))
        Assert.True(form.BTInformation.SBOK.Visible)
        Assert.True(form.BTInformation.SNOK.Visible)
        Assert.True(form.BTInformation.SHOK.Visible)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendClearsTheMemory()
        Dim form As Mainform = Start()
        Only(form.BTsetup, form.BTsetup.CBAlleDSloeschen)
        Dim log As String = Send(form, Memory(3))
        Assert.Contains("l: records=3 ", log)
        ' The log must show 3 records with the first command and none after the clearing command
        ' that follows.
        Assert.Contains("l l: records=0 ", log)
        Assert.True(form.BTInformation.LoeschenOK.Visible)
        Finish(form)
    End Sub

    <Fact>
    Public Sub SendReportsAPortThatWontOpenAndASilentDevice()
        Dim form As Mainform = Start()
        Only(form.BTsetup)
        Dim texts As List(Of String) = Answer(DialogResult.OK)
        ' With the COM8 variable removed the port cannot be opened, which raises the first
        ' message.
        Environment.SetEnvironmentVariable("COM8", Nothing)
        form.Button_send.PerformClick()
        Assert.Equal({"COM-Port cannot be opened!"}, texts)

        ' From second 58 the two seconds of a reply loop run into the next minute. Were the loop
        ' to wait on, the bytes that the port gets after 8 seconds would end it.
        Dim port As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("COM8", port)
        While Second(Now) <> 58
            Pump(100)
        End While
        ' The reply is written only after 8 seconds, so it ends the reply loop only if the loop is
        ' still running then.
        Using release As New Threading.Timer(Sub(state) File.AppendAllText(port, "reply!"), Nothing, 8000, Threading.Timeout.Infinite)
            form.Button_send.PerformClick()
        End Using
        ' The port holds only what the program wrote and no reply, so the send had returned within
        ' 8 seconds.
        Assert.Equal("na", File.ReadAllText(port))
        ' Both presses report into the same list, so it holds the earlier failure as well.
        Assert.Equal({"COM-Port cannot be opened!", "No reaction from Radar-device (0)!"}, texts)
        Assert.False(form.BTInformation.OKButton.Visible)
        File.Delete(port)
        Finish(form)
    End Sub
End Class
