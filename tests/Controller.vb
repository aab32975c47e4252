Imports System.Threading

''' <summary>A controller stand-in started with stubs/controller on a COM name of the working folder.</summary>
Public Class Controller
    Implements IDisposable

    ''' <summary>
    ''' The shell process running the controller script. Dispose signals it by its Id and then waits
    ''' for it.
    ''' </summary>
    Private ReadOnly Script As Process

    Public Sub New(name As String, Optional deviceCode As String = "SAM-100", Optional commVersion As String = "c1.0", Optional versionTitle As String = "Version")
        ' The script is looked up four folders above the test assembly's folder. It runs in
        ' Program.Folder, so the COM name it is given lies among that folder's entries.
        Dim path = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Controller).Assembly.Location), "../../../../stubs/controller"))
        Script = Process.Start(New ProcessStartInfo("bash", String.Join(" ", """" & path & """", name, deviceCode, commVersion, versionTitle)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Program.Folder})
        Dim ready = Script.StandardOutput.ReadLineAsync()
        ' Blocks until the script's first output line arrives. Anything other than "ready", or a
        ' minute without a line, throws.
        If Not ready.Wait(60000) OrElse ready.Result <> "ready" Then Throw New TimeoutException("The controller on " & name & " did not start.")
    End Sub

    ''' <summary>Stops the controller as Ctrl-C would, which closes its line.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Returning early makes a second Dispose harmless, as when a test stops a controller
        ' inside its Using block.
        If Script.HasExited Then Return
        Process.Start("kill", "-TERM " & Script.Id).WaitForExit()
        Script.WaitForExit(10000)
        Thread.Sleep(300)
    End Sub
End Class
