Imports System.Data.OleDb
Imports Redimensionar
Imports ConexionBD
Imports Comprobaciones
Imports System.IO
Imports Utilidades
Imports System.Math
Imports System.Globalization

Public Class frmPrincipal

    ''' <summary>
    ''' Decimal places used by every FormatNumber on this form, by the cash-count dialog and by the
    ''' numeric key filter. It starts at 2 and PantallaInicial replaces it with
    ''' Configuracion.Mostrar_Decimales, falling back to 2 when that column is null.
    ''' </summary>
    Private numDecimalesEnteros As Integer = 2
    ''' <summary>
    ''' Payment group name read in PantallaInicial. It is appended directly to view and table names
    ''' (vConsolidadoCargoTarjeta &amp; name, Pagos_Recibos_ &amp; name) and is used as the
    ''' Grupo_Pagos_Tarjeta filter, so it must be loaded before any of the Cargar methods run.
    ''' </summary>
    Private nombreGrupoPagos As String = ""
    ''' <summary>
    ''' Set only by CargarDatosMigracion, from the fechacc state of Config_Info_conex.
    ''' </summary>
    Private existeGrupoPagos As Boolean = False
    ''' <summary>
    ''' Last connection date from CargarDatosMigracion. It is handed to the caja diaria listing and
    ''' stays empty until that method runs.
    ''' </summary>
    Private ultimafechaConexion As String = ""
    ''' <summary>
    ''' Set to True in lanzarPrincipal when the connection points to the TPV or correos databases.
    ''' </summary>
    Private bAceptaLetras As Boolean = False

    ''' <summary>
    ''' Builds the form on a connection and utilities owned by the caller. bd and ut must be
    ''' assigned first, because lanzarPrincipal and the colouring read bd.conexion and ut. conex
    ''' must be set before obtenerNombreBD reads its DataSource.
    ''' </summary>
    Public Sub New(_bd As ConexionBD.ConexionBD, _ut As Utilidades.Utilidades1, _empAcceso As PermisosEmpleado.PermisosEmpleado)

        Me.bd = _bd
        Me.ut = _ut

        Me.conex = bd.conexion

        disco = _ut.disco_num
        procesador = _ut.proc
        ' Disk number plus processor id. PantallaInicial appends it to Config_Info_conex_ so that
        ' each machine reads its own configuration table.
        cadComparExistencia = disco & procesador

        ' Opens Informes.accdb and keeps it in cconex until Dispose. If the file can't be opened,
        ' Open throws and construction fails.
        AbroConexionInformes()

        NombreBD = obtenerNombreBD()

        ' InitializeComponent runs inside lanzarPrincipal, so no designer control exists before
        ' this line. cmdCerrarCaja has no Handles clause, which is why its handler is attached
        ' here, after the button has been created.
        lanzarPrincipal()

        AddHandler cmdCerrarCaja.Click, AddressOf cmdCerrarCaja_Click
    End Sub

    ' INSTANCIA DEL FORMULARIO
    Public Sub New()

        ' Without arguments the form opens its own connection and builds its own Utilidades on it,
        ' then follows the same order as the other constructor.
        Me.bd = ConexionBD.ConexionBD.AbrirConexion()
        Me.conex = bd.conexion

        '' crear conexión y abrirla
        Me.ut = New Utilidades.Utilidades1(bd.conexion, "", "", "POS58", Application.StartupPath)

        disco = ut.disco_num
        procesador = ut.proc
        cadComparExistencia = disco & procesador

        AbroConexionInformes()

        NombreBD = obtenerNombreBD()

        lanzarPrincipal()

        AddHandler cmdCerrarCaja.Click, AddressOf cmdCerrarCaja_Click
    End Sub

    ' SALIR
    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        ' Clears the shared instance so that the next call to Instance builds a new form rather
        ' than activating this one.
        _actualizacion = Nothing
        Me.Close()
    End Sub

    Private Sub frmPrincipal_Load(sender As Object, e As EventArgs) Handles Me.Load

        PantallaInicial()

    End Sub

    ''' <summary>
    ''' The order matters. The count fields are rebuilt first, then the decimals and the group name
    ''' are read, and only then are the three totals loaded, because those totals format with the
    ''' decimals and filter by the group.
    ''' </summary>
    Public Sub PantallaInicial()
        'Desactivamos controles para el cierre de caja
        Call cerrarControlesCC()

        Dim dtr_aux As DataTableReader = bd.ConsultaBD_DataTableReader("SELECT Mostrar_Decimales FROM Configuracion")
        If dtr_aux.Read Then
            ' IIf evaluates both branches, but only the chosen value is stored, so a null column
            ' gives 2.
            numDecimalesEnteros = IIf(IsDBNull(dtr_aux("Mostrar_Decimales")), 2, dtr_aux("Mostrar_Decimales"))
        End If

        ' When the table has no row, nombreGrupoPagos stays empty and the later queries use the
        ' bare prefixes as table names.
        dtr_aux = bd.ConsultaBD_DataTableReader("SELECT Nombre_Grupo_Pagos_Tarjeta FROM Config_Info_conex_" & cadComparExistencia & " ")
        If dtr_aux.Read Then
            nombreGrupoPagos = dtr_aux("Nombre_Grupo_Pagos_Tarjeta")
        End If

        ' Substitutes the group name for the "ubicacion" placeholder in the caption. After the
        ' first call the placeholder is gone, so calling PantallaInicial again leaves the label
        ' unchanged.
        Label1.Text = Label1.Text.Replace("ubicacion", nombreGrupoPagos)
        ' Panel2, the coin recount, sits exactly over Panel1. Button2 and Button3 switch between
        ' the two by visibility.
        Panel2.Location = Panel1.Location

        CargarCajaInicial()
        CargarTotalTarjetas()
        CargarFacturacionTotal()

    End Sub

    ''' <summary>
    ''' Opens the manual named after the title with spaces removed and lowercased. For example, a
    ''' title of "Cierre Caja" opens Manual\cierrecaja.pdf under the startup folder. Nothing happens
    ''' if the file is missing.
    ''' </summary>
    Private Sub Bandera_Click(sender As Object, e As EventArgs) Handles Bandera.Click
        'Si existe el manual de la pantalla lo abrimos
        If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Manual\" & LCase(Replace(lblTitulo.Text, " ", "")) & ".pdf") Then

            Process.Start(System.Windows.Forms.Application.StartupPath & "\Manual\" & LCase(Replace(lblTitulo.Text, " ", "")) & ".pdf")

        End If

    End Sub

    'Pide el empleado y la caja inicial del día, la guarda y la muestra
    Private Sub ct_inicial_Click(sender As Object, e As EventArgs) Handles ct_inicial.Click
        Dim frmEmpleado As New frmSelEmpleado(bd, ut)
        ' Cancelling the employee choice abandons the whole operation before the amount is asked
        ' for.
        If frmEmpleado.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim frmCaja As New frmCajaInicial(bd, ut, numDecimalesEnteros)
        ' The cash dialog has to return Yes, not OK, for the amount to be saved.
        If frmCaja.ShowDialog() = DialogResult.Yes Then
            GuardarCajaInicial(frmEmpleado.codEmpleadoSel, frmCaja.cajaInicial)
            ' Reloads from the table, so the box shows the stored amount formatted with
            ' numDecimalesEnteros.
            CargarCajaInicial()
        End If
    End Sub

    'Pide el empleado que cierra, graba el cierre, muestra el ticket y confirma la transacción
    Private Sub cmdCerrarCaja_Click(sender As Object, e As EventArgs)
        Dim frmEmpleado As New frmSelEmpleado(bd, ut)
        If frmEmpleado.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Inserts the closing row and stamps today's detail rows with the new closing code. The
        ' returned code selects which closing the ticket prints.
        Dim numCierre As Long = devolverCodigoObs(frmEmpleado.codEmpleadoSel)
        ImprimirListadoCierre(numCierre)
        bd.GrabacionBD("COMMIT TRANSACTION")
    End Sub

    Private Sub LimpiarCajaInicial()
        ct_inicial.Text = ""
    End Sub

#Region "Resgistro Eventos"
    ''' <summary>
    ''' sender is late bound. The colours are chosen in lanzarPrincipal according to the database in
    ''' use.
    ''' </summary>
    Private Sub ct_inicial_GotFocus(sender As Object, e As EventArgs) Handles ct_inicial.GotFocus
        sender.BackColor = ColorFoco
    End Sub

    Private Sub ct_inicial_LostFocus(sender As Object, e As EventArgs) Handles ct_inicial.LostFocus
        sender.BackColor = colorNoFoco
    End Sub
#End Region

#Region "Cerrar Caja Inicial"
    ''' <summary>
    ''' Rebuilds the count fields in Panel1. Fields are found by name, recursively, and the removal
    ''' loop stops at the first missing index, so the names ct_valor_auxN and lbl_valor_auxN must
    ''' run consecutively from 0. The builder below keeps that rule.
    ''' </summary>
    Sub cerrarControlesCC()
        'Cierro todos los controles del cierre de caja
        Dim numControles_Aux As Integer = 0
        While Me.Controls.Find("ct_valor_aux" & numControles_Aux, True).Count > 0
            Panel1.Controls.Remove(Me.Controls.Find("ct_valor_aux" & numControles_Aux, True)(0))
            Panel1.Controls.Remove(Me.Controls.Find("lbl_valor_aux" & numControles_Aux, True)(0))
            numControles_Aux += 1
        End While
        Dim tiposCC As New List(Of String)
        ' Each Tipos_CC name becomes a label, in order of valor. A numeric name also becomes the
        ' multiplier of its field.
        Dim dtr As DataTableReader = bd.ConsultaBD_DataTableReader("Select Nombre From Tipos_CC order by valor")

        While dtr.Read
            tiposCC.Add(dtr("Nombre"))
        End While

        'Si no hay registros, por defecto ponemos una lista básica
        If tiposCC.Count = 0 Then
            tiposCC.Add("EFECTIVO")
            tiposCC.Add("VISA")
            tiposCC.Add("MC")
            tiposCC.Add("ELECTRON")
            tiposCC.Add("SPENDOS")
            tiposCC.Add("VISA DB")
            tiposCC.Add("VISA AMC")
            tiposCC.Add("AMEX")
            tiposCC.Add("BIZUM")
            tiposCC.Add("OTROS")
            tiposCC.Add("CUPON")
            ' This entry has length 2, so it passes the Length > 0 test below and gets a field
            ' like the others.
            tiposCC.Add("" & Chr(13) & Chr(10))
            tiposCC.Add("TARJETAS")
            tiposCC.Add("E-COMMERCE")
            tiposCC.Add("RECUENTO")
        End If
        numControles_Aux = 0
        For Each valor_aux As String In tiposCC
            ' Empty names are skipped without advancing the index, which keeps the control names
            ' consecutive.
            If valor_aux.Length > 0 Then
                Dim lbl_aux As New Label
                lbl_aux.Name = "lbl_valor_aux" & numControles_Aux
                lbl_aux.Text = valor_aux
                lbl_aux.Font = Me.lblTipo_Aux.Font
                lbl_aux.AutoSize = True
                lbl_aux.Size = Me.lblTipo_Aux.Size
                lbl_aux.TextAlign = Me.lblTipo_Aux.TextAlign
                Panel1.Controls.Add(lbl_aux)

                Dim txt_aux As New TextBox
                txt_aux.Name = "ct_valor_aux" & numControles_Aux
                txt_aux.Text = ""
                txt_aux.Font = Me.txtTipo_Aux.Font
                ' Tag is the multiplier that txtTipo_TextChanged applies. For example, a type
                ' named "50" gets 50.0, and "VISA" gets 1, so its count is taken as an amount.
                txt_aux.Tag = If(IsNumeric(valor_aux), CDbl(valor_aux), 1)
                Panel1.Controls.Add(txt_aux)
                txt_aux.Location = Me.txtTipo_Aux.Location
                ' The fields fall into two columns. Index 0 sits at the template's position, and
                ' index 1 sits to its right, offset by the template width plus the label width
                ' plus 10. Every later index goes 5 pixels below index n − 2, so even indices fill
                ' the left column and odd indices fill the right.
                If (numControles_Aux > 1) Then
                    ' Controls.Find with searchAllChildren set to True reaches into Panel1, where
                    ' the earlier field was added.
                    Dim txtAnt As TextBox = Controls.Find("ct_valor_aux" & (numControles_Aux - 2), True)(0)
                    txt_aux.Top = txtAnt.Top + txtAnt.Height + 5
                    txt_aux.Left = txtAnt.Left
                ElseIf (numControles_Aux = 1) Then
                    txt_aux.Top = Me.txtTipo_Aux.Top
                    txt_aux.Left = Me.txtTipo_Aux.Left + Me.txtTipo_Aux.Width + Me.lblTipo_Aux.Width + 10
                End If

                ' Every field shares these handlers, so typing into any of them recomputes the
                ' same total.
                AddHandler txt_aux.TextChanged, AddressOf txtTipo_TextChanged
                AddHandler txt_aux.GotFocus, AddressOf txtTipo_GotFocus
                AddHandler txt_aux.LostFocus, AddressOf txtTipo_LostFocus
                AddHandler txt_aux.KeyPress, AddressOf txtTipo_KeyPress

                lbl_aux.Top = txt_aux.Top
                ' With AutoSize on, the label's width matches its text, so its right edge touches
                ' the left edge of its text box.
                lbl_aux.Left = txt_aux.Left - lbl_aux.Width
                numControles_Aux += 1
            End If
        Next
        ' Clearing the total also fires txt_total_TextChanged, which resets the recount and the
        ' combined figure.
        txt_total.Text = ""

    End Sub

    ''' <summary>
    ''' Walks every field from index 0 until a name is missing and adds count × Tag. An empty field
    ''' counts as 0. For example, "3" in a field tagged 20 plus "2" in a field tagged 1 gives 62.
    ''' </summary>
    Private Sub txtTipo_TextChanged(sender As System.Object, e As System.EventArgs)
        Dim total As Double = 0.0
        Dim contador As Integer = 0
        While Me.Controls.Find("ct_valor_aux" & contador, True).Count > 0
            Dim txt As TextBox = Me.Controls.Find("ct_valor_aux" & contador, True)(0)
            Dim subTotal As Double = 0.0
            If txt.Text.Length > 0 Then
                ' The implicit conversion to Integer rounds the typed text to a whole number
                ' before the multiplication.
                Dim contVal As Integer = txt.Text
                subTotal = contVal * txt.Tag
            End If
            total += subTotal
            contador += 1
        End While
        ' The arguments ask for a leading zero, no parentheses for negatives and grouped digits.
        ' Writing to txt_total fires txt_total_TextChanged.
        Me.txt_total.Text = FormatNumber(total, numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
    End Sub

    Private Sub txtTipo_GotFocus(sender As System.Object, e As System.EventArgs)
        sender.BackColor = ColorFoco
        sender.SelectAll()
    End Sub

    Private Sub txtTipo_LostFocus(sender As System.Object, e As System.EventArgs)
        sender.BackColor = colorNoFoco
    End Sub

    ''' <summary>
    ''' textoNumerico receives the key, the box and the decimal count. The character it returns
    ''' replaces the one typed.
    ''' </summary>
    Private Sub txtTipo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim comp As New Comprobaciones.Comprobaciones
        e.KeyChar = comp.textoNumerico(e.KeyChar, sender, numDecimalesEnteros)
    End Sub

    ''' <summary>
    ''' Creates N coin fields in Panel2 with the same two-column layout as the count fields. They
    ''' get only the focus handlers, so typing in them does not change txt_total.
    ''' </summary>
    Private Sub inicializo_Panel_Valores_Aux_Dinero(numControlesAux_Iniciales As Integer)
        For index_aux As Integer = 0 To numControlesAux_Iniciales - 1
            Dim lblValor_Aux As New Label
            lblValor_Aux.Name = "lbl_moneda_aux" & index_aux
            ' + binds tighter than &, so index 0 is labelled "x 1", index 1 "x 2", and so on.
            lblValor_Aux.Text = "x " & index_aux + 1
            lblValor_Aux.Font = Me.lbl_valorAux.Font
            lblValor_Aux.AutoSize = True
            lblValor_Aux.Size = Me.lbl_valorAux.Size
            lblValor_Aux.TextAlign = Me.lbl_valorAux.TextAlign
            Panel2.Controls.Add(lblValor_Aux)

            Dim ct_valor_aux As New TextBox
            ct_valor_aux.Name = "ct_moneda_aux" & index_aux
            ct_valor_aux.Text = ""
            ct_valor_aux.Font = Me.txtValorAux.Font
            Panel2.Controls.Add(ct_valor_aux)
            ct_valor_aux.Location = Me.txtValorAux.Location
            If (index_aux > 1) Then
                Dim txtAnt As TextBox = Controls.Find("ct_moneda_aux" & (index_aux - 2), True)(0)
                ct_valor_aux.Top = txtAnt.Top + txtAnt.Height + 5
                ct_valor_aux.Left = txtAnt.Left
            ElseIf (index_aux = 1) Then
                ct_valor_aux.Top = Me.txtValorAux.Top
                ct_valor_aux.Left = Me.txtValorAux.Left + Me.txtValorAux.Width + Me.lbl_valorAux.Width + 10
            End If
            AddHandler ct_valor_aux.GotFocus, AddressOf txtTipo_GotFocus
            AddHandler ct_valor_aux.LostFocus, AddressOf txtTipo_LostFocus

            lblValor_Aux.Top = ct_valor_aux.Top
            lblValor_Aux.Left = ct_valor_aux.Left - lblValor_Aux.Width
        Next
    End Sub

    ''' <summary>
    ''' Each edit removes all the existing coin fields, up to the first missing index, and then
    ''' builds exactly as many as the number typed. An empty box leaves none.
    ''' </summary>
    Private Sub txt_NumMonedas_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtNumMonedas.TextChanged
        Dim numControlesAux_Iniciales As Integer = 0
        'Cierro todos los controles del recuento de monedas
        While Me.Controls.Find("ct_moneda_aux" & numControlesAux_Iniciales, True).Count > 0
            Panel2.Controls.Remove(Me.Controls.Find("ct_moneda_aux" & numControlesAux_Iniciales, True)(0))
            Panel2.Controls.Remove(Me.Controls.Find("lbl_moneda_aux" & numControlesAux_Iniciales, True)(0))
            numControlesAux_Iniciales += 1
        End While

        If txtNumMonedas.Text.Length > 0 Then
            ' CInt converts the typed count. Whatever the box accepts must convert to a whole
            ' number here.
            inicializo_Panel_Valores_Aux_Dinero(CInt(txtNumMonedas.Text))
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Panel1.Visible = False
        Panel2.Visible = True
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Emptying the count fires txt_NumMonedas_TextChanged, which removes every coin field
        ' before Panel1 is shown again.
        txtNumMonedas.Text = ""
        Panel2.Visible = False
        Panel1.Visible = True
    End Sub

    ''' <summary>
    ''' Saves each coin value into TiposCC_Aux_cc inside one transaction. Values are parsed with the
    ''' invariant culture, so "0.5" is stored while "0,5" or blank text is skipped. The "R" format
    ''' writes the number back into the SQL with a dot decimal separator.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        bd.GrabacionBD("BEGIN TRANSACTION")

        Dim numControles_Aux As Integer = 0
        While Me.Controls.Find("ct_moneda_aux" & numControles_Aux, True).Count > 0
            Dim valorMoneda As Double
            If Double.TryParse(Me.Controls.Find("ct_moneda_aux" & numControles_Aux, True)(0).Text,
                               NumberStyles.Float, CultureInfo.InvariantCulture, valorMoneda) Then
                bd.GrabacionBD("INSERT INTO TiposCC_Aux_cc VALUES ( " &
                               valorMoneda.ToString("R", CultureInfo.InvariantCulture) & ")")
            End If
            numControles_Aux += 1
        End While
        bd.GrabacionBD("COMMIT TRANSACTION")

        ' Rebuilding the Panel1 fields also clears every typed count and the total.
        Call cerrarControlesCC()
        Panel2.Visible = False
        Panel1.Visible = True

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        bd.GrabacionBD("BEGIN TRANSACTION")
        ' Rebuilding the fields discards all typed counts and empties the total.
        Call cerrarControlesCC()
        bd.GrabacionBD("COMMIT TRANSACTION")
    End Sub

    'Carga la caja inicial del día
    Public Sub CargarCajaInicial()
        ' The date and the group go in as OleDb parameters. Date.Now.Date drops the time of day,
        ' so only the day is compared.
        Dim dtrRst As DataTableReader = ConsultaConValores("SELECT Cantidad FROM Caja_Cierre_dia WHERE Fecha = ? AND Grupo_Pagos_Tarjeta = ?", Date.Now.Date, nombreGrupoPagos)
        If dtrRst.Read Then
            ct_inicial.Text = FormatNumber(dtrRst("Cantidad"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
        Else
            ' With no row for today the box shows a plain "0", without the decimal formatting.
            ct_inicial.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Card total = B sales + payments and receipts + CR sales − CL returns, all for today and this
    ''' group. A sum is used only when it is not null and is above 0. Each term is rounded through
    ''' FormatNumber before it is added. With 2 decimals, B 100.456, payments 20, CR null and CL
    ''' 10.5 give 100.46 + 20 − 10.50 = 109.96.
    ''' </summary>
    Public Sub CargarTotalTarjetas()
        Dim total As Double = 0.0
        Dim consultaTarjetas As String = ""
        '' VENTAS "B"
        consultaTarjetas = "SELECT SUM(DtntoTarj) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'B'"

        Dim pruebadtr1 As DataTableReader = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    ' The first term is assigned rather than added, because total is still 0 here.
                    total = FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        '' AÑADIMOS LOS PAGOS Y RECIBOS
        consultaTarjetas = "SELECT SUM(Total) as Total From Pagos_Recibos_" & nombreGrupoPagos &
                            " WHERE FORMAT(Fecha,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "'"

        pruebadtr1 = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    total = total + FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        '' AÑADIMOS LAS VENTAS "CR" POR SEPARADO
        consultaTarjetas = "SELECT SUM(DtntoTarj) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'CR'"

        pruebadtr1 = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    total = total + FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        '' RESTAMOS LAS DEVOLUCIONES
        consultaTarjetas = "SELECT SUM(DtntoTarj) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'CL'"

        pruebadtr1 = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    ' CL rows are the only term that is subtracted.
                    total = total - FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        ct_tarjeta.Text = FormatNumber(total, numDecimalesEnteros, TriState.True, TriState.False, TriState.True)

    End Sub

    ''' <summary>
    ''' Invoiced total = C + B + CR sums of the total column for today and this group, with the same
    ''' null and positive checks and the same per-term rounding as the card total. It has no returns
    ''' term and no payments term.
    ''' </summary>
    Public Sub CargarFacturacionTotal()
        Dim total As Double = 0.0
        Dim consultaTarjetas As String = ""
        consultaTarjetas = "SELECT SUM(total) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'C'"

        Dim pruebadtr1 As DataTableReader = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    total = FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        consultaTarjetas = "SELECT SUM(total) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'B'"

        pruebadtr1 = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    total = total + FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If
        '' AÑADIMOS AQUÍ LAS VENTAS "CR" POR SEPARADO TAMBIÉN
        consultaTarjetas = "SELECT SUM(total) as Total From vConsolidadoCargoTarjeta" & nombreGrupoPagos &
                            " WHERE FORMAT(FechaHora,'yyyy-mm-dd') = '" & Format(Date.Now, "yyyy-MM-dd") &
                            "' AND Modo_Antiguo = 'CR'"

        pruebadtr1 = bd.ConsultaBD_DataTableReader(consultaTarjetas)

        If pruebadtr1.Read Then
            If IsDBNull(pruebadtr1.Item("Total")) = True Then
                ' Cuando es nula hacemos nada
            Else
                If pruebadtr1.Item("Total") > 0 Then
                    total = total + FormatNumber(pruebadtr1.Item("Total"), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
                End If
            End If

        End If

        txtFactTotal.Text = FormatNumber(total, numDecimalesEnteros, TriState.True, TriState.False, TriState.True)

    End Sub

    ''' <summary>
    ''' The listing is positioned from the form's location plus the button and header frame offsets,
    ''' and it takes the button frame's size. Today is passed as both ends of the range, and
    ''' numCierre chooses the closing.
    ''' </summary>
    Private Sub ImprimirListadoCierre(ByVal numCierre As Long)
        Dim lugar As New Point(Left + fr_botones.Left + 70, Top + fr_cabecera.Top + fr_botones.Top + 43)
        Dim tamaño As Size = fr_botones.Size

        Dim lst As New Listado(bd, ut, lugar, tamaño, colores, redimenciona, NombreBD)
        ' ultimafechaConexion is empty unless CargarDatosMigracion has run on this form.
        lst.CrearListadoCajaDiariaGeneralFormatoTicket(DateTime.Now(), DateTime.Now(), False, ultimafechaConexion, numCierre)
    End Sub

    'Guarda o actualiza la caja inicial del día
    Public Sub GuardarCajaInicial(ByVal codigoEmp As Long, ByVal importe As Double)
        ' There is one row per day and group. If it already exists it is updated, otherwise a new
        ' one is inserted.
        Dim dtrRst As DataTableReader = ConsultaConValores("SELECT Cantidad FROM Caja_Cierre_dia WHERE Fecha = ? AND Grupo_Pagos_Tarjeta = ?", Date.Now.Date, nombreGrupoPagos)

        If dtrRst.Read Then
            'La hora sola va en el día 0 de Access, como la graba el alta
            OrdenConValores("UPDATE Caja_Cierre_dia SET Hora = ?, Empleado = ?, Cantidad = ? WHERE Fecha = ? AND Grupo_Pagos_Tarjeta = ?",
                            Date.FromOADate(CDate(Date.Now.ToShortTimeString).TimeOfDay.TotalDays), codigoEmp, importe, Date.Now.Date, nombreGrupoPagos).ExecuteNonQuery()
        Else
            ' Insert_BD_Local takes "Column = value," pairs, each ending in a comma. The values go
            ' in as text in the current culture's formats.
            Dim cadInsert As String = "Fecha = " & Date.Now.Date & ","
            cadInsert = cadInsert & "Hora = " & Date.Now.ToShortTimeString & ","
            cadInsert = cadInsert & "Empleado = " & codigoEmp & ","
            cadInsert = cadInsert & "Cantidad = " & importe & ","
            cadInsert = cadInsert & "Grupo_Pagos_Tarjeta = " & nombreGrupoPagos & ","
            bd.Insert_BD_Local("Caja_Cierre_dia", cadInsert, "")
        End If
    End Sub

    'Sub que guarda las observaciones del cierre de caja. Si cada línea pasa de la longitud máxima de caracteres
    'las divide en varios registros.
    Public Sub GuardarObservacion(ByVal codObs As Long, ByVal numCierre As Long, ByVal cadena As String)

        Dim i As Integer
        Dim j As Integer
        Dim strObservacion As String
        Dim strInsert As String
        ' Rows are inserted under Codigo = codObs and Cierre = numCierre.
        Dim nlong As Integer = 40 'Número máximo de caracteres por registro de observaciones
        'se mete este filtro porque algunos meten enters y saltos de linea
        cadena = Replace(cadena, vbCrLf, ";")
        cadena = Replace(cadena, vbCr, vbLf & ";")  'uno el par porque a veces meten las 2 cosas juntas o por separado
        strObservacion = Replace(cadena, ";", vbCrLf)  'ahora el resto lo uno al mismo enter
        strObservacion = Replace(strObservacion, ";", vbCrLf)
        ' An empty observation inserts no rows.
        If Len(cadena) > 0 Then
            ' j is the number of 40-character rows, rounded up. A length of 85 gives Int(2.125 +
            ' 0.99999) = 3 rows, starting at characters 1, 41 and 81, while a length of 80 gives
            ' exactly 2.
            If Len(strObservacion) Mod nlong > 0 Then
                j = Int((Len(strObservacion) / nlong) + 0.99999)
            Else
                j = Val(Len(strObservacion) / nlong)
            End If
            For i = 0 To (j - 1)
                strInsert = "Codigo = " & codObs & ","
                strInsert = strInsert & "Cierre = " & numCierre & ","
                strInsert &= "Estado = 0,"
                ' Fecha holds the full current date and time, not only the date.
                strInsert = strInsert & "Fecha = " & Date.Now & ","
                ' Trim removes spaces left at the edges of each chunk, so a row can hold fewer
                ' than 40 characters.
                strInsert = strInsert & "Observacion = " & Trim(Mid(strObservacion, nlong * i + 1, nlong)) & ","
                ' Linea numbers the rows from 1, in text order.
                strInsert = strInsert & "Linea = " & (i + 1) & ","
                bd.Insert_BD_Local("Caja_Observaciones_CC_Det", strInsert, "")
            Next i

        End If

    End Sub

    'Saca el código máximo de las observaciones y graba el cierre del día con el siguiente código,
    'enlazando con él los registros del día. Devuelve el código del cierre.
    Private Function devolverCodigoObs(ByVal codEmpleado As Long) As Long
        Dim codObsMax As Long = 0

        ' The new closing code is the highest observation code + 1. An empty table makes MAX
        ' return null, which gives 1.
        Dim StrSelObs As String = "SELECT MAX(Codigo) as Maximo FROM Caja_Observaciones_CC"

        Dim dtrRst As DataTableReader = bd.ConsultaBD_DataTableReader(StrSelObs)

        If dtrRst.Read Then
            If IsDBNull(dtrRst.Item("Maximo")) Then
                codObsMax = 1
            Else
                codObsMax = dtrRst.Item("Maximo") + 1
            End If
        End If

        Dim strInsert As String = ""
        strInsert = strInsert & "Codigo = " & codObsMax & ","
        strInsert = strInsert & "Fecha = " & Date.Now.ToShortDateString & ","
        strInsert = strInsert & "Hora = " & Date.Now.ToShortTimeString & ","
        ' Total is the text of txt_total as displayed, so it is written with the formatting from
        ' FormatNumber.
        strInsert = strInsert & "Total = " & txt_total.Text & ","
        strInsert = strInsert & "Empleado = " & codEmpleado & ","
        strInsert = strInsert & "Grupo_Pagos_Tarjeta = " & nombreGrupoPagos & ","
        bd.Insert_BD_Local("Caja_Cierre_dia", strInsert, "")

        ' The observation rows get the value from codigoEmpleado as their Codigo and this closing
        ' code as their Cierre.
        Dim codigoEmp As Long = codigoEmpleado()

        GuardarObservacion(codigoEmp, codObsMax, ct_obs.Text)

        ' The five updates link today's rows for this group in each detail table to the new
        ' closing through Cierre_General. Dates are matched as yyyy-MM-dd text.
        OrdenConValores("UPDATE Caja_Cierre_dia_cc SET Cierre_General = ? WHERE Grupo_Pagos_Tarjeta = ? AND FORMAT(Fecha,'yyyy-mm-dd') = ?",
                        codObsMax, nombreGrupoPagos, Format(Date.Now, "yyyy-MM-dd")).ExecuteNonQuery()

        OrdenConValores("UPDATE Caja_Cierre_dia_caja SET Cierre_General = ? WHERE Grupo_Pagos_Tarjeta = ? AND FORMAT(Fecha,'yyyy-mm-dd') = ?",
                        codObsMax, nombreGrupoPagos, Format(Date.Now, "yyyy-MM-dd")).ExecuteNonQuery()

        OrdenConValores("UPDATE Caja_Cierre_dia_tarjetas SET Cierre_General = ? WHERE Grupo_Pagos_Tarjeta = ? AND FORMAT(Fecha,'yyyy-mm-dd') = ?",
                        codObsMax, nombreGrupoPagos, Format(Date.Now, "yyyy-MM-dd")).ExecuteNonQuery()

        ' This table names its columns Grupo_Pagos and FechaHora, unlike the other four.
        OrdenConValores("UPDATE Caja_Cierre_dia_e_commerce SET Cierre_General = ? WHERE Grupo_Pagos = ? AND FORMAT(FechaHora,'yyyy-mm-dd') = ?",
                        codObsMax, nombreGrupoPagos, Format(Date.Now, "yyyy-MM-dd")).ExecuteNonQuery()

        OrdenConValores("UPDATE Caja_Cierre_dia_e_recuento SET Cierre_General = ? WHERE Grupo_Pagos_Tarjeta = ? AND FORMAT(Fecha,'yyyy-mm-dd') = ?",
                        codObsMax, nombreGrupoPagos, Format(Date.Now, "yyyy-MM-dd")).ExecuteNonQuery()

        Return codObsMax
    End Function

    ''' <summary>
    ''' When the form is first shown, the cursor starts in the coin-count box.
    ''' </summary>
    Private Sub focus_Valor_Aux_Dinero(sender As Object, e As EventArgs) Handles Me.Shown
        txtNumMonedas.Focus()
    End Sub

    ''' <summary>
    ''' Produces the same listing as ImprimirListadoCierre, but with closing number 0, and it first
    ''' keeps the form on top of other windows.
    ''' </summary>
    Private Sub VerLibroRecepcion(sender As Object, e As EventArgs)

        TopMost = True

        Dim lugar As New Point(Left + fr_botones.Left + 70, Top + fr_cabecera.Top + fr_botones.Top + 43)
        Dim tamaño As Size = fr_botones.Size

        Dim lst As New Listado(bd, ut, lugar, tamaño, colores, redimenciona, NombreBD)
        lst.CrearListadoCajaDiariaGeneralFormatoTicket(DateTime.Now(), DateTime.Now(), False, ultimafechaConexion, 0)

    End Sub

#End Region

#Region "Recuento"

    ''' <summary>
    ''' The recount mirrors the counted total. The combined figure adds it to the card total, so
    ''' with cards at 109.96 and a recount of 62 it shows 171.96. Both boxes are converted from
    ''' their formatted text.
    ''' </summary>
    Private Sub txt_total_TextChanged(sender As Object, e As EventArgs) Handles txt_total.TextChanged
        ct_recuento.Text = txt_total.Text
        Dim tarjeta As Double = 0.0
        Dim efectivo As Double = 0.0
        If Len(ct_tarjeta.Text) > 0 Then
            tarjeta = ct_tarjeta.Text
        End If
        If Len(ct_recuento.Text) > 0 Then
            efectivo = ct_recuento.Text
        End If

        txtInicialEfectivo.Text = FormatNumber((tarjeta + efectivo), numDecimalesEnteros, TriState.True, TriState.False, TriState.True)
    End Sub

#End Region

#Region "Migracion Ventas CC y Cajon"
    ''' <summary>
    ''' Reads the single configuration row. A null or empty fechacc, or "No existe", sets
    ''' existeGrupoPagos to False, and "Existe" sets it to True. Any other text leaves the defaults
    ''' set at the start, True with an empty date. Both named states also copy ultima_fecha.
    ''' </summary>
    Public Sub CargarDatosMigracion()
        ultimafechaConexion = ""
        existeGrupoPagos = True
        Dim DtrRst As DataTableReader = bd.ConsultaBD_DataTableReader("SELECT fechacc, ultima_fecha FROM Config_Info_conex")
        If DtrRst.Read Then 'Hay siempre 1 registro
            If IsDBNull(DtrRst("fechacc")) Then 'Si no tiene fecha. Nunca se ha conectado
                existeGrupoPagos = False
                ultimafechaConexion = ""
            Else
                If DtrRst("fechacc") = "" Then 'Por si acaso en fecha guarda en blanco
                    existeGrupoPagos = False
                    ultimafechaConexion = ""
                End If
                If DtrRst("fechacc") = "No existe" Then
                    existeGrupoPagos = False
                    ultimafechaConexion = DtrRst("ultima_fecha")
                End If
                If DtrRst("fechacc") = "Existe" Then
                    existeGrupoPagos = True
                    ultimafechaConexion = DtrRst("ultima_fecha")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first row's minimo + 1, with a null minimo giving 1 and no rows giving 0. The
    ''' client filter applies when bd.idCliente is above 0, and the store filter only alongside it.
    ''' </summary>
    Private Function codigoEmpleado() As Long
        Dim consultaEmp As String = "SELECT minimo FROM empleados "

        If bd.idCliente > 0 Then
            consultaEmp = consultaEmp & " Where id_cliente = " & bd.idCliente
            If bd.tienda > 0 Then consultaEmp = consultaEmp & " AND Tienda = " & bd.tienda
        End If

        Dim codEmpl As Long = 0

        Dim rdr As DataTableReader = bd.ConsultaBD_DataTableReader(consultaEmp)

        If rdr.Read Then
            codEmpl = IIf(IsDBNull(rdr("minimo")), 0, rdr("minimo"))
            codEmpl = codEmpl + 1
        End If

        Return codEmpl

    End Function

#End Region

#Region "COLORES"
    Private Sub frmPrincipal_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
    End Sub
    Private Sub frmPrincipal_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub
    Private Sub frmPrincipal_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub
#End Region

#Region "Variables GLOBALES PRIVADAS"
    ' MANEJADOR Y CONEXION
    Private Shared _actualizacion As frmPrincipal
    ''' <summary>
    ''' Main database wrapper. Its connection, conex, is the one the parameterised commands run on.
    ''' </summary>
    Private bd As ConexionBD.ConexionBD
    Private ut As Utilidades.Utilidades1
    Private conex As OleDbConnection
    ''' <summary>
    ''' Report database connection, opened in AbroConexionInformes and closed in Dispose.
    ''' </summary>
    Private cconex As OleDbConnection

    'REDIMENSIONAR FORMULARIO
    Private redimenciona As Redimensionar.Redimensionar
    Private colores As Redimensionar.Colorear

    ' VARIABLES 
    Private disco As String
    Private procesador As String
    ''' <summary>
    ''' Disk number followed by processor id, used as the machine's table-name suffix.
    ''' </summary>
    Private cadComparExistencia As String
    ''' <summary>
    ''' Uppercased file name of the main database, passed to every Listado.
    ''' </summary>
    Private NombreBD As String

    Private totalTarjetas As Double
    Private totalEfectivo As Double

    'COLORES PARA RECEPCION
    Private ColorFoco As Color
    Private colorNoFoco As Color
    Private colorBordeSalir As Color
    Private colorLetra As Color
#End Region

#Region "Instancia inicial"
    ''' <summary>
    ''' Keeps one form alive. A live instance is brought to the front and returned, and the
    ''' arguments are ignored in that case. A new form is built only when none exists or the last
    ''' one was disposed.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Instance(_bd As ConexionBD.ConexionBD, _ut As Utilidades.Utilidades1, _empAcceso As PermisosEmpleado.PermisosEmpleado) As frmPrincipal
        Get

            If (_actualizacion Is Nothing) OrElse _actualizacion.IsDisposed Then
                _actualizacion = New frmPrincipal(_bd, _ut, _empAcceso)
            Else
                _actualizacion.Activate()
            End If
            Return _actualizacion

        End Get

    End Property

    Public Sub lanzarPrincipal()

        InitializeComponent()

        Dim redimensionar_aux As New Redimensionar.Redimensionar()
        ' Scales the form and its controls from their designed size to the primary screen's
        ' working area.
        redimensionar_aux.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)

        ' CREACION DE LOS COLORES
        Dim colores_aux As New Redimensionar.Colorear(bd.conexion, ut.disco_num, ut.proc)
        colores_aux.ColorearFormulario(Me)

        ' si la aplicacion es TPV
        If LCase(bd.conexion.ConnectionString).Contains("\tpv.accdb") = True Then

            bAceptaLetras = True

            colorLetra = colores_aux.Obtenercolorletra
            colorBordeSalir = cmd_Salir.FlatAppearance.BorderColor
            ColorFoco = colores_aux.ObtenerColor_Foco
            colorNoFoco = colores_aux.ObtenercolorTextBox
        ElseIf UCase(bd.conexion.ConnectionString).Contains("\ASPSOLNOVO.ACCDB") Then

            colorLetra = colores_aux.Obtenercolorletra
            colorBordeSalir = cmd_Salir.FlatAppearance.BorderColor
            ColorFoco = colores_aux.ObtenerColor_Foco
            colorNoFoco = colores_aux.ObtenercolorTextBox

        ElseIf LCase(bd.conexion.ConnectionString).Contains("\correos.accdb") Or LCase(bd.conexion.ConnectionString).Contains("correos.mdb") Then

            bAceptaLetras = True

            colorLetra = colores_aux.Obtenercolorletra
            colorBordeSalir = cmd_Salir.FlatAppearance.BorderColor
            ColorFoco = colores_aux.ObtenerColor_Foco
            colorNoFoco = colores_aux.ObtenercolorTextBox

        Else ' RECEPCION
            ColorFoco = Color.Yellow
            colorNoFoco = Color.White
        End If

    End Sub

#End Region

#Region "CONECTIONES ABIERTAS"
    'Orden sobre la base principal con sus valores como parámetros (?), en el orden en que aparecen
    Private Function OrdenConValores(sql As String, ParamArray valores() As Object) As OleDbCommand
        ' OleDb ignores parameter names and binds by position, so the values must follow the order
        ' of the ? marks in the SQL. AddWithValue takes the type from each .NET value, so
        ' Date.Now.Date goes in as a date. The caller executes the command.
        Dim orden As New OleDbCommand(sql, conex)
        For Each valor As Object In valores
            orden.Parameters.AddWithValue("?", valor)
        Next
        Return orden
    End Function

    'Las filas de la consulta con valores, leídas enteras como las de ConsultaBD_DataTableReader
    Private Function ConsultaConValores(sql As String, ParamArray valores() As Object) As DataTableReader
        ' Loads every row into a DataTable and returns a reader over that table, so callers read
        ' it just as they read ConsultaBD_DataTableReader results. The valores array is passed on
        ' whole as the ParamArray.
        Dim tabla As New DataTable
        tabla.Load(OrdenConValores(sql, valores).ExecuteReader())
        Return tabla.CreateDataReader()
    End Function

    'La conexión de informes se cierra con el formulario
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Only the report connection is closed here, while disposing.
        If disposing AndAlso cconex IsNot Nothing Then cconex.Close()
        MyBase.Dispose(disposing)
    End Sub

    Public Sub AbroConexionInformes()
        Dim Cadconexinf As String
        ' Informes.accdb is taken from the application's startup folder.
        Cadconexinf = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath() & "\Informes.accdb"
        cconex = New OleDb.OleDbConnection(Cadconexinf)
        cconex.Open()
    End Sub
#End Region

    Public Function obtenerNombreBD() As String
        Dim nombredefecto As String = ""
        ' Path.GetFileName already drops the folders, so "C:\Datos\tpv.accdb" yields "TPV.ACCDB".
        nombredefecto = Split(Path.GetFileName(conex.DataSource), "\")(0)
        Return UCase(nombredefecto)
    End Function

#Region "TOMAR DISCO Y PROCESADOR"
    ''' <summary>
    ''' Opens Informes.accdb through a relative path, so it depends on the current directory, unlike
    ''' AbroConexionInformes. It reads Num_hd and Micro from the first Config row. Both come back
    ''' empty if the table has no rows, and the connection is closed afterwards.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)

        disco = ""
        procesador = ""
        Dim Cadconex As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=Informes.accdb"

        Dim conexinf As OleDb.OleDbConnection
        conexinf = New OleDb.OleDbConnection(Cadconex)
        conexinf.Open()

        Dim Bdinf As New ConexionBD.ConexionBD(conexinf, 0, 0)
        Dim drConexionesInfo As DataTableReader

        ' CONSULTA 
        drConexionesInfo = Bdinf.ConsultaBD_DataTableReader("SELECT * FROM Config")
        If drConexionesInfo.Read = True Then
            disco = drConexionesInfo("Num_hd")
            procesador = drConexionesInfo("Micro")
        End If

        conexinf.Close()
    End Sub
#End Region

End Class
