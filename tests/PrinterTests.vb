<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own window against the printer stand-in (stubs/start.sh) and reads the
''' bytes that reached the queue Bondrucker.
''' </summary>
Public Class PrinterTests
    Private Const ESC As Byte = &H1B
    Private Const GS As Byte = &H1D
    Private Shared ReadOnly OutFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "out", "Bondrucker.bin")

    Private Shared Function ShownForm() As frmPrinterTest
        Dim form = HardwareTestApplication.My.MyProject.Forms.frmPrinterTest
        If Not form.Visible Then form.Show()
        Return form
    End Function

    ''' <summary>Text as ASCII bytes, numbers as single bytes.</summary>
    Private Shared Function Bytes(ParamArray parts As Object()) As Byte()
        ' CByte throws OverflowException for a number outside 0 to 255, so callers reduce larger
        ' values first, as CodePageJob does with Mod 256.
        Dim result As New List(Of Byte)
        For Each part In parts
            If TypeOf part Is String Then
                result.AddRange(Text.Encoding.ASCII.GetBytes(CStr(part)))
            Else
                result.Add(CByte(part))
            End If
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Each line selects a code table with ESC t and prints the same five bytes under it. The table
    ''' byte wraps, so 999 gives 231, while the label keeps the full number.
    ''' </summary>
    Private Shared Function CodePageJob(first As Integer, last As Integer) As Byte()
        Dim job As New List(Of Byte)(Bytes(ESC, "@", ESC, "a", 0))
        For i = first To last
            ' "ÄÖÜß€" in code page 1252
            job.AddRange(Bytes(ESC, "t", i Mod 256, "Codepage " & i & ": ", &HC4, &HD6, &HDC, &HDF, &H80, 13, 10))
        Next
        job.AddRange(Bytes(ESC, "d", 10, GS, "V", 0))
        Return job.ToArray()
    End Function

    Private Shared Function OutLength() As Long
        Return New IO.FileInfo(OutFile).Length
    End Function

    Private Shared Sub AssertPrints(button As Button, expected As Byte())
        ' The baseline is taken before the click. The test then waits up to 30 seconds for the
        ' expected number of new bytes, and fails with a hex dump of the tail if that is shorter
        ' or longer. This relies on tests running one at a time, as the assembly attribute sets.
        Dim start = OutLength()
        button.PerformClick()
        Dim deadline = Date.Now.AddSeconds(30)
        Do While OutLength() < start + expected.Length AndAlso Date.Now < deadline
            Threading.Thread.Sleep(50)
        Loop
        Dim printed = IO.File.ReadAllBytes(OutFile).Skip(CInt(start)).ToArray()
        Assert.True(expected.SequenceEqual(printed), button.Text & " printed " & BitConverter.ToString(printed))
    End Sub

    <Fact>
    Public Sub MainWindowListsPrinterAndCharacterSets()
        Dim form = ShownForm()
        Assert.Contains("Bondrucker", form.cbPrinter.Items.Cast(Of Object)().Select(Function(item) CStr(item)))
        ' Items must be the integers 0 to 255 in order. Assert.Equal compares element by element
        ' with Equals, so boxed Integers pass but strings or bytes would not.
        Assert.Equal(Enumerable.Range(0, 256).Cast(Of Object)(), form.cbCharacterSet.Items.Cast(Of Object)())
    End Sub

    <Fact>
    Public Sub PrintButtonsSendTheirCommands()
        Dim form = ShownForm()
        form.cbPrinter.SelectedItem = "Bondrucker"
        Dim singles = {
            (form.btnInit, Bytes(ESC, "@")),
            (form.btnLeft, Bytes(ESC, "@", ESC, "a", 0, "LEFT", 13, 10)),
            (form.btnCenter, Bytes(ESC, "@", ESC, "a", 1, "CENTER", 13, 10)),
            (form.btnRight, Bytes(ESC, "@", ESC, "a", 2, "RIGHT", 13, 10)),
            (form.btnBold, Bytes(ESC, "@", ESC, "!", 8, "BOLD", 13, 10)),
            (form.btnUnderline, Bytes(ESC, "@", ESC, "!", 128, "UNDERLINE", 13, 10)),
            (form.btnFontA, Bytes(ESC, "@", ESC, "M", 0, "FONT A", 13, 10)),
            (form.btnFontB, Bytes(ESC, "@", ESC, "M", 1, "FONT B", 13, 10)),
            (form.btnDoubleHeight, Bytes(ESC, "@", ESC, "!", 16, "Double Height", 13, 10)),
            (form.btnDoubleWidth, Bytes(ESC, "@", ESC, "!", 32, "Double Width", 13, 10)),
            (form.btnBarcode1D, Bytes(ESC, "@", GS, "HB", "12345678", 0, 13, 10, "12345678", 10, 13, 10)),
            (form.btnBarcodeQR, Bytes(ESC, "@", ESC, "@", ESC, "a", 1,
                GS, "(k", 4, 0, "1A2", 0, GS, "(k", 3, 0, "1C", 8, GS, "(k", 3, 0, "1E0",
                GS, "(k", 12, 0, "1P0", "123456789", GS, "(k", 3, 0, "1Q0", 13, 10)),
            (form.btnFeed, Bytes(ESC, "@", ESC, "d", 1)),
            (form.btnFeedCut, Bytes(ESC, "@", ESC, "d", 8, GS, "V", 0)),
            (form.btnDrawer, Bytes(ESC, "@", ESC, "p", 0))}
        For Each job In singles
            AssertPrints(job.Item1, job.Item2)
        Next
        ' The test-print and special buttons must send every single job back to back in the
        ' table's order, each with its own ESC @.
        Dim combined = singles.SelectMany(Function(job) job.Item2).ToArray()
        AssertPrints(form.btnPrintTest, combined)
        AssertPrints(form.btnSpecial, combined)
        AssertPrints(form.btnCodePageEpson20, CodePageJob(1, 20))
        AssertPrints(form.btnCodePageEpson255, CodePageJob(1, 255))
        AssertPrints(form.btnCodePageEpson999, CodePageJob(255, 999))
        AssertPrints(form.btnPrintLogo1, Bytes(ESC, "@", 28, "p", 1, 0))
        AssertPrints(form.btnPrintLogo2, Bytes(ESC, "@", 28, "p", 2, 0))
    End Sub

    ''' <summary>
    ''' Runs action and returns the text of the message box that it shows, or Nothing. The box is
    ''' modal: a timer on this thread ticks inside its loop, reads its text (a field of Mono's
    ''' message box form) and closes it.
    ''' </summary>
    Private Shared Function MessageShownBy(action As Action) As String
        Dim shown As String = Nothing
        ' A Windows Forms timer ticks on this thread's message loop, which the modal box keeps
        ' running while action waits. The Using disposes it once action returns, so it cannot
        ' close a later box.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ' ToArray copies the matches first, since closing a form removes it from
                    ' OpenForms during the loop. If several boxes appear, the last one's text is
                    ' returned.
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.GetType().Name = "MessageBoxForm").ToArray()
                        shown = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                        box.Close()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub PrintButtonWithoutPrinterShowsPromptAndPrintsNothing()
        Dim form = ShownForm()
        ' -1 clears the selection, so no printer is chosen.
        form.cbPrinter.SelectedIndex = -1
        Assert.Equal("Bitte Drucker auswählen!", MessageShownBy(AddressOf form.btnFeedCut.PerformClick))
        ' Jobs reach the printer in order: had the click printed, its bytes would come first.
        form.cbPrinter.SelectedItem = "Bondrucker"
        AssertPrints(form.btnInit, Bytes(ESC, "@"))
    End Sub

    <Fact>
    Public Sub BarcodeNumberIsPaddedAndCutToEightDigits()
        Dim bon As New bondruck
        ' Shorter numbers are left-padded with zeros to eight digits, and longer ones keep their
        ' first eight: 42 gives 00000042, and 1234567890 gives 12345678.
        Assert.Equal(Chr(29) & "HB00000042" & vbNullChar & vbCrLf & "00000042" & vbLf, bon.barcode("42"))
        Assert.Equal(Chr(29) & "HB12345678" & vbNullChar & vbCrLf & "12345678" & vbLf, bon.barcode("1234567890"))
    End Sub

    <Fact>
    Public Sub BarcodePrintStoresAndReturnsTheReceiptCode()
        Const ConnectionString = "Server=127.0.0.1,1433;User ID=test;Password=test"
        HardwareTestApplication.My.MyProject.Forms.frmPrinterTest.connstring = ConnectionString
        HardwareTestApplication.My.MySettings.Default("SafetyCodeKey") = "test key"
        Using conn As New SqlConnection(ConnectionString)
            conn.Open()
            ' Deleting first lets the test run again against the same database file without a
            ' duplicate id.
            Dim insert As New SqlCommand("delete from receipt where id = @id; insert into receipt (id, [timestamp]) values (@id, @stamp)", conn)
            insert.Parameters.AddWithValue("@id", 7)
            insert.Parameters.AddWithValue("@stamp", "2026-12-15 09:05:03")
            insert.ExecuteNonQuery()
            Dim bon As New bondruck
            Dim code As String = Nothing
            ' Success must show no message box. The returned code is then checked against an HMAC
            ' computed here and against the value stored in the row.
            Assert.Null(MessageShownBy(Sub() code = bon.barcodeprint(7)))
            ' Each field of the time stamp padded, then the id, under the key's HMAC-SHA256.
            Using hmac As New Security.Cryptography.HMACSHA256(Text.Encoding.UTF8.GetBytes("test key"))
                Assert.Equal(Convert.ToBase64String(hmac.ComputeHash(Text.Encoding.UTF8.GetBytes("151220260905037"))), code)
            End Using
            Dim read As New SqlCommand("select safetycode from receipt where id = @id", conn)
            read.Parameters.AddWithValue("@id", 7)
            Assert.Equal(code, read.ExecuteScalar())
            ' A receipt that is not there: the error is shown and no code comes back.
            code = "none"
            ' Id -7 is never inserted, so barcodeprint must show an error box and return Nothing,
            ' replacing the placeholder.
            Assert.NotNull(MessageShownBy(Sub() code = bon.barcodeprint(-7)))
            Assert.Null(code)
        End Using
    End Sub
End Class
