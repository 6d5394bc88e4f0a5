' Stand-in for the company library ConexionBD (no registry serves it): the shared database constants
' that Listado reads through "Imports ConexionBD.ConexionBD" (queries, column names, the Informes
' connection), written from how Listado puts them together. Only the names that Listado uses.
Namespace Global.ConexionBD

    Partial Public Class ConexionBD

        Public Const bd_enter As String = vbCrLf
        Public Const bd_provider As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="
        Public Const bd_datasource_rpc As String = "\Informes.accdb"
        Public Const bd_select_pc As String = "SELECT Num_hd, Micro FROM Config"
        Public Const bd_field_disco_num As String = "Num_hd"
        Public Const bd_field_proc As String = "Micro"

        ' Datos del negocio: nombre y NIF
        Public Const bd_select_caja_actualizado_by_ID As String = "SELECT valor, valor_aux FROM Caja_Actualizado WHERE ID = 1"
        Public Const bd_field_valor As String = "valor"
        Public Const bd_field_valor_aux As String = "valor_aux"

        ' Licencia del terminal: se busca por disco y procesador; su id es el terminal de los informes
        Public Const bd_select_licencia_actualizado_by_disco_proc As String = "SELECT id_licencia FROM Licencia_Actualizado WHERE disco_proc = '"
        Public Const bd_field_valor_right As String = "'"
        Public Const bd_field_id_licencia As String = "id_licencia"
        Public Const bd_select_licencia_actualizado As String = "SELECT [valor_aux] AS valor_licencia, valor_aux1 AS valor_aux_licencia, valor_aux2, valor_aux4 FROM Licencia_Actualizado WHERE id_licencia = '"
        Public Const bd_select_licencia_actualizado_default_val As Integer = 40
        Public Const bd_field_valor_licencia As String = "valor_licencia"
        Public Const bd_field_valor_aux_licencia As String = "valor_aux_licencia"
        Public Const bd_field_valor_aux2 As String = "valor_aux2"
        Public Const bd_field_valor_aux4 As String = "valor_aux4"
        Public Const bd_campo_valor_aux As String = "[valor_aux]"
        Public Const bd_campo_valor_aux3 As String = "[valor_aux3]"

        ' Regla del cierre
        Public Const bd_campo_valor As String = "valor"
        Public Const bd_campo_descripcion As String = "descripcion"
        Public Const bd_campo_fecha_modificado As String = "fecha_modificado"

        ' Ventas (importe positivo) y devoluciones (negativo) del cierre por terminal y tipo de pago
        Public Const bd_select_caja_diaria_unidad As String = "SELECT SUM(Importe) AS total_efectivo, COUNT(*) AS num_clientes FROM Caja_Cierre_dia_cc WHERE Importe > 0 AND Cierre_General = "
        Public Const bd_select_caja_diaria_unidad_tarjeta As String = "SELECT SUM(Importe) AS total_efectivo, COUNT(*) AS num_clientes, COUNT(*) AS num_tickets FROM Caja_Cierre_dia_cc WHERE Importe > 0 AND Cierre_General = "
        Public Const bd_select_caja_diaria_unidad_dev As String = "SELECT -SUM(Importe) AS total_efectivo, COUNT(*) AS num_clientes, COUNT(*) AS num_tickets FROM Caja_Cierre_dia_cc WHERE Importe < 0 AND Cierre_General = "
        Public Const bd_and_terminal As String = " AND Terminal = "
        Public Const bd_and_terminal_tarjeta As String = " AND Terminal = "
        Public Const bd_and_terminal_dev As String = " AND Terminal = "
        Public Const bd_and_terminal_vales As String = " AND Terminal = "
        Public Const bd_condicion_efectivo As String = " AND Tipo = 'E'"
        Public Const bd_condicion_tarjeta As String = " AND Tipo = 'T'"
        Public Const bd_condicion_otros As String = " AND Tipo = 'O'"
        Public Const bd_condicion_dev_efectivo As String = " AND Tipo = 'E'"
        Public Const bd_condicion_dev_tarjeta As String = " AND Tipo = 'T'"
        Public Const bd_condicion_dev_otros As String = " AND Tipo = 'O'"
        Public Const bd_condicion_vales As String = " AND Tipo = 'V'"
        Public Const bd_campo_total_efectivo As String = "total_efectivo"
        Public Const bd_campo_num_clientes As String = "num_clientes"
        Public Const bd_campo_num_tickets As String = "num_tickets"

        ' Totales generales (recuento) del cierre, para las diferencias
        Public Const bd_select_caja_diaria_general As String = "SELECT SUM(Importe) AS total_general, COUNT(*) AS num_clientes FROM Caja_Cierre_dia_e_recuento WHERE Cierre_General = "
        Public Const bd_select_caja_diaria_general_tarjeta As String = bd_select_caja_diaria_general
        Public Const bd_and_terminal_general As String = " AND Terminal = "
        Public Const bd_and_terminal_general_tarjeta As String = " AND Terminal = "
        Public Const bd_campo_total_general As String = "total_general"

        ' Totales por forma de pago
        Public Const bd_select_formas_pago As String = "SELECT Forma_Pago AS valor, SUM(Importe) AS total_efectivo FROM Caja_Cierre_dia_cc WHERE Cierre_General = "
        Public Const bd_select_formas_pago_tarjeta As String = bd_select_formas_pago
        Public Const bd_condicion_formas_pago As String = " AND Tipo = 'E' GROUP BY Forma_Pago"
        Public Const bd_condicion_formas_pago_tarjeta As String = " AND Tipo = 'T' GROUP BY Forma_Pago"
        Public Const bd_condicion_formas_pago_otros As String = " AND Tipo = 'O' GROUP BY Forma_Pago"

        ' Fondo de caja: la caja inicial del día del grupo del terminal, que graba el programa
        Public Const bd_select_fondo_caja As String = "SELECT MAX(f.Cantidad) AS importe FROM Caja_Cierre_dia AS f, Caja_Cierre_dia AS c, Licencia_Actualizado AS l WHERE f.Codigo IS NULL AND f.Grupo_Pagos_Tarjeta = l.Grupo_Pagos_Tarjeta AND c.Grupo_Pagos_Tarjeta = l.Grupo_Pagos_Tarjeta AND FORMAT(f.Fecha,'yyyy-mm-dd') = '"
        Public Const bd_and_terminal_fecha As String = "' AND l.id_licencia = "
        Public Const bd_and_num_cierre As String = " AND c.Codigo = "
        Public Const bd_campo_importe As String = "importe"

        ' Retiradas del día y pagos del cierre
        Public Const bd_select_retiradas As String = "SELECT SUM(Importe) AS total_retiradas FROM Caja_Cierre_dia_caja WHERE Tipo = 'R' AND FORMAT(Fecha,'yyyy-mm-dd') = '"
        Public Const bd_and_id_terminal As String = "' AND Terminal = '"
        Public Const bd_campo_total_retiradas As String = "total_retiradas"
        Public Const bd_select_pagos_cierre As String = "SELECT SUM(Importe) AS total_pagos FROM Caja_Cierre_dia_caja WHERE Tipo = 'P' AND Cierre_General = "
        Public Const bd_campo_total_pagos As String = "total_pagos"

        ' Observaciones del cierre, en el orden de sus líneas
        Public Const bd_select_observaciones As String = "SELECT Observacion FROM Caja_Observaciones_CC_Det WHERE Cierre = "
        Public Const bd_orden_observaciones As String = " ORDER BY Linea"
        Public Const bd_campo_observacion As String = "Observacion"

    End Class

End Namespace
