''' <summary>
''' Checks what a start shows without a controller: the window title and prompt, the disabled list
''' buttons, and the About box for the default brand and for the other brand. It also checks that a
''' wrong registration code is rejected, and that the help files lie beside the program's assembly.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsTheTitleThePromptAndAnUnregisteredCopy()
        Program.Reset()
        Using app As New Program()
            Dim f = app.Form
            Assert.Equal("ELRANO SAM", app.Ui(Function() f.Text))
            Assert.Equal("Select a port|to begin", app.Lcd())
            ' Save, Print and Write stay disabled until a list has been read or opened, and the
            ' Calibrate button is hidden at first.
            Assert.False(app.Ui(Function() f.PLSaveButton.Enabled Or f.PLPrintButton.Enabled Or f.PLWriteButton.Enabled))
            Assert.False(app.Ui(Function() f.CalibrateButton.Visible))
            app.Click(f.PLReadButton)
            Assert.Equal("Device is not connected.", Program.Answer("Read Error"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsThisBrandAndTheAssemblyVersion()
        Program.Reset()
        Using app As New Program()
            app.Click(app.Form.AboutButton)
            Dim about = CType(Program.Window("About"), FenriNix.About)
            ' My.Application.Info reads the assembly that started the process: here the test runner.
            Dim version = Reflection.Assembly.GetEntryAssembly().GetName().Version
            ' The label shows only the major and revision parts of the version, joined by a dot,
            ' leaving out the minor and build numbers.
            Assert.Equal("Ridgeway Systems SAM|Setup and Monitoring Software|Copyright 2014 Ridgeway Systems|Version " & version.Major & "." & version.Revision,
                         app.Ui(Function() String.Join("|", about.LabelTitle.Text, about.LabelSubtitle.Text, about.LabelCopyright.Text, about.LabelVersion.Text)))
            ' With the default brand, About hides both the Register button and the registration
            ' status.
            Assert.False(app.Ui(Function() about.RegisterButton.Visible Or about.RegInfo.Visible))
            app.Click(about.OKButton)
            Program.WaitFor(Function() Not app.Ui(Function() about.Visible), "About to close")
        End Using
    End Sub

    <Fact>
    Public Sub AWrongRegistrationCodeLeavesTheCopyUnregistered()
        Program.Reset()
        ' Under this brand the copy starts unregistered, so About offers Register and shows Not
        ' Registered.
        Using app As New Program(FenriNix.Main.BrandType.BelvaRen)
            app.Click(app.Form.AboutButton)
            Dim about = CType(Program.Window("About"), FenriNix.About)
            Assert.True(app.Ui(Function() about.RegisterButton.Visible))
            Assert.Equal("Not Registered", app.Ui(Function() about.RegInfo.Text))
            app.Click(about.RegisterButton)
            Dim reg = CType(Program.Window("Registration"), FenriNix.Registration)
            For Each entry In {(reg.RegNameTextBox, "ann smith"), (reg.RegCompanyTextBox, "acme"), (reg.RegCodeTextBox, "WRONG-CODE")}
                app.Click(entry.Item1)
                Program.Type(entry.Item2)
            Next
            app.Click(reg.OKButton)
            ' StartsWith allows the message to go on after its first sentence.
            Assert.StartsWith("Registration code not valid.", Program.Answer("Registration Results"))
            Assert.Equal("Not Registered", app.Ui(Function() about.RegInfo.Text))
            ' The name and company that were typed stay on the main form even though the code was
            ' rejected, and the registration status remains unchanged.
            Assert.Equal("ann smith|acme|BelvaRen SAMlite", app.Ui(Function() app.Form.RegName & "|" & app.Form.RegCompany & "|" & app.Form.Text))
        End Using
    End Sub

    <Fact>
    Public Sub TheHelpDocumentsLieBesideTheProgram()
        ' The help folder is looked for beside the program's assembly rather than the test
        ' assembly, so the build must place these files there.
        Dim folder = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(FenriNix.Main).Assembly.Location), "help")
        For Each name In {"ELRANO SAM Quick Start Guide.pdf", "index.htm", "indexsun.htm"}
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, name)), name)
        Next
    End Sub
End Class
