Public Class PrincipalTests

    <Fact>
    Sub CifrasDelDiaAlEmpezar()
        PrepararBases()
        Filas("Caja_Cierre_dia", "Fecha = " & Date.Today & ",Cantidad = 80,Grupo_Pagos_Tarjeta = 1,")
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

End Class
