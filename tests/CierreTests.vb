''' <summary>
''' Drives the day's cash closing from the main window's cmdCerrarCaja button against fresh database
''' copies. DiaDeVentas seeds the day's movements, and AlAbrir watchers registered before each click
''' answer the modal employee selector and ticket screen. The tests then read back the database, the
''' ticket text or the printer file. They cover a full closing, a cancelled selector, the selector's
''' title, photos and PIN box, repeated wrong PINs, and printing with the cut bytes.
''' </summary>
Public Class CierreTests

    ' Ventas del día del terminal 1 y grupo 1, aún sin cierre: efectivo 500 - 20, tarjeta 300 - 10,
    ' otros 50; retirada 50, pago 30; caja inicial 100.
    Private Shared Sub DiaDeVentas()
        ' Only this row is dated with Date.Today, with no time; the movements below use Hoy(), the
        ' current date and time. Each string is a list of name = value pairs, each ending in a
        ' comma, as Insert_BD_Local takes them.
        Filas("Caja_Cierre_dia", "Fecha = " & Date.Today & ",Cantidad = 100,Grupo_Pagos_Tarjeta = 1,")
        Filas("Caja_Cierre_dia_cc",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Forma_Pago = EFECTIVO,Tipo = E,Importe = 500,",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Forma_Pago = EFECTIVO,Tipo = E,Importe = -20,",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Forma_Pago = VISA,Tipo = T,Importe = 300,",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Forma_Pago = VISA,Tipo = T,Importe = -10,",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Forma_Pago = BIZUM,Tipo = O,Importe = 50,")
        Filas("Caja_Cierre_dia_caja",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Tipo = R,Importe = 50,",
              "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Tipo = P,Importe = 30,")
        Filas("Caja_Cierre_dia_e_recuento", "Fecha = " & Hoy() & ",Grupo_Pagos_Tarjeta = 1,Terminal = 1,Tipo = E,Importe = 510,")
    End Sub

    Private Shared Function Linea(ticket As String, texto As String) As String
        ' Splits the ticket on CRLF and returns, trimmed, the first line whose trimmed text starts
        ' with texto, so the assertions can check how the line ends. If no line matches, First
        ' throws and the test fails.
        Return ticket.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.Trim().StartsWith(texto)).Trim()
    End Function

    <Fact>
    Sub CerrarConEmpleadoGrabaElCierreYSuTicket()
        PrepararBases()
        DiaDeVentas()
        Dim ticket As String = Nothing
        ' This is 65 characters; the assertions expect it stored as two lines of 40 and 25
        ' characters, and expect the 25-character tail to appear in the ticket.
        Dim obs = New String("a"c, 40) & New String("b"c, 25)
        Using f = Principal()
            ' This is the count box whose Tag is 50; two units make 100, the Total the closing row
            ' is expected to hold.
            Caja(f, 50).Text = "2"
            Ctl(Of TextBox)(f, "ct_obs").Text = obs
            ' Both watchers are set before the click, which opens the selector and then, once Luis
            ' is accepted with PIN 1234, the ticket screen. Each watcher acts only once.
            AlAbrir(Of frmSelEmpleado)(Sub(s) ElegirEmpleado(s, "Luis", "1234"))
            AlAbrir(Of frmTicketPantalla)(Sub(t)
                                              ticket = Ctl(Of TextBox)(t, "txtTicket").Text
                                              t.Close()
                                          End Sub)
            Ctl(Of Button)(f, "cmdCerrarCaja").PerformClick()
        End Using
        Dim cierre = Valores("SELECT Codigo, Total, Empleado FROM Caja_Cierre_dia WHERE Codigo IS NOT NULL").Single()
        ' Codigo 1 is the first closing, and Empleado 2 is Luis, the employee chosen in the
        ' selector.
        Assert.Equal({1L, 100.0, 2L}, cierre)
        Assert.Equal({New String("a"c, 40), New String("b"c, 25)},
                     Valores("SELECT Observacion FROM Caja_Observaciones_CC_Det WHERE Cierre = 1 ORDER BY Linea").Select(Function(r) CStr(r(0))))
        ' All five sale rows and both cash-box rows seeded by DiaDeVentas must be stamped with the
        ' new closing's code, 1.
        Assert.Equal(5, Valores("SELECT * FROM Caja_Cierre_dia_cc WHERE Cierre_General = 1").Count)
        Assert.Equal(2, Valores("SELECT * FROM Caja_Cierre_dia_caja WHERE Cierre_General = 1").Count)
        ' 500 - 20 + 300 - 10 + 50 = 820; + 100 - 50 - 30 = 840
        Assert.EndsWith(" 820.00", Linea(ticket, "Total ventas"))
        Assert.EndsWith(" 100.00", Linea(ticket, "Fondo de caja"))
        Assert.EndsWith(" 30.00", Linea(ticket, "Pagos"))
        Assert.EndsWith(" 840.00", Linea(ticket, "Total caja"))
        Assert.EndsWith(" 10.00", Linea(ticket, "Efectivo 1"))
        ' The sales line for the EFECTIVO payment form is expected to show 500 - 20 = 480.
        Assert.EndsWith(" 480.00", Linea(ticket, "EFECTIVO"))
        Assert.Contains(New String("b"c, 25), ticket)
    End Sub

    <Fact>
    Sub CancelarNoGrabaNada()
        PrepararBases()
        DiaDeVentas()
        Using f = Principal()
            ' Leaving the selector through cmd_Salir cancels the closing, so the assertions expect
            ' no closing code and no movement stamped with one.
            AlAbrir(Of frmSelEmpleado)(Sub(s) Ctl(Of Button)(s, "cmd_Salir").PerformClick())
            Ctl(Of Button)(f, "cmdCerrarCaja").PerformClick()
        End Using
        Assert.Empty(Valores("SELECT * FROM Caja_Cierre_dia WHERE Codigo IS NOT NULL"))
        Assert.Empty(Valores("SELECT * FROM Caja_Cierre_dia_cc WHERE Cierre_General IS NOT NULL"))
    End Sub

    <Fact>
    Sub ElSelectorMuestraTituloFotoYPinSoloSiLoHay()
        PrepararBases()
        Dim carpeta = Path.Combine(Application.StartupPath, "Imagenes", "Usuarios")
        Directory.CreateDirectory(carpeta)
        Using foto As New Drawing.Bitmap(8, 8)
            foto.Save(Path.Combine(carpeta, "ana.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim bd = Abrir()
        ' Only employee 1, Ana, gets a foto_path, so the selector is expected to show exactly one
        ' picture.
        bd.Update_BD_Local("Empleados", "foto_path = ana.png,", "cod = 1")
        bd.conexion.Close()
        Dim titulo As String = Nothing, fotos As Integer, pinAna As Boolean, pinLuis As Boolean, legible As Boolean
        Using f = Principal()
            AlAbrir(Of frmSelEmpleado)(Sub(s)
                                           titulo = Ctl(Of Label)(s, "lblTitulo").Text
                                           fotos = Todos(s).OfType(Of PictureBox)().Count(Function(p) p.Image IsNot Nothing)
                                           PulsarEmpleado(s, "Ana")
                                           pinAna = Ctl(Of TextBox)(s, "txtPW").Visible
                                           PulsarEmpleado(s, "Luis")
                                           pinLuis = Ctl(Of TextBox)(s, "txtPW").Visible
                                           Dim nombre = Ctl(Of Label)(s, "lblNomEmpleado")
                                           ' Refresh paints the label before its colours are
                                           ' checked; the check requires an opaque text colour
                                           ' that differs from the back colour.
                                           nombre.Refresh()
                                           legible = nombre.ForeColor.A = 255 AndAlso nombre.ForeColor.ToArgb() <> nombre.BackColor.ToArgb()
                                           Ctl(Of Button)(s, "cmd_Salir").PerformClick()
                                       End Sub)
            Ctl(Of Button)(f, "cmdCerrarCaja").PerformClick()
        End Using
        Assert.Equal("Seleccione empleado", titulo)
        Assert.Equal(1, fotos)
        Assert.False(pinAna)
        Assert.True(pinLuis)
        Assert.True(legible)
    End Sub

    <Fact>
    Sub TercerPinErroneoAborta()
        PrepararBases()
        Dim resultado As DialogResult
        Dim avisos As Integer = 0
        Using f = Principal()
            AlAbrir(Of frmSelEmpleado)(Sub(s)
                                           ' The selector has closed by the time the assertions
                                           ' run, so its DialogResult is captured as it closes.
                                           AddHandler s.FormClosed, Sub() resultado = s.DialogResult
                                           For i = 1 To 2
                                               ' A new watcher is registered for each of the first
                                               ' two wrong attempts, because AlAbrir stops its
                                               ' timer after acting once. Each watcher closes the
                                               ' Aviso that its attempt raises and counts it.
                                               AlAbrir(Of Form)(Sub(m)
                                                                    avisos += 1
                                                                    m.Close()
                                                                End Sub, Function(m) m.Text = "Aviso")
                                               ElegirEmpleado(s, "Luis", "0000")
                                           Next
                                           ' The third wrong PIN gets no watcher and is expected
                                           ' to close the selector with DialogResult.Abort, saving
                                           ' nothing.
                                           ElegirEmpleado(s, "Luis", "0000")
                                       End Sub)
            Ctl(Of Button)(f, "cmdCerrarCaja").PerformClick()
        End Using
        Assert.Equal(DialogResult.Abort, resultado)
        Assert.Equal(2, avisos)
        Assert.Empty(Valores("SELECT * FROM Caja_Cierre_dia WHERE Codigo IS NOT NULL"))
    End Sub

    <Fact>
    Sub ImprimirEnviaElTicketYElCorte()
        PrepararBases()
        Dim impresora = Path.Combine(Application.StartupPath, "impresora.prn")
        ' RawPrinterHelper appends to the file, so deleting it first leaves only this run's bytes.
        File.Delete(impresora)
        Dim bd = Abrir()
        ' The printer name stored in valor_aux is the file's path, so the stub printer writes into
        ' that file.
        bd.Update_BD_Local("Licencia_Actualizado", "valor_aux = " & impresora & ",", "id_licencia = 1")
        bd.GrabacionBD("UPDATE Licencia_Actualizado SET valor_aux3 = NULL")
        bd.conexion.Close()
        Dim ticket As String = Nothing
        Using f = Principal()
            AlAbrir(Of frmSelEmpleado)(Sub(s) ElegirEmpleado(s, "Ana"))
            AlAbrir(Of frmTicketPantalla)(Sub(t)
                                              ticket = Ctl(Of TextBox)(t, "txtTicket").Text
                                              Ctl(Of Button)(t, "Button1").PerformClick()
                                              t.Close()
                                          End Sub)
            Ctl(Of Button)(f, "cmdCerrarCaja").PerformClick()
        End Using
        ' El corte de la base es "27 105": sus dos códigos llegan, y los tres que faltan van como Chr(0)
        Dim esperado = Text.Encoding.GetEncoding("iso-8859-1").GetBytes(ticket).Concat({27, 105, 0, 0, 0}.Select(Function(b) CByte(b)))
        ' The file must hold exactly the ticket text in Latin-1, one byte per character, followed
        ' by the five cut bytes.
        Assert.Equal(esperado, File.ReadAllBytes(impresora))
    End Sub

End Class
