''' <summary>
''' Drives the program's file commands through real dialogs, as a user would. Each test resets the
''' working folder and writes a settings file there. Open clicks the Open button, and Dialog types
''' the file's full path into the dialog that opens. The tests check the list, the labels and the
''' LCD afterwards. They also cover a file whose header names another format, a cancelled Open, and
''' a Save whose output must match the opened text exactly, with its folder remembered for the next
''' Open.
''' </summary>
Public Class FileTests

    ' A settings file as Save writes it: the header pair, the list, a blank line, the device code,
    ' the firmware and comm versions, and one hex line a setting.
    Friend Shared ReadOnly GoodFile As String = String.Join(vbCrLf, """BelvaRen Settings"",""4.0""", """Version"",""v2.10""", """Gain"",""50 %""",
        """Ramp Up"",""15 x0.1 s""", "", """SAM-100""", """v2.10""", """c1.0""", """32""", """0F""", "")

    ''' <summary>Types a path into the open file dialog with this title and presses Return.</summary>
    Friend Shared Sub Dialog(title As String, path As String)
        ' Window waits until the dialog is visible, so Focus can then find it by its exact title
        ' and the typed path reaches it.
        Dim d = Program.Window(title)
        Program.Focus(title)
        Program.Type(path)
        Program.Press(d, "Return")
    End Sub

    ''' <summary>
    ''' The file name is taken as relative to Program.Folder, and the full path that was typed is
    ''' returned.
    ''' </summary>
    Friend Shared Function Open(app As Program, name As String) As String
        Dim path = IO.Path.Combine(Program.Folder, name)
        app.Click(app.Form.PLOpenButton)
        Dialog("Open", path)
        Return path
    End Function

    <Fact>
    Public Sub OpenFillsTheListAndTheLabels()
        Program.Reset()
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "good.wtf"), GoodFile)
        Using app As New Program()
            Open(app, "good.wtf")
            Dim f = app.Form
            ' The source label reads just "Source:" until a file or read fills it, so a change
            ' there shows the file was taken in before the list is checked.
            Program.WaitFor(Function() app.Ui(Function() f.LabelPLsource.Text) <> "Source:", "the labels")
            Assert.Equal({"Version=v2.10", "Gain=50 %", "Ramp Up=15 x0.1 s"}, app.List())
            app.AssertListHeader("Device: SAM-100|Version: v2.10|Source: File ..\good.wtf")
        End Using
    End Sub

    <Fact>
    Public Sub AFileOfAnotherFormatFailsAndCancelOpensNothing()
        Program.Reset()
        ' Only the header's first field differs from GoodFile, so the failure can come only from
        ' the format check.
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "other.wtf"), GoodFile.Replace("BelvaRen Settings", "Other Settings"))
        Using app As New Program()
            Open(app, "other.wtf")
            Assert.Equal("The selected file is not the correct format.", Program.Answer("File Open Failure"))
            app.WaitForLcd("FILE OPEN|FAILED")
            app.Click(app.Form.PLOpenButton)
            ' Escape dismisses the Open dialog without a file. The program reports this on the
            ' LCD, and the list stays empty.
            Program.Press(Program.Window("Open"), "Escape")
            app.WaitForLcd("OPEN FILE|CANCELLED")
            Assert.Empty(app.List())
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesAFileThatOpensAgainAndKeepsItsFolder()
        Program.Reset()
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "good.wtf"), GoodFile)
        Dim saved = IO.Path.Combine(Program.Folder, "saved")
        IO.Directory.CreateDirectory(saved)
        Using app As New Program()
            Open(app, "good.wtf")
            app.Click(app.Form.PLSaveButton)
            Dialog("Save As", IO.Path.Combine(saved, "copy.wtf"))
            app.WaitForLcd("SAVE|COMPLETE")
            ' Save must reproduce the opened file exactly, including the CRLF line ends and the
            ' trailing empty line, so GoodFile also serves as the expected output.
            Assert.Equal(GoodFile, IO.File.ReadAllText(IO.Path.Combine(saved, "copy.wtf")))
            app.Click(app.Form.PLOpenButton)
            Program.Window("Open")
            ' The starting folder is read while the dialog is open, and it must be the folder of
            ' the last save rather than the working folder.
            Assert.Equal(saved, app.Ui(Function() app.Form.OpenFileDialog1.InitialDirectory))
            Dialog("Open", IO.Path.Combine(saved, "copy.wtf"))
            Program.WaitFor(Function() app.Ui(Function() app.Form.LabelPLsource.Text) = "Source: File ..\copy.wtf", "the second open")
            Assert.Equal({"Version=v2.10", "Gain=50 %", "Ramp Up=15 x0.1 s"}, app.List())
        End Using
        ' This is read after the program has closed, so the saved folder must have been written
        ' under the current user's registry key by then.
        Assert.Equal(saved, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", Nothing))
    End Sub
End Class
