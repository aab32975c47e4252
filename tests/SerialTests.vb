''' <summary>
''' Tests the program against controllers on serial lines. Each test resets the working folder,
''' starts Controller processes on COM names there, and connects by scanning the Select Port list
''' and choosing an entry. Connect waits for the controller's version screen. Read clicks Read and
''' waits until reading has stopped and Write is enabled. The tests cover the scan's entries, the
''' LCD and keypad, reads in both comm versions, writing back, reconnecting on the next start, and a
''' controller that stops.
''' </summary>
Public Class SerialTests

    ''' <summary>
    ''' This is what a read of an unchanged controller gives: the version screen first, then the
    ''' five settings with the controller's initial values and units.
    ''' </summary>
    Private Shared ReadOnly Settings() As String = {"Version=v2.10", "Gain=50 %", "Ramp Up=15 x0.1 s", "Ramp Down=20 x0.1 s", "Deadband=5 %", "Dither=100 Hz"}

    ''' <summary>Starts the program, scans and chooses the port at this index, the first by default.</summary>
    Private Shared Function Connect(Optional index As Integer = 0) As Program
        Dim app As New Program()
        app.Scan()
        app.Choose(index)
        ' Before a port is chosen, the LCD shows the prompt, so the version screen shows the
        ' program is now talking to the controller.
        app.WaitForLcd("Version|v2.10")
        Return app
    End Function

    Private Shared Sub Read(app As Program)
        app.Click(app.Form.PLReadButton)
        ' Write stays enabled after an earlier read, so the status must also be back at NotReading
        ' before the new read counts as finished.
        Program.WaitFor(Function() app.Ui(Function() app.Form.ReadStatus = FenriNix.Main.ReadStatusType.NotReading AndAlso app.Form.PLWriteButton.Enabled), "the read to end", 30)
    End Sub

    <Fact>
    Public Sub TheScanIdentifiesEachControllerAndAPortInUse()
        Program.Reset()
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "not-a-port"), "")
        ' COM9 links to a plain file. It is listed among the COM names but cannot be opened as a
        ' port, so the scan must label it as in use.
        Process.Start("ln", "-s not-a-port " & IO.Path.Combine(Program.Folder, "COM9")).WaitForExit()
        ' COM2 is a device that never stops sending: the scan names it Unknown and goes on.
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "stream.sh"), "while printf '\fRunning\r\n50 %%\r' 2>/dev/null; do sleep 0.05; done")
        ' socat links a pseudo-terminal as COM2 and runs the script on its other end. The script's
        ' printf fails once the line closes, which ends its loop.
        Dim stream = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM2 ""SYSTEM:sh stream.sh""") With {.WorkingDirectory = Program.Folder, .UseShellExecute = False})
        Try
            ' The link appears only once socat has started, so the test waits for COM2 before the
            ' program scans.
            Program.WaitFor(Function() IO.File.Exists(IO.Path.Combine(Program.Folder, "COM2")), "COM2")
            Using c3 As New Controller("COM3"), c4 As New Controller("COM4", "PV-200", "p2.0"), app As New Program()
                ' A controller is listed by its device code and port, and a port that sends
                ' without answering as Unknown. The expected order follows the COM names.
                Assert.Equal({"Unknown on COM2", "SAM-100 on COM3", "PV-200 on COM4", "COM9 Is In Use"}, app.Scan())
                ' Index 3 is the COM9 entry. Choosing it brings up the Port In Use box instead of
                ' connecting.
                app.Choose(3)
                Assert.Equal("The selected port is already in use.  Please select a different port.", Program.Answer("Port In Use"))
            End Using
        Finally
            ' Killing socat in Finally stops the endless sender even when an assertion fails.
            stream.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingNoPortsLeavesTheProgramWithoutAPort()
        Program.Reset()
        Using app As New Program()
            ' The fresh folder has no COM entries, so the list holds only No Ports. Choosing that
            ' entry opens no port, and Read then reports that the device is not connected.
            Assert.Equal({"No Ports"}, app.Scan())
            app.Choose(0)
            app.Click(app.Form.PLReadButton)
            Assert.Equal("Device is not connected.", Program.Answer("Read Error"))
        End Using
    End Sub

    <Fact>
    Public Sub ARescanWithoutAChoiceKeepsTheChosenPortWhenAnotherIsUnplugged()
        Program.Reset()
        Using c3 As New Controller("COM3"), c4 As New Controller("COM4"), app = Connect(1)
            ' Stopping COM3 before the rescan leaves only COM4, the controller that Connect(1)
            ' chose.
            c3.Dispose()
            Assert.Equal({"SAM-100 on COM4"}, app.Scan())
            ' Escape closes the list without a new choice. The program must still be talking to
            ' COM4, which the Down click reaching the Gain screen shows.
            Program.Keys("Escape")
            Program.WaitFor(Function() app.Ui(Function() app.Form.PortComboBox.Text) = "SAM-100 on COM4", "COM4 to be chosen again")
            app.Click(app.Form.DownButton)
            app.WaitForLcd("Gain|50 %")
        End Using
    End Sub

    <Fact>
    Public Sub TheLcdFollowsTheControllerAndItsKeypad()
        Program.Reset()
        Using c As New Controller("COM3"), app = Connect()
            Dim f = app.Form
            ' Each button is paired with the LCD it must produce. Unlock marks the value with an
            ' asterisk, and while unlocked, Up and Down change Gain by one instead of moving
            ' through the menu.
            For Each action In {(f.DownButton, "Gain|50 %"), (f.UpButton, "Version|v2.10"), (f.DownButton, "Gain|50 %"), (f.UnlockButton, "Gain|*50 %"),
                                (f.UpButton, "Gain|*51 %"), (f.DownButton, "Gain|*50 %"), (f.LockButton, "Gain|50 %")}
                app.Click(action.Item1)
                app.WaitForLcd(action.Item2)
            Next
            ' The same commands come from the keyboard over the window. Minus moves on a screen,
            ' asterisk and slash unlock and lock, and plus, once locked again, moves back to Gain.
            For Each key In {("minus", "Ramp Up|15 x0.1 s"), ("asterisk", "Ramp Up|*15 x0.1 s"), ("plus", "Ramp Up|*16 x0.1 s"), ("slash", "Ramp Up|16 x0.1 s"), ("plus", "Gain|50 %")}
                Program.Keys(key.Item1)
                app.WaitForLcd(key.Item2)
            Next
        End Using
    End Sub

    <Theory>
    <InlineData("c1.0")>
    <InlineData("p2.0")>
    Public Sub ReadFillsTheListAndTheLabelsInEitherMode(commVersion As String)
        Program.Reset()
        ' Whichever comm version the controller reports, the same settings must be read, and the
        ' source label names the chosen port entry.
        Using c As New Controller("COM3", "SAM-100", commVersion), app = Connect()
            Read(app)
            Assert.Equal(Settings, app.List())
            app.AssertListHeader("Device: SAM-100|Version: v2.10|Source: SAM-100 on COM3")
        End Using
    End Sub

    <Fact>
    Public Sub ASecondReadFindsTheTopOfAListWithoutAVersionScreen()
        Program.Reset()
        ' The second controller's version screen has another title, so the second read cannot rely
        ' on the title the first controller shows.
        Using c3 As New Controller("COM3"), c4 As New Controller("COM4", versionTitle:="Firmware"), app = Connect()
            Read(app)
            app.Scan()
            app.Choose(1)
            app.WaitForLcd("Firmware|v2.10")
            Read(app)
            ' Here the list is expected to start at Dither and wrap through the Firmware screen to
            ' the other settings.
            Assert.Equal({"Dither=100 Hz", "Firmware=v2.10", "Gain=50 %", "Ramp Up=15 x0.1 s", "Ramp Down=20 x0.1 s", "Deadband=5 %"}, app.List())
        End Using
    End Sub

    <Fact>
    Public Sub WriteSetsTheControllerToTheList()
        Program.Reset()
        Using c As New Controller("COM3"), app = Connect()
            Read(app)
            Dim f = app.Form
            ' Down, Unlock, Up twice and Lock raise Gain on the controller from 50 to 52, while
            ' the list read before stays unchanged.
            For Each b In {f.DownButton, f.UnlockButton, f.UpButton, f.UpButton, f.LockButton}
                app.Click(b)
            Next
            app.WaitForLcd("Gain|52 %")
            app.Click(f.PLWriteButton)
            app.WaitForLcd("WRITE|COMPLETE")
            ' The second read must give the original settings, which shows that Write sent the
            ' list's 50 back over the controller's 52.
            Read(app)
            Assert.Equal(Settings, app.List())
        End Using
    End Sub

    <Fact>
    Public Sub TheNextStartReconnectsToThePortOfTheLastClose()
        Program.Reset()
        Using c As New Controller("COM3")
            ' Closing the program must store the connected port's name, which the registry check
            ' below confirms.
            Connect().Dispose()
            Assert.Equal("COM3", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", Nothing))
            Using app As New Program()
                ' The new start reopens the stored port without a scan, as the port entry, the
                ' version screen and a working Down button show.
                Assert.Equal("SAM-100 on COM3", app.Ui(Function() app.Form.PortComboBox.Text))
                app.WaitForLcd("Version|v2.10")
                app.Click(app.Form.DownButton)
                app.WaitForLcd("Gain|50 %")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StoppingTheControllerShowsDeviceNotConnected()
        Program.Reset()
        ' The controller is kept out of a Using block so that it can be stopped while the program
        ' is still connected.
        Dim c As New Controller("COM3")
        Using app = Connect()
            c.Dispose()
            ' Once the controller stops and its line closes, the LCD must switch to the
            ' not-connected screen.
            app.WaitForLcd("Device|Not Connected")
        End Using
    End Sub
End Class
