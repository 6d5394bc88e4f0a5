Public Class frmTicketPantalla

    ''' <summary>
    ''' Printer name used by the print button; an empty name means no printer is configured for this
    ''' machine.
    ''' </summary>
    Dim impresora As String
    ''' <summary>
    ''' Space-separated decimal character codes that are sent after the ticket to cut it; an empty
    ''' value means no cut is sent.
    ''' </summary>
    Dim secuencia As String

    Public Sub New(ByVal texto As String, _impresora As String, _secuenciaCorte As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        impresora = _impresora
        secuencia = _secuenciaCorte
        txtTicket.Text = texto

    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Printing only happens when a printer name was given; otherwise the user sees the
        ' configuration error.
        If impresora.Length > 0 Then

            ImprimirVenta(txtTicket.Text, impresora, secuencia, True)

        Else

            MsgBox("No hay una impresora configurada en este equipo, revise los parámetros de configuración.", vbCritical, gEmpresa)

        End If
    End Sub

    Private Sub ImprimirVenta(texto As String, impresora As String, secuenciaCorte As String, Optional abrirCajon As Boolean = False, Optional idventa As Long = -1)

        ' The ticket text goes to the printer unchanged as raw data, and the cut codes follow as a
        ' separate send.
        RawPrinterHelper.SendStringToPrinter(impresora, texto)

        'Cortar ticket
        If secuenciaCorte.Length > 0 Then

            CortarTicket(impresora, secuenciaCorte, "")

        End If

    End Sub

    Public Sub CortarTicket(impresora As String, secuencia As String, puerto As String)

        Dim sec1 As String = ""
        Dim sec2 As String = ""
        Dim sec3 As String = ""
        Dim sec4 As String = ""
        Dim sec5 As String = ""

        ' At most the first five space-separated tokens are taken; any tokens past the fifth are
        ' ignored, and missing ones stay empty.
        If UBound(Split(secuencia, " ")) >= 0 Then

            sec1 = Split(secuencia, " ")(0)

        End If

        If UBound(Split(secuencia, " ")) >= 1 Then

            sec2 = Split(secuencia, " ")(1)

        End If

        If UBound(Split(secuencia, " ")) >= 2 Then

            sec3 = Split(secuencia, " ")(2)

        End If

        If UBound(Split(secuencia, " ")) >= 3 Then

            sec4 = Split(secuencia, " ")(3)

        End If

        If UBound(Split(secuencia, " ")) >= 4 Then

            sec5 = Split(secuencia, " ")(4)

        End If

        Dim cadenaImpresion(4) As String

        ' Val turns empty or non-numeric tokens into 0, so five characters are always produced:
        ' "29 86 0" yields codes 29, 86, 0, 0, 0.
        cadenaImpresion(0) = Chr(CInt(Val(sec1)))
        cadenaImpresion(1) = Chr(CInt(Val(sec2)))
        cadenaImpresion(2) = Chr(CInt(Val(sec3)))
        cadenaImpresion(3) = Chr(CInt(Val(sec4)))
        cadenaImpresion(4) = Chr(CInt(Val(sec5)))

        ' All five characters go to the printer in a single raw write.
        RawPrinterHelper.SendStringToPrinter(impresora, String.Concat(cadenaImpresion))

    End Sub

End Class
