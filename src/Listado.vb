' Builds a daily cash-register report for one terminal as fixed-width text and shows it in a
' ticket preview form. The constructor loads the business header, the number of decimals and the
' terminal's licence settings (printer, line width, cut sequence) from the database.
' CrearListadoCajaDiariaGeneralFormatoTicket creates a second instance from the same inputs and
' runs its report builder on a worker thread while a wait form is shown. It then passes the
' finished text to frmTicketPantalla. The builder queries sales, returns, differences, per-payment
' totals, float, withdrawals, payments, vouchers and notes, and lays each line out with the
' padding and wrapping helpers, all sized against num_columnas.
Imports System.Data.OleDb
Imports ConexionBD.ConexionBD
Imports Utilidades.Utilidades1
Public Class Listado
    Dim frmEspera As Utilidades.frmEspera
    Dim nombre_negocio As String = ""
    Dim nif As String = ""
    Dim bd As ConexionBD.ConexionBD
    Dim ut As Utilidades.Utilidades1
    Dim tipo_programa As String
    Dim claves As Boolean
    Dim conexión As OleDbConnection
    Dim posicionEspera As Point, tamañoEspera As Size
    Dim colorEspera As Redimensionar.Colorear, tamEspera As Redimensionar.Redimensionar
    Dim srt_estilo As String
    Dim fch_desde As Date
    Dim fch_hasta As Date
    Dim Visible_Boton_Imprimir As Boolean
    ''' <summary>
    ''' Closing number used in the header and in every report query; only a value above 0 makes the
    ''' builder read the reglas row.
    ''' </summary>
    Dim num_cierre As Long = 0
    Dim id_terminal As Integer = 0
    Dim impresora_ticket As String = ""
    Dim nombre_negocio_documento As String = ""
    ''' <summary>
    ''' Line width in characters for every layout helper and the number of separator repeats; it
    ''' stays 0 when the licence row is missing.
    ''' </summary>
    Dim num_columnas As Integer = 0
    Dim secuencia_corte As String = ""
    Dim rutaImagenVisualization As String = ""
    ''' <summary>
    ''' Decimals passed to every FormatNumber call in the report; set to 2 when the configuration
    ''' value is null, left at 0 when there is no configuration row.
    ''' </summary>
    Dim num_decimales As Integer = 0
    ''' <summary>
    ''' The finished report text, written only at the end of the builder and read by the caller once
    ''' the worker thread has ended.
    ''' </summary>
    Dim cadena_abrir As String = ""
    ''' <summary>
    ''' Instance that the worker thread fills, so the report's dates, closing number and output text
    ''' live apart from this object's fields.
    ''' </summary>
    Dim caj_dia_gen As Listado
    Private hiloAccion As System.Threading.Thread
    '*************************************************************
    ''' <summary>Constructor de la clase</summary>
    Sub New(ByVal _bd As ConexionBD.ConexionBD,
            ByVal _ut As Utilidades.Utilidades1,
            ByVal _posicionEspera As Point,
            ByVal _tamañoEspera As Size,
            ByVal _colorEspera As Redimensionar.Colorear,
            ByVal _tamEspera As Redimensionar.Redimensionar,
            ByVal _tipo_programa As String)

        bd = _bd
        ut = _ut
        tipo_programa = _tipo_programa
        conexión = bd.conexion
        posicionEspera = _posicionEspera
        tamañoEspera = _tamañoEspera
        colorEspera = _colorEspera
        tamEspera = _tamEspera
        ' Only the first row of each query is used; null header values become empty strings so the
        ' ticket header never holds DBNull.
        Dim readerDatosNegocio As DataTableReader = bd.ConsultaBD_DataTableReader(bd_select_caja_actualizado_by_ID)
        If readerDatosNegocio.Read Then
            nombre_negocio = IIf(IsDBNull(readerDatosNegocio(bd_field_valor)), "", readerDatosNegocio(bd_field_valor))
            nif = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_aux)), "", readerDatosNegocio(bd_field_valor_aux))
        End If
        ' Decimales de los importes del ticket, los mismos que muestra la pantalla
        readerDatosNegocio = bd.ConsultaBD_DataTableReader("SELECT Mostrar_Decimales FROM Configuracion")
        If readerDatosNegocio.Read Then num_decimales = IIf(IsDBNull(readerDatosNegocio("Mostrar_Decimales")), 2, readerDatosNegocio("Mostrar_Decimales"))
        Dim disco As String = _ut.disco_num
        Dim procesador As String = _ut.proc
        ' The licence lookup concatenates the disk and processor strings from _ut between
        ' bd_select_licencia_actualizado_by_disco_proc and bd_field_valor_right.
        readerDatosNegocio = bd.ConsultaBD_DataTableReader(bd_select_licencia_actualizado_by_disco_proc & disco & procesador & bd_field_valor_right)
        If readerDatosNegocio.Read Then
            id_terminal = readerDatosNegocio(bd_field_id_licencia)
        End If
        readerDatosNegocio.Close()


        ' id_terminal is the licence id matched by disk and processor, the terminal of every report
        ' query. It stays 0 when no licence row matches.
        Dim consulta As String = bd_select_licencia_actualizado & id_terminal & bd_field_valor_right
        readerDatosNegocio = bd.ConsultaBD_DataTableReader(consulta)
        If readerDatosNegocio.Read Then
            impresora_ticket = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_licencia)), "", readerDatosNegocio(bd_field_valor_licencia))
            ' A null column count falls back to bd_select_licencia_actualizado_default_val, so the
            ' layout helpers get a width even when the licence row leaves it empty.
            num_columnas = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_aux_licencia)), bd_select_licencia_actualizado_default_val, readerDatosNegocio(bd_field_valor_aux_licencia))
            secuencia_corte = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_aux2)), "", readerDatosNegocio(bd_field_valor_aux2))
            rutaImagenVisualization = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_aux4)), "", readerDatosNegocio(bd_field_valor_aux4))
        End If
        ' Replace swaps every occurrence of bd_campo_valor_aux in the licence query, so the second
        ' read targets the same terminal with bd_campo_valor_aux3 and its value becomes
        ' nombre_negocio_documento.
        consulta = consulta.Replace(bd_campo_valor_aux, bd_campo_valor_aux3)
        readerDatosNegocio = bd.ConsultaBD_DataTableReader(consulta)
        If readerDatosNegocio.Read Then
            nombre_negocio_documento = IIf(IsDBNull(readerDatosNegocio(bd_field_valor_licencia)), "", readerDatosNegocio(bd_field_valor_licencia))
        End If
        readerDatosNegocio.Close()
    End Sub

    ''' <summary>
    ''' Reads the first row of bd_select_pc from a separate OleDb database found beside the
    ''' executable; both ByRef outputs are reset to empty first, so they stay empty when that table
    ''' has no row.
    ''' </summary>
    Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        ' Conexión con la base de datos de recursos del PC ************************************
        Dim sCon As String = bd_provider & Application.StartupPath & bd_datasource_rpc
        Dim conRPC As New OleDbConnection(sCon)
        conRPC.Open()
        Dim bd_RPC As New ConexionBD.ConexionBD(conRPC, 0, 0)
        Dim readerRPC As DataTableReader = bd_RPC.ConsultaBD_DataTableReader(bd_select_pc)
        If readerRPC.Read Then
            disco = readerRPC(bd_field_disco_num)
            procesador = readerRPC(bd_field_proc)
        End If
        conRPC.Close()
    End Sub
    ''' <summary>
    ''' Shows a new wait form when mostrar is True and closes it otherwise; the False call needs an
    ''' earlier True call, because only that call creates frmEspera.
    ''' </summary>
    Private Sub Espera(ByVal mostrar As Boolean)
        ' si se quiere mostrar .
        If mostrar Then
            frmEspera = New Utilidades.frmEspera(auditoria_estado_creando_registro)

            frmEspera.Show()  ' mostrar la pantalla de espera.
            ' si se quiere ocultar .
        Else
            ' Método 'Cerrar' suministrado con el formulario
            frmEspera.Cerrar()
        End If
    End Sub

    ''' <summary>
    ''' Only desde, hasta and numCierre reach the report instance. With the default numCierre of -1
    ''' the reglas lookup is skipped and importe_regla stays 0, while every other query still
    ''' receives -1 as the closing number.
    ''' </summary>
    Public Sub CrearListadoCajaDiariaGeneralFormatoTicket(desde As DateTime, hasta As DateTime, List_Completo As Boolean, tiendaSel As String, Optional numCierre As Long = -1)
        ' The new instance runs the same constructor queries again, so it gets its own terminal,
        ' printer and width settings before the worker thread uses them.
        caj_dia_gen = New Listado(bd, ut, posicionEspera, tamañoEspera, colorEspera, tamEspera, tipo_programa)
        caj_dia_gen.fch_desde = desde
        caj_dia_gen.fch_hasta = hasta
        caj_dia_gen.num_cierre = numCierre
        ' The builder runs on a separate thread while this thread shows the wait form and keeps
        ' handling window messages.
        hiloAccion = New Threading.Thread(New Threading.ThreadStart(AddressOf caj_dia_gen.proCrearListadoCajaDiariaGeneralFormatoTicket))
        hiloAccion.Start()
        Espera(True)
        Dim esperando As Boolean = True
        ' Polls IsAlive and calls DoEvents so the interface stays responsive; the wait form is
        ' closed on the pass that first sees the thread finished, which is also the last pass.
        Do
            esperando = hiloAccion.IsAlive
            Application.DoEvents()
            If esperando = False Then
                Espera(False)
            End If
        Loop While esperando

        Dim frm As frmTicketPantalla
        ' cadena_abrir is read only after the loop has seen the worker end, so the preview gets
        ' the text written at the end of the builder.
        frm = New frmTicketPantalla(caj_dia_gen.cadena_abrir, impresora_ticket, secuencia_corte)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Appends sections in a fixed order: header, sales and returns for cash, card and other
    ''' payment methods, positive differences, then a summary. The summary holds total sales, float,
    ''' payments, the final cash figure, per-method totals, the rule amount, vouchers and notes.
    ''' total_caja accumulates sales minus returns across the three methods and feeds the final
    ''' figure.
    ''' </summary>
    Private Sub proCrearListadoCajaDiariaGeneralFormatoTicket()
        Dim cadenaTicket As String = ""
        Dim dicFPG As New Dictionary(Of String, Double)
        Dim total_caja As Double = 0
        Dim dif_efectivo As Double = 0
        Dim num_dif_efectivo As Integer = 0
        Dim dif_tarjeta As Double = 0
        Dim num_dif_tarjeta As Integer = 0
        Dim dif_otros As Double = 0
        Dim num_dif_otros As Integer = 0
        Dim fondo_caja As Double = 0
        Dim tot_datafono As Double = 0
        Dim tot_vale_descuento As Double = 0
        Dim total_pagos As Double = 0
        Dim total_retiradas As Double = 0
        Dim tot_bizum As Double = 0
        Dim tot_reintegro As Double = 0
        Dim tot_pendiente As Double = 0
        Dim sql As String = ""

        cadenaTicket = nombre_negocio & bd_enter
        cadenaTicket = cadenaTicket & nif & bd_enter
        cadenaTicket += bd_enter
        cadenaTicket += ticket_informe
        cadenaTicket += bd_enter
        ' The header shows the closing number and the terminal id as the values after the
        ' ticket_num_caja and ticket_clientes labels.
        cadenaTicket = cadenaTicket & ticket_num_caja & num_cierre & bd_enter
        cadenaTicket = cadenaTicket & ticket_clientes & id_terminal & bd_enter
        cadenaTicket = cadenaTicket & ticket_fecha_desde & fch_desde.ToShortDateString & bd_enter

        Dim reader As DataTableReader
        Dim importe_regla As Double = 0
        ' A positive closing number adds the rule's description and modification date to the
        ' header and sets importe_regla for the summary.
        If num_cierre > 0 Then
            sql = "select * from reglas where id =" & num_cierre
            reader = bd.ConsultaBD_DataTableReader(sql)
            If reader.Read Then
                Dim fecha_regla As String = reader(bd_campo_fecha_modificado)
                importe_regla = IIf(IsDBNull(reader(bd_campo_valor)), 0, reader(bd_campo_valor))
                Dim descripcion_regla As String = IIf(IsDBNull(reader(bd_campo_descripcion)), "", reader(bd_campo_descripcion))
                cadenaTicket = cadenaTicket & ticket_descripcion & descripcion_regla & bd_enter
                cadenaTicket = cadenaTicket & ticket_fecha_hasta & fecha_regla & bd_enter
            End If
        End If
        cadenaTicket += bd_enter

        ' Ventas en efectivo
        Dim importe As Double = 0
        Dim num_efectivo As Integer = 0
        Dim total_efectivo As Double = 0
        ' Cash sales: a null total counts as 0; the amount is added to total_caja and the count
        ' decides whether its line is printed.
        sql = bd_select_caja_diaria_unidad & num_cierre & bd_and_terminal & id_terminal & bd_condicion_efectivo
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_efectivo = reader(bd_campo_num_clientes)
            total_efectivo = importe
            total_caja += importe
        End If
        Dim num_dev_efectivo As Integer = 0
        Dim total_dev_efectivo As Double = 0
        ' Cash returns use the _dev query with the same closing number and terminal; the amount is
        ' subtracted from total_caja, so sales of 300 with returns of 20 add 280.
        sql = bd_select_caja_diaria_unidad_dev & num_cierre & bd_and_terminal_dev & id_terminal & bd_condicion_dev_efectivo
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_dev_efectivo = reader(bd_campo_num_clientes)
            total_dev_efectivo = importe
            total_caja -= importe
        End If
        ' The block appears when either count is positive; the returns label is always printed
        ' inside it, but each amount line only when its own count is above 0. Cash returns are
        ' printed as a positive amount.
        If num_efectivo > 0 Or num_dev_efectivo > 0 Then
            cadenaTicket += ticket_item_ultima_x
            If num_efectivo > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_efectivo, "", FormatNumber(total_efectivo, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
            cadenaTicket += ticket_item_dev_efectivo
            If num_dev_efectivo > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_dev_efectivo, "", FormatNumber(total_dev_efectivo, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        End If
        ' The difference is the general total minus this terminal's cash sales, e.g. 120 − 100 =
        ' 20; it is printed later only when positive.
        sql = bd_select_caja_diaria_general & num_cierre & bd_and_terminal_general & id_terminal & bd_condicion_efectivo
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            Dim total_general_efectivo As Double = 0
            total_general_efectivo = IIf(IsDBNull(reader(bd_campo_total_general)), 0, reader(bd_campo_total_general))
            dif_efectivo = total_general_efectivo - total_efectivo
            num_dif_efectivo = reader(bd_campo_num_clientes)
        End If

        ' Ventas con tarjeta
        importe = 0
        Dim num_tarjeta As Integer = 0
        Dim total_tarjeta As Double = 0
        ' Card sales and returns follow the cash pattern, but the returns amount is printed
        ' negated through FormatNumber(-total_dev_tarjeta).
        sql = bd_select_caja_diaria_unidad_tarjeta & num_cierre & bd_and_terminal_tarjeta & id_terminal & bd_condicion_tarjeta
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_tarjeta = reader(bd_campo_num_clientes)
            total_tarjeta = importe
            total_caja += importe
        End If
        Dim num_dev_tarjeta As Integer = 0
        Dim total_dev_tarjeta As Double = 0
        sql = bd_select_caja_diaria_unidad_dev & num_cierre & bd_and_terminal_dev & id_terminal & bd_condicion_dev_tarjeta
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_dev_tarjeta = reader(bd_campo_num_clientes)
            total_dev_tarjeta = importe
            total_caja -= importe
        End If
        If num_tarjeta > 0 Or num_dev_tarjeta > 0 Then
            cadenaTicket += ticket_item_tarjeta
            If num_tarjeta > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_tarjeta, "", FormatNumber(total_tarjeta, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
            cadenaTicket += ticket_item_dev_tarjeta
            If num_dev_tarjeta > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_dev_tarjeta, "", FormatNumber(-total_dev_tarjeta, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        End If
        sql = bd_select_caja_diaria_general_tarjeta & num_cierre & bd_and_terminal_general_tarjeta & id_terminal & bd_condicion_tarjeta
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            Dim total_general_tarjeta As Double = 0
            total_general_tarjeta = IIf(IsDBNull(reader(bd_campo_total_general)), 0, reader(bd_campo_total_general))
            dif_tarjeta = total_general_tarjeta - total_tarjeta
            num_dif_tarjeta = reader(bd_campo_num_clientes)
        End If

        ' Otras formas de pago
        importe = 0
        Dim num_otros As Integer = 0
        Dim total_otros As Double = 0
        ' Other payment methods reuse the card query prefixes with bd_condicion_otros, and take
        ' their counts from bd_campo_num_tickets instead of bd_campo_num_clientes.
        sql = bd_select_caja_diaria_unidad_tarjeta & num_cierre & bd_and_terminal_tarjeta & id_terminal & bd_condicion_otros
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_otros = reader(bd_campo_num_tickets)
            total_otros = importe
            total_caja += importe
        End If
        Dim num_dev_otros As Integer = 0
        Dim total_dev_otros As Double = 0
        sql = bd_select_caja_diaria_unidad_dev & num_cierre & bd_and_terminal_dev & id_terminal & bd_condicion_dev_otros
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            importe = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))
            num_dev_otros = reader(bd_campo_num_tickets)
            total_dev_otros = importe
            total_caja -= importe
        End If
        If num_otros > 0 Or num_dev_otros > 0 Then
            cadenaTicket += ticket_item_otros
            If num_otros > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_otros, "", FormatNumber(total_otros, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
            cadenaTicket += ticket_item_dev_otros
            If num_dev_otros > 0 Then cadenaTicket = cadenaTicket & linea_importe(num_dev_otros, "", FormatNumber(-total_dev_otros, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        End If
        sql = bd_select_caja_diaria_general_tarjeta & num_cierre & bd_and_terminal_general_tarjeta & id_terminal & bd_condicion_otros
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            Dim total_general_otros As Double = 0
            total_general_otros = IIf(IsDBNull(reader(bd_campo_total_general)), 0, reader(bd_campo_total_general))
            dif_otros = total_general_otros - total_otros
            num_dif_otros = reader(bd_campo_num_clientes)
        End If

        ' Diferencias
        If dif_efectivo > 0 Or dif_tarjeta > 0 Or dif_otros > 0 Then cadenaTicket += ticket_diferencias
        If dif_efectivo > 0 Then cadenaTicket = cadenaTicket & linea_importe(ticket_dif_efectivo & num_dif_efectivo, "", FormatNumber(dif_efectivo, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        If dif_tarjeta > 0 Then cadenaTicket = cadenaTicket & linea_importe(ticket_dif_tarjeta & num_dif_tarjeta, "", FormatNumber(dif_tarjeta, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        If dif_otros > 0 Then cadenaTicket = cadenaTicket & linea_importe(ticket_dif_otros & num_dif_otros, "", FormatNumber(dif_otros, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter

        ' Totales por forma de pago
        sql = bd_select_formas_pago & num_cierre & bd_and_terminal & id_terminal & bd_condicion_formas_pago
        reader = bd.ConsultaBD_DataTableReader(sql)
        While reader.Read
            If dicFPG.Keys.Contains(CStr(reader(bd_field_valor))) = False Then
                dicFPG.Add(reader(bd_field_valor), reader(bd_campo_total_efectivo))
            Else
                dicFPG(reader(bd_field_valor)) = dicFPG(reader(bd_field_valor)) + reader(bd_campo_total_efectivo)
            End If
        End While
        sql = bd_select_formas_pago_tarjeta & num_cierre & bd_and_terminal_tarjeta & id_terminal & bd_condicion_formas_pago_tarjeta
        reader = bd.ConsultaBD_DataTableReader(sql)
        While reader.Read
            If dicFPG.Keys.Contains(CStr(reader(bd_field_valor))) = False Then
                dicFPG.Add(reader(bd_field_valor), reader(bd_campo_total_efectivo))
            Else
                dicFPG(reader(bd_field_valor)) = dicFPG(reader(bd_field_valor)) + reader(bd_campo_total_efectivo)
            End If
        End While
        sql = bd_select_formas_pago_tarjeta & num_cierre & bd_and_terminal_tarjeta & id_terminal & bd_condicion_formas_pago_otros
        reader = bd.ConsultaBD_DataTableReader(sql)
        While reader.Read
            If dicFPG.Keys.Contains(CStr(reader(bd_field_valor))) = False Then
                dicFPG.Add(reader(bd_field_valor), reader(bd_campo_total_efectivo))
            Else
                dicFPG(reader(bd_field_valor)) = dicFPG(reader(bd_field_valor)) + reader(bd_campo_total_efectivo)
            End If
        End While

        ' Fondo de caja
        sql = bd_select_fondo_caja & Format(fch_desde, formato_fecha_sql) & bd_and_terminal_fecha & id_terminal & bd_and_num_cierre & num_cierre
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            If IsDBNull(reader(bd_campo_importe)) = False Then fondo_caja = reader(bd_campo_importe)
        End If

        ' Retiradas
        sql = bd_select_retiradas & Format(fch_desde, formato_fecha_sql) & bd_and_id_terminal & id_terminal & bd_field_valor_right
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then
            If IsDBNull(reader(bd_campo_total_retiradas)) = False Then total_retiradas = reader(bd_campo_total_retiradas)
        End If

        ' Pagos
        sql = bd_select_pagos_cierre & num_cierre
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then total_pagos = IIf(IsDBNull(reader(bd_campo_total_pagos)), 0, reader(bd_campo_total_pagos))

        ' Vales
        Dim total_vales As Double = 0
        ' Vouchers reuse the returns query prefix with the bd_and_terminal_vales and
        ' bd_condicion_vales parts; the result is only shown, never subtracted from the final
        ' figure.
        sql = bd_select_caja_diaria_unidad_dev & num_cierre & bd_and_terminal_vales & id_terminal & bd_condicion_vales
        reader = bd.ConsultaBD_DataTableReader(sql)
        If reader.Read Then total_vales = IIf(IsDBNull(reader(bd_campo_total_efectivo)), 0, reader(bd_campo_total_efectivo))

        ' Observaciones
        Dim observaciones As String = ticket_observaciones
        ' Each note row is appended straight after the previous text with no separator, starting
        ' from the ticket_observaciones label; dividir_texto wraps the result later.
        sql = bd_select_observaciones & num_cierre & bd_orden_observaciones
        reader = bd.ConsultaBD_DataTableReader(sql)
        While reader.Read
            observaciones = observaciones & reader(bd_campo_observacion)
        End While

        cadenaTicket = cadenaTicket & alinear_derecha(ticket_titulo_resumen, num_columnas) & bd_enter
        cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_total_ventas, total_caja, num_columnas) & bd_enter
        cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_fondo_caja, fondo_caja, num_columnas) & bd_enter
        cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_pagos, total_pagos, num_columnas) & bd_enter
        Dim separador As String = ""
        ' The separator line is ticket_separador repeated num_columnas times.
        For i As Integer = 1 To num_columnas
            separador += ticket_separador
        Next
        cadenaTicket = cadenaTicket & separador & bd_enter
        ' Final cash figure: sales net of returns plus float minus withdrawals and payments, e.g.
        ' 500 + 100 − 50 − 30 = 520.
        Dim total_final As Double = total_caja + fondo_caja - total_retiradas - total_pagos
        cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_total_caja, total_final, num_columnas) & bd_enter
        cadenaTicket += bd_enter
        ' One line per payment method, in the dictionary's enumeration order, each with the sum
        ' collected above.
        For Each item In dicFPG
            cadenaTicket = cadenaTicket & linea_nombre_importe(item.Key, item.Value, num_columnas) & bd_enter
        Next
        cadenaTicket += bd_enter
        ' The rule amount line is printed even when it is 0; the formatted string is converted
        ' back to a number by linea_nombre_importe and formatted again there.
        cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_importe_regla, FormatNumber(importe_regla, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
        If total_vales > 0 Then cadenaTicket = cadenaTicket & linea_nombre_importe(ticket_vales, total_vales, num_columnas) & bd_enter
        cadenaTicket += bd_enter
        ' Notes are wrapped to the line width, and pieces longer than a line end with
        ' ticket_continua_linea.
        cadenaTicket = cadenaTicket & dividir_texto(num_columnas, observaciones) & bd_enter

        ' Assigned last, so the caller only sees the text once every section has been appended.
        cadena_abrir = cadenaTicket

    End Sub


    ''' <summary>
    ''' Cuts the text to ancho, then wraps it with ticket_espacio on both sides. The loop runs from
    ''' 0 to the half-gap inclusive, so with ancho 10 and a 4-character text the half-gap is 3 and
    ''' four pads go on each side.
    ''' </summary>
    Private Function centrar_texto(texto As String, ancho As Integer) As String
        Dim item As String = ""
        Dim tamaño As Integer = texto.Length
        If tamaño > ancho Then
            Dim dif_char As Integer = tamaño - ancho
            item = texto.Remove(ancho, dif_char)
        Else
            item = texto
        End If
        tamaño = (ancho - item.Length) \ 2
        For i = 0 To tamaño
            item = ticket_espacio & item & ticket_espacio
        Next
        Return item
    End Function
    ''' <summary>
    ''' Text at least ancho long keeps only its last ancho characters ("abcdefg" at width 5 gives
    ''' "cdefg"). Shorter text is left-padded with ticket_espacio until it reaches ancho.
    ''' </summary>
    Private Function alinear_derecha(texto As String, ancho As Integer) As String
        Dim item As String = ""
        If texto.Length >= ancho Then
            Dim ini As Integer = texto.Length - ancho
            item = texto.Substring(ini)
        Else
            item = texto
            While item.Length < ancho
                item = ticket_espacio & item
            End While
        End If
        Return item
    End Function
    ''' <summary>
    ''' Centres the text, or ticket_espacio when the text equals ticcen, in num_lin_columns
    ''' characters, appends extra and cuts the result to ancho. A positive amount is then
    ''' right-aligned in the remaining width.
    ''' </summary>
    Private Function linea_centrada(texto As String, extra As String, importe As Double, ancho As Integer) As String
        Dim item As String
        item = centrar_texto(IIf(texto = ticcen, ticket_espacio, texto), num_lin_columns)
        item += extra
        If item.Length > ancho Then
            item = Mid(item, 1, ancho)
        End If
        If importe > 0 Then
            ' When the text already fills ancho, num_esp is 0 and alinear_derecha returns an empty
            ' string, so the amount disappears.
            Dim num_esp As Integer = ancho - item.Length
            item += alinear_derecha(FormatNumber(importe, num_decimales, c_false, c_false, c_false), num_esp)
        End If
        Return item
    End Function
    ''' <summary>
    ''' The amount is right-aligned to num_lin_importe after one ticket_espacio, and up to
    ''' num_lin_ini_der characters of extra go before it. Callers pass counts and formatted strings,
    ''' which are converted to the String and Double parameters here.
    ''' </summary>
    Private Function linea_importe(texto As String, extra As String, importe As Double, ancho As Integer) As String
        Dim item As String = ticket_espacio & alinear_derecha(FormatNumber(importe, num_decimales, c_false, c_false, c_false), num_lin_importe)
        item = Mid(extra, 1, num_lin_ini_der) & item
        ' The label is padded or cut to the width left by the amount part: with ancho 32 and a
        ' 12-character amount part it becomes exactly 20 characters.
        If texto.Length <= ancho - item.Length Then
            While texto.Length < ancho - item.Length
                texto += ticket_espacio
            End While
        Else
            texto = Mid(texto, 1, ancho - item.Length)
        End If
        Return texto & item
    End Function
    ''' <summary>
    ''' Unlike linea_nombre_importe, the amount gets ticket_prefijo_importe in front and no minimum
    ''' width. The indented name is padded or cut to the remaining width.
    ''' </summary>
    Private Function linea_nombre_importe_prefijo(texto As String, importe As Double, ancho As Integer) As String
        Dim item As String = ""
        Dim importe_st As String = FormatNumber(importe, num_decimales, c_false, c_false, c_false)
        importe_st = ticket_prefijo_importe & importe_st
        Dim nombre As String = ticket_sangria & texto
        If nombre.Length <= ancho - importe_st.Length Then
            While nombre.Length < ancho - importe_st.Length
                nombre += ticket_espacio
            End While
        Else
            nombre = Mid(nombre, 1, ancho - importe_st.Length)
        End If
        item = nombre & importe_st
        Return item
    End Function
    ''' <summary>
    ''' The formatted amount is left-padded to at least num_lin_importe characters. The name,
    ''' indented with ticket_sangria, is padded or cut so that name plus amount fill ancho when the
    ''' amount fits.
    ''' </summary>
    Private Function linea_nombre_importe(texto As String, importe As Double, ancho As Integer) As String
        Dim item As String = ""
        Dim importe_st As String = FormatNumber(importe, num_decimales, c_false, c_false, c_false)
        While importe_st.Length < num_lin_importe
            importe_st = ticket_espacio & importe_st
        End While
        Dim nombre As String = ticket_sangria & texto
        If nombre.Length <= ancho - importe_st.Length Then
            While nombre.Length < ancho - importe_st.Length
                nombre += ticket_espacio
            End While
        Else
            nombre = Mid(nombre, 1, ancho - importe_st.Length)
        End If
        item = nombre & importe_st
        Return item
    End Function
    ''' <summary>
    ''' Empty text returns an empty string. Text up to ancho characters returns unchanged plus
    ''' bd_enter. Longer text is cut into pieces of ancho − 1 characters, each followed by
    ''' ticket_continua_linea, and the rest ends with bd_enter. With ancho 10 and 25 characters, the
    ''' pieces are characters 1–9, then 10–18, and the last one is 19–25.
    ''' </summary>
    Private Function dividir_linea(ancho As Integer, texto As String) As String
        Dim item As String = ""
        Dim inicio As Integer = 1
        If texto.Length > 0 Then
            ' A leading character with code cod_salto_linea is dropped before measuring, so it
            ' never starts a wrapped line.
            If Asc(texto(0)) = cod_salto_linea Then texto = texto.Substring(1)
            If texto.Length > ancho Then
                item += Mid(texto, inicio, ancho - 1) & ticket_continua_linea
                inicio = ancho
                While inicio < texto.Length
                    If texto.Substring(inicio - 1).Length > ancho Then
                        item += Mid(texto, inicio, ancho - 1) & ticket_continua_linea
                        inicio += ancho - 1
                    Else
                        item += texto.Substring(inicio - 1) & bd_enter
                        inicio = texto.Length
                    End If
                End While
            Else
                item += texto & bd_enter
            End If
        End If

        Return item
    End Function
    ''' <summary>
    ''' Text containing bd_enter is split on the single character ChrW(cod_retorno_carro), and each
    ''' piece is wrapped separately. Any leading cod_salto_linea character left on a piece is
    ''' removed by dividir_linea.
    ''' </summary>
    Private Function dividir_texto(ancho As Integer, texto As String) As String
        Dim item As String = ""
        If texto.Contains(bd_enter) Then
            Dim list_observ As String() = texto.Split(New Char() {ChrW(cod_retorno_carro)})
            For Each observ In list_observ
                item += dividir_linea(ancho, observ)
            Next
        Else
            ' Text without bd_enter gets one more bd_enter after the one dividir_linea adds, so it
            ' ends with a blank line; empty text yields just bd_enter.
            item += dividir_linea(ancho, texto) & bd_enter
        End If
        Return item
    End Function
    Private Function comprobar_importe(ByVal bd_consulta As ConexionBD.ConexionBD,
                                       ByVal valor As Object,
                                       ByVal importe As Double) As Boolean
        Return False
    End Function
    Private Function obtener_descripcion(ByVal bd_consulta As ConexionBD.ConexionBD,
                                         ByVal valor As Object) As String
        Return ""
    End Function
    ''' <summary>
    ''' Runs the same cash-sales query as the builder and returns the cash header and line only when
    ''' the count is positive. The amount is still added to the ByRef total when the count is 0, and
    ''' an empty string is returned when there is no row.
    ''' </summary>
    Private Function linea_ultima_x(ByRef total As Double) As String
        Dim item As String = ""
        Dim importe As Double = 0
        Dim num_line As Integer = 0
        Dim imp_ut As Double = 0
        Dim sql As String = bd_select_caja_diaria_unidad & num_cierre & bd_and_terminal & id_terminal & bd_condicion_efectivo
        Dim reader2 As DataTableReader = bd.ConsultaBD_DataTableReader(sql)
        If reader2.Read Then
            importe = IIf(IsDBNull(reader2(bd_campo_total_efectivo)), 0, reader2(bd_campo_total_efectivo))
            num_line = reader2(bd_campo_num_clientes)
            imp_ut = importe
            If reader2(bd_campo_num_clientes) > 0 Then
                item += ticket_item_ultima_x
                item = item & linea_importe(reader2(bd_campo_num_clientes), "", FormatNumber(importe, num_decimales, c_false, c_false, c_false), num_columnas) & bd_enter
            End If
            total += importe
        End If

        Return item
    End Function

End Class
