' Controller stand-in: a controller with a two-line LCD and a menu of settings, on a serial line.
' Usage: Controller.exe PORT DEVICE-CODE COMM-VERSION VERSION-TITLE (stubs/controller starts it on a
' COM name). VERSION-TITLE is the first line of the firmware version screen.
' Its protocol is the one that the program's Main.vb sends and parses:
'   a screen is FF, line 1, CR, LF, line 2, CR; the prefixes "U^" and "~" are ignored;
'   "+" and "-" move up and down the menu, or change the shown setting while it is unlocked;
'   "*" unlocks and "/" locks; "P" and "L" draw the screen again;
'   "R" answers the device code, the firmware version and the comm version, each ended by CR, then
'   STX, one hex pair a setting with CR between them, ETX, and then the screen;
'   "W" CR STX hex lines ETX sets the settings and shows a screen with "WRITE" on it.
Module Controller

    Private Const FirmwareVersion As String = "v2.10"
    Private ReadOnly Names() As String = {"Gain", "Ramp Up", "Ramp Down", "Deadband", "Dither"}
    Private ReadOnly Units() As String = {"%", "x0.1 s", "x0.1 s", "%", "Hz"}
    Private ReadOnly Values() As Integer = {50, 15, 20, 5, 100}
    Private VersionTitle As String
    Private Screen As Integer   ' 0 is the Version screen, n is setting n - 1
    Private Unlocked As Boolean
    Private Port As IO.Ports.SerialPort

    Sub Main(args() As String)
        Dim deviceCode = args(1), commVersion = args(2)
        VersionTitle = args(3)
        Port = New IO.Ports.SerialPort(args(0), 2400)
        Port.Open()
        Console.WriteLine("ready")
        Dim writeFrame As Text.StringBuilder = Nothing
        Do
            Dim received = Port.ReadExisting()
            If received = "" Then
                Threading.Thread.Sleep(20)
            End If
            For Each c As Char In received
                If writeFrame IsNot Nothing Then
                    If c = Chr(3) Then
                        Dim lines = writeFrame.ToString().TrimStart(Chr(13), Chr(2)).Split(Chr(13))
                        For i = 0 To Math.Min(lines.Length, Values.Length) - 1
                            Values(i) = Convert.ToInt32(lines(i), 16)
                        Next
                        writeFrame = Nothing
                        Port.Write(Chr(12) & "     WRITE" & vbCr & vbLf & "    COMPLETE" & vbCr)
                    Else
                        writeFrame.Append(c)
                    End If
                    Continue For
                End If
                Select Case c
                    Case "+"c, "-"c
                        Dim stepBy = If(c = "+"c, 1, -1)
                        If Unlocked And Screen > 0 Then
                            Values(Screen - 1) = Math.Max(0, Math.Min(255, Values(Screen - 1) + stepBy))
                        Else
                            Screen = (Screen - stepBy + Names.Length + 1) Mod (Names.Length + 1)
                        End If
                        ShowScreen()
                    Case "*"c
                        Unlocked = True
                        ShowScreen()
                    Case "/"c
                        Unlocked = False
                        ShowScreen()
                    Case "P"c, "L"c
                        ShowScreen()
                    Case "R"c
                        Dim hex As New List(Of String)
                        For Each v In Values
                            hex.Add(v.ToString("X2"))
                        Next
                        Port.Write(deviceCode & vbCr & FirmwareVersion & vbCr & commVersion & vbCr & Chr(2) & String.Join(vbCr, hex) & Chr(3))
                        ShowScreen()
                    Case "W"c
                        writeFrame = New Text.StringBuilder()
                End Select
            Next
        Loop
    End Sub

    Private Sub ShowScreen()
        If Screen = 0 Then
            Port.Write(Chr(12) & VersionTitle & vbCr & vbLf & FirmwareVersion & vbCr)
        Else
            Port.Write(Chr(12) & Names(Screen - 1) & vbCr & vbLf & If(Unlocked, "*", "") & Values(Screen - 1) & " " & Units(Screen - 1) & vbCr)
        End If
    End Sub
End Module
