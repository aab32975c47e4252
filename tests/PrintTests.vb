Imports System.Drawing.Printing

''' <summary>
''' Both tests open a generated file of 30 settings and drive the Print form. One goes through the
''' preview dialog, and the other through the print dialog, whose output is expected to appear as a
''' PDF file in PdfFolder.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' PrintMakesAPdfAndCancelPrintsNothing creates this folder if it is absent, then counts its
    ''' PDF files before and after each print.
    ''' </summary>
    Private Shared ReadOnly PdfFolder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ''' <summary>Starts the program with a file of 30 settings open, and opens the Print form.</summary>
    Private Shared Function StartWithPrintForm(ByRef form As FenriNix.Print) As Program
        Program.Reset()
        Dim rows As New List(Of String) From {"""BelvaRen Settings"",""4.0"""}
        ' Thirty rows, named Setting 1 to Setting 30, are enough for two printed pages, as the
        ' preview test checks. The file ends with the device and version lines and has no hex
        ' lines.
        For i = 1 To 30
            rows.Add("""Setting " & i & """,""" & i & " %""")
        Next
        rows.AddRange({"", """SAM-100""", """v2.10""", """c1.0"""})
        IO.File.WriteAllText(IO.Path.Combine(Program.Folder, "big.wtf"), String.Join(vbCrLf, rows) & vbCrLf)
        Dim app As New Program()
        FileTests.Open(app, "big.wtf")
        ' Open returns as soon as the dialog is answered, so the test waits until all 30 rows are
        ' listed.
        Program.WaitFor(Function() app.List().Length = 30, "the list")
        app.Click(app.Form.PLPrintButton)
        Program.WaitFor(Function() Application.OpenForms.OfType(Of FenriNix.Print).Any(Function(p) p.Visible), "the Print form")
        ' The form shown by the Print button is found among the open forms rather than created, so
        ' the test drives that same instance.
        form = Application.OpenForms.OfType(Of FenriNix.Print).First()
        Return app
    End Function

    <Fact>
    Public Sub PreviewRendersEveryPage()
        Dim form As FenriNix.Print = Nothing
        Using app = StartWithPrintForm(form)
            ' The title field starts with the first setting's name, and the date field with
            ' today's short date.
            Assert.Equal("Setting 1|" & Date.Today.ToShortDateString, app.Ui(Function() form.PrintTitleTextBox.Text & "|" & form.PrintDateTextBox.Text))
            Dim more As New List(Of Boolean)
            ' Each PrintPage call records whether another page follows. Two calls reading True and
            ' then False mean the preview rendered exactly two pages.
            AddHandler form.PrintDocument1.PrintPage, Sub(s, e) more.Add(e.HasMorePages)
            app.Click(form.btnPreview)
            Program.WaitFor(Function() Application.OpenForms.OfType(Of PrintPreviewDialog).Any(Function(f) f.Visible), "the preview")
            Program.WaitFor(Function() more.Count = 2, "both pages")
            Assert.Equal({True, False}, more)
            Dim preview = Application.OpenForms.OfType(Of PrintPreviewDialog).First()
            ' The preview's Close button is found by its text among the buttons of the dialog's
            ' first child control, and then clicked with the mouse.
            Dim closeButton = app.Ui(Function() preview.Controls(0).Controls.OfType(Of Button).First(Function(b) b.Text = "Close"))
            app.Click(closeButton)
            Program.WaitFor(Function() Not Application.OpenForms.OfType(Of PrintPreviewDialog).Any(Function(f) f.Visible), "the preview to close")
        End Using
    End Sub

    <Fact>
    Public Sub PrintMakesAPdfAndCancelPrintsNothing()
        IO.Directory.CreateDirectory(PdfFolder)
        Dim form As FenriNix.Print = Nothing
        Using app = StartWithPrintForm(form)
            app.Click(form.PrintTitleTextBox)
            Program.Keys("ctrl+a")
            Program.Type("bench check")
            ' Counting the existing PDFs first lets the test find the new one, and later confirm
            ' that the cancelled print added none.
            Dim before = IO.Directory.GetFiles(PdfFolder, "*.pdf").Length
            app.Click(form.btnPrint)
            Program.WaitFor(Function() Not app.Ui(Function() form.Visible), "the Print form to hide")
            Program.Press(Program.Window("Print"), "Return")
            Program.WaitFor(Function() IO.Directory.GetFiles(PdfFolder, "*.pdf").Length > before, "the PDF", 60)
            Threading.Thread.Sleep(1000)
            Dim pdf = IO.Directory.GetFiles(PdfFolder, "*.pdf").OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
            ' With -layout and "-" as the output file, pdftotext writes the page text to standard
            ' output and keeps each row on its own line.
            Dim text = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
            ' "Setting 1 " ends with a space so that it cannot be matched by Setting 10 to Setting
            ' 19 instead.
            For Each expected In {"Title: bench check", "Device: SAM-100", "Firmware Version: v2.10", "Device Settings List", "Setting 1 ", "Setting 30"}
                Assert.Contains(expected, text)
            Next
            ' pdftotext separates pages with a form feed, so one appearing here shows the output
            ' has more than one page.
            Assert.Contains(vbFormFeed, text)
            app.Click(app.Form.PLPrintButton)
            Program.WaitFor(Function() app.Ui(Function() form.Visible), "the Print form")
            app.Click(form.btnPrint)
            Program.WaitFor(Function() Not app.Ui(Function() form.Visible), "the Print form to hide")
            ' Escape dismisses the print dialog. After a five-second pause, the PDF count must
            ' still be exactly one above the first count.
            Program.Press(Program.Window("Print"), "Escape")
            Threading.Thread.Sleep(5000)
            Assert.Equal(before + 1, IO.Directory.GetFiles(PdfFolder, "*.pdf").Length)
        End Using
    End Sub
End Class
