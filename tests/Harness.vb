Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as its own start runs it: My.Forms.Main under a message loop on a UI thread of its
''' own, in the working folder Folder. The test acts as a user would, with xdotool's mouse and keys
''' on the display, and reads the controls through Invoke.
''' </summary>
Public Class Program
    Implements IDisposable

    Public Shared Folder As String
    Public Form As FenriNix.Main
    Private ReadOnly UiThread As Thread

    ''' <summary>A new empty working folder, and no registry values left from an earlier run.</summary>
    Public Shared Sub Reset()
        Folder = IO.Path.Combine(IO.Path.GetTempPath(), "fenrinix-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        For Each key In {"Software\DrareFen", "Software\BelvaRen"}
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
        Next
    End Sub

    Public Sub New(Optional brand As FenriNix.Main.BrandType = FenriNix.Main.BrandType.ELRANO)
        If Folder Is Nothing Then Reset()
        Dim shown As New ManualResetEventSlim()
        UiThread = New Thread(Sub()
                                  Form = FenriNix.My.MyProject.Forms.Main
                                  Form.Brand = brand
                                  AddHandler Form.Shown, Sub() shown.Set()
                                  Application.Run(Form)
                                  ' The process of a real start ends here, and its other windows with it.
                                  For Each other In Application.OpenForms.Cast(Of Form).ToArray()
                                      other.Close()
                                  Next
                              End Sub)
        UiThread.IsBackground = True
        UiThread.Start()
        If Not shown.Wait(60000) Then Throw New TimeoutException("The main window did not show.")
        Thread.Sleep(300)
    End Sub

    Public Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    ''' <summary>The two LCD lines, trimmed and joined by "|".</summary>
    Public Function Lcd() As String
        Return Ui(Function() Form.UIDisplayListBox.Items(0).ToString.Trim & "|" & Form.UIDisplayListBox.Items(1).ToString.Trim)
    End Function

    ''' <summary>Clicks the middle of a control with the mouse.</summary>
    Public Sub Click(c As Control)
        ClickAt(Ui(Function() c.PointToScreen(New Point(c.Width \ 2, c.Height \ 2))))
    End Sub

    Private Shared Sub ClickAt(p As Point)
        Xdo("mousemove", p.X, p.Y, "click", 1)
        Thread.Sleep(300)
    End Sub

    ''' <summary>
    ''' Opens the Select Port list, which scans the ports, and returns its entries once the scan is done.
    ''' </summary>
    Public Function Scan() As String()
        Dim combo = Form.PortComboBox
        Dim p As Point = Ui(Function() combo.PointToScreen(New Point(combo.Width - 8, combo.Height \ 2)))
        Dim scans = 0
        Dim count As EventHandler = Sub() scans += 1
        AddHandler combo.DropDown, count
        ' Under Mono the first click scans but leaves the list closed: a user clicks again.
        For attempt = 1 To 3
            Dim before = scans
            ClickAt(p)
            WaitFor(Function() scans > before, "the scan to end", 60)
            Thread.Sleep(500)
            If Ui(Function() combo.DroppedDown) Then Exit For
        Next
        RemoveHandler combo.DropDown, count
        Return Ui(Function() combo.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray())
    End Function

    ''' <summary>Clicks an entry of the open Select Port list.</summary>
    Public Sub Choose(index As Integer)
        Dim combo = Form.PortComboBox
        ClickAt(Ui(Function() combo.PointToScreen(New Point(combo.Width \ 2, combo.Height + combo.ItemHeight * index + combo.ItemHeight \ 2 + 2))))
        Thread.Sleep(200)
    End Sub

    ''' <summary>Waits until the LCD shows these two lines, joined by "|".</summary>
    Public Sub WaitForLcd(expected As String, Optional seconds As Integer = 10)
        Dim last = ""
        Try
            WaitFor(Function()
                        last = Lcd()
                        Return last = expected
                    End Function, "the LCD to show " & expected, seconds)
        Catch ex As TimeoutException
            Throw New TimeoutException(ex.Message & "; it shows " & last)
        End Try
    End Sub

    ''' <summary>The settings list, one "name=setting" a row.</summary>
    Public Function List() As String()
        Return Ui(Function() Form.ParameterListView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text).ToArray())
    End Function

    ''' <summary>
    ''' Asserts the list's Device, Version and Source labels, joined by "|", and that Write, Save and Print
    ''' are enabled, as they are once a list has been read or opened.
    ''' </summary>
    Public Sub AssertListHeader(expected As String)
        Dim f = Form
        Assert.Equal(expected, Ui(Function() f.LabelPLDevice.Text & "|" & f.LabelPLversion.Text & "|" & f.LabelPLsource.Text))
        Assert.True(Ui(Function() f.PLWriteButton.Enabled And f.PLSaveButton.Enabled And f.PLPrintButton.Enabled))
    End Sub

    ''' <summary>Types keys into the window under the mouse, e.g. Keys("Down", "Return").</summary>
    Public Shared Sub Keys(ParamArray names() As Object)
        Xdo("key", "--delay", 100, names)
    End Sub

    Public Shared Sub Type(text As String)
        Xdo("type", "--delay", 50, text)
    End Sub

    Public Shared Function Xdo(ParamArray args() As Object) As String
        Dim words As New List(Of String)
        For Each a In args
            If TypeOf a Is Object() Then
                For Each b In CType(a, Object())
                    words.Add(b.ToString)
                Next
            Else
                words.Add(a.ToString)
            End If
        Next
        Dim p = Process.Start(New ProcessStartInfo("xdotool", String.Join(" ", words.Select(Function(w) """" & w & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    ''' <summary>Polls until f is true, or fails after the given seconds.</summary>
    Public Shared Sub WaitFor(f As Func(Of Boolean), what As String, Optional seconds As Integer = 20)
        Dim limit = Now.AddSeconds(seconds)
        While Not f()
            If Now > limit Then Throw New TimeoutException("Waited in vain for " & what)
            Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>
    ''' Waits for the window with this title to open (a message box or a dialog), and returns it.
    ''' </summary>
    Public Shared Function Window(title As String, Optional seconds As Integer = 20) As Form
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
                    Return found IsNot Nothing
                End Function, "the window """ & title & """", seconds)
        Thread.Sleep(300)
        Return found
    End Function

    ''' <summary>
    ''' Waits for a message box with this caption, presses Return on it as a user would, and
    ''' returns its text.
    ''' </summary>
    Public Shared Function Answer(caption As String, Optional seconds As Integer = 20) As String
        Dim box = Window(caption, seconds)
        Dim text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
        Press(box, "Return")
        Return text
    End Function

    ''' <summary>Gives the shown top-level window with this title the keyboard focus.</summary>
    Public Shared Sub Focus(title As String)
        Xdo("search", "--onlyvisible", "--maxdepth", 1, "--name", "^" & title & "$", "windowfocus", "--sync")
    End Sub

    ''' <summary>Gives a window the keyboard focus, presses keys on it and waits for it to close.</summary>
    Public Shared Sub Press(w As Form, ParamArray keyNames() As Object)
        Dim title = CStr(w.Invoke(Function() w.Text))
        Focus(title)
        Keys(keyNames)
        WaitFor(Function() Xdo("search", "--onlyvisible", "--maxdepth", 1, "--name", "^" & title & "$") = "", "the window """ & title & """ to close")
    End Sub

    ''' <summary>Closes the program as a user would close its window, and waits for it to end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.BeginInvoke(New Action(AddressOf Form.Close))
        If Not UiThread.Join(30000) Then Throw New TimeoutException("The program did not close.")
    End Sub
End Class
