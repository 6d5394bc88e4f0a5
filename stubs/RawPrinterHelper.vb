' Stand-in for RawPrinterHelper, which sends raw bytes to a printer through Windows' spooler. Here
' the printer is a device: its name names a file (a device node such as /dev/usb/lp0, or a plain
' file) and the text's bytes, one a character (Latin-1), are appended to it.
Imports System.IO
Imports System.Text

Public Class RawPrinterHelper

    Public Shared Function SendStringToPrinter(impresora As String, texto As String) As Boolean
        Dim bytes As Byte() = Encoding.GetEncoding("iso-8859-1").GetBytes(texto)
        Try
            Using fs As New FileStream(impresora, FileMode.OpenOrCreate, FileAccess.Write)
                If fs.CanSeek Then fs.Seek(0, SeekOrigin.End)
                fs.Write(bytes, 0, bytes.Length)
            End Using
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

End Class
