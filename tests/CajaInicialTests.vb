''' <summary>
''' Drives the initial-cash entry from the main window against fresh database copies. Clicking
''' ct_inicial opens the employee selector and then the initial-cash form, and AlAbrir watchers
''' registered beforehand fill them in and accept them. One test enters two amounts in a row and
''' expects the shown value to follow each one, with a single row left for today and the named card
''' group. The other accepts an empty amount and expects a message with the same title, the form
''' still open, and nothing saved.
''' </summary>
Public Class CajaInicialTests

    ''' <summary>
    ''' The watchers must be registered before the click because both dialogs are modal: Pulsar
    ''' returns only once they close, and the watchers' timers tick inside the dialogs' message loop
    ''' to answer them.
    ''' </summary>
    Private Shared Sub Entrar(f As frmPrincipal, importe As String)
        AlAbrir(Of frmSelEmpleado)(Sub(s) ElegirEmpleado(s, "Ana"))
        AlAbrir(Of frmCajaInicial)(Sub(c)
                                       Ctl(Of TextBox)(c, "txtCajaInicial").Text = importe
                                       Ctl(Of Button)(c, "cmd_Aceptar").PerformClick()
                                   End Sub)
        Pulsar(Ctl(Of TextBox)(f, "ct_inicial"))
    End Sub

    <Fact>
    Sub LaCajaInicialSeGuardaYSeSustituye()
        PrepararBases()
        ' Un grupo de pagos con nombre de texto
        Dim bd = Abrir()
        ' Names the card group 'Centro' in the Config_Info_conex table; the two tables created
        ' next carry that same text as their suffix.
        bd.GrabacionBD("UPDATE Config_Info_conex_A1B2C3D4BFEBFBFF000906EA SET Nombre_Grupo_Pagos_Tarjeta = 'Centro'")
        bd.GrabacionBD("CREATE TABLE vConsolidadoCargoTarjetaCentro (FechaHora DATETIME, Modo_Antiguo TEXT, DtntoTarj REAL, total REAL)")
        bd.GrabacionBD("CREATE TABLE Pagos_Recibos_Centro (Fecha DATETIME, Total REAL)")
        bd.conexion.Close()
        Using f = Principal()
            ' Limpiar no deja abierta una transacción que se lleve lo grabado después
            Ctl(Of Button)(f, "Button1").PerformClick()
            Entrar(f, "150")
            Assert.Equal(FormatNumber(150, 2), Ctl(Of TextBox)(f, "ct_inicial").Text)
            Entrar(f, "75.5")
            Assert.Equal(FormatNumber(75.5, 2), Ctl(Of TextBox)(f, "ct_inicial").Text)
        End Using
        ' The second entry on the same day replaces the first, so exactly one row remains, holding
        ' 75.5 and employee 1, Ana, the employee picked in Entrar.
        Assert.Equal({New Object() {75.5, 1L}}, Valores("SELECT Cantidad, Empleado FROM Caja_Cierre_dia WHERE Fecha = #" & Date.Today & "# AND Grupo_Pagos_Tarjeta = 'Centro'"))
    End Sub

    <Fact>
    Sub CajaVaciaNoCierraNiGuarda()
        PrepararBases()
        Dim sigueAbierto As Boolean
        Using f = Principal()
            AlAbrir(Of frmSelEmpleado)(Sub(s) ElegirEmpleado(s, "Ana"))
            AlAbrir(Of frmCajaInicial)(Sub(c)
                                           ' This watcher is registered before the click because
                                           ' the message that the empty amount raises is modal.
                                           ' The condition m IsNot c is needed because the cash
                                           ' form itself is a visible Form with the same title and
                                           ' would otherwise match first.
                                           AlAbrir(Of Form)(Sub(m)
                                                                m.Close()
                                                                ' The form's visibility is read after the message
                                                                ' closes but before the test closes the form, so it
                                                                ' records whether accepting an empty amount left the
                                                                ' form open.
                                                                sigueAbierto = c.Visible
                                                                c.Close()
                                                            End Sub, Function(m) m IsNot c AndAlso m.Text = c.Text)
                                           Ctl(Of Button)(c, "cmd_Aceptar").PerformClick()
                                       End Sub)
            Pulsar(Ctl(Of TextBox)(f, "ct_inicial"))
        End Using
        Assert.True(sigueAbierto)
        Assert.Empty(Valores("SELECT * FROM Caja_Cierre_dia"))
    End Sub

End Class
