Imports System.Diagnostics
Imports System.IO

' The forms share one display and the COM8 variable, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms on the test's own thread, as a user would, and answers the
''' message boxes that they show.
''' </summary>
Module Ui
    Private answering As Timer

    ''' <summary>Lets the forms handle their messages and timers for the given time.</summary>
    Sub Pump(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While clock.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Creates Mainform as Sub Main does, with its own Setup and information screens.</summary>
    Function Start() As Mainform
        Dim form As New Mainform()
        form.Show()
        Return form
    End Function

    Sub Finish(ByVal form As Mainform)
        If answering IsNot Nothing Then answering.Stop()
        form.Timer1.Enabled = False
        form.BTsetup.Timer1.Enabled = False
        form.BTsetup.Dispose()
        form.BTInformation.Dispose()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Answers each message box from now on with the next of the given results (the last one
    ''' repeats) and collects the boxes' texts.
    ''' </summary>
    Function Answer(ByVal ParamArray results() As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New HashSet(Of Form)
        If answering IsNot Nothing Then answering.Stop()
        answering = New Timer With {.Interval = 100}
        AddHandler answering.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If box.GetType().Name = "MessageBoxForm" AndAlso answered.Add(box) Then
                        texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                        box.DialogResult = results(Math.Min(texts.Count, results.Length) - 1)
                    End If
                Next
            End Sub
        answering.Start()
        Return texts
    End Function

    ''' <summary>The nine step boxes of Setup that "All on/off" switches.</summary>
    Function Steps(ByVal setup As BTSetup) As CheckBox()
        Return {setup.CBDUE, setup.CBDatum, setup.CBUhrzeit, setup.CBUntereSchwelle, setup.CBObereSchwelle, setup.CBBlinkmodus, setup.CBNegRichtung, setup.CBAlleDSloeschen, setup.CBHelligkeit}
    End Function

    ''' <summary>Leaves only the given step boxes of Setup checked ("Read number" always is).</summary>
    Sub Only(ByVal setup As BTSetup, ByVal ParamArray boxes() As CheckBox)
        For Each box As CheckBox In Steps(setup)
            box.Checked = boxes.Contains(box)
        Next
    End Sub

    ''' <summary>A .GRS memory image: a 10-byte header and 5 bytes a record.</summary>
    Function Memory(ByVal records As Integer) As Byte()
        Return Enumerable.Range(0, 10 + records * 5).Select(Function(i) CByte((i * 7 + 1) Mod 256)).ToArray()
    End Function
End Module

''' <summary>
''' The radar stand-in (stubs/radar) on a pseudo-terminal of its own, with the port variable
''' pointed at it. Stop ends it and returns what it carried out.
''' </summary>
Class Radar
    Private ReadOnly device As Process
    Private ReadOnly log As New Text.StringBuilder

    Sub New(ByVal memory() As Byte, Optional ByVal port As String = "COM8")
        Dim image As String = Path.GetTempFileName()
        File.WriteAllBytes(image, memory)
        Dim info As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/radar"), image)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        device = Process.Start(info)
        AddHandler device.ErrorDataReceived, Sub(sender, e) log.AppendLine(e.Data)
        device.BeginErrorReadLine()
        Environment.SetEnvironmentVariable(port, device.StandardOutput.ReadLine())
        File.Delete(image)
    End Sub

    Function [Stop]() As String
        device.Kill()
        device.WaitForExit()
        Return log.ToString()
    End Function
End Class
