Imports System.Runtime.InteropServices

''' <summary>
''' Sends raw printer commands as one print job to a CUPS queue through libcups. The job's
''' document format is application/vnd.cups-raw, so the bytes reach the printer unchanged.
''' </summary>
Public Class RawPrinterHelper
    Private Const HTTP_STATUS_CONTINUE As Integer = 100
    Private Const IPP_STATUS_OK As Integer = 0

    <DllImport("libcups")>
    Private Shared Function cupsCreateJob(http As IntPtr, name As String, title As String, num_options As Integer, options As IntPtr) As Integer
    End Function

    <DllImport("libcups")>
    Private Shared Function cupsStartDocument(http As IntPtr, name As String, job_id As Integer, docname As String, format As String, last_document As Integer) As Integer
    End Function

    <DllImport("libcups")>
    Private Shared Function cupsWriteRequestData(http As IntPtr, buffer As Byte(), length As UIntPtr) As Integer
    End Function

    <DllImport("libcups")>
    Private Shared Function cupsFinishDocument(http As IntPtr, name As String) As Integer
    End Function

    ''' <summary>
    ''' Prints szString on the printer szPrinterName. The text becomes bytes in the current
    ''' culture's ANSI code page, the one Chr uses, so Chr(n) arrives as byte n. Returns False when
    ''' CUPS refuses the job.
    ''' </summary>
    Public Shared Function SendStringToPrinter(szPrinterName As String, szString As String) As Boolean
        Dim codePage As Integer = Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage
        Dim bytes As Byte() = Text.Encoding.GetEncoding(codePage).GetBytes(szString)
        Dim jobId As Integer = cupsCreateJob(IntPtr.Zero, szPrinterName, "Druckertest", 0, IntPtr.Zero)
        If jobId = 0 Then Return False
        If cupsStartDocument(IntPtr.Zero, szPrinterName, jobId, "Druckertest", "application/vnd.cups-raw", 1) <> HTTP_STATUS_CONTINUE Then Return False
        cupsWriteRequestData(IntPtr.Zero, bytes, New UIntPtr(CUInt(bytes.Length)))
        Return cupsFinishDocument(IntPtr.Zero, szPrinterName) = IPP_STATUS_OK
    End Function
End Class
