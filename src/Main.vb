''' <summary>
''' Implements a form that talks to a controller over a serial port. It mirrors the controller's
''' two-line display, reads the parameter list and hex data block, writes that block back, and saves
''' or loads it as a .wtf file. A System.Threading.Timer runs CommTimerHandler every 100 ms on a
''' pool thread. That handler writes NextCommand to the port, parses every received character, and
''' drives the ReadStatus state machine. Most other handlers only set NextCommand, ReadStatus or
''' flags, and several spin until the timer thread changes those fields. UIRefreshTimer_Tick copies
''' DisplayLine and the header fields into controls and finishes reads, while list view changes from
''' the timer thread go through Me.Invoke.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Chooses the branded behaviour: the registry key, window title and icon, help file, and which
    ''' brands may save and print without registration. Main_Load tests Sun, ELRANO and HCTlite,
    ''' while ReadIniData and Main_FormClosing only separate BelvaRen from every other value.
    ''' </summary>
    Public Enum BrandType As Short
        BelvaRen = 1
        Sun = 2
        ELRANO = 3
        HCTlite = 4
    End Enum
    ''' <summary>
    ''' Fixed at ELRANO, so ReadIniData reads the non-BelvaRen key and RegCode stays empty.
    ''' Check_Reg therefore leaves RegistrationLevel at Lite, yet saving and printing stay allowed
    ''' because those checks also accept ELRANO.
    ''' </summary>
    Public Brand As BrandType = BrandType.ELRANO
    Public CommTimerDelegate As System.Threading.TimerCallback
    ''' <summary>
    ''' Created in the constructor with a 100 ms due time and period. Every tick runs
    ''' CommTimerHandler on a thread-pool thread, so the tick counters below count roughly 100 ms
    ''' each.
    ''' </summary>
    Public CommTimer As System.Threading.Timer 'this makes up the CommTimes routine 
    Public CTime As Integer
    ''' <summary>
    ''' Incremented by every CommTimerHandler tick and capped at 10000. Callers reset it to 0 and
    ''' spin on it as a timeout; for example, Watchdog &lt; 100 in the constructor allows about ten
    ''' seconds.
    ''' </summary>
    Public Watchdog As Integer
    Private FormGraphics As Graphics = Me.CreateGraphics()
    ''' <summary>
    ''' DPI scale against the 96 DPI baseline. At 144 DPI ScaleY is 1.5, so the 120-unit panel
    ''' height set in the constructor becomes 180 pixels.
    ''' </summary>
    Private ScaleX As Single = FormGraphics.DpiX / 96
    Private ScaleY As Single = FormGraphics.DpiY / 96
    Private Const MaxPorts As Integer = 20
    Private CurrentPortSettings As StructPortSettings
    ''' <summary>
    ''' Declared with upper bound MaxPorts, so these arrays hold 21 entries. PortScan re-dimensions
    ''' ComPort and PortNumber to the number of serial ports found. PortNames and the three device
    ''' lists keep their 21 slots and are indexed like the port combo box items.
    ''' </summary>
    Private ComPort(MaxPorts) As String
    Private PortNames(MaxPorts) As String
    Private PortNumber(MaxPorts) As Short
    Private SelectedPortIndex As Integer
    ''' <summary>
    ''' Holds whatever ReadExisting returned on the latest tick. DeviceDisconnect sets it to an
    ''' empty string, so after a failed read the length check goes to the quiet branch instead of
    ''' reparsing old data.
    ''' </summary>
    Private ReceiveString As String
    ''' <summary>
    ''' Gates all port traffic in CommTimerHandler. While it is False, each tick discards
    ''' NextCommand, so commands queued with no open port are lost.
    ''' </summary>
    Private PortConnected As Boolean = False
    Private PortComboBoxActive As Boolean = False
    ''' <summary>
    ''' TimeSinceLastRX grows on each tick with no received data and is zeroed when data arrives.
    ''' TimeSinceLastTX grows on each connected tick and is zeroed after every write. The
    ''' constructor, PortScan and PLWriteButton_Click poll them to judge when the line has gone
    ''' quiet.
    ''' </summary>
    Private TimeSinceLastRX As Integer = 0
    Private TimeSinceLastTX As Integer = 0
    Private CurrentDeviceInfo As StructDeviceInfo
    Private DeviceCodeList(MaxPorts) As String
    Private FirmwareVersionList(MaxPorts) As String
    Private ComVersionList(MaxPorts) As String
    ''' <summary>
    ''' Text of the controller's two display rows, kept in slots 0 and 1. Both the timer thread and
    ''' handlers write it, and UIRefreshTimer_Tick copies it to UIDisplayListBox.
    ''' </summary>
    Private DisplayLine(2) As String
    ''' <summary>
    ''' Characters received since the last control character. A carriage return, STX or ETX consumes
    ''' it, and it is dropped after more than five quiet ticks.
    ''' </summary>
    Private BuildDisplayLine As String
    ''' <summary>
    ''' Row that the next carriage-return line belongs to. A line feed toggles it between 0 and 1,
    ''' and a form feed resets it to 0.
    ''' </summary>
    Private DisplayLineIndex As Integer
    Private DisplayCharIndex As Integer
    ''' <summary>
    ''' Single-slot outbox for the timer thread. A handler stores a command string, and
    ''' CommTimerHandler writes it on a later tick and sets it back to empty. A second assignment
    ''' before that tick replaces the first, and loops such as While NextCommand = "-" treat the
    ''' reset as the sign that the command went out.
    ''' </summary>
    Private NextCommand As String
    Private LastCommand As String
    Private CommandStatus As CommandStatusType
    Private CommandResponseTime As Integer
    ''' <summary>
    ''' Counts consecutive ticks with incoming data, so a queued command can be sent mid-stream only
    ''' when this count passes 2 and is reset.
    ''' </summary>
    Private RxBreakTime As Integer
    ''' <summary>
    ''' Selects the command dialect. When True, reads and writes use the ~R and ~W forms and
    ''' parameter steps are sent as a bare - or +; when False, commands carry the U^ prefix. It is
    ''' decided from the first character of the comm version when a port is opened.
    ''' </summary>
    Private ProvalveMode As Boolean = False
    ''' <summary>
    ''' Set when DeviceCode, DeviceVersion, DeviceCommVersion or the source text change, so
    ''' UIRefreshTimer_Tick refreshes the parameter list header labels on the UI thread.
    ''' </summary>
    Private PLHeaderChanged As Boolean = False
    Public ReadStatus As ReadStatusType = ReadStatusType.NotReading
    Public ScanReadStatus As ScanReadType = ScanReadType.NotReading
    Public ReadTime As Integer
    ''' <summary>
    ''' While True, identity lines go into the Scan fields instead of DeviceCode and its siblings.
    ''' ETX then ends the read instead of storing hex data, and PortScanReadTime drives the fallback
    ''' from U^R to ~R.
    ''' </summary>
    Public PortScanRead As Boolean
    Public PortScanReadTime As Integer
    Public StartupPortScan As Boolean 'to check for added or removed ports when mouse over select port dropdown menu
    Public ReadyForRead As Boolean
    Public DeviceCode As String
    Public DeviceVersion As String
    Public DeviceCommVersion As String
    Public PLHeaderSourceText As String
    Public PLHeaderSourceToolTip As String
    Public ScanDeviceCode As String
    Public ScanDeviceVersion As String
    Public ScanDeviceCommVersion As String
    ''' <summary>
    ''' Hex data lines received between STX and ETX, or loaded from a file. The array starts with
    ''' 257 slots and is grown by EnsureReadDataHexCapacity, while ReadDataHexCount holds how many
    ''' slots are valid.
    ''' </summary>
    Private ReadDataHex(256) As String
    Private ReadDataIndex As Integer = 0
    Private ReadDataHexCount As Integer = 0
    Private ParameterListIndex As Integer = 0
    Private ReadListViewItem As ListViewItem
    Private ReadListItemStr(2) As String
    ''' <summary>
    ''' ReadFirstParam marks the starting entry so that a wrap-around of the controller's menu can
    ''' be detected. ReadPreviousParam suppresses a repeated name when a step returns the same
    ''' entry.
    ''' </summary>
    Private ReadFirstParam As String
    Private ReadPreviousParam As String
    Private ReadSearchTemp As String
    Private ReadSearchIndex As Integer
    ''' <summary>
    ''' Ticks since a write was queued. After more than 50, about five seconds, with no line
    ''' containing WRITE, CommTimerHandler reports the write as failed.
    ''' </summary>
    Private WriteTime As Integer
    Private WriteInProgress As Boolean
    Private IniFolder As String
    Private IniPort As String
    Private IniVersion As String
    Public RegCode As String
    Public RegName As String
    Public RegCompany As String
    ''' <summary>
    ''' Numeric order matters because CommTimerHandler tests ranges: ReadStatus &gt; NotReading
    ''' means any active read, and &lt; ReadFailed selects the states that are timed. A device read
    ''' moves ReadClearBuffer, FindVersionParam, ReadDeviceCode, ReadDeviceVersion,
    ''' ReadDeviceCommVer, ReadWaitForSTX, ReadDataHex and ReadParameters, then ends in ReadDone or
    ''' ReadFailed.
    ''' </summary>
    Public Enum ReadStatusType As Short
        NotReading = 0
        ReadClearBuffer
        FindVersionParam
        ReadDeviceCode
        ReadDeviceVersion
        ReadDeviceCommVer
        ReadWaitForSTX
        ReadDataHex
        ReadParameters
        ReadDone
        ReadFailed
    End Enum
    Public Enum CommandStatusType As Short
        WaitingForCommand = 0
        WaitingForResponse
        TimedOut
    End Enum
    ''' <summary>
    ''' Tracks which read command a port scan is trying. NormalModeRead follows U^R,
    ''' ProvalveModeRead follows the fallback ~R, and NotReading means the scan of that port is
    ''' over.
    ''' </summary>
    Public Enum ScanReadType As Integer
        NotReading = 0
        NormalModeRead
        ProvalveModeRead
    End Enum
    ''' <summary>
    ''' Set by Check_Reg from the tenth character of RegCode. The order matters because other checks
    ''' use RegistrationLevel &gt; Lite.
    ''' </summary>
    Public Enum RegistrationType As Integer
        Lite = 0
        Standard
        Plus
        Full
    End Enum
    Public RegistrationLevel As RegistrationType = RegistrationType.Lite
    Public WriteFormDisplays As Boolean
    Private CommonDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    Private iniRootDirectory As String = Environment.GetEnvironmentVariable("SystemRoot")
    ''' <summary>
    ''' Hold state of the on-screen step buttons. While either is set, CommTimerHandler counts quiet
    ''' ticks in ButtonDownTime and, past 4, queues a repeat step on each further quiet tick.
    ''' </summary>
    Public DownButtonPressed As Boolean = False
    Public UpButtonPressed As Boolean = False
    Public ButtonDownTime As Integer = 0

    ''' <summary>
    ''' Windows message sent when devices are added or removed. WndProc reacts to every
    ''' WM_DEVICECHANGE without looking at the event type in WParam.
    ''' </summary>
    Private Const WM_DEVICECHANGE As Integer = &H219
    Private Const DBT_DEVICEARRIVAL As Integer = &H8000
    Private Const DBT_DEVICEQUERYREMOVE As Integer = &H8001
    Private Const DBT_DEVICEQUERYREMOVEFAILED As Integer = &H8002
    Private Const DBT_DEVICEREMOVEPENDING As Integer = &H8003
    Private Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Private Const DBT_DEVTYP_VOLUME As Integer = &H2

    ''' <summary>
    ''' Identity of the device on a port as found by the scan: code, firmware version and comm
    ''' version. The comm version decides ProvalveMode when the port is opened.
    ''' </summary>
    Public Structure StructDeviceInfo
        Dim DeviceCode As String
        Dim FirmwareVersion As String
        Dim ComVersion As String
    End Structure

    ''' <summary>
    ''' Selected port name and baud rate. ComPort becomes NONE when startup cannot reach the saved
    ''' port, and that value is written back to the registry on close like any other name.
    ''' </summary>
    Public Structure StructPortSettings
        Dim ComPort As String
        Dim Baudrate As Integer
    End Structure

    'update from thread
    Public Delegate Sub UIDisplayUdateCall(ByVal line As Integer, ByVal str As String)
    'parameter list update from thread
    Public Delegate Sub PListAddItemCall(ByVal item As ListViewItem)
    'parameter list clear from thread
    Public Delegate Sub PListClearItemsCall()

    ''' <summary>
    ''' Runs on the UI thread for each window message and checks the link on any device change. If a
    ''' port is open, a one-character write probes it and a failure tears the connection down. If
    ''' not, it tries to reopen SerialPort1 under its current PortName and updates the display text
    ''' either way.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_DEVICECHANGE Then
            Console.WriteLine("Device change " + m.WParam.ToInt32().ToString)
            If PortConnected Then
                Try
                    SerialPort1.Write("x")
                Catch ex As Exception
                    DeviceDisconnect()
                End Try
            Else
                Try
                    SerialPort1.Open()
                    PortConnected = True
                    DisplayLine(0) = "    Device"
                    DisplayLine(1) = "   Connected"
                Catch ex As Exception
                    DisplayLine(0) = "    Device"
                    DisplayLine(1) = " Not Connected"
                End Try
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Builds the form, loads registry settings, starts CommTimer and, when the saved port exists,
    ''' opens it and identifies the device. The identification loops spin on the UI thread while
    ''' CommTimerHandler does the serial work, so the timer has to be running before them.
    ''' </summary>
    Public Sub New()

        Dim PortConnectSuccess As Boolean = False
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SplitContainer2.Visible = False   'set invisible until format is correctly set
        CommTimerDelegate = AddressOf CommTimerHandler  'Creates timer delegate to send commands and read responses
        ReadStatus = ReadStatusType.NotReading
        DisplayLineIndex = 0
        DisplayCharIndex = 0
        NextCommand = ""
        BuildDisplayLine = ""
        DisplayLine(0) = " Select a port"
        DisplayLine(1) = "   to begin"
        UIDisplayListBox.Items.Clear()
        UIDisplayListBox.Items.Add(DisplayLine(0))
        UIDisplayListBox.Items.Add(DisplayLine(1))
        ' Lays out the panels from the client size, scaled for DPI. The first column gets 52% of
        ' the list width and the second the rest less 4, so a 500-pixel list gives columns of 260
        ' and 236.
        PanelUI.Size = New Size(ClientSize.Width - PanelUI.Left * 2 - 1, 120 * ScaleY)
        Panel1.Size = New Size(ClientSize.Width - PanelUI.Left * 2 - 1, ClientSize.Height - Panel1.Location.Y - 4 * ScaleY)
        ParameterListView.Size = New Size(Panel1.Size.Width - 8 * ScaleY, Panel1.Size.Height - ParameterListView.Location.Y - 4 * ScaleY)
        ParameterListView.Columns(0).Width = ParameterListView.Size.Width * 0.52
        ParameterListView.Columns(1).Width = ParameterListView.Size.Width - ParameterListView.Columns(0).Width - 4
        UIDisplayListBox.Size = New Size(Panel1.Size.Width - UIDisplayListBox.Left * 2 - 5, UIDisplayListBox.ItemHeight * 2 + 4)
        SelectedPortIndex = -1
        PortComboBox.Text = "Select Port"
        ' ReadIniData must come first because Check_Reg validates the RegCode it loads and the
        ' port test below uses IniPort.
        ReadIniData()
        Check_Reg(False)
        Try
            CommTimer = New System.Threading.Timer(CommTimerDelegate, Nothing, 100, 100) 'creates new comm timer
        Catch ex As Exception
            MessageBox.Show("Timer could not be started", "Timer Error", MessageBoxButtons.OK)
        End Try
        If My.Computer.Ports.SerialPortNames.Contains(IniPort) Then
            Try
                SerialPort1.PortName = IniPort
                SerialPort1.Open()
                PortConnected = True
                PortConnectSuccess = True
            Catch ex As Exception
                MessageBox.Show("Previous port selection is not currently available", "Port Error", MessageBoxButtons.OK)
            End Try
        End If
        ' Waits for the device to fall quiet. A - is queued whenever more than three ticks pass
        ' since the last send, and the port counts as ready once more than one tick passes with no
        ' data. After 100 Watchdog ticks the wait gives up and PortConnectSuccess stays False.
        If PortConnectSuccess Then
            PortConnectSuccess = False
            ReadyForRead = False
            TimeSinceLastTX = 0
            Watchdog = 0
            While Watchdog < 100 And Not ReadyForRead
                If TimeSinceLastRX > 1 Then
                    ReadyForRead = True
                    PortConnectSuccess = True
                ElseIf TimeSinceLastTX > 3 Then
                    NextCommand = "-"
                    TimeSinceLastTX = 0
                End If
            End While
        End If
        ' Identifies the device through the scan path, with PortScanRead routing the reply into
        ' the Scan fields. The loop ends when CommTimerHandler returns ReadStatus to NotReading,
        ' either on ETX or after both U^R and ~R go unanswered, or after 100 Watchdog ticks.
        If PortConnectSuccess Then
            PortScanRead = True
            CurrentPortSettings.ComPort = IniPort
            SerialPort1.DtrEnable = True
            ScanDeviceCode = "Unknown"
            ScanDeviceCommVersion = ""
            ReadStatus = ReadStatusType.ReadDeviceCode
            ScanReadStatus = ScanReadType.NormalModeRead
            PortScanReadTime = 0
            NextCommand = "U^R"
            Watchdog = 0
            While ReadStatus > ReadStatusType.NotReading
                If Watchdog > 100 Then
                    ReadStatus = ReadStatusType.NotReading
                End If
            End While
            PortScanRead = False
            PortComboBox.Text = ScanDeviceCode & " on " & IniPort
            CurrentDeviceInfo.DeviceCode = ScanDeviceCode
            CurrentDeviceInfo.FirmwareVersion = ScanDeviceVersion
            CurrentDeviceInfo.ComVersion = ScanDeviceCommVersion
            ' A first character of c, in either case, means normal mode, and U^P is queued.
            ' Anything else switches to ProvalveMode: it queues -, waits for the timer thread to
            ' send it, then queues +. An empty comm version falls back to normal mode.
            If ScanDeviceCommVersion <> "" Then
                Console.WriteLine(ScanDeviceCommVersion)
                If ScanDeviceCommVersion.ToLower.Chars(0) = "c" Then
                    ProvalveMode = False
                    NextCommand = "U^P"
                Else
                    ProvalveMode = True
                    NextCommand = "-"
                    While NextCommand = "-" 'do nothing
                    End While
                    NextCommand = "+"
                End If
            Else
                ProvalveMode = False
                NextCommand = "U^P"
            End If
        Else
            CurrentPortSettings.ComPort = "NONE"
        End If
    End Sub

    ''' <summary>
    ''' One pass of the serial engine. It reads everything waiting and sends NextCommand either
    ''' mid-stream or on a quiet tick. It then feeds each received character through the display and
    ''' read parsers, and finally runs the scan fallback, the read timeouts and the write timeout.
    ''' Handlers that spin on ReadStatus, NextCommand or the tick counters depend on this method to
    ''' make progress.
    ''' </summary>
    Private Sub CommTimerHandler(ByVal state As Object)  'Command timer subroutine
        'this timer routine handles all read and write activity on the serial port.  
        Watchdog += 1
        If Watchdog > 10000 Then Watchdog = 10000
        System.Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Highest
        If PortConnected Then
            TimeSinceLastTX += 1
            Try
                ReceiveString = SerialPort1.ReadExisting  'receives everything in receive buffer
            Catch ex As Exception
                DeviceDisconnect() 'if ReadExisting fails, call DeviceDisconnect
                Console.WriteLine("device disconnected 1")
            End Try
            If ReceiveString.Length > 0 Then 'if at least one character is received
                RxBreakTime += 1
                ' During a continuous reply, the pending command goes out only when RxBreakTime
                ' passes 2, which is every third consecutive receiving tick.
                If RxBreakTime > 2 Then
                    RxBreakTime = 0
                    LastCommand = NextCommand
                    If Not NextCommand.Equals("") Then  'if there is something in the Write variable
                        If NextCommand.StartsWith("U^") Then
                            ' A command sent during a receive burst loses its "U^" prefix: "U^-"
                            ' goes out as "-", "U^W…" as "W…", and "U^AU^C" as "AU^C". Other
                            ' commands, such as "~W…", go out unchanged. When the line is quiet
                            ' (the other branch), the full string is written.
                            NextCommand = NextCommand.Substring(2)
                        End If
                        Try
                            SerialPort1.Write(NextCommand) 'write the command to the serial port
                            Console.WriteLine(NextCommand)
                            CommandStatus = CommandStatusType.WaitingForResponse
                            TimeSinceLastTX = 0
                        Catch ex As Exception
                            DeviceDisconnect()
                        End Try
                        NextCommand = ""
                    End If
                End If
                ' Any received data resets the quiet counters and the scan timeout, so a device
                ' that keeps talking never trips the not-responding check or the scan fallback.
                TimeSinceLastRX = 0
                CommandResponseTime = 0
                CommandStatus = CommandStatusType.WaitingForCommand
                PortScanReadTime = 0
                For i As Integer = 0 To ReceiveString.Length - 1 'for every char in the string
                    ' STX opens the hex data block. If the comm version line had no carriage
                    ' return before STX, the partial text is kept as the comm version before the
                    ' buffer is cleared.
                    If ReceiveString.Chars(i).Equals(Chr(2)) Then  'if char is an stx, look for data next
                        If ReadStatus = ReadStatusType.ReadDeviceCommVer AndAlso BuildDisplayLine <> "" Then
                            If PortScanRead Then
                                ScanDeviceCommVersion = BuildDisplayLine
                            Else
                                DeviceCommVersion = BuildDisplayLine
                                PLHeaderChanged = True
                            End If
                        End If
                        If ReadStatus > ReadStatusType.NotReading Then
                            BuildDisplayLine = ""
                            ReadStatus = ReadStatusType.ReadDataHex
                        End If
                    ElseIf ReceiveString.Chars(i).Equals(Chr(3)) Then 'look for data end
                        ' ETX closes the block. In a port scan it simply ends the read. Otherwise
                        ' the final line, which has no carriage return, is stored and parameter
                        ' reading begins; lines A, B and C give A at 0, B at 1, C at 2 and a count
                        ' of 3.
                        If ReadStatus > ReadStatusType.NotReading Then
                            If PortScanRead Then
                                ReadStatus = ReadStatusType.NotReading
                            Else
                                EnsureReadDataHexCapacity(ReadDataIndex)
                                ReadDataHex(ReadDataIndex) = BuildDisplayLine
                                ReadStatus = ReadStatusType.ReadParameters
                                ReadDataHexCount = ReadDataIndex + 1
                            End If
                            BuildDisplayLine = ""
                        End If
                    ElseIf ReceiveString.Chars(i).Equals(Chr(10)) Then 'line feed for line 2 of LCD
                        DisplayLineIndex += 1
                        If DisplayLineIndex > 1 Then
                            DisplayLineIndex = 0
                        End If
                    ElseIf ReceiveString.Chars(i).Equals(Chr(12)) Then 'clear display
                        DisplayLineIndex = 0
                    ElseIf ReceiveString.Chars(i) = Chr(13) Then 'carriage return
                        'in all cases write the last built line as usual then look for what you
                        'need to do with it based on flags
                        If ReadStatus = ReadStatusType.NotReading Then       'if not reading and a cr comes in
                            ' When idle, the line just updates its display row, and a line
                            ' containing WRITE clears WriteInProgress, which stops the write
                            ' timeout.
                            DisplayLine(DisplayLineIndex) = BuildDisplayLine     'then just display it
                            If BuildDisplayLine.Contains("WRITE") Then
                                WriteInProgress = False
                            End If
                        ElseIf ReadStatus = ReadStatusType.ReadClearBuffer Then
                            ReadStatus = ReadStatusType.FindVersionParam
                            If ProvalveMode Then
                                NextCommand = "+"
                            Else
                                NextCommand = "U^+"
                            End If
                        ElseIf ReadStatus = ReadStatusType.FindVersionParam Then
                            If DisplayLineIndex = 0 Then
                                ReadSearchTemp = BuildDisplayLine
                            Else
                                If ReadSearchIndex = 0 Then
                                    If ReadSearchTemp.Length > 0 Then
                                        ReadFirstParam = ReadSearchTemp
                                    Else
                                        ReadFirstParam = "xxxx"
                                    End If
                                End If
                                ReadSearchTemp &= BuildDisplayLine
                                If ReadSearchTemp.ToLower.Contains("version") Or (ReadSearchIndex > 0 And ReadSearchTemp.Contains(ReadFirstParam)) Then
                                    ReadStatus = ReadStatusType.ReadDeviceCode
                                    ReadDataIndex = 0
                                    ParameterListIndex = 0
                                    ReadSearchIndex = 0
                                    ' List view changes must happen on the UI thread, so the timer
                                    ' thread goes through Me.Invoke. A failed invoke is only
                                    ' logged, and the read continues.
                                    Dim d As New PListClearItemsCall(AddressOf PListClearItems)
                                    Try
                                        Me.Invoke(d)
                                    Catch ex As Exception
                                        Console.WriteLine("PListClearItems invoke failed")
                                    End Try
                                    If ProvalveMode Then
                                        NextCommand = "~R"
                                    Else
                                        NextCommand = "U^R"
                                    End If
                                    DisplayLine(0) = "   Reading"
                                    DisplayLine(1) = " Controller..."
                                    ReadTime = 0
                                Else
                                    NextCommand = "U^-"
                                    ReadSearchIndex += 1
                                End If
                                ReadSearchTemp = ""
                            End If
                        ElseIf ReadStatus = ReadStatusType.ReadDeviceCode Then
                            If PortScanRead Then
                                ScanDeviceCode = BuildDisplayLine
                            Else
                                DeviceCode = BuildDisplayLine
                                PLHeaderSourceText = "Source: " & DeviceCode & " on " & CurrentPortSettings.ComPort
                                PLHeaderSourceToolTip = PLHeaderSourceText
                                PLHeaderChanged = True
                            End If
                            ReadStatus = ReadStatusType.ReadDeviceVersion
                        ElseIf ReadStatus = ReadStatusType.ReadDeviceVersion Then
                            If PortScanRead Then
                                ScanDeviceVersion = BuildDisplayLine
                                ScanDeviceCommVersion = BuildDisplayLine
                            Else
                                DeviceVersion = BuildDisplayLine
                                PLHeaderChanged = True
                            End If
                            ReadStatus = ReadStatusType.ReadDeviceCommVer
                        ElseIf ReadStatus = ReadStatusType.ReadDeviceCommVer Then
                            If PortScanRead Then
                                ScanDeviceCommVersion = BuildDisplayLine
                            Else
                                DeviceCommVersion = BuildDisplayLine
                                PLHeaderChanged = True
                            End If
                            ReadStatus = ReadStatusType.ReadWaitForSTX
                        ElseIf ReadStatus = ReadStatusType.ReadDataHex Then
                            If Not PortScanRead Then
                                EnsureReadDataHexCapacity(ReadDataIndex)
                                ReadDataHex(ReadDataIndex) = BuildDisplayLine
                            End If
                            ReadDataIndex += 1
                        ElseIf ReadStatus = ReadStatusType.ReadParameters Then
                            If ParameterListView.Items.Count = 0 And DisplayLineIndex = 0 Then  'first parameter - save it
                                ReadFirstParam = BuildDisplayLine  '  to find when we come back around to top
                                ReadPreviousParam = ""          'clear so that the new parameter is added
                            End If
                            If ParameterListView.Items.Count > 0 And BuildDisplayLine = ReadFirstParam Then  'done when we see it again
                                ReadStatus = ReadStatusType.ReadDone
                                If Not PortComboBoxActive Then
                                    DisplayLine(0) = BuildDisplayLine
                                End If
                            Else
                                ReadListItemStr(DisplayLineIndex) = BuildDisplayLine.Trim(" "c)
                                If DisplayLineIndex = 1 Then
                                    If Not ReadListItemStr(0).Equals(ReadPreviousParam) Then
                                        Dim d As New PListAddItemCall(AddressOf PListAddItem)
                                        Try
                                            ReadListViewItem = New ListViewItem(ReadListItemStr)
                                            Me.Invoke(d, ReadListViewItem)
                                        Catch ex As Exception
                                            Console.WriteLine("PListAddItem invoke failed")
                                        End Try
                                    End If
                                    ReadPreviousParam = ReadListItemStr(0)
                                    NextCommand = "U^-"
                                End If
                            End If
                        End If
                        BuildDisplayLine = ""
                    ElseIf ReceiveString.Chars(i).Equals("~"c) Then
                        If NextCommand.Equals("") And ReadStatus = ReadStatusType.NotReading Then
                            NextCommand = "U^L"
                        End If
                    Else
                        BuildDisplayLine &= ReceiveString.Chars(i)
                    End If
                Next i
                ' In ProvalveMode the step queued while reading parameters is sent at once as a
                ' bare -, without waiting for the RxBreakTime rule, and the slot is cleared.
                If ProvalveMode And ReadStatus = ReadStatusType.ReadParameters And NextCommand = "U^-" Then
                    LastCommand = NextCommand
                    Try
                        SerialPort1.Write("-") 'write the command to the serial port
                        Console.WriteLine(NextCommand)
                        TimeSinceLastTX = 0
                    Catch ex As Exception
                        DeviceDisconnect()
                        Console.WriteLine("device disconnected 2")
                    End Try
                    NextCommand = ""
                End If
            Else
                ' Quiet branch: no data arrived this tick, so RxBreakTime restarts and a pending
                ' command is written in full, U^ prefix included.
                RxBreakTime = 0
                TimeSinceLastRX += 1
                ' More than five quiet ticks, about half a second, discard a partial line so that
                ' it cannot merge with the next reply.
                If TimeSinceLastRX > 5 Then
                    BuildDisplayLine = ""
                End If
                If ReadStatus = ReadStatusType.NotReading Then
                    ' Auto-repeat for a held step button, only while idle. After more than four
                    ' quiet ticks held, every further quiet tick queues another step.
                    If ButtonDownTime > 4 Then
                        If DownButtonPressed Then
                            NextCommand = "U^-"
                        ElseIf UpButtonPressed Then
                            NextCommand = "U^+"
                        End If
                    End If
                End If
                If DownButtonPressed Or UpButtonPressed Then
                    ButtonDownTime += 1
                End If
                LastCommand = NextCommand
                If NextCommand.Length > 0 Then  'if there is something in the Write variable
                    Try
                        SerialPort1.Write(NextCommand) 'write the command to the serial port
                        Console.WriteLine(NextCommand)
                        CommandStatus = CommandStatusType.WaitingForResponse
                        TimeSinceLastTX = 0
                    Catch ex As Exception
                        DeviceDisconnect()
                        Console.WriteLine("device disconnected 3")
                    End Try
                    NextCommand = ""
                End If
            End If
        Else
            ' With no open port, any queued command is dropped on every tick.
            NextCommand = ""
            CommandStatus = CommandStatusType.WaitingForCommand
        End If
        ' Scan fallback. PortScanReadTime is zeroed by received data, so after more than two quiet
        ' ticks the scan retries with ~R. After another such gap it gives up by returning
        ' ReadStatus to NotReading, which ends the waiting loops in the constructor and PortScan.
        If PortScanRead Then
            PortScanReadTime += 1
            If PortScanReadTime > 2 Then
                If ScanReadStatus = ScanReadType.NormalModeRead Then
                    PortScanReadTime = 0
                    NextCommand = "~R"
                    ScanReadStatus = ScanReadType.ProvalveModeRead
                Else
                    ReadStatus = ReadStatusType.NotReading
                    ScanReadStatus = ScanReadType.NotReading
                End If
            End If
        ElseIf ReadStatus > ReadStatusType.NotReading And ReadStatus < ReadStatusType.ReadFailed Then
            ReadTime += 1
            If TimeSinceLastTX > 1 And TimeSinceLastRX > 10 Then
                ReadStatus = ReadStatusType.ReadFailed
                MessageBox.Show("Controller not responding.", "Read Failure", MessageBoxButtons.OK)
                DisplayLine(0) = "      READ"
                DisplayLine(1) = "     FAILED"
            ElseIf ReadTime > 300 Then
                ReadStatus = ReadStatusType.ReadFailed
                MessageBox.Show("Read operation timed out.", "Read Failure", MessageBoxButtons.OK)
                DisplayLine(0) = "      READ"
                DisplayLine(1) = "     FAILED"
            End If
        Else
            ReadTime = 0
        End If
        If WriteInProgress Then
            WriteTime += 1
            If WriteTime > 50 Then
                WriteInProgress = False
                DisplayLine(0) = "     WRITE"
                DisplayLine(1) = "     FAILED"
                MessageBox.Show("Write operation timed out.", "Write Failure", MessageBoxButtons.OK)
            End If
        Else
            WriteTime = 0
        End If
    End Sub  ' End of Command timer handler

    ''' <summary>
    ''' Replaces one row, 0 or 1, of UIDisplayListBox; it must run on the UI thread.
    ''' </summary>
    Private Sub UIDisplayUpdate(ByVal line As Integer, ByVal str As String)
        UIDisplayListBox.Items(line) = str
    End Sub

    ''' <summary>
    ''' Invoked from CommTimerHandler through Me.Invoke, so the list view is only changed on the UI
    ''' thread.
    ''' </summary>
    Private Sub PListAddItem(ByVal item As ListViewItem)
        ParameterListView.Items.Add(item)
    End Sub

    Private Sub PListClearItems()
        ParameterListView.Items.Clear()
    End Sub

    ''' <summary>
    ''' Grows ReadDataHex so that index is valid, keeping existing lines. The new upper bound is the
    ''' larger of index and twice the current length, so with 257 slots an index of 257 grows the
    ''' array to upper bound 514.
    ''' </summary>
    Private Sub EnsureReadDataHexCapacity(ByVal index As Integer)
        If index > ReadDataHex.GetUpperBound(0) Then
            ReDim Preserve ReadDataHex(Math.Max(index, ReadDataHex.Length * 2))
        End If
    End Sub

    'Reads ini data stored in registry 
    Private Sub ReadIniData()
        ' Loads registration data and the saved folder and port; a missing value comes back as
        ' Nothing. Only BelvaRen reads a registration code, so for other brands RegCode is empty
        ' and Check_Reg falls back to Lite.
        If Brand = BrandType.BelvaRen Then
            RegCode = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCode", Nothing)
            RegName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegName", Nothing)
            RegCompany = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCompany", Nothing)
            IniFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "IniFolder", Nothing)
            IniPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "Port", Nothing)
        Else
            RegCode = ""
            RegName = ""
            RegCompany = ""
            IniFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", Nothing)
            IniPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Probes the COM ports in numeric order and fills the port combo box with one entry per port:
    ''' the device code on the port, or the port marked In Use. Each port is opened, allowed to fall
    ''' quiet, queried in scan mode through CommTimerHandler with U^R and then ~R, and closed again.
    ''' </summary>
    Private Sub PortScan()
        Dim i As Integer = 0
        PortScanRead = True
        CurrentPortSettings.Baudrate = 2400
        ReDim ComPort(My.Computer.Ports.SerialPortNames.Count - 1)
        ReDim PortNumber(My.Computer.Ports.SerialPortNames.Count - 1)
        For Each Port As String In My.Computer.Ports.SerialPortNames
            If Port.StartsWith("COM") Then
                ComPort(i) = Port
                ' The number after COM becomes the sort key, so Array.Sort orders ComPort
                ' numerically and COM10 follows COM9 rather than COM1.
                PortNumber(i) = CShort(Port.Substring(3))
                i = i + 1
            End If
        Next
        Array.Sort(PortNumber, ComPort)
        If i = 0 Then   'if no ports were found then indicate
            PortComboBox.Items.Add("No Ports")
        Else
            Try
                ' The shared SerialPort1 is closed first because its PortName cannot be changed
                ' while it is open, and the probe reassigns it for each port.
                SerialPort1.Close()
            Catch ex As Exception
            End Try
            For j As Integer = 0 To i - 1
                PortComboBox.Text = "Scanning " + ComPort(j) + "..."
                PortComboBox.Refresh()
                PortNames(j) = ComPort(j)
                Try
                    SerialPort1.PortName = ComPort(j)
                    If SerialPort1.IsOpen Then
                        Console.WriteLine("port is already open")
                    Else
                        SerialPort1.Open()
                        Console.WriteLine("open: " + PortNames(j))
                    End If
                    PortConnected = True
                    ReadyForRead = False
                    TimeSinceLastTX = 0
                    Watchdog = 0
                    ' "-" is resent every six ticks. The port counts as ready after three quiet
                    ' ticks; a port that keeps sending ends the wait after MaxPorts ticks, not ready.
                    While Watchdog < MaxPorts And Not ReadyForRead
                        If TimeSinceLastRX > 2 Then
                            ReadyForRead = True

                        ElseIf TimeSinceLastTX > 5 Then
                            NextCommand = "-"
                            TimeSinceLastTX = 0
                            TimeSinceLastRX = 0
                        End If
                    End While
                    ' Scan results are reset before each port, so an unanswered port is listed as
                    ' Unknown. Both buffers are discarded so that leftover traffic from the quiet
                    ' wait is not parsed as the reply.
                    ScanDeviceCode = "Unknown"
                    ScanDeviceCommVersion = ""
                    NextCommand = ""
                    BuildDisplayLine = ""
                    SerialPort1.DiscardInBuffer()
                    SerialPort1.DiscardOutBuffer()
                    Dim StartTime As DateTime
                    If ReadyForRead Then
                        ReadDataIndex = 0
                        ReadStatus = ReadStatusType.ReadDeviceCode
                        ScanReadStatus = ScanReadType.NormalModeRead
                        PortScanReadTime = 0
                        NextCommand = "U^R"
                        Watchdog = 0
                        ' Bounded by wall-clock time, not Watchdog. DateDiff counts whole-second
                        ' boundaries, so the loop ends after two have passed, between one and
                        ' three seconds, unless CommTimerHandler finishes first.
                        StartTime = Now
                        While ReadStatus > ReadStatusType.NotReading
                            If DateDiff(DateInterval.Second, StartTime, Now) > 1 Then
                                ReadStatus = ReadStatusType.NotReading
                            End If
                        End While
                    End If
                    ' Cleared before the close, so later timer ticks skip the port.
                    PortConnected = False
                    If SerialPort1.IsOpen Then
                        NextCommand = ""
                        SerialPort1.DiscardInBuffer()
                        SerialPort1.DiscardOutBuffer()
                        SerialPort1.Close()
                        Console.WriteLine("close: " + PortNames(j))
                    End If
                    PortComboBox.Items.Add(ScanDeviceCode & " on " & PortNames(j))
                    ' Stored at index j, the same index as the combo box item added just above,
                    ' which PortComboBox_DropDownClosed uses to look the results up.
                    DeviceCodeList(j) = ScanDeviceCode
                    FirmwareVersionList(j) = ScanDeviceVersion
                    ComVersionList(j) = ScanDeviceCommVersion

                Catch ex As Exception  'if failure then assume it was port in use
                    PortScanReadTime = 0
                    PortNames(j) = PortNames(j) + " Is In Use"
                    PortComboBox.Items.Add(PortNames(j))
                End Try
            Next
        End If
        PortComboBox.Text = "Select Port"
        PortComboBox.Refresh()
        PortScanRead = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Stops the timer before disposing it, so no further tick uses the port, then saves settings.
    ''' Only non-empty values are written, so an empty value leaves the earlier registry entry in
    ''' place.
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CommTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        CommTimer.Dispose()
        If Brand = BrandType.BelvaRen Then
            If RegCode <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCode", RegCode)
            End If
            If RegName <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegName", RegName)
            End If
            If RegCompany <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCompany", RegCompany)
            End If
            If IniFolder <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "IniFolder", IniFolder)
            End If
            If CurrentPortSettings.ComPort <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "Port", CurrentPortSettings.ComPort)
            End If
        Else
            If IniFolder <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", IniFolder)
            End If
            If CurrentPortSettings.ComPort <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", CurrentPortSettings.ComPort)
            End If
        End If
        If SerialPort1.IsOpen Then
            Try
                SerialPort1.Close()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts queue a step command. Any other key clears NextCommand, which also drops
    ''' a command that was still waiting to be sent.
    ''' </summary>
    Private Sub Main_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case "+"  'increments parameters by one
                NextCommand = "U^+"
            Case "-"  'decrements parameters by one
                NextCommand = "U^-"
            Case "*"  'increments parameters by eight
                NextCommand = "U^*"
            Case "/"  'decrements parameters by eight
                NextCommand = "U^/"
            Case Else
                NextCommand = ""
        End Select
    End Sub

    ''' <summary>
    ''' Stepping is handled by the MouseDown and MouseUp handlers, so the Click handlers do nothing.
    ''' </summary>
    Private Sub UpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.Click

    End Sub

    Private Sub DownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownButton.Click

    End Sub

    'controls for specific button pushes. Locks menu
    Private Sub LockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockButton.Click
        ' Queues only while idle, so a read in progress keeps control of NextCommand.
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^/"
        End If
    End Sub

    'unlocks menu
    Private Sub UnlockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnlockButton.Click
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^*"
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and finishes what the timer thread signals. A completed read queues a
    ''' command to the device and enables Write, plus Save and Print depending on brand and
    ''' registration; a failed read disables all three. Both display rows, and the header labels
    ''' when flagged, are then copied into the controls.
    ''' </summary>
    Private Sub UIRefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UIRefreshTimer.Tick
        If ReadStatus = ReadStatusType.ReadDone Then
            Cursor = Cursors.Default
            ReadStatus = ReadStatusType.NotReading
            If ProvalveMode Then
                NextCommand = "+-"
            Else
                NextCommand = "U^P"
            End If
            PLWriteButton.Enabled = True
            If Brand = BrandType.BelvaRen Then
                If RegistrationLevel > RegistrationType.Lite Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                End If
            ElseIf Brand = BrandType.ELRANO Then
                PLSaveButton.Enabled = True
                PLPrintButton.Enabled = True
            ElseIf Brand = BrandType.Sun Then
                If DeviceCode.Contains("MS") Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                Else
                    PLSaveButton.Enabled = False
                    PLPrintButton.Enabled = False
                End If
            End If
        End If
        If ReadStatus = ReadStatusType.ReadFailed Then
            Cursor = Cursors.Default
            ReadStatus = ReadStatusType.NotReading
            PLSaveButton.Enabled = False
            PLPrintButton.Enabled = False
            PLWriteButton.Enabled = False
        End If
        UIDisplayListBox.Items(0) = DisplayLine(0)
        UIDisplayListBox.Items(1) = DisplayLine(1)
        If PLHeaderChanged Then
            LabelPLDevice.Text = "Device: " & DeviceCode
            ToolTip1.SetToolTip(LabelPLDevice, "Device: " & DeviceCode)
            LabelPLsource.Text = PLHeaderSourceText
            ToolTip1.SetToolTip(LabelPLsource, PLHeaderSourceToolTip)
            LabelPLversion.Text = "Version: " & DeviceVersion
            ToolTip1.SetToolTip(LabelPLversion, "Version: " & DeviceVersion)
        End If
    End Sub

    ''' <summary>
    ''' Called from the timer thread and WndProc when a port operation throws. Closes the port,
    ''' clears pending traffic and the write flag, and turns an active read into ReadFailed after
    ''' telling the user.
    ''' </summary>
    Private Sub DeviceDisconnect()
        Try
            SerialPort1.Close()
        Catch ex As Exception

        End Try
        PortConnected = False
        ReceiveString = ""
        DisplayLine(0) = "    Device"
        DisplayLine(1) = " Not Connected"
        If ReadStatus > ReadStatusType.NotReading Then
            MessageBox.Show("Read operation failed due to disconnect.", "Read Failure", MessageBoxButtons.OK)
            ReadStatus = ReadStatusType.ReadFailed
        End If
        WriteInProgress = False
        NextCommand = ""
        CommandResponseTime = 0

    End Sub

    ''' <summary>
    ''' Each opening of the dropdown rescans every port, so the list reflects ports added or removed
    ''' since the last look. PortConnected is cleared first so the timer thread leaves the port
    ''' alone until PortScan takes over.
    ''' </summary>
    Private Sub PortComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortComboBox.DropDown
        PortComboBoxActive = True
        Cursor = Cursors.WaitCursor
        PortComboBox.Items.Clear() 'clear the combo box
        PortComboBox.Text = "Scanning..."
        PortComboBox.Refresh()
        PortConnected = False
        PortScan()
        ' The scan rebuilds the lists, so the chosen port gets its new index, or -1 when it is gone.
        If SelectedPortIndex > -1 Then SelectedPortIndex = Array.IndexOf(ComPort, CurrentPortSettings.ComPort)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Applies the choice made in the dropdown. An In Use entry restores the previous selection or
    ''' resets the box. A valid port is opened with CurrentPortSettings.Baudrate, which PortScan
    ''' sets to 2400, and its stored comm version picks the dialect as in the constructor.
    ''' </summary>
    Private Sub PortComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortComboBox.DropDownClosed
        Try
            SerialPort1.Close()
        Catch ex As Exception

        End Try
        If PortComboBox.SelectedIndex > -1 And PortComboBox.SelectedIndex < ComPort.Length Then  'disabled option has index of -1 and "No Ports" has no port, so we have clicked on an selectable option
            If PortNames(PortComboBox.SelectedIndex).Contains("In Use") Then
                If SelectedPortIndex > -1 Then
                    PortComboBox.SelectedIndex = SelectedPortIndex
                Else
                    PortComboBox.Items.Clear()
                    PortComboBox.Items.Add("Select Port")
                    PortComboBox.Text = "Select Port"
                End If
                MessageBox.Show("The selected port is already in use.  Please select a different port.", "Port In Use", MessageBoxButtons.OK)
            Else
                SelectedPortIndex = PortComboBox.SelectedIndex
                CurrentPortSettings.ComPort = ComPort(PortComboBox.SelectedIndex)
            End If
        End If
        If SelectedPortIndex > -1 Then
            LabelSelPort.Text = CurrentPortSettings.ComPort
            SerialPort1.PortName = CurrentPortSettings.ComPort
            SerialPort1.BaudRate = CurrentPortSettings.Baudrate
            SerialPort1.DtrEnable = True
            PortComboBox.SelectedIndex = SelectedPortIndex
            CurrentDeviceInfo.DeviceCode = DeviceCodeList(SelectedPortIndex)
            CurrentDeviceInfo.FirmwareVersion = FirmwareVersionList(SelectedPortIndex)
            CurrentDeviceInfo.ComVersion = ComVersionList(SelectedPortIndex)
            Try
                SerialPort1.Open()
                PortConnected = True
            Catch ex As Exception
                PortConnected = False
                MessageBox.Show("An error occured while opening the port.  Please select a different port.", "Port Error", MessageBoxButtons.OK)
            End Try
            If PortConnected Then
                If CurrentDeviceInfo.ComVersion <> "" Then
                    If CurrentDeviceInfo.ComVersion.ToLower.Chars(0) = "c" Then
                        ProvalveMode = False
                        NextCommand = "U^P"
                    Else
                        ProvalveMode = True
                        NextCommand = "-"
                        ' Spins on the UI thread until CommTimerHandler has written the - and
                        ' cleared NextCommand. Only then is + queued, so the two commands go out
                        ' on separate ticks.
                        While NextCommand = "-" 'do nothing
                        End While
                        NextCommand = "+"
                    End If
                Else
                    ProvalveMode = False
                    NextCommand = "U^P"
                End If
            End If
        End If
        BuildDisplayLine = ""
        PortComboBoxActive = False
    End Sub


    ''' <summary>
    ''' Leaving the box puts the selection back to the port actually in use, or -1 when none has
    ''' been chosen.
    ''' </summary>
    Private Sub PortComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortComboBox.Leave
        PortComboBox.SelectedIndex = SelectedPortIndex
    End Sub

    ''' <summary>
    ''' Write, Save and Print start disabled until a read or a file open supplies data. The icon for
    ''' Sun comes from an embedded resource found by name.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PLSaveButton.Enabled = False
        PLPrintButton.Enabled = False
        PLWriteButton.Enabled = False
        If Brand = BrandType.Sun Then
            Me.Text = "Amplifier Set Up"
            Me.Icon = New Icon(Me.GetType(), "Sun Logo 16.ico")
        ElseIf Brand = BrandType.ELRANO Or (Brand = BrandType.HCTlite) Then
            Me.Text = "ELRANO SAM"
            Me.Icon = My.Resources.hctlogo32
        End If
    End Sub

    ''' <summary>
    ''' Only Panel1 and the parameter list follow the window size; PanelUI and the column widths
    ''' keep their constructor values.
    ''' </summary>
    Private Sub Main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Panel1.Size = New Size(ClientSize.Width - PanelUI.Left * 2 - 1, ClientSize.Height - Panel1.Location.Y - 4 * ScaleY)
        ParameterListView.Size = New Size(Panel1.Size.Width - 8 * ScaleY, Panel1.Size.Height - ParameterListView.Location.Y - 4 * ScaleY)
    End Sub

    Private Sub PLOpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLOpenButton.Click
        OpenWTF()
    End Sub
    ''' <summary>
    ''' Loads a .wtf file written by PLSaveButton_Click. Input reads comma-separated fields, so the
    ''' first two fields are the header, and the first must contain one of two marker strings. Name
    ''' and value pairs follow until a pair with an empty name; the blank line written after the
    ''' list gives that empty name, and the next field, read into slot 1, is the device code.
    ''' Version, comm version and hex lines up to end of file complete the data.
    ''' </summary>
    Private Sub OpenWTF()
        OpenFileDialog1.FileName = ""
        ReadDataIndex = 0
        If IniFolder <> "" Then
            OpenFileDialog1.InitialDirectory = IniFolder
        End If
        OpenFileDialog1.Filter = "Settings File (*.wtf)|*.wtf"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            If Not EOF(1) Then
                Input(1, ReadListItemStr(0))
            Else
                ReadListItemStr(0) = ""
            End If
            If Not EOF(1) Then
                Input(1, ReadListItemStr(1))
            Else
                ReadListItemStr(0) = ""
            End If
            If ReadListItemStr(0).Contains("BelvaRen Terminal") Or ReadListItemStr(0).Contains("BelvaRen Settings") Then 'good file open
                ParameterListView.Items.Clear()
                ParameterListIndex = 0
                Input(1, ReadListItemStr(0))
                Input(1, ReadListItemStr(1))
                While ReadListItemStr(0) <> ""
                    ReadListViewItem = New ListViewItem(ReadListItemStr)
                    ParameterListView.Items.Add(ReadListViewItem)
                    Input(1, ReadListItemStr(0))
                    Input(1, ReadListItemStr(1))
                End While
                DeviceCode = ReadListItemStr(1)
                Input(1, DeviceVersion)
                Input(1, DeviceCommVersion)
                ' The label shows only the part after the last directory separator, while the
                ' tooltip keeps the full path.
                PLHeaderSourceText = "Source: File ..\" & OpenFileDialog1.FileName.Substring(OpenFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                PLHeaderSourceToolTip = "Source: File " & OpenFileDialog1.FileName
                PLHeaderChanged = True
                While Not EOF(1)
                    EnsureReadDataHexCapacity(ReadDataIndex)
                    Input(1, ReadDataHex(ReadDataIndex))
                    ReadDataIndex += 1
                End While
                ReadDataHexCount = ReadDataIndex
                IniFolder = OpenFileDialog1.FileName.Remove(OpenFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar))
                FileClose(1)
                PLWriteButton.Enabled = True
                If Brand = BrandType.BelvaRen Then
                    If RegistrationLevel > RegistrationType.Lite Then
                        PLSaveButton.Enabled = True
                        PLPrintButton.Enabled = True
                    End If
                ElseIf Brand = BrandType.ELRANO Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                ElseIf Brand = BrandType.Sun Then
                    If DeviceCode.Contains("MSC") Then
                        PLSaveButton.Enabled = True
                        PLPrintButton.Enabled = True
                    Else
                        PLSaveButton.Enabled = False
                        PLPrintButton.Enabled = False
                    End If
                End If
            Else
                FileClose(1)
                MessageBox.Show("The selected file is not the correct format.", "File Open Failure", MessageBoxButtons.OK)
                DisplayLine(0) = "   FILE OPEN"
                DisplayLine(1) = "    FAILED"
            End If
        Else
            DisplayLine(0) = "   OPEN FILE"
            DisplayLine(1) = "   CANCELLED"
        End If
    End Sub

    ''' <summary>
    ''' Starts a device read, and the timer thread does the rest. When LastCommand is empty, the
    ''' menu search begins at once with a step to the next entry; otherwise ReadClearBuffer first
    ''' lets one full line pass.
    ''' </summary>
    Private Sub PLReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLReadButton.Click
        If PortConnected Then
            DisplayLine(0) = " Searching for"
            DisplayLine(1) = " top of list..."
            Cursor = Cursors.WaitCursor
            If LastCommand = "" Then
                ReadStatus = ReadStatusType.FindVersionParam
                If ProvalveMode Then
                    NextCommand = "+"
                Else
                    NextCommand = "U^+"
                End If
            Else
                ReadStatus = ReadStatusType.ReadClearBuffer
            End If
        Else
            MessageBox.Show("Device is not connected.", "Read Error")
        End If
    End Sub

    ''' <summary>
    ''' Shows the Print form only when the list has rows and the registration level or brand allows
    ''' it.
    ''' </summary>
    Private Sub PLPrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLPrintButton.Click
        Dim myForm As New Print
        If RegistrationLevel > RegistrationType.Lite Or Brand = BrandType.Sun Or Brand = BrandType.ELRANO Then
            If ParameterListView.Items.Count > 0 Then
                Print.Show()
            Else
                MessageBox.Show("Nothing to print.  Please read from a controller or open a file first.", "Print Error")
            End If
        Else
            MessageBox.Show("Printing is not available in the lite version.", "Function not available")
        End If
    End Sub

    ''' <summary>
    ''' Saving is allowed for registered copies and for the Sun and ELRANO brands, and only when the
    ''' list has rows. IniFolder is then set to the chosen folder, so the next open or save starts
    ''' there.
    ''' </summary>
    Private Sub PLSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLSaveButton.Click
        Dim i As Object
        Dim stTemp, stType As String
        If RegistrationLevel > RegistrationType.Lite Or Brand = BrandType.Sun Or Brand = BrandType.ELRANO Then
            If ParameterListView.Items.Count > 0 Then
                If IniFolder <> "" Then
                    SaveFileDialog1.InitialDirectory = IniFolder
                End If
                SaveFileDialog1.Filter = "Settings File (*.wtf)|*.wtf"
                If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                    FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
                    ' This must stay in step with OpenWTF. The header contains "BelvaRen Settings",
                    ' the blank WriteLine ends the pair list, then come device code, version, comm
                    ' version and the hex lines.
                    WriteLine(1, "BelvaRen Settings", "4.0")
                    ' Each row is written as a quoted name and value pair, matching the paired
                    ' Input calls in OpenWTF. The 4.0 after the header marker is read back into
                    ' slot 1 and then overwritten without being checked.
                    For i = 0 To ParameterListView.Items.Count - 1
                        stTemp = ParameterListView.Items(i).SubItems(0).Text
                        stType = ParameterListView.Items(i).SubItems(1).Text
                        WriteLine(1, stTemp, stType)
                    Next
                    WriteLine(1)
                    WriteLine(1, DeviceCode)
                    WriteLine(1, DeviceVersion)
                    WriteLine(1, DeviceCommVersion)
                    ' Writes ReadDataHexCount lines, as counted on the last read or file open.
                    For i = 0 To ReadDataHexCount - 1
                        WriteLine(1, ReadDataHex(i))
                    Next
                    FileClose(1)
                    DisplayLine(0) = "      SAVE"
                    DisplayLine(1) = "    COMPLETE"
                    IniFolder = SaveFileDialog1.FileName.Remove(SaveFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar))
                Else
                    DisplayLine(0) = "   SAVE FILE"
                    DisplayLine(1) = "   CANCELLED"
                End If
            Else
                MessageBox.Show("Nothing to save.  Please read from a controller or open a file first.", "Save Error")
            End If
        Else
            MessageBox.Show("Saving is not available in the lite version.", "Function not available")
        End If
    End Sub

    ''' <summary>
    ''' Queues the stored hex block as a single write command. In ProvalveMode it first sends -
    ''' roughly every five ticks until the line has been quiet for at least two ticks. The block is
    ''' framed so that lines A, B and C become CR STX A CR B CR C ETX, the same framing
    ''' CommTimerHandler parses on a read.
    ''' </summary>
    Private Sub PLWriteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLWriteButton.Click
        Dim WriteString As String
        If PortConnected Then
            If ParameterListView.Items.Count > 0 Then
                DisplayLine(0) = "     WRITING"
                DisplayLine(1) = "     DATA..."
                If PortConnected And ProvalveMode Then
                    While TimeSinceLastRX < 2
                        NextCommand = "-"
                        Watchdog = 0
                        While Watchdog < 5
                        End While
                    End While
                End If
                WriteString = Chr(13) & Chr(2)
                For i As Integer = 0 To ReadDataHexCount - 2  'hold last pair for now
                    WriteString &= ReadDataHex(i) & Chr(13)
                Next
                WriteString &= ReadDataHex(ReadDataHexCount - 1) & Chr(3) 'add last hex pair and etx to write string
                If ProvalveMode Then
                    NextCommand = "~W" & WriteString
                Else
                    NextCommand = "U^W" & WriteString
                End If
                WriteInProgress = True  'enable write timer so WRITE FAILED can be displayed if necessary
            Else
                MessageBox.Show("Nothing to write.  Please read from a controller or open a file first.", "Write Error")
            End If
        Else
            MessageBox.Show("No port is currently selected.", "Write Error")
        End If
    End Sub

    Private Sub AboutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutButton.Click
        About.showForm()
    End Sub

    ''' <summary>
    ''' Validates RegCode, then sets RegistrationLevel, the calibration button and the title. A code
    ''' passes only when it has exactly ten characters and the checksum is a multiple of 256.
    ''' Characters 8 and 9 count as hex digits, so a B counts 66 − 55 = 11, and as character 8 it
    ''' adds 11 × 16 = 176. With report True, the outcome is shown in a message box.
    ''' </summary>
    Public Function Check_Reg(ByVal report As Boolean) As Integer
        Dim i As Integer
        Dim cksum As Short
        Dim temp As Boolean

        temp = False
        If Len(RegCode) = 10 Then
            'checksum routine - adds together 1st 7 chars and 10th char, then adds (hex val)*16 of 8th char, then adds hex val of 9th char
            For i = 1 To 7 '1-7
                cksum += Asc(Mid$(RegCode, i, 1))
            Next
            cksum += Asc(Mid$(RegCode, 10, 1))
            If Mid$(RegCode, 8, 1) > "9" Then '8th value
                cksum += (Asc(Mid$(RegCode, 8, 1)) - 55) * 16
            Else
                cksum += (Asc(Mid$(RegCode, 8, 1)) - 48) * 16
            End If
            If Mid$(RegCode, 9, 1) > "9" Then '9th value
                cksum += Asc(Mid$(RegCode, 9, 1)) - 55
            Else
                cksum += Asc(Mid$(RegCode, 9, 1)) - 48
            End If
            If cksum Mod 256 = 0 Then temp = True
        End If
        ' The tenth character picks the level: S for Standard, D for Plus, C for Full. A passing
        ' checksum with any other tenth character leaves RegistrationLevel as it was.
        If temp Then
            If Mid$(RegCode, 10, 1) = "S" Then
                RegistrationLevel = RegistrationType.Standard
                If report Then MessageBox.Show("Registered as standard version.", "Registration Results")
            ElseIf Mid$(RegCode, 10, 1) = "D" Then
                RegistrationLevel = RegistrationType.Plus
                If report Then MessageBox.Show("Registered as plus version.", "Registration Results")
            ElseIf Mid$(RegCode, 10, 1) = "C" Then
                RegistrationLevel = RegistrationType.Full
                If report Then MessageBox.Show("Registered as full version.", "Registration Results")
            End If
        Else
            RegistrationLevel = RegistrationType.Lite
            If report Then MessageBox.Show("Registration code not valid. Registered as lite version. Some functions will not be available.", "Registration Results")
        End If

        ' Main_Load runs after the constructor's call here, so for the Sun, ELRANO and HCTlite
        ' brands it replaces this title.
        Select Case RegistrationLevel
            Case RegistrationType.Lite
                CalibrateButton.Visible = False
                PLSaveButton.Enabled = False
                PLPrintButton.Enabled = False
                Me.Text = "BelvaRen SAMlite"
            Case RegistrationType.Standard
                CalibrateButton.Visible = False
                Me.Text = "BelvaRen SAM"
            Case RegistrationType.Plus
                CalibrateButton.Visible = False
                Me.Text = "BelvaRen SAMplus"
            Case RegistrationType.Full
                CalibrateButton.Visible = True
                Me.Text = "BelvaRen SAMpro"
        End Select
    End Function

    ''' <summary>
    ''' Queues the calibrate command for the current dialect, without the idle check that Lock and
    ''' Unlock use.
    ''' </summary>
    Private Sub CalibrateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateButton.Click
        If ProvalveMode Then
            NextCommand = "~" & Chr(31)
        Else
            NextCommand = "U^AU^C"
        End If
    End Sub

    ''' <summary>
    ''' Opens the brand's help file from the help folder under the application directory, using the
    ''' file's associated program.
    ''' </summary>
    Private Sub HelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpButton.Click
        If Brand = BrandType.BelvaRen Then
            System.Diagnostics.Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\index.htm")
        ElseIf Brand = BrandType.Sun Then
            System.Diagnostics.Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\indexsun.htm")
        ElseIf Brand = BrandType.ELRANO Or Brand = BrandType.HCTlite Then
            System.Diagnostics.Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\ELRANO SAM Quick Start Guide.pdf")
        End If
    End Sub

    ''' <summary>
    ''' Pressing sends one step at once when idle and restarts the hold count, and CommTimerHandler
    ''' repeats the step while the button stays down. Mouse up only clears the flag.
    ''' </summary>
    Private Sub DownButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseDown
        DownButtonPressed = True
        ButtonDownTime = 0
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^-"
        End If
    End Sub

    Private Sub DownButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseUp
        DownButtonPressed = False
    End Sub

    ''' <summary>
    ''' Same as DownButton_MouseDown, but steps with U^+.
    ''' </summary>
    Private Sub UpButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseDown
        UpButtonPressed = True
        ButtonDownTime = 0
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^+"
        End If
    End Sub

    Private Sub UpButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseUp
        UpButtonPressed = False
    End Sub
End Class
