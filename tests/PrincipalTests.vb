''' <summary>
''' Drives the main form against prepared databases: every test starts with PrepararBases, adds rows
''' with Filas or SQL, opens the form through Principal, and reads or types into controls found by
''' name. Amounts are compared as FormatNumber(x, 2) text, so the expected values follow the current
''' culture.
''' </summary>
Public Class PrincipalTests

    <Fact>
    Sub CifrasDelDiaAlEmpezar()
        PrepararBases()
        ' Each row is written as comma-terminated column = value pairs.
        Filas("Caja_Cierre_dia", "Fecha = " & Date.Today & ",Cantidad = 80,Grupo_Pagos_Tarjeta = 1,")
        ' The X row and yesterday's row appear in neither expected sum below, so both must be left
        ' out. CL is subtracted from the card figure and adds nothing to the invoice total.
        Filas("vConsolidadoCargoTarjeta1",
              "FechaHora = " & Hoy() & ",Modo_Antiguo = B,DtntoTarj = 100,total = 150,",
              "FechaHora = " & Hoy() & ",Modo_Antiguo = CR,DtntoTarj = 40,total = 60,",
              "FechaHora = " & Hoy() & ",Modo_Antiguo = CL,DtntoTarj = 30,total = 30,",
              "FechaHora = " & Hoy() & ",Modo_Antiguo = C,DtntoTarj = 0,total = 200,",
              "FechaHora = " & Hoy() & ",Modo_Antiguo = X,DtntoTarj = 999,total = 999,",
              "FechaHora = " & Date.Today.AddDays(-1) & ",Modo_Antiguo = B,DtntoTarj = 500,total = 500,")
        Filas("Pagos_Recibos_1", "Fecha = " & Hoy() & ",Total = 25,")
        Using f = Principal()
            Assert.Equal(FormatNumber(80, 2), Ctl(Of TextBox)(f, "ct_inicial").Text)
            ' 100 (B) + 25 (recibos) + 40 (CR) - 30 (CL)
            Assert.Equal(FormatNumber(135, 2), Ctl(Of TextBox)(f, "ct_tarjeta").Text)
            ' 200 (C) + 150 (B) + 60 (CR)
            Assert.Equal(FormatNumber(410, 2), Ctl(Of TextBox)(f, "txtFactTotal").Text)
            Assert.Contains(": 1", Ctl(Of Label)(f, "Label1").Text)
        End Using
    End Sub

    <Fact>
    Sub ContarPorValores()
        PrepararBases()
        Filas("vConsolidadoCargoTarjeta1", "FechaHora = " & Hoy() & ",Modo_Antiguo = B,DtntoTarj = 100,total = 100,")
        Using f = Principal()
            Dim cajas = Todos(f).OfType(Of TextBox)().Where(Function(t) t.Name.StartsWith("ct_valor_aux")).ToList()
            Assert.Equal(15, cajas.Count)
            ' Cada caja en su sitio: ninguna tapa a otra
            Assert.Equal(15, cajas.Select(Function(t) t.Location).Distinct().Count())
            ' Tecla returning ChrW(0) means the letter was rejected, while the digit comes back
            ' unchanged.
            Assert.Equal(ChrW(0), Tecla(Caja(f, 20), "a"c))
            Assert.Equal("3"c, Tecla(Caja(f, 20), "3"c))
            ' 3 × 20 + 2 × 0.5 = 61 for both the total and the count. 161 adds the 100 of the B
            ' row seeded for today.
            Caja(f, 20).Text = "3"
            Caja(f, 0.5).Text = "2"
            Assert.Equal(FormatNumber(61, 2), Ctl(Of TextBox)(f, "txt_total").Text)
            Assert.Equal(FormatNumber(61, 2), Ctl(Of TextBox)(f, "ct_recuento").Text)
            Assert.Equal(FormatNumber(161, 2), Ctl(Of TextBox)(f, "txtInicialEfectivo").Text)
        End Using
    End Sub

    <Fact>
    Sub SinValoresCuentaLaListaBasica()
        PrepararBases()
        Dim bd = Abrir()
        ' With TiposCC_Aux_cc emptied, the first label reads EFECTIVO. 5 + 3 = 8 shows that the
        ' first two boxes add their amounts unchanged.
        bd.GrabacionBD("DELETE FROM TiposCC_Aux_cc")
        bd.conexion.Close()
        Using f = Principal()
            Assert.Equal("EFECTIVO", Ctl(Of Label)(f, "lbl_valor_aux0").Text)
            Ctl(Of TextBox)(f, "ct_valor_aux0").Text = "5"
            Ctl(Of TextBox)(f, "ct_valor_aux1").Text = "3"
            Assert.Equal(FormatNumber(8, 2), Ctl(Of TextBox)(f, "txt_total").Text)
        End Using
    End Sub

    <Fact>
    Sub MonedasNuevasGananSuCaja()
        PrepararBases()
        Using f = Principal()
            Ctl(Of Button)(f, "Button2").PerformClick()
            Assert.True(Ctl(Of Panel)(f, "Panel2").Visible)
            Assert.False(Ctl(Of Panel)(f, "Panel1").Visible)
            ' Typing 3 and then 2 must leave two coin boxes, so the boxes are rebuilt to the
            ' latest count rather than added to the earlier ones.
            Ctl(Of TextBox)(f, "txtNumMonedas").Text = "3"
            Ctl(Of TextBox)(f, "txtNumMonedas").Text = "2"
            Dim valores = Todos(f).OfType(Of TextBox)().Where(Function(t) t.Name.StartsWith("ct_moneda_aux")).ToList()
            Assert.Equal(2, valores.Count)
            Assert.NotEqual(valores(0).Location, valores(1).Location)
            valores(0).Text = "3"
            valores(1).Text = "0.25"
            ' 17 rows is the 15 value boxes counted in ContarPorValores plus the two coins saved
            ' by Button4.
            Ctl(Of Button)(f, "Button4").PerformClick()
            ' Grabadas para todos: otra conexión las ve
            Assert.Equal(17, Ayuda.Valores("SELECT * FROM TiposCC_Aux_cc").Count)
            Assert.False(Ctl(Of Panel)(f, "Panel2").Visible)
            Assert.True(Ctl(Of Panel)(f, "Panel1").Visible)
            ' 3 × 2 + 0.25 × 4 = 7, so the saved coins count at their own values straight away.
            Caja(f, 3).Text = "2"
            Caja(f, 0.25).Text = "4"
            Assert.Equal(FormatNumber(7, 2), Ctl(Of TextBox)(f, "txt_total").Text)
            Ctl(Of Button)(f, "Button2").PerformClick()
            Ctl(Of Button)(f, "Button3").PerformClick()
            Assert.True(Ctl(Of Panel)(f, "Panel1").Visible)
        End Using
    End Sub

    <Fact>
    Sub LimpiarVaciaElRecuento()
        PrepararBases()
        Using f = Principal()
            Caja(f, 50).Text = "2"
            Ctl(Of Button)(f, "Button1").PerformClick()
            ' Button1 empties every value box and leaves the total as an empty string, not a
            ' formatted zero.
            Assert.True(Todos(f).OfType(Of TextBox)().Where(Function(t) t.Name.StartsWith("ct_valor_aux")).All(Function(t) t.Text = ""))
            Assert.Equal("", Ctl(Of TextBox)(f, "txt_total").Text)
            Ctl(Of Button)(f, "cmd_Salir").PerformClick()
            Assert.False(f.Visible)
            ' cconex is private, so reflection reads the field and late binding reads its State.
            ' cmd_Salir must both hide the form and close this connection.
            Dim informes As Object = GetType(frmPrincipal).GetField("cconex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Assert.Equal(ConnectionState.Closed, informes.State)
        End Using
    End Sub

    <Fact>
    Sub LaInstanciaCerradaSeCreaDeNuevo()
        PrepararBases()
        Dim bd = Abrir()
        Dim ut As New Utilidades.Utilidades1(bd.conexion, "", "", "POS58", Application.StartupPath)
        Dim f = frmPrincipal.Instance(bd, ut, Nothing)
        f.Show()
        ' Closing a shown modeless form disposes it, so Instance must return a fresh form instead
        ' of the disposed one.
        f.Close()
        Using g = frmPrincipal.Instance(bd, ut, Nothing)
            Assert.False(g.IsDisposed)
        End Using
    End Sub

End Class
