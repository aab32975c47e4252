' Renders the rows of the main window's parameter list view as a paginated, branded settings
' report, for either a printer or a preview window. Every entry point first computes the page
' count from the list's item count, because the page handler uses it for the footer and to decide
' whether another page follows. The begin-print handler resets the row cursor and page counter.
' Each page event then draws the header box, the brand block, the column headings and up to 26
' rows, and advances a cursor that the next page resumes from. The header text comes from text
' boxes that are filled on load from the main window's data.
Option Explicit On
Option Strict On

Imports System.Drawing.Printing

Public Class Print

    '   Get Document home directory
    Public homeDir As String
    Dim configPrintData(,) As String = New String(256, 2) {}
    Dim configPrintDataLength As Int16
    Dim deviceNumber As String
    Dim firmwareVersion As String
    Dim communicationVersion As String
    ''' <summary>
    ''' Incremented at the top of each page event, so the first page drawn is page 1.
    ''' </summary>
    Dim pageNumber As Integer = 0
    ''' <summary>
    ''' Set by each entry point before printing starts; the page handler only reads it.
    ''' </summary>
    Dim numberOfPages As Integer = 0
    ''' <summary>
    ''' Rows are 30 units tall and start at y 205, so 26 rows end at y 985, just above the footer at
    ''' y 1000.
    ''' </summary>
    Dim NumberOfEntriesPerPage As Integer = 26
    ''' <summary>
    ''' Index of the next list item to draw. It survives between page events, so each page continues
    ''' where the previous one stopped.
    ''' </summary>
    Dim dataIndex As Integer = 0

    ''' <summary>
    ''' Runs at the start of every print or preview job. The reset lets a previewed document be
    ''' printed again from the first row.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        dataIndex = 0
        pageNumber = 0

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Try
            pageNumber = pageNumber + 1
            ' Define pens
            Dim pen1 As New Pen(Color.FromArgb(1, 95, 79))
            Dim pen2 As New Pen(Color.FromArgb(1, 95, 79))

            pen1.Width = 2
            pen2.Width = 1


            pen1.LineJoin = Drawing2D.LineJoin.Bevel

            ' Define brushes
            Dim brush1 As New SolidBrush(Color.Black)


            ' Define font params, styles, and brushes
            Dim fontHeadBold As New Font("arial", 16, FontStyle.Bold)

            Dim fontHead As New Font("Arial", 16)

            Dim fontSubhead As New Font("Arial", 12)

            Dim fontheader As New Font("Arial", 10)

            Dim strCompany As String = ""
            Dim strAddress1 As String = ""
            Dim strAddress2 As String = ""
            Dim strSite As String = ""

            'Show Brand data
            If Main.Brand = Main.BrandType.BelvaRen Then
                strCompany = "Northwind Devices"
                strAddress1 = "100 Sample Road"
                strAddress2 = "Springfield, ST 00001"
                strSite = "www.vendor-one.example"
            ElseIf Main.Brand = Main.BrandType.Sun Then
                strCompany = "Contoso Fluid Power"
                strAddress1 = "200 Sample Avenue"
                strAddress2 = "Riverton, ST 00002"
                strSite = "www.vendor-two.example"
            ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
                strCompany = "Fabrikam Instruments"
                strAddress1 = "300 Sample Lane"
                strAddress2 = "Lakeside, ST 00003"
                strSite = "www.vendor-three.example"
            End If

            'Show Edit data
            Dim strPageHeading As String = "Device Settings List"
            Dim strPageColParameter As String = "Parameter"
            Dim strPageColValue As String = "Value"

            ' The drawing below uses fixed coordinates rather than the margin bounds.
            e.PageSettings.Margins = New Printing.Margins(250, 250, 250, 250)
            ' Define graphics writing layers
            Dim g As Graphics = e.Graphics

            ' Draw rectangles and lines
            g.DrawRectangle(pen1, 20, 20, 760, 80)
            ' The header box spans x 20 to 780 and y 20 to 100. The divider at 320 sets off the
            ' brand block, and the divider at 550, which stops at y 80, splits the right side into
            ' two columns of 20-unit rows.
            g.DrawLine(pen2, 320, 20, 320, 100)
            g.DrawLine(pen2, 550, 20, 550, 80)
            g.DrawLine(pen2, 320, 40, 780, 40)
            g.DrawLine(pen2, 320, 60, 780, 60)
            g.DrawLine(pen2, 320, 80, 780, 80)

            Console.WriteLine(homeDir)

            ' Draw logo
            Dim WOLogo As New Bitmap(My.Resources.BelvaRen_Logo_Color_on_White_no_Arrows)


            ' A 100-wide logo moves the address text to x 130, and the 72-wide logos move it to x
            ' 105. A brand value outside these branches draws no logo or address text.
            If Main.Brand = Main.BrandType.BelvaRen Then
                WOLogo = New Bitmap(My.Resources.BelvaRen_Logo_Color_on_White_no_Arrows)
                g.DrawImage(WOLogo, 25, 25, 100, 72)
                g.DrawString(strCompany, fontheader, brush1, 130, 28)
                g.DrawString(strAddress1, fontheader, brush1, 130, 45)
                g.DrawString(strAddress2, fontheader, brush1, 130, 62)
                g.DrawString(strSite, fontheader, brush1, 130, 78)
            ElseIf Main.Brand = Main.BrandType.Sun Then
                WOLogo = New Bitmap(My.Resources.Sun_Logo_80x80)
                g.DrawImage(WOLogo, 25, 25, 72, 72)
                g.DrawString(strCompany, fontheader, brush1, 105, 28)
                g.DrawString(strAddress1, fontheader, brush1, 105, 45)
                g.DrawString(strAddress2, fontheader, brush1, 105, 62)
                g.DrawString(strSite, fontheader, brush1, 105, 78)
            ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
                WOLogo = New Bitmap(My.Resources.hctlogo_80x84)
                g.DrawImage(WOLogo, 25, 25, 72, 72)
                g.DrawString(strCompany, fontheader, brush1, 105, 28)
                g.DrawString(strAddress1, fontheader, brush1, 105, 45)
                g.DrawString(strAddress2, fontheader, brush1, 105, 62)
                g.DrawString(strSite, fontheader, brush1, 105, 78)
            End If

            ' Print Strings
            g.DrawString("Title: " + PrintTitleTextBox.Text, fontheader, brush1, 322, 22)
            g.DrawString("Device: " + Main.DeviceCode, fontheader, brush1, 322, 42)
            g.DrawString("Firmware Version: " + Main.DeviceVersion, fontheader, brush1, 322, 62)
            ' This fourth header row runs across both right-hand columns, because the 550 divider
            ' ends at y 80.
            g.DrawString(Main.PLHeaderSourceToolTip, fontheader, brush1, 322, 82)


            g.DrawString("Company: " + PrintCompanyTextBox.Text, fontheader, brush1, 552, 22)
            g.DrawString("User: " + PrintUserTextBox.Text, fontheader, brush1, 552, 42)
            g.DrawString("Date: " + PrintDateTextBox.Text, fontheader, brush1, 552, 62)

            g.DrawString(strPageHeading, fontHeadBold, brush1, 285, 135)

            g.DrawString(strPageColParameter, fontHead, brush1, 195, 173)
            g.DrawString(strPageColValue, fontHead, brush1, 415, 173)

            ' The column-heading frame runs from x 180 to 620, with a divider at 400 matching the
            ' row columns.
            g.DrawLine(pen1, 180, 165, 620, 165)
            g.DrawLine(pen1, 180, 165, 180, 205)
            g.DrawLine(pen2, 400, 165, 400, 205)
            g.DrawLine(pen1, 620, 165, 620, 205)

            g.DrawLine(pen1, 180, 205, 620, 205)

            'now do the data loop from the data array
            Dim lineX As Integer = 205
            ' The body runs before the test, so each page draws at least one row. The loop stops
            ' once the cursor reaches a multiple of 26 or the last item. With 60 items, page 1
            ' draws indices 0 to 25, page 2 draws 26 to 51, and page 3 draws 52 to 59, stopping on
            ' the count.
            Do
                ' Subitem 0 fills the parameter column and subitem 1 the value column, each
                ' trimmed of surrounding spaces.
                g.DrawString(Main.ParameterListView.Items(dataIndex).SubItems(0).Text.Trim(" "c), fontSubhead, brush1, 195, lineX + 6)
                g.DrawString(Main.ParameterListView.Items(dataIndex).SubItems(1).Text.Trim(" "c), fontSubhead, brush1, 415, lineX + 6)

                ' Each row draws only its top line and side borders. The line after the loop
                ' closes the bottom of the last row.
                g.DrawLine(pen2, 180, lineX, 620, lineX)
                g.DrawLine(pen1, 180, lineX, 180, lineX + 30)
                g.DrawLine(pen2, 400, lineX, 400, lineX + 30)
                g.DrawLine(pen1, 620, lineX, 620, lineX + 30)
                lineX = lineX + 30
                dataIndex = dataIndex + 1
            Loop Until dataIndex Mod NumberOfEntriesPerPage = 0 Or dataIndex = Main.ParameterListView.Items.Count

            g.DrawLine(pen1, 180, lineX, 620, lineX)
            g.DrawString("Page " & pageNumber & " of " & numberOfPages, fontheader, brush1, 360, 1000)

            ' Whether another page follows is decided by comparing the counter with the
            ' precomputed total, not by the remaining items. The total must therefore be set
            ' before printing begins.
            If pageNumber < numberOfPages Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        'Print document
        Dim pd As New PrintDialog()
        pd.Document = PrintDocument1
        ' The form is hidden before the dialog opens and is not shown again here.
        Me.Hide()
        ' The page count is the item count divided by 26, rounded up. For example, 60 items gives
        ' 2.31, which becomes 3 pages. The "/" operator gives a floating result, so the rounding
        ' up takes effect.
        numberOfPages = CInt(Math.Ceiling((Main.ParameterListView.Items.Count) / NumberOfEntriesPerPage))

        If pd.ShowDialog() = DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        'Print Preview document

        Dim ppd As New PrintPreviewDialog()
        ppd.Icon = Me.Icon
        ppd.Document = PrintDocument1

        ' The preview takes 80% of the primary monitor's height, with its width at three quarters
        ' of that. A 1080-high screen gives 864 by 648.
        Dim sizeHeight As Integer = CInt(SystemInformation.PrimaryMonitorSize.Height * 0.8)
        Dim sizeWidth As Integer = CInt(sizeHeight * 0.75)

        ppd.Height = sizeHeight
        ppd.Width = sizeWidth

        Me.Hide()
        numberOfPages = CInt(Math.Ceiling((Main.ParameterListView.Items.Count) / NumberOfEntriesPerPage))

        ppd.ShowDialog()
        ' The dialog is released after it closes.
        ppd.Dispose()

    End Sub
    ''' <summary>
    ''' Returns True only when the user confirms the print dialog. A cancel falls through to the
    ''' function's default of False, and an exception also returns False.
    ''' </summary>
    Public Function print() As Boolean

        Dim ppd As New PrintPreviewDialog
        Dim linecount As Integer = 0
        linecount = Main.ParameterListView.Items.Count

        Try
            ppd.Document = PrintDocument1

            Dim pd As New PrintDialog()
            pd.Document = PrintDocument1
            numberOfPages = CInt(Math.Ceiling(linecount / (NumberOfEntriesPerPage)))


            If pd.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
                Return True
            End If


        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function printPreview() As Boolean
        Dim ppd As New PrintPreviewDialog
        Dim linecount As Integer = 0
        linecount = Main.ParameterListView.Items.Count

        ppd.Document = PrintDocument1

        numberOfPages = CInt(Math.Ceiling(linecount / (NumberOfEntriesPerPage)))

        ' After the preview dialog returns OK, the document is also sent to the printer.
        If ppd.ShowDialog() = DialogResult.OK Then
            PrintDocument1.Print()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sets the form icon by brand, then pre-fills the header fields that the page handler prints.
    ''' </summary>
    Private Sub Print_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Main.Brand = Main.BrandType.Sun Then
            Me.Icon = New System.Drawing.Icon(Me.GetType(), "Sun Logo 16.ico")
        ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
            Me.Icon = My.Resources.hctlogo32
        End If

        ' The title defaults to the first list item's first column, which needs the list to hold
        ' at least one item.
        PrintTitleTextBox.Text = Main.ParameterListView.Items(0).SubItems(0).Text.Trim(" "c)
        PrintUserTextBox.Text = Main.RegName
        PrintCompanyTextBox.Text = Main.RegCompany
        ' The date is today's date in the current culture's short format.
        PrintDateTextBox.Text = System.DateTime.Today.ToShortDateString
    End Sub
End Class
