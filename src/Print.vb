' Prints or previews the rows of Main.ParameterListView as a paged settings report. A print or
' preview entry point first sets numberOfPages from the row count and then hands PrintDocument1 to
' a dialog. BeginPrint rewinds the shared counters. PrintPage is then raised once per page: it
' draws the header block and table frame, then continues the rows from dataIndex. Because
' dataIndex and pageNumber live across PrintPage calls, each page picks up where the previous one
' stopped.
Imports System.IO.Ports
Imports System.Drawing.Printing


Public Class Print

    Public homeDir As String

#Region "Configuration variables and constants"

    Private configPrintData(256, 2) As String
    Private configPrintDataLength As Int16
    Private deviceNumber As String
    Private firmwareVersion As String
    Private communicationVersion As String

    Private pageNumber As Integer = 0
    Private numberOfPages As Integer = 0
    ''' <summary>
    ''' Row capacity of one page. At 30 units per row starting at y=205, 26 rows end at y=985, just
    ''' above the page-number line at y=1000.
    ''' </summary>
    Private numberOfEntriesPerPage As Integer = 26

    ''' <summary>
    ''' Index of the next ParameterListView row to draw. It carries over between PrintPage calls.
    ''' </summary>
    Private dataIndex As Integer = 0

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "print"

    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Both counters are reset here because a preview renders the document and a later print
        ' renders it again. Without the reset, the second run would start past the last row.
        dataIndex = 0
        pageNumber = 0
    End Sub


    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Any exception leaves the handler without being rethrown. HasMorePages then keeps its
        ' default of False, so the job ends with that page.
        Try
            pageNumber = pageNumber + 1
            Dim pen = New Pen(Color.FromArgb(1, 95, 79))
            ' Both pens have the same colour. The table's outer edges use the 2-wide pen, while
            ' the inner dividers and row lines use the 1-wide pen.
            Dim blackPen = New Pen(Color.FromArgb(1, 95, 79))
            Dim blackBrush As Brush
            Dim boxTitleFont As Font
            Dim headerFont As Font
            Dim labelValueFont As Font
            Dim pageFont As Font
            pen.Width = 2
            blackPen.Width = 1
            pen.LineJoin = Drawing2D.LineJoin.Bevel
            blackBrush = New SolidBrush(Color.Black)
            boxTitleFont = New Font("arial", 16, FontStyle.Bold)
            headerFont = New Font("Arial", 16)
            labelValueFont = New Font("Arial", 12)
            pageFont = New Font("Arial", 10)

            Dim companyName As String = ""
            Dim companyAddressLine1 As String = ""
            Dim companyAddressLine2 As String = ""
            Dim companyWebsite As String = ""

            ' If Main.Brand matches none of these branches, the company fields stay empty and no
            ' logo is drawn further down.
            If Main.Brand = Main.BrandType.BelvaRen Then
                companyName = "Northwind Automation"
                companyAddressLine1 = "100 Example Road"
                companyAddressLine2 = "Sample City, ST 00000"
                companyWebsite = "www.brand-a.example"
            ElseIf Main.Brand = Main.BrandType.Sun Then
                companyName = "Southgate Fluid Power"
                companyAddressLine1 = "200 Example Boulevard"
                companyAddressLine2 = "Sample Town, ST 00001"
                companyWebsite = "www.brand-b.example"
            ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
                companyName = "Ridgeline Instruments"
                companyAddressLine1 = "300 Example Lane"
                companyAddressLine2 = "Sample Village, ST 00002"
                companyWebsite = "www.brand-c.example"
            End If

            Dim headerText1 As String = "Device Settings List"
            Dim headerText2 As String = "Parameter"
            Dim headerText3 As String = "Value"

            e.PageSettings.Margins = New System.Drawing.Printing.Margins(250, 250, 250, 250)

            Dim g As Graphics = e.Graphics

            ' The header box spans x 20 to 780 and y 20 to 100. The line at x=320 runs its full
            ' height, but the line at x=550 stops at y=80, so the bottom row on the right spans
            ' both columns. The lines at y 40, 60 and 80 split the right side into four rows, 20
            ' units each.
            g.DrawRectangle(pen, 20, 20, 760, 80)
            g.DrawLine(blackPen, 320, 20, 320, 100)
            g.DrawLine(blackPen, 550, 20, 550, 80)
            g.DrawLine(blackPen, 320, 40, 780, 40)
            g.DrawLine(blackPen, 320, 60, 780, 60)
            g.DrawLine(blackPen, 320, 80, 780, 80)
            Console.WriteLine(homeDir)
            Dim imgLogo As Bitmap
            ' Every brand branch below replaces this bitmap before drawing.
            imgLogo = New Bitmap(My.Resources.BelvaRen_Logo_Color_on_White_no_Arrows)

            If Main.Brand = Main.BrandType.BelvaRen Then
                imgLogo = New Bitmap(My.Resources.BelvaRen_Logo_Color_on_White_no_Arrows)
                ' This logo is drawn 100 units wide, so its text starts at x=130. The other brands
                ' draw a 72-wide logo and start their text at x=105.
                g.DrawImage(imgLogo, 25, 25, 100, 72)
                g.DrawString(companyName, pageFont, blackBrush, 130, 28)
                g.DrawString(companyAddressLine1, pageFont, blackBrush, 130, 45)
                g.DrawString(companyAddressLine2, pageFont, blackBrush, 130, 62)
                g.DrawString(companyWebsite, pageFont, blackBrush, 130, 78)
            ElseIf Main.Brand = Main.BrandType.Sun Then
                imgLogo = New Bitmap(My.Resources.Sun_Logo_80x80)
                g.DrawImage(imgLogo, 25, 25, 72, 72)
                g.DrawString(companyName, pageFont, blackBrush, 105, 28)
                g.DrawString(companyAddressLine1, pageFont, blackBrush, 105, 45)
                g.DrawString(companyAddressLine2, pageFont, blackBrush, 105, 62)
                g.DrawString(companyWebsite, pageFont, blackBrush, 105, 78)
            ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
                imgLogo = New Bitmap(My.Resources.hctlogo_80x84)
                g.DrawImage(imgLogo, 25, 25, 72, 72)
                g.DrawString(companyName, pageFont, blackBrush, 105, 28)
                g.DrawString(companyAddressLine1, pageFont, blackBrush, 105, 45)
                g.DrawString(companyAddressLine2, pageFont, blackBrush, 105, 62)
                g.DrawString(companyWebsite, pageFont, blackBrush, 105, 78)
            End If

            ' The y offsets 22, 42, 62 and 82 put each string 2 units below the header row lines
            ' drawn above.
            g.DrawString("Title: " + PrintTitleTextBox.Text, pageFont, blackBrush, 322, 22)
            g.DrawString("Device: " + Main.DeviceCode, pageFont, blackBrush, 322, 42)
            g.DrawString("Firmware Version: " + Main.DeviceVersion, pageFont, blackBrush, 322, 62)
            ' This string goes in the bottom row, which spans both right-hand columns.
            g.DrawString(Main.PLHeaderSourceToolTip, pageFont, blackBrush, 322, 82)

            g.DrawString("Company: " + PrintCompanyTextBox.Text, pageFont, blackBrush, 552, 22)
            g.DrawString("User: " + PrintUserTextBox.Text, pageFont, blackBrush, 552, 42)
            g.DrawString("Date: " + PrintDateTextBox.Text, pageFont, blackBrush, 552, 62)

            g.DrawString(headerText1, boxTitleFont, blackBrush, 285, 135)
            g.DrawString(headerText2, headerFont, blackBrush, 195, 173)
            g.DrawString(headerText3, headerFont, blackBrush, 415, 173)

            ' The table spans x 180 to 620 with a divider at x=400. The header and row texts sit
            ' 15 units to the right of each vertical line.
            g.DrawLine(pen, 180, 165, 620, 165)
            g.DrawLine(pen, 180, 165, 180, 205)
            g.DrawLine(blackPen, 400, 165, 400, 205)
            g.DrawLine(pen, 620, 165, 620, 205)
            g.DrawLine(pen, 180, 205, 620, 205)

            Dim rowPosition As Integer = 205
            ' Do...Loop While draws at least one row, so this handler expects dataIndex to point
            ' at an existing item.
            Do
                g.DrawString(Main.ParameterListView.Items(dataIndex).SubItems(0).Text.Trim(" "), labelValueFont, blackBrush, 195, rowPosition + 6)
                g.DrawString(Main.ParameterListView.Items(dataIndex).SubItems(1).Text.Trim(" "), labelValueFont, blackBrush, 415, rowPosition + 6)
                g.DrawLine(blackPen, 180, rowPosition, 620, rowPosition)
                g.DrawLine(pen, 180, rowPosition, 180, rowPosition + 30)
                g.DrawLine(blackPen, 400, rowPosition, 400, rowPosition + 30)
                g.DrawLine(pen, 620, rowPosition, 620, rowPosition + 30)
                rowPosition = rowPosition + 30

                dataIndex = dataIndex + 1
            Loop While Not (dataIndex Mod numberOfEntriesPerPage = 0 Or dataIndex = Main.ParameterListView.Items.Count)
            ' Closes the bottom of the last drawn row, whose top line was drawn in the loop.
            g.DrawLine(pen, 180, rowPosition, 620, rowPosition)
            g.DrawString("Page " + CType(pageNumber, String) + " of " + CType(numberOfPages, String), pageFont, blackBrush, 360, 1000)
            ' This relies on numberOfPages having been set before printing began. Each entry point
            ' sets it before opening a dialog.
            If pageNumber < numberOfPages Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim dialog As New PrintDialog
        dialog.Document = PrintDocument1
        ' The form is hidden before the dialog opens. It is not shown again here.
        Me.Hide()
        ' Math.Ceiling returns a Double, which is stored in the Integer field. For 27 items, 27/26
        ' ≈ 1.04 rounds up to 2 pages.
        numberOfPages = Math.Ceiling((Main.ParameterListView.Items.Count) / numberOfEntriesPerPage)
        If (dialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' The document is printed only when the user confirms the dialog with OK.
            PrintDocument1.Print()
        End If
        dialog.Dispose()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Dim preview As New PrintPreviewDialog
        preview.Icon = Me.Icon
        preview.Document = PrintDocument1
        Dim varHeight As Integer
        Dim varWidth As Integer
        ' The preview is sized to 80% of the primary monitor's height, with a width of three
        ' quarters of that. For example, a 1080-high screen gives a 864×648 window.
        varHeight = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height * 0.8
        varWidth = varHeight * 0.75
        preview.Height = varHeight
        preview.Width = varWidth
        Me.Hide()
        numberOfPages = Math.Ceiling((Main.ParameterListView.Items.Count) / numberOfEntriesPerPage)
        preview.ShowDialog()
        preview.Dispose()


    End Sub

#End Region

#Region "BCG Functions"

    ''' <summary>
    ''' Returns True only when the user confirms and Print runs. It returns False if an exception
    ''' occurs. If the dialog is cancelled, print is never assigned and keeps its Boolean default of
    ''' False.
    ''' </summary>
    Public Function print() As Boolean
        Dim totalNumberOfEntries As Integer = Main.ParameterListView.Items.Count
        Try
            numberOfPages = Math.Ceiling((totalNumberOfEntries) / numberOfEntriesPerPage)
            Dim dialog = New PrintDialog
            dialog.Document = PrintDocument1
            If (dialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                PrintDocument1.Print()
                print = True
            End If
        Catch ex As Exception
            print = False
        End Try
    End Function

    Public Function printPreview() As Boolean
        Dim preview As New PrintPreviewDialog
        Dim totalNumberOfEntries As Integer = Main.ParameterListView.Items.Count
        preview.Document = PrintDocument1
        numberOfPages = Math.Ceiling((totalNumberOfEntries) / numberOfEntriesPerPage)
        ' The document is printed a second time, after the preview, only if the preview dialog's
        ' result is OK. Any other result returns False.
        If (preview.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            PrintDocument1.Print()
            Return True
        Else
            Return False
        End If
    End Function

#End Region


    Private Sub Print_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Brands without a branch here keep the icon the form already has.
        If Main.Brand = Main.BrandType.Sun Then
            Icon = New Drawing.Icon(Me.GetType(), "Sun Logo 16.ico")
        ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
            Icon = My.Resources.hctlogo32
        End If

        ' Reads item 0 of ParameterListView, so opening this form requires at least one row in the
        ' list. The title defaults to that row's first column and can be edited before printing.
        PrintTitleTextBox.Text = Main.ParameterListView.Items(0).SubItems(0).Text.Trim(" ")
        PrintUserTextBox.Text = Main.RegName
        PrintCompanyTextBox.Text = Main.RegCompany
        ' ToShortDateString formats the date using the current culture. The box stays editable and
        ' its text is printed as is.
        PrintDateTextBox.Text = Date.Today.ToShortDateString


    End Sub

End Class
