' Most methods return an ESC/POS command string, built from ESC (Chr(27)), GS (Chr(29)) or FS
' (Chr(28)) plus a command letter, and many append their parameter as one character, so callers
' concatenate results with text and send the whole string to the printer. The barcode methods
' left-pad their text to eight characters through Zeroleft before embedding it. barcode2dTest
' assembles a multi-part 2D code sequence with a computed length prefix. barcodeprint reads a
' receipt's timestamp from the database, derives a keyed hash from it, stores that hash on the
' same row and returns it.
Imports System.Data.SqlClient
Public Class bondruck
    Public Function printlf() As String
        Return vbLf
    End Function
    Public Function printmode(param As Integer) As String

        Return Chr(27) + "!" + Chr(param)
    End Function
    Public Function printreverse(param As Integer) As String
        Return Chr(29) + "B" + Chr(param)

    End Function
    Public Function init() As String
        Return Chr(27) + "@"
    End Function
    Public Function strike(param As Integer) As String
        Return Chr(27) + "G" + Chr(param)
    End Function
    Public Function font(param As Integer) As String
        Return Chr(27) + "M" + Chr(param)

    End Function
    Public Function just(param As Integer) As String
        Return Chr(27) + "a" + Chr(param)

    End Function
    Public Function printfeed(param As Integer) As String
        Return Chr(27) + "d" + Chr(param)
    End Function
    Public Function printcut() As String
        Return Chr(29) + "VB" + vbNullChar
    End Function
    Public Function drawerkick(param As Integer) As String
        Return Chr(27) + "p" + Chr(param)
    End Function
    Public Function character(param As Integer) As String
        ' Mod 256 folds the code-table number into one byte value, so 257 becomes 1; the other
        ' methods pass param to Chr unchanged.
        Return Chr(27) + "t" + Chr(param Mod 256)
    End Function

    Public Function Cut(param As Integer) As String
        Return Chr(29) + "V" + Chr(param)
    End Function
    Public Function barcode(ByVal barcodeinfo As String) As String
        ' Padding first makes the embedded text exactly eight characters: "1234" becomes
        ' "00001234" and "1234567890" is cut to "12345678". The text then appears twice,
        ' NUL-terminated inside the command and again as a plain line after CR LF.
        barcodeinfo = Zeroleft(barcodeinfo, 8)
        Return Chr(29) + Chr(72) + Chr(66) + barcodeinfo + vbNullChar + vbCr + vbLf + barcodeinfo + vbLf
    End Function

    Public Function barcode2d(ByVal barcodeinfo As String) As String
        barcodeinfo = Zeroleft(barcodeinfo, 8)
        Return Chr(29) + Chr(107) + Chr(71) + barcodeinfo + vbNullChar + vbCr + vbLf + barcodeinfo + vbLf

    End Function

    Public Function barcode2dTest(ByVal barcodeinfo As String) As String

        Dim ESC As String = Chr(27)
        Dim ESCa1 As String = ESC + "a" + Chr(1)
        Dim ESCinit As String = ESC + "@"

        Dim retstring As String = ""

        Dim codeString As String = barcodeinfo                             '此項可變動
        ' ISO-8859-1 maps each byte 0–255 to the character with the same code, so GetString turns
        ' each byte array into a string carrying exactly those bytes.
        Dim codeStringEncoding = System.Text.Encoding.GetEncoding("iso-8859-1")
        ' The stored length is the text plus three bytes, split into low and high bytes: 20
        ' characters give 23, so pl is 23 and ph 0; 300 give 303, so pl is 47 and ph 1. From 65533
        ' characters on, ph exceeds 255 and the Byte conversion throws OverflowException.
        Dim store_lenth As Integer = codeString.Length + 3

        Dim pl As Byte = store_lenth Mod 256        '此項為儲存長度
        Dim ph As Byte = store_lenth \ 256

        ' Order matters: reset and centring come first, then the setup arrays, then the
        ' length-prefixed store array directly followed by the raw text, and the last array only
        ' after the data.
        retstring = retstring + ESCinit + ESCa1 + codeStringEncoding.GetString(New Byte() {29, 40, 107, 4, 0, 49, 65, 50, 0}) +
            codeStringEncoding.GetString(New Byte() {29, 40, 107, 3, 0, 49, 67, 8}) +
            codeStringEncoding.GetString(New Byte() {29, 40, 107, 3, 0, 49, 69, 48}) +
            codeStringEncoding.GetString(New Byte() {29, 40, 107, pl, ph, 49, 80, 48}) +
            codeString +
            codeStringEncoding.GetString(New Byte() {29, 40, 107, 3, 0, 49, 81, 48})

        Return retstring

    End Function

    Public Function logo(i As Integer) As String
        Return Chr(28) + "p" + Chr(i) + Chr(0)
    End Function

    ''' <summary>
    ''' Pads with zeros on the left until the string reaches length, then keeps only the first
    ''' length characters of longer input; a Nothing string throws on Length.
    ''' </summary>
    Private Shared Function Zeroleft(ByVal retStr As String, ByVal length As Integer) As String
        If retStr.Length < length Then
            Do Until retStr.Length >= length
                retStr = "0" + retStr
            Loop
        End If
        If retStr.Length = length Then
            retStr = retStr
        End If
        If retStr.Length > length Then
            retStr = retStr.Substring(0, length)
        End If
        Return retStr
    End Function
    Public Function barcodeprint(ByVal recid As Integer) As String
        ' The adapter gets the connection string, not conn, and opens its own connection for Fill;
        ' conn is opened for the UPDATE command.
        Dim constring As String = frmPrinterTest.connstring
        Dim conn As New SqlConnection(constring)
        Dim sql = "select * from  receipt where id = @recid"
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(sql, constring)
        da.SelectCommand.Parameters.AddWithValue("@recid", recid)
        Dim barcodedatetime As Date
        Dim barcodeday As String
        Dim barcodemonth As String
        Dim barcodeyear As String
        Dim barcodehour As String
        Dim barcodeminute As String
        Dim barcodeseconds As String
        Dim barcodeid As String
        Dim string2hash As String
        Dim securehash As String
        Dim sqlupdate As String
        Try
            conn.Open()
            da.Fill(ds, "tables")
            ' Rows(0) assumes the id exists; an empty result throws here, the catch shows the
            ' message, and the function returns Nothing since securehash was never assigned.
            barcodedatetime = CDate(ds.Tables("tables").Rows(0)("timestamp"))
            barcodeday = barcodedatetime.Day.ToString("00")
            barcodemonth = barcodedatetime.Month.ToString("00")
            barcodeyear = barcodedatetime.Year.ToString("0000")
            barcodehour = barcodedatetime.Hour.ToString("00")
            barcodeminute = barcodedatetime.Minute.ToString("00")
            barcodeseconds = barcodedatetime.Second.ToString("00")
            barcodeid = recid
            ' The fixed formats make the timestamp part exactly 14 digits (day, month, four-digit
            ' year, hour, minute, second), followed by the id, so id 42 appends "42".
            string2hash = barcodeday & barcodemonth & barcodeyear & barcodehour & barcodeminute & barcodeseconds & barcodeid
            ' An unset key aborts before anything is hashed or written, landing in the same catch
            ' as database errors.
            If My.Settings.SafetyCodeKey = "" Then Throw New InvalidOperationException("Kein Schlüssel für den Sicherheitscode eingestellt (SafetyCodeKey)")
            Dim hmac As New System.Security.Cryptography.HMACSHA256(System.Text.Encoding.UTF8.GetBytes(My.Settings.SafetyCodeKey))
            ' HMAC-SHA256 yields 32 bytes, which Base64 encodes as 44 characters; this is the
            ' value written to safetycode and returned.
            Dim hashed As String = Convert.ToBase64String(hmac.ComputeHash(System.Text.Encoding.UTF8.GetBytes(string2hash)))
            sqlupdate = " Update receipt set safetycode = @securehash where id = @recid"
            Dim cmd As New SqlCommand(sqlupdate, conn)
            cmd.Parameters.AddWithValue("@securehash", hashed)
            cmd.Parameters.AddWithValue("@recid", recid)
            cmd.ExecuteNonQuery()
            securehash = hashed
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Close runs on every path, including failures after Open.
            conn.Close()
        End Try
        Return securehash
    End Function
    ''' <summary>
    ''' Pads with spaces on the right up to length and cuts longer input to its first length
    ''' characters, so "ab" at 4 becomes "ab  ".
    ''' </summary>
    Private Shared Function SpaceRight(ByVal retStr As String, ByVal length As Integer) As String
        If retStr.Length < length Then
            Do Until retStr.Length >= length
                retStr &= " "
            Loop
        End If
        If retStr.Length = length Then
            retStr = retStr
        End If
        If retStr.Length > length Then
            retStr = retStr.Substring(0, length)
        End If
        Return retStr
    End Function
    ''' <summary>
    ''' Pads on the left, right-aligning short text; longer text still keeps its leftmost
    ''' characters, so "abcdef" at 4 becomes "abcd".
    ''' </summary>
    Private Shared Function SpaceLeft(ByVal retStr As String, ByVal length As Integer) As String
        If retStr.Length < length Then
            Do Until retStr.Length >= length
                retStr = " " & retStr
            Loop
        End If
        If retStr.Length = length Then
            retStr = retStr
        End If
        If retStr.Length > length Then
            retStr = retStr.Substring(0, length)
        End If
        Return retStr
    End Function
End Class
