''' <summary>
''' Runs a serial session with a radar device from a Windows CE form. A button click opens the COM
''' port chosen in BTsetup and wakes the device. It then handles each option whose checkbox is
''' ticked, in a fixed order: record count, download to file, date, time, lower and upper threshold,
''' blink mode, reverse direction, clearing memory and LED brightness. Each option writes short
''' ASCII commands, polls ReadFile until an exact reply length arrives or a seconds-based timeout
''' runs out, checks the reply text and shows the matching labels on BTInformation. When a reply is
''' missing or wrong, the click plays the end sound, shows a message, closes the handle and clears
''' the running flag. The download step sizes its transfer from the count that the count step writes
''' into BTInformation, and the nested Sound class plays WAV files through PlaySound.
''' </summary>
Public Class Mainform

    ''' <summary>
    ''' Both forms are created once, with this form, and reused across clicks, so settings typed
    ''' into BTsetup stay in place between sessions. Mainform_Closing closes them.
    ''' </summary>
    Public BTsetup As New BTSetup() ' this is implicitly creating a new window.
    Public BTInformation As New BTInformation()
    ''' <summary>
    ''' Set in the constructor, so code outside this class can reach the one running instance
    ''' without a reference being passed around.
    ''' </summary>
    Public Shared mainf As Mainform 'für BTinformation u. a.
    ''' <summary>
    ''' Holds the COM port handle from CreateFile for the length of one click. A value of -1 means
    ''' the open failed, and every exit path of Button_send_Click passes it to CloseHandle.
    ''' </summary>
    Dim outfileHandler As Long
    ''' <summary>
    ''' Reentrancy guard: -1 while a session is in progress, 0 otherwise. Application.DoEvents and
    ''' form Show calls can process a second click during a session, and this flag makes that click
    ''' return at once. Every exit path of Button_send_Click resets it to 0.
    ''' </summary>
    Dim running As Integer = 0

    ''' <summary>
    ''' Imported from coredll.dll, the Windows CE system library. The COM port is opened as a file,
    ''' and all device traffic goes through these four calls.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll")> _
    Private Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    End Function
    <System.Runtime.InteropServices.DllImport("coredll.dll")> _
    Private Shared Function ReadFile(ByVal hFile As Integer, ByVal Buffer() As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
    End Function
    <System.Runtime.InteropServices.DllImport("coredll.dll")> _
    Private Shared Function WriteFile(ByVal hFile As Integer, ByVal Buffer() As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Boolean
    End Function
    <System.Runtime.InteropServices.DllImport("coredll.dll")> _
    Private Shared Function CloseHandle(ByVal hObject As Integer) As Integer
    End Function

    ''' <summary>
    ''' Entry point: runs the Windows Forms message loop on a new Mainform until that form closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Mainform())
    End Sub

    ''' <summary>
    ''' The designer setup must run before mainf is published, so that other code reaching mainf
    ''' sees built controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mainf = Me
    End Sub

    ''' <summary>
    ''' Runs the whole device session on the UI thread. Reads block and sleeps pause the form, and
    ''' only the explicit Refresh and DoEvents calls repaint it. Each option section follows the
    ''' same pattern: reset letzte, send the command and its arguments about 200 ms apart, collect
    ''' bytes into ausgabe2 until the expected count arrives or the timeout fires, then compare the
    ''' decoded text. The order of the sections is fixed by the code, not by the order in which the
    ''' boxes were ticked.
    ''' </summary>
    Private Sub Button_send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_send.Click
        Dim anzdundt, letzte As Integer
        Dim sendArray() As Byte
        Dim Lbl As Control
        Dim retVal As Integer
        Dim anz As Integer  ' Anzahl der gelesenen Daten
        Dim tcounter As Integer
        Dim ausgabe2() As Byte
        Dim ausgabe() As Byte
        Dim player As New Sound  'variable for Sound
        Dim pn As Short
        ' A second click while a session runs is ignored here, because the flag is set before any
        ' call that can pump messages.
        If running = -1 Then Exit Sub
        running = -1
        ' The COMPort text must be a number. For example, "5" gives the device name "COM5:". This
        ' conversion sits outside the Try block.
        pn = CShort(BTsetup.COMPort.Text)

        'Handle eines COM-Ports holen
        outfileHandler = CreateFile("COM" & pn & ":", &HC0000000, 0, 0, 3, 0, 0)
        'Wenn das Holen des Handles des COM-Ports schief gegangen ist, Fehlermeldung
        'anzeigen und die Subroutine verlassen
        If outfileHandler = -1 Then
            MsgBox("COM-Port cannot be opened!", MsgBoxStyle.Critical, "COM" & pn & ":")
            running = 0
            Exit Sub
        End If

        ' Lets pending messages such as Timer1 ticks and repaints run before the blocking serial
        ' work starts.
        Application.DoEvents() ' für Timer1
        Application.DoEvents()
        ' Play waits for the sound to finish, because Sound.Play passes no asynchronous flag.
        player.Play("\windows\Infbeg.wav")

        ' ReDim with upper bound 1026 gives 1027 bytes. ausgabe receives each raw ReadFile chunk,
        ' and ausgabe2 gathers one complete reply across chunks.
        ReDim ausgabe(1026), ausgabe2(1026)
        anz = 0

        'alle Infolabel unsichtbar machen
        For Each Lbl In BTInformation.Controls
            ' Hides every control on BTInformation, including OKButton, so that only the steps
            ' that succeed in this session become visible again.
            Lbl.Visible = False
        Next Lbl

        Try
            'lesen mit timeout von xx sec (eigentlich auch die Senderoutine) (int)

            'BT aktivieren
            sendArray = System.Text.Encoding.ASCII.GetBytes("n")
            ' Wake-up command. anz receives the count written, and a short write aborts before any
            ' option runs.
            retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
            If anz < sendArray.Length Then
                CloseHandle(outfileHandler)
                MsgBox("Sending data failed!", MsgBoxStyle.Critical, "COM-Port Error")
                running = 0
                Exit Sub
            End If

            ' Timeout scheme used by every loop below: anzdundt is the start second, and twait
            ' becomes start plus elapsed seconds with minute wraparound. For example, a start at
            ' 58 and a current second of 1 give (1-58+60) Mod 60 = 3, so twait = 61. The loop ends
            ' once twait reaches anzdundt + 2, which means after one to two real seconds, since
            ' only whole-second changes are seen.
            anzdundt = Second(Now) ' timeout setzen
            Dim twait As Integer = anzdundt
            letzte = 0
            ' Waits for at least 6 bytes of wake-up reply or the timeout. The bytes are neither
            ' stored nor checked, and neither exit is treated as an error.
            While letzte < 6 And (anzdundt + 2) > twait
                retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                If anz > 0 Then letzte = letzte + anz
                twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
            End While
            Application.DoEvents()
            System.Threading.Thread.Sleep(200)
            ' One more read after a short pause takes in any trailing wake-up bytes. Its result is
            ' discarded, so those bytes do not reach ausgabe2 in the next section.
            retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)

            '--------------------*anzd*-*Z*--------------------

            If BTsetup.CBAnzdDS.Checked = True Then
                letzte = 0
                ' Count query. The reply must be exactly 11 bytes and start with "HEX".
                sendArray = System.Text.Encoding.ASCII.GetBytes("a")
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                While letzte < 11 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        ' Copies each chunk onto the end of ausgabe2. letzte can pass the target
                        ' if a chunk brings extra bytes, and then the length check below reports a
                        ' transmission error.
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                ' After the loop, twait at or past the limit means a timeout. Otherwise letzte
                ' reached 11 or more.
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction from Radar-device (" & letzte & ")!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 11 Then
                    If Mid(antwort, 1, 3) <> "HEX" Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device! " & Mid(antwort, 1, 3), "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error during transmission!", "Fehler")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                ' Characters 4 to 9 of the reply are read as hex. For example, "HEX0000FF…" gives
                ' "&H0000FF", which CLng turns into 255.
                antwort = "&H" & Mid(antwort, 4, 6)
                BTInformation.AnzdDSLbl.Visible = True
                BTInformation.AnzdDSWert.Visible = True
                ' This label is the only place the count is kept. The download section reads it
                ' back.
                BTInformation.AnzdDSWert.Text = CLng(antwort)
                BTInformation.Show()
                BTInformation.BringToFront()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' anzd
            '--------------------*due*-*Z*--------------------

            If BTsetup.CBDUE.Checked = True Then
                ' Files go into "\my documents\". ".GRS" is appended unless the name already ends
                ' in ".grs" or ".GRS".
                Dim Filename As String = "\my documents\" & BTsetup.Dateiname.Text
                If Microsoft.VisualBasic.Right(Filename, 4) <> ".grs" And Microsoft.VisualBasic.Right(Filename, 4) <> ".GRS" Then Filename = Filename & ".GRS"
                Dim fnrbre, fnrcount As Integer
                fnrcount = 0
                ' Finds a free name by adding a counter. If "data.GRS" exists, the first pass
                ' strips 4 characters to give "data_1.GRS". If that also exists, the second pass
                ' strips 6 characters ("_1.GRS") to give "data_2.GRS". A name that does not exist
                ' yet passes through unchanged.
                Do
                    fnrcount = fnrcount + 1
                    If System.IO.File.Exists(Filename) Then
                        If fnrcount > 1 Then
                            Filename = Mid(Filename, 1, Len(Filename) - 6) & "_" & fnrcount & ".GRS"
                        Else
                            Filename = Mid(Filename, 1, Len(Filename) - 4) & "_" & fnrcount & ".GRS"
                        End If
                    End If
                Loop While System.IO.File.Exists(Filename)
                ' FileMode.Create, but the loop above has already chosen a name that does not
                ' exist, so no earlier download is overwritten.
                Dim MyStream As New System.IO.FileStream(Filename, IO.FileMode.Create)
                Dim MyWriter As New System.IO.BinaryWriter(MyStream)

                ' Expected byte count, worked out from the count shown by the count section.
                ' Within this class only that section sets AnzdDSWert, so a download without a
                ' count run in this or an earlier click converts whatever text the label holds.
                ' For example, 100 records give 100*5+10 = 510 bytes.
                fnrbre = (CInt(BTInformation.AnzdDSWert.Text) * 5) + 10 'max vielfaches 5
                BTInformation.DUEProzent.Text = "0 %"
                BTInformation.DUELbl.Visible = True
                BTInformation.DUEProzent.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                'und was wenn device storage full? -> nur 32000 punkte
                sendArray(0) = 21
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                fnrcount = 0
                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' Reads until fnrbre bytes arrive. The 3-second timeout is measured from the last
                ' chunk received, not from the start, because anzdundt is reset after each chunk.
                While fnrcount < fnrbre And (anzdundt + 3) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        ' Each chunk goes to the file as it arrives, so the file keeps whatever
                        ' was received even if the transfer stops partway.
                        MyWriter.Write(ausgabe, 0, anz)
                        fnrcount = fnrcount + anz ' reicht nicht!
                        ' Progress is bytes received over bytes expected. For example, 255 of 510
                        ' shows "50 %". It can pass 100 when the last chunk overshoots.
                        BTInformation.DUEProzent.Text = Math.Round(fnrcount / fnrbre * 100) & " %"
                        BTInformation.DUEProzent.Refresh()
                        anzdundt = Second(Now)
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                ' The file is closed before the timeout check, so a failed download still leaves a
                ' complete, readable partial file.
                MyWriter.Close()
                MyStream.Close()
                BTInformation.Refresh()

                System.Threading.Thread.Sleep(200)
                ' Only an idle timeout counts as failure. Reaching fnrbre bytes counts as success,
                ' without checking the content.
                If (anzdundt + 3) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Bluetooth connection interrupted (" & fnrcount & ")!", "Download error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
            End If
            '--------------------*datum*-*Z*--------------------

            If BTsetup.CBDatum.Checked = True Then
                letzte = 0
                Dim datum, srdatum As String
                ' Builds "dd.MM.yy" from separate Format$ calls. Characters 1-2, 4-5 and 7-8 hold
                ' day, month and year, and the dots are only for comparing with the reply.
                srdatum = Format$(Now, "dd") & "." & Format$(Now, "MM") & "." & Format$(Now, "yy")
                datum = srdatum
                ' The variable is reused: it now holds the command, while datum keeps the
                ' formatted date.
                srdatum = "sd"
                sendArray = System.Text.Encoding.ASCII.GetBytes(srdatum) ' setzen des Datums
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                ' Each piece of the command is written separately with a 200 ms pause in between:
                ' "sd", then day, month and year as two digits each.
                System.Threading.Thread.Sleep(200)
                srdatum = Mid(datum, 1, 2)
                sendArray = System.Text.Encoding.ASCII.GetBytes(srdatum)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                srdatum = Mid(datum, 4, 2)
                sendArray = System.Text.Encoding.ASCII.GetBytes(srdatum)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                srdatum = Mid(datum, 7, 2)
                sendArray = System.Text.Encoding.ASCII.GetBytes(srdatum)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' The date reply must be exactly 22 bytes.
                While letzte < 22 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting date!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 22 Then
                    ' The reply must start with "SD", and its last 10 characters must be the
                    ' 8-character date that was sent followed by CR LF, which confirms the device
                    ' stored that date.
                    If Mid(antwort2, 1, 2) <> "SD" Or Mid(antwort2, Len(antwort2) - 9, 10) <> datum & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting date! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting date! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SDLbl.Visible = True
                BTInformation.SDOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' datum
            '--------------------*uhrzeit*-*Z*--------------------

            If BTsetup.CBUhrzeit.Checked = True Then
                letzte = 0
                Dim zeit, srzeit As String
                ' "HH:mm" in 24-hour form, for example "14:05". Characters 1-2 and 4-5 are sent
                ' after the "st" command.
                srzeit = Format$(Now, "HH") & ":" & Format$(Now, "mm")
                zeit = srzeit
                srzeit = "st"
                sendArray = System.Text.Encoding.ASCII.GetBytes(srzeit) 'setzen der Zeit
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                srzeit = Mid(zeit, 1, 2)
                sendArray = System.Text.Encoding.ASCII.GetBytes(srzeit)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                srzeit = Mid(zeit, 4, 2)
                sendArray = System.Text.Encoding.ASCII.GetBytes(srzeit)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' The time reply must be exactly 16 bytes.
                While letzte < 16 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting time!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 16 Then
                    ' The reply must start with "ST" and end with the 5-character time plus CR LF,
                    ' which makes up the last 7 characters.
                    If Mid(antwort2, 1, 2) <> "ST" Or Mid(antwort2, Len(antwort2) - 6, 7) <> zeit & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting time: " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting time: " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.STLbl.Visible = True
                BTInformation.STOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' uhrzeit
            '----------------------*schwellunten*-*Z*----------------------

            If BTsetup.CBUntereSchwelle.Checked = True Then
                letzte = 0
                Dim schw, srschw1, srschw2, srschw3 As String
                ' Splits the three-digit threshold into digits. For "125": 125/100 gives 1,
                ' (125-100)/10 gives 2, and the last character gives "5". "12" and then "5" are
                ' sent after "su".
                srschw1 = Int(CInt(BTsetup.SUBox.Text) / 100)
                srschw2 = Int((CInt(BTsetup.SUBox.Text) - (CInt(srschw1) * 100)) / 10)
                srschw3 = Microsoft.VisualBasic.Right(BTsetup.SUBox.Text, 1)
                schw = "su"
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw) ' call "schwellwert unten"
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                schw = srschw1 & srschw2 ' setzen
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                schw = srschw3
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' An 11-byte reply is "SU", three digits, CR LF, "OK", CR LF: 2+3+2+2+2.
                While letzte < 11 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting the lower threshold!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 11 Then
                    ' An exact match: the device must echo the same three digits that were sent.
                    If antwort2 <> "SU" & srschw1 & srschw2 & srschw3 & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting the lower threshold! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting the lower threshold! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SULbl.Visible = True
                BTInformation.SUOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' unteren schwellwert
            '----------------------*schwelloben*-*N*----------------------

            If BTsetup.CBObereSchwelle.Checked = True Then
                letzte = 0
                Dim schw, srschw1, srschw2, srschw3 As String
                ' Same digit split as the lower threshold, using the SOBox value and the "so"
                ' command.
                srschw1 = Int(CInt(BTsetup.SOBox.Text) / 100)
                srschw2 = Int((CInt(BTsetup.SOBox.Text) - (CInt(srschw1) * 100)) / 10)
                srschw3 = Microsoft.VisualBasic.Right(BTsetup.SOBox.Text, 1)
                schw = "so"
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw) ' call "schwellwert oben"
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                schw = srschw1 & srschw2 ' setzen
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                schw = srschw3
                sendArray = System.Text.Encoding.ASCII.GetBytes(schw)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                While letzte < 11 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting the upper threshold!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 11 Then
                    ' An exact echo is required, in the same 11-byte layout as the lower-threshold
                    ' reply.
                    If antwort2 <> "SO" & srschw1 & srschw2 & srschw3 & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting the upper threshold! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting the upper threshold! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SOLbl.Visible = True
                BTInformation.SOOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' oberen schwellwert
            '--------------------*geschwindigkeitsüberwachung*-*N*------------------

            If BTsetup.CBBlinkmodus.Checked = True Then
                letzte = 0
                Dim befehl As String
                befehl = "sb"
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl) ' sb setzen
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                ' The checkbox chooses the argument: "12" when ticked, "00" when not.
                If BTsetup.SBBox.Checked = True Then
                    befehl = "12" ' setzen auf blinken (ON)
                Else
                    befehl = "00" ' blinken(off)
                End If
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' The 10-byte reply is "SB", two digits, CR LF, "OK", CR LF.
                While letzte < 10 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting the blinkmode!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 10 Then
                    ' Both argument values are accepted here, whichever one was sent.
                    If antwort2 <> "SB" & "12" & vbCrLf & "OK" & vbCrLf And antwort2 <> "SB" & "00" & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting the blinkmode! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting the blinkmode! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SBLbl.Visible = True
                BTInformation.SBOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' blinkmodus
            '-----------------------------*neg.richtung*-*N*-------------------------

            If BTsetup.CBNegRichtung.Checked = True Then
                letzte = 0
                Dim befehl As String
                befehl = "sn"
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl) ' sn setzen
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                ' The single-digit argument gives a 9-byte reply: "SN", digit, CR LF, "OK", CR LF.
                If BTsetup.SNBox.Checked = True Then
                    befehl = "1" ' setzen auf auch gegenrichtung
                Else
                    befehl = "0" ' setzen auf nur in richtung auf Sensor
                End If
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                While letzte < 9 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting bidirectional detection!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 9 Then
                    ' Either digit is accepted, whichever one was sent.
                    If antwort2 <> "SN" & "1" & vbCrLf & "OK" & vbCrLf And antwort2 <> "SN" & "0" & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer from Radar-device at setting bidirectional detection! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting bidirectional detection! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SNLbl.Visible = True
                BTInformation.SNOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' negative richtung
            '-----------------------------*alle loeschen*-*R*-------------------------

            If BTsetup.CBAlleDSloeschen.Checked = True Then
                letzte = 0
                Dim befehl As String
                befehl = "l"
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl) 'RadarGun initialization-first letter might be suppressed
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                ' The same "l" is sent a second time after 200 ms, so the device receives the
                ' command even if the first byte is lost.
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' The clear reply is 8 bytes: "L?", CR LF, "OK", CR LF.
                While letzte < 8 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at clearing the memory!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 8 Then
                    If antwort2 <> "L?" & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer at clearing the memory! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at clearing the memory! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.LoeschenLbl.Visible = True
                BTInformation.LoeschenOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If
            '-----------------------------*helligkeit*-*N*------------------------

            If BTsetup.CBHelligkeit.Checked = True Then
                letzte = 0
                Dim befehl As String
                befehl = "sh"
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)
                System.Threading.Thread.Sleep(200)
                ' The radio options are checked in order auto, 100, 75. If more than one is set,
                ' the last match decides the argument.
                If BTsetup.SHauto.Checked = True Then
                    befehl = "0"
                End If
                If BTsetup.SH100.Checked = True Then
                    befehl = "4"
                End If
                If BTsetup.SH75.Checked = True Then
                    befehl = "3"
                End If
                sendArray = System.Text.Encoding.ASCII.GetBytes(befehl)
                retVal = WriteFile(outfileHandler, sendArray, sendArray.Length, anz, 0)

                anzdundt = Second(Now) ' timeout setzen
                twait = anzdundt
                ' The brightness reply is 9 bytes: "SH", one digit, CR LF, "OK", CR LF.
                While letzte < 9 And (anzdundt + 2) > twait
                    retVal = ReadFile(outfileHandler, ausgabe, ausgabe.Length, anz, 0)
                    If anz > 0 Then
                        For tcounter = 0 To anz - 1
                            ausgabe2(letzte) = ausgabe(tcounter)
                            letzte = letzte + 1
                        Next
                    End If
                    twait = anzdundt + (Second(Now) - anzdundt + 60) Mod 60
                End While
                If (anzdundt + 2) <= twait Then
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("No reaction at setting LED brightness!", "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                Dim antwort2 As String = System.Text.Encoding.UTF7.GetString(ausgabe2, 0, letzte)
                If letzte = 9 Then
                    ' All three brightness digits are accepted, whichever one was sent.
                    If antwort2 <> "SH" & "4" & vbCrLf & "OK" & vbCrLf And antwort2 <> "SH" & "3" & vbCrLf & "OK" & vbCrLf And antwort2 <> "SH" & "0" & vbCrLf & "OK" & vbCrLf Then
                        player.Play("\windows\Infend.wav")
                        MessageBox.Show("Wrong answer at setting LED brightness! " & antwort2, "Error")
                        CloseHandle(outfileHandler)
                        running = 0
                        Exit Sub
                    End If
                Else
                    player.Play("\windows\Infend.wav")
                    MessageBox.Show("Error at setting LED brightness! " & letzte & " " & antwort2, "Error")
                    CloseHandle(outfileHandler)
                    running = 0
                    Exit Sub
                End If
                BTInformation.SHlbl.Visible = True
                BTInformation.SHOK.Visible = True
                BTInformation.Show()
                BTInformation.Refresh()
                System.Threading.Thread.Sleep(200)
            End If ' Helligkeit
            ' The end sound here marks normal completion. Failure paths play it before their
            ' message.
            player.Play("\windows\Infend.wav")

        Catch ex As System.Exception
            ' Unexpected errors inside the session are reported as full exception text. Execution
            ' then falls through to the shared cleanup below.
            MessageBox.Show(ex.ToString)
        End Try
        CloseHandle(outfileHandler)
        running = 0
        ' OKButton is shown only after a full run or a caught exception. The early exits above
        ' leave it hidden.
        BTInformation.OKButton.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the same BTsetup instance whose checkboxes and text boxes Button_send_Click reads.
    ''' </summary>
    Private Sub Button_setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_setup.Click
        BTsetup.Show()
    End Sub

    ''' <summary>
    ''' Closes the two companion forms together with the main form.
    ''' </summary>
    Private Sub Mainform_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        BTsetup.Close()
        BTInformation.Close()        'Run stops
        Me.Close()
    End Sub

    ''' <summary>
    ''' Two-step splash. The first tick shows PictureBox1 and sets the interval to 2000 ms, and the
    ''' next tick hides it and stops the timer. The picture therefore stays up for about two seconds
    ''' after the first tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If PictureBox1.Visible = False Then
            Timer1.Interval = 2000
            PictureBox1.Visible = True
        Else
            Timer1.Enabled = False
            PictureBox1.Visible = False
        End If
    End Sub

    ' sound from here
    Class Helpers
        ''' <summary>
        ''' Binds to PlaySound in coredll.dll with wide characters and SetLastError.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("coredll.dll", _
        EntryPoint:="PlaySound", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, _
        SetLastError:=True, ExactSpelling:=True)> _
        Public Shared Function PlaySound(ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As Helpers.PlaySoundFlags) As Integer
        End Function
        ''' <summary>
        ''' The members are bit values meant to be combined with Or. SND_SYNC is 0, so synchronous
        ''' play simply means the SND_ASYNC bit is absent.
        ''' </summary>
        <System.FlagsAttribute()> _
        Public Enum PlaySoundFlags As Integer
            ''' <summary>
            ''' Synchronous
            ''' </summary>
            ''' <remarks></remarks>
            SND_SYNC = &H0

            ''' <summary>
            ''' Asynchronous
            ''' </summary>
            ''' <remarks></remarks>
            SND_ASYNC = &H1

            ''' <summary>
            ''' Silence (!Default) if sound not found
            ''' </summary>
            ''' <remarks></remarks>
            SND_NODEFAULT = &H2

            ''' <summary>
            ''' pszSound points to a memory file
            ''' </summary>
            ''' <remarks></remarks>
            SND_MEMORY = &H4

            ''' <summary>
            ''' Loop the sound until next sndPlaySound
            ''' </summary>
            ''' <remarks></remarks>
            SND_LOOP = &H8

            ''' <summary>
            ''' Don't stop any currently playing sound
            ''' </summary>
            ''' <remarks></remarks>
            SND_NOSTOP = &H10

            ''' <summary>
            ''' Don't Wait if the driver is busy
            ''' </summary>
            ''' <remarks></remarks>
            SND_NOWAIT = &H2000

            ''' <summary>
            ''' Name is a registry alias
            ''' </summary>
            ''' <remarks></remarks>
            SND_ALIAS = &H10000

            ''' <summary>
            ''' &amp;H110000 is the SND_ALIAS bit &amp;H10000 combined with a further &amp;H100000
            ''' bit.
            ''' </summary>
            SND_ALIAS_ID = &H110000

            ''' <summary>
            ''' Name is a file name
            ''' </summary>
            ''' <remarks></remarks>
            SND_FILENAME = &H20000

            ''' <summary>
            ''' &amp;H40004 includes the SND_MEMORY bit &amp;H4 together with &amp;H40000.
            ''' </summary>
            SND_RESOURCE = &H40004
        End Enum
    End Class

    ''' <summary>
    ''' Thin wrapper that plays a WAV file given by path. Button_send_Click creates one per click.
    ''' </summary>
    Class Sound
        Inherits Helpers
        ''' <summary>
        ''' Passes only SND_FILENAME. Without SND_ASYNC the call returns after the sound ends, and
        ''' without SND_NODEFAULT a missing file may produce the default sound. The integer result
        ''' is ignored.
        ''' </summary>
        Public Sub Play(ByVal strFileName As String)
            Helpers.PlaySound(strFileName, IntPtr.Zero, Helpers.PlaySoundFlags.SND_FILENAME)
        End Sub
    End Class
End Class
