' Stand-in for the company library Utilidades (no registry serves it): the shared ticket texts and
' formats that Listado reads through "Imports Utilidades.Utilidades1". Only the names that Listado uses.
Namespace Global.Utilidades

    Partial Public Class Utilidades1

        Public Const auditoria_estado_creando_registro As String = "Creando el listado..."
        Public Const c_false As TriState = TriState.False
        Public Const formato_fecha_sql As String = "yyyy-MM-dd"
        Public Const cod_retorno_carro As Integer = 13
        Public Const cod_salto_linea As Integer = 10

        ' Anchos de las partes de una línea
        Public Const num_lin_columns As Integer = 20
        Public Const num_lin_importe As Integer = 10
        Public Const num_lin_ini_der As Integer = 4

        Public Const ticcen As String = "<centro>"
        Public Const ticket_espacio As String = " "
        Public Const ticket_sangria As String = " "
        Public Const ticket_separador As String = "-"
        Public Const ticket_continua_linea As String = "-" & vbCrLf
        Public Const ticket_prefijo_importe As String = "EUR "

        Public Const ticket_informe As String = "CIERRE DE CAJA"
        Public Const ticket_num_caja As String = "Cierre num.: "
        Public Const ticket_clientes As String = "Terminal: "
        Public Const ticket_fecha_desde As String = "Fecha: "
        Public Const ticket_fecha_hasta As String = "Modificada: "
        Public Const ticket_descripcion As String = "Regla: "

        Public Const ticket_item_ultima_x As String = "VENTAS EFECTIVO" & vbCrLf
        Public Const ticket_item_dev_efectivo As String = "DEVOLUCIONES EFECTIVO" & vbCrLf
        Public Const ticket_item_tarjeta As String = "VENTAS TARJETA" & vbCrLf
        Public Const ticket_item_dev_tarjeta As String = "DEVOLUCIONES TARJETA" & vbCrLf
        Public Const ticket_item_otros As String = "OTRAS FORMAS DE PAGO" & vbCrLf
        Public Const ticket_item_dev_otros As String = "DEVOLUCIONES OTRAS" & vbCrLf
        Public Const ticket_diferencias As String = "DIFERENCIAS" & vbCrLf
        Public Const ticket_dif_efectivo As String = "Efectivo "
        Public Const ticket_dif_tarjeta As String = "Tarjeta "
        Public Const ticket_dif_otros As String = "Otros "

        Public Const ticket_titulo_resumen As String = "RESUMEN"
        Public Const ticket_total_ventas As String = "Total ventas"
        Public Const ticket_fondo_caja As String = "Fondo de caja"
        Public Const ticket_pagos As String = "Pagos"
        Public Const ticket_total_caja As String = "Total caja"
        Public Const ticket_importe_regla As String = "Importe regla"
        Public Const ticket_vales As String = "Vales"
        Public Const ticket_observaciones As String = "OBSERVACIONES" & vbCrLf

    End Class

End Namespace
