Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Lo que comparten las pruebas: bases nuevas junto al programa, filas de prueba, controles por nombre
' y diálogos modales que se contestan solos.
Module Ayuda

    ' Copia las bases originales junto al programa (Application.StartupPath), en archivos nuevos: las
    ' conexiones que dejó abiertas una prueba anterior siguen en los viejos.
    Sub PrepararBases()
        For Each nombre In {"TPV.accdb", "Informes.accdb"}
            File.Delete(Path.Combine(Application.StartupPath, nombre))
            File.Copy(Path.Combine(Application.StartupPath, "Originales", nombre), Path.Combine(Application.StartupPath, nombre), True)
        Next
    End Sub

    Function Abrir() As ConexionBD.ConexionBD
        Return ConexionBD.ConexionBD.AbrirConexion()
    End Function

    ' Graba filas en TPV.accdb por Insert_BD_Local, con sus valores en la cultura actual.
    Sub Filas(tabla As String, ParamArray campos() As String)
        Dim bd = Abrir()
        For Each c In campos
            bd.Insert_BD_Local(tabla, c, "")
        Next
        bd.conexion.Close()
    End Sub

    Function Valores(sql As String) As List(Of Object())
        Dim bd = Abrir()
        Dim r = bd.ConsultaBD_DataTableReader(sql)
        Dim lista As New List(Of Object())
        While r.Read()
            Dim fila(r.FieldCount - 1) As Object
            r.GetValues(fila)
            lista.Add(fila)
        End While
        bd.conexion.Close()
        Return lista
    End Function

    Function Ctl(Of T As Control)(padre As Control, nombre As String) As T
        Return CType(padre.Controls.Find(nombre, True)(0), T)
    End Function

    ' Un Click como el del usuario en un control que no tiene PerformClick.
    Sub Pulsar(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Function Tecla(c As Control, k As Char) As Char
        Dim e As New KeyPressEventArgs(k)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Return e.KeyChar
    End Function

    ' Cuando se vea un formulario abierto de tipo T (y que cumpla la condición), le aplica la acción una vez.
    Sub AlAbrir(Of T As Form)(accion As Action(Of T), Optional condicion As Func(Of T, Boolean) = Nothing)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (condicion Is Nothing OrElse condicion(x)))
                                   If f IsNot Nothing Then
                                       reloj.Stop()
                                       accion(f)
                                   End If
                               End Sub
        reloj.Start()
    End Sub

    ' Pulsa en el selector el botón del empleado cuyo texto empieza por nombre.
    Sub PulsarEmpleado(f As frmSelEmpleado, nombre As String)
        Pulsar(Todos(f).OfType(Of Label)().First(Function(l) l.Text.StartsWith(nombre)))
    End Sub

    ' Elige en el selector el empleado, escribe el PIN y acepta.
    Sub ElegirEmpleado(f As frmSelEmpleado, nombre As String, Optional pin As String = "")
        PulsarEmpleado(f, nombre)
        Ctl(Of TextBox)(f, "txtPW").Text = pin
        Ctl(Of Button)(f, "cmd_Aceptar").PerformClick()
    End Sub

    ' La caja del recuento del valor dado.
    Function Caja(f As Form, valor As Double) As TextBox
        Return Todos(f).OfType(Of TextBox)().First(Function(t) t.Name.StartsWith("ct_valor_aux") AndAlso CDbl(t.Tag) = valor)
    End Function

    Function Todos(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(h) {h}.Concat(Todos(h)))
    End Function

    ' La ventana principal como la abre el programa.
    Function Principal() As frmPrincipal
        Dim f As New frmPrincipal()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function Hoy() As String
        Return Date.Now.ToString()
    End Function

End Module
