' Lets an operator test a receipt printer from a small form by sending raw command strings to any
' installed printer picked from a combo box. Each button first calls Printerselected, which
' refuses to go on until a printer is chosen and stores its name in _selectedprinter.
' GeneratePrintString maps a sample name to a command string built from a new bondruck instance,
' and the button handlers send that string through RawPrinterHelper.SendStringToPrinter. PrintTest
' joins fifteen samples into one job. Three code page routines print one line per code page number
' so the operator can see which numbers render umlauts and the euro sign.
Imports System.Drawing.Printing

Public Class frmPrinterTest
    ''' <summary>
    ''' Holds the name of the printer that every send goes to; it stays empty until the operator
    ''' picks a printer, and both the combo box handler and Printerselected refresh it.
    ''' </summary>
    Private _selectedprinter As String = ""
    Public connstring As String = ""


    ''' <summary>
    ''' Sets the captions for all labels and buttons, then fills the two combo boxes, so both lists
    ''' are ready before the form is shown.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = "Druckertest"
        Me.lblCharacterSet.Text = "CharacterSet"
        Me.lblPrinter.Text = "Drucker"
        Me.btnPrintTest.Text = "Druckertest"

        Me.gbCodePage.Text = "CodePage"
        Me.btnCodePageEpson20.Text = "Code Page Epson 0-20"
        Me.btnCodePageEpson255.Text = "Code Page Epson 0-255"
        Me.btnCodePageEpson999.Text = "Code Page Epson 255-999"
        Me.btnSaveCodePage.Text = "CodePage Speichern"

        Me.btnBarcode1D.Text = "Barcode 1D"
        Me.btnBarcodeQR.Text = "QR Code"
        Me.btnBold.Text = "Fettdruck"
        Me.btnCenter.Text = "Center"
        Me.btnDoubleHeight.Text = "Doppelte Höhe"
        Me.btnDoubleWidth.Text = "Doppelte Breite"
        Me.btnDrawer.Text = "Kassenlade öffnen"
        Me.btnFeed.Text = "Feed"
        Me.btnFeedCut.Text = "Feed + Cut"
        Me.btnFontA.Text = "Font A"
        Me.btnFontB.Text = "Font B"
        Me.btnInit.Text = "Init"
        Me.btnLeft.Text = "Left"
        Me.btnPrintLogo1.Text = "Print Logo 1"
        Me.btnPrintLogo2.Text = "Print Logo 2"
        Me.btnRight.Text = "Rechts"
        Me.btnSpecial.Text = "Spezial"
        Me.btnUnderline.Text = "Unterstrichen"

        ' Get a list of all installed printers
        Dim installedprinter As Object
        ' InstalledPrinters yields printer names as strings, which is why Printerselected and the
        ' combo box handler can convert the selected item straight to String.
        For Each installedprinter In PrinterSettings.InstalledPrinters
            Me.cbPrinter.Items.Add(installedprinter)
        Next
        ' Adds the 256 integers 0 to 255 as items, so the list index and the value of each entry
        ' are the same number.
        For i As Integer = 0 To 255
            Me.cbCharacterSet.Items.Add(i)
        Next

    End Sub

    Private Sub btnPrintTest_Click(sender As System.Object, e As System.EventArgs) Handles btnPrintTest.Click

        PrintTest()

    End Sub

    Private Sub btnCodePageEpson20_Click(sender As Object, e As EventArgs) Handles btnCodePageEpson20.Click

        ' Every button that prints follows this guard, so no command is built or sent while
        ' _selectedprinter could still be empty.
        If Printerselected() Then
            CodePageEpson20()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the combo box has a selection, and re-reads that selection into
    ''' _selectedprinter, so callers can use the field right after the call; with no selection it
    ''' shows a message box and the caller skips the print.
    ''' </summary>
    Private Function Printerselected() As Boolean

        If cbPrinter.SelectedIndex > -1 Then
            _selectedprinter = CType(cbPrinter.Items(cbPrinter.SelectedIndex), String)
            Return True
        Else
            MessageBox.Show("Bitte Drucker auswählen!")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds one job that prints a line for each code page number from 1 to 255, then feeds and
    ''' cuts, so a single printout shows how each code page renders the sample characters.
    ''' </summary>
    Private Sub CodePageEpson255()
        Dim bon As New bondruck
        Dim erg As String = bon.init & bon.just(0)

        ' Each pass puts the bondruck.character output for i ahead of its own label; for i = 3
        ' this appends character(3), then "Codepage 3: ÄÖÜß€" and a newline, so each line is
        ' printed under the code page it names.
        For i As Integer = 1 To 255
            erg = erg & bon.character(i) & "Codepage " & i & ": ÄÖÜß€" & vbNewLine
        Next
        erg = erg & bon.printfeed(10)
        erg = erg & bon.Cut(0)

        RawPrinterHelper.SendStringToPrinter(_selectedprinter, erg)
    End Sub
    ''' <summary>
    ''' Same layout as CodePageEpson255 for the range 255 to 999, so code page 255 is printed by
    ''' both routines.
    ''' </summary>
    Private Sub CodePageEpson999()
        Dim bon As New bondruck
        Dim erg As String = bon.init & bon.just(0)

        ' 745 passes build a single large string that is sent in one call after the loop, not line
        ' by line.
        For i As Integer = 255 To 999
            erg = erg & bon.character(i) & "Codepage " & i & ": ÄÖÜß€" & vbNewLine
        Next
        erg = erg & bon.printfeed(10)
        erg = erg & bon.Cut(0)

        RawPrinterHelper.SendStringToPrinter(_selectedprinter, erg)
    End Sub

    ''' <summary>
    ''' Smallest of the three code page runs, 20 lines, giving a short printout for a quick check.
    ''' </summary>
    Private Sub CodePageEpson20()
        Dim bon As New bondruck
        Dim erg As String = bon.init & bon.just(0)

        For i As Integer = 1 To 20
            erg = erg & bon.character(i) & "Codepage " & i & ": ÄÖÜß€" & vbNewLine
        Next
        ' The feed of 10 followed by Cut(0) closes each code page job in the same way.
        erg = erg & bon.printfeed(10)
        erg = erg & bon.Cut(0)

        RawPrinterHelper.SendStringToPrinter(_selectedprinter, erg)
    End Sub

    ''' <summary>
    ''' Keeps _selectedprinter in step with the combo box as soon as the choice changes; the check
    ''' on SelectedIndex skips the moment when the selection is cleared.
    ''' </summary>
    Private Sub cbPrinter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPrinter.SelectedIndexChanged
        If cbPrinter.SelectedIndex > -1 Then
            _selectedprinter = CStr(cbPrinter.Items(cbPrinter.SelectedIndex))
        End If
    End Sub

    Private Sub btnCodePageEpson255_Click(sender As Object, e As EventArgs) Handles btnCodePageEpson255.Click
        If Printerselected() Then
            CodePageEpson255()

        End If
    End Sub

    Private Sub btnCodePageEpson999_Click(sender As Object, e As EventArgs) Handles btnCodePageEpson999.Click
        If Printerselected() Then
            CodePageEpson999()
        End If

    End Sub

    Private Sub btnInit_Click(sender As Object, e As EventArgs) Handles btnInit.Click
        If Printerselected() Then
            ' Each single-sample button sends one fragment from GeneratePrintString as its own
            ' print job.
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("Init"))
        End If
    End Sub

    Private Sub btnLeft_Click(sender As Object, e As EventArgs) Handles btnLeft.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintLeft"))
        End If
    End Sub

    Private Sub btnCenter_Click(sender As Object, e As EventArgs) Handles btnCenter.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintCenter"))
        End If
    End Sub

    Private Sub btnRight_Click(sender As Object, e As EventArgs) Handles btnRight.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintRight"))
        End If
    End Sub

    Private Sub btnBold_Click(sender As Object, e As EventArgs) Handles btnBold.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintBold"))
        End If
    End Sub

    Private Sub btnUnderline_Click(sender As Object, e As EventArgs) Handles btnUnderline.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintUnderline"))
        End If
    End Sub

    Private Sub btnFontA_Click(sender As Object, e As EventArgs) Handles btnFontA.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("FontA"))
        End If
    End Sub

    Private Sub btnFontB_Click(sender As Object, e As EventArgs) Handles btnFontB.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("FontB"))
        End If
    End Sub

    Private Sub btnDoubleHeight_Click(sender As Object, e As EventArgs) Handles btnDoubleHeight.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("DoubleHeight"))
        End If
    End Sub

    Private Sub btnDoubleWidth_Click(sender As Object, e As EventArgs) Handles btnDoubleWidth.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("DoubleWidth"))
        End If
    End Sub

    Private Sub btnBarcode1D_Click(sender As Object, e As EventArgs) Handles btnBarcode1D.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("Barcode1D"))
        End If
    End Sub

    Private Sub btnBarcodeQR_Click(sender As Object, e As EventArgs) Handles btnBarcodeQR.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("BarcodeQR"))
        End If
    End Sub

    Private Sub btnFeed_Click(sender As Object, e As EventArgs) Handles btnFeed.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("Feed"))
        End If
    End Sub

    Private Sub btnFeedCut_Click(sender As Object, e As EventArgs) Handles btnFeedCut.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("FeedCut"))
        End If
    End Sub

    Private Sub btnDrawer_Click(sender As Object, e As EventArgs) Handles btnDrawer.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("Drawer"))
        End If
    End Sub

    Private Sub btnPrintLogo1_Click(sender As Object, e As EventArgs) Handles btnPrintLogo1.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintLogo1"))
        End If
    End Sub

    Private Sub btnPrintLogo2_Click(sender As Object, e As EventArgs) Handles btnPrintLogo2.Click
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, GeneratePrintString("PrintLogo2"))
        End If
    End Sub

    ''' <summary>
    ''' Builds all fifteen fragments first and only then checks for a printer; if none is chosen the
    ''' string is thrown away after the message box.
    ''' </summary>
    Private Sub PrintTest()
        ' The logo samples are left out of this job and are only sent by their own buttons.
        Dim bon As String = GeneratePrintString("Init") & _
                                                  GeneratePrintString("PrintLeft") & _
                                                  GeneratePrintString("PrintCenter") & _
                                                  GeneratePrintString("PrintRight") & _
                                                  GeneratePrintString("PrintBold") & _
                                                  GeneratePrintString("PrintUnderline") & _
                                                  GeneratePrintString("FontA") & _
                                                  GeneratePrintString("FontB") & _
                                                  GeneratePrintString("DoubleHeight") & _
                                                  GeneratePrintString("DoubleWidth") & _
                                                  GeneratePrintString("Barcode1D") & _
                                                  GeneratePrintString("BarcodeQR") & _
                                                  GeneratePrintString("Feed") & _
                                                  GeneratePrintString("FeedCut") & _
                                                  GeneratePrintString("Drawer")
        ' Called here as well, so PrintTest refreshes _selectedprinter even when a caller has
        ' already checked the selection.
        If Printerselected() Then
            RawPrinterHelper.SendStringToPrinter(_selectedprinter, bon)

        End If
    End Sub

    ''' <summary>
    ''' Turns a sample name into a command string; every known name starts with bon.init, so a
    ''' fragment works when sent alone and when joined with others in PrintTest.
    ''' </summary>
    Private Function GeneratePrintString(ByVal method As String) As String
        Dim erg As String = ""
        ' The same data is used for the 1D barcode and the QR code, so both samples should encode
        ' the same value.
        Dim Barcodetext As String = "123456789"
        ' A fresh bondruck is created for each call, so no state carries over from one fragment to
        ' the next through this object.
        Dim bon As New bondruck

        ' Names must match exactly, since Select Case on strings is case sensitive here;
        ' "printleft" would fall to Case Else.
        Select Case method
            Case "Init"
                erg = bon.init
                Return erg
            Case "PrintLeft"
                ' The three alignment samples differ only in the value passed to just: 0 with
                ' "LEFT", 1 with "CENTER" and 2 with "RIGHT".
                erg = bon.init & bon.just(0) & "LEFT" & vbNewLine
                Return erg
            Case "PrintCenter"
                erg = bon.init & bon.just(1) & "CENTER" & vbNewLine
                Return erg
            Case "PrintRight"
                erg = bon.init & bon.just(2) & "RIGHT" & vbNewLine
                Return erg
            Case "PrintBold"
                ' Bold, underline, double height and double width all go through printmode, each
                ' with its own value (8, 128, 16 and 32), followed by a text line naming the
                ' style.
                erg = bon.init & bon.printmode(8) & "BOLD" & vbNewLine
                Return erg
            Case "PrintUnderline"
                erg = bon.init & bon.printmode(128) & "UNDERLINE" & vbNewLine
                Return erg
            Case "FontA"
                erg = bon.init & bon.font(0) & "FONT A" & vbNewLine
                Return erg
            Case "FontB"
                erg = bon.init & bon.font(1) & "FONT B" & vbNewLine
                Return erg
            Case "DoubleHeight"
                erg = bon.init & bon.printmode(16) & "Double Height" & vbNewLine
                Return erg
            Case "DoubleWidth"
                erg = bon.init & bon.printmode(32) & "Double Width" & vbNewLine
                Return erg
            Case "Barcode1D"
                erg = bon.init & bon.barcode(Barcodetext) & vbNewLine
                Return erg
            Case "BarcodeQR"
                ' Uses barcode2dTest instead of barcode, with the same text as the 1D sample.
                erg = bon.init & bon.barcode2dTest(Barcodetext) & vbNewLine
                Return erg
            Case "Feed"
                erg = bon.init & bon.printfeed(1)
                Return erg
            Case "FeedCut"
                ' Feeds 8 before the cut, while the plain Feed sample feeds 1 and does not cut.
                erg = bon.init & bon.printfeed(8) & bon.Cut(0)
                Return erg
            Case "Drawer"
                erg = bon.init & bon.drawerkick(0)
                Return erg
            Case "PrintLogo1"
                erg = bon.init & bon.logo(1)
                Return erg
            Case "PrintLogo2"
                erg = bon.init & bon.logo(2)
                Return erg
            ' An unknown name returns the empty string, so the caller still sends a job, but with
            ' no content.
            Case Else
                Return erg
        End Select


    End Function

    Private Sub btnDoubleHeigtWidth_Click(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Prints the same combined test page as btnPrintTest.
    ''' </summary>
    Private Sub btnSpecial_Click(sender As Object, e As EventArgs) Handles btnSpecial.Click
        If Printerselected() Then
            PrintTest()
        End If
    End Sub
End Class
