' Las reglas de la capa de datos en que se apoyan los trabajos del programa.
Public Class DatosTests

    <Fact>
    Sub FechaYNumeroEnLaCulturaActualSeEncuentran()
        PrepararBases()
        EnCultura("es-ES", Sub()
                Dim dia As New Date(2026, 12, 15)
                Dim bd = Abrir()
                bd.Insert_BD_Local("Caja_Cierre_dia", "Fecha = " & dia & ",Cantidad = " & 1234.5 & ",Grupo_Pagos_Tarjeta = 1,", "")
                Dim r = bd.ConsultaBD_DataTableReader("SELECT Cantidad FROM Caja_Cierre_dia WHERE Fecha = #" & dia & "# AND Grupo_Pagos_Tarjeta = 1")
                Assert.True(r.Read())
                Assert.Equal(1234.5, r("Cantidad"))
                r = bd.ConsultaBD_DataTableReader("SELECT COUNT(*) AS n FROM Caja_Cierre_dia WHERE FORMAT(Fecha,'yyyy-mm-dd') = '2026-12-15'")
                r.Read()
                Assert.Equal(1L, r("n"))
                bd.conexion.Close()
        End Sub)
    End Sub

    <Fact>
    Sub ValoresConComasLleganEnteros()
        PrepararBases()
        EnCultura("en-US", Sub()
                Filas("Caja_Cierre_dia", "Codigo = 1,Total = 1,234.50,Grupo_Pagos_Tarjeta = 1,")
                Filas("Caja_Observaciones_CC_Det", "Cierre = 1,Observacion = faltan, al parecer, 5 euros,Linea = 1,")
        End Sub)
        Assert.Equal(1234.5, Valores("SELECT Total FROM Caja_Cierre_dia").Single()(0))
        Assert.Equal({"faltan, al parecer, 5 euros", 1L}, Valores("SELECT Observacion, Linea FROM Caja_Observaciones_CC_Det").Single())
    End Sub

    <Fact>
    Sub ActualizarSoloCambiaLasFilasDelWhere()
        PrepararBases()
        Filas("Caja_Cierre_dia_cc", "Grupo_Pagos_Tarjeta = 1,Importe = 5,", "Grupo_Pagos_Tarjeta = 2,Importe = 6,")
        Dim bd = Abrir()
        Assert.Equal(1, bd.Update_BD_Local("Caja_Cierre_dia_cc", "Cierre_General = 7,", "Grupo_Pagos_Tarjeta = 1"))
        bd.conexion.Close()
        Assert.Equal({New Object() {1L, 7L}, New Object() {2L, DBNull.Value}},
                     Valores("SELECT Grupo_Pagos_Tarjeta, Cierre_General FROM Caja_Cierre_dia_cc ORDER BY Grupo_Pagos_Tarjeta"))
    End Sub

    <Fact>
    Sub TransaccionSinConfirmarSePierdeAlCerrar()
        PrepararBases()
        Dim bd = Abrir()
        bd.GrabacionBD("BEGIN TRANSACTION")
        bd.GrabacionBD("INSERT INTO TiposCC_Aux_cc VALUES (3)")
        bd.GrabacionBD("BEGIN TRANSACTION")
        bd.GrabacionBD("INSERT INTO TiposCC_Aux_cc VALUES (4)")
        bd.conexion.Close()
        Assert.Empty(Valores("SELECT * FROM TiposCC_Aux_cc WHERE valor IN (3, 4)"))
        bd = Abrir()
        bd.GrabacionBD("BEGIN TRANSACTION")
        bd.GrabacionBD("INSERT INTO TiposCC_Aux_cc VALUES (3)")
        bd.GrabacionBD("COMMIT TRANSACTION")
        bd.GrabacionBD("COMMIT TRANSACTION")
        bd.conexion.Close()
        Assert.Single(Valores("SELECT * FROM TiposCC_Aux_cc WHERE valor = 3"))
    End Sub

End Class
