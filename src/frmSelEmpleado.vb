' A modal form for choosing an employee from a touch panel of buttons built from the Empleados
' table, with a PIN check before confirming. The constructor stores the database and utility
' objects and then calls lanzarPrincipal, which creates the controls, scales them to the screen
' and picks theme colours. On Load the title and the employee buttons are filled in. A button
' click copies that employee's name, code and PIN into control Tags. cmd_Aceptar_Click checks
' those Tags, and on success sets codEmpleadoSel and closes with OK. Too many wrong PINs close
' with Abort, and Salir closes with Cancel.
Imports PanelTactil

Public Class frmSelEmpleado

#Region "Declaraciones"
    Dim ComBD As System.Data.OleDb.OleDbConnection
    Dim UT As Utilidades.Utilidades1

    Dim Conx As System.Data.OleDb.OleDbConnection
    Dim [Redim] As Redimensionar.Redimensionar
    Dim Colorear As Redimensionar.Colorear
    Dim disco As String
    Dim proc As String
    Dim nomServidor As Double
    Dim puerto As Double

    Dim cadComparExistencia As String
    Dim dias As String
    Dim conexProc As String
    ''' <summary>
    ''' Read by the caller after the dialog closes; it stays 0 unless the form closed with OK.
    ''' </summary>
    Public codEmpleadoSel As Long = 0
    Dim bd As ConexionBD.ConexionBD

    Dim colorLetra As Color
    Dim colorLetraOtros As Color
    Dim colorFondoExtra As Color

    ''' <summary>
    ''' These defaults apply until lanzarPrincipal replaces them from the theme; the GotFocus and
    ''' LostFocus handlers paint the password box with them.
    ''' </summary>
    Dim color_TextBoxConFoco As Color = Color.Yellow
    Dim color_TextBoxSinFoco As Color = Color.White
    ''' <summary>
    ''' Counts wrong PINs across the form's whole life; choosing another employee does not reset it.
    ''' </summary>
    Dim conteoIntentos As Integer = 0
#End Region

#Region "Inicializar formulario"
    Public Sub New(_bd As ConexionBD.ConexionBD, _ut As Utilidades.Utilidades1)
        bd = _bd
        UT = _ut
        disco = _ut.disco_num
        proc = _ut.proc

        cadComparExistencia = disco & proc
        ' Must run after bd, disco and proc are set, because the colouring object is built from
        ' them; InitializeComponent runs inside it, so no control exists before this call.
        lanzarPrincipal()

    End Sub

#End Region

#Region "Principal"
#Region "Lanzar principal"
    Sub lanzarPrincipal()
        InitializeComponent()

        Dim redimensionador As New Redimensionar.Redimensionar
        redimensionador.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)

        Dim coloreador As New Redimensionar.Colorear(bd.conexion, disco, proc)
        coloreador.ColorearFormulario(Me)

        ' The theme is chosen by case-insensitive substrings of the connection string, tested in
        ' order: "negro", then "gris", then "roja" or "marzo", else fixed defaults. The GRIS
        ' branch leaves colorFondoExtra unassigned.
        If LCase(bd.conexion.ConnectionString).Contains("negro") = True Then
            colorLetra = coloreador.Obtenercolorletra
            ' Read after ColorearFormulario has run, so it takes the border colour the theme gave
            ' the button.
            colorLetraOtros = cmd_Salir.FlatAppearance.BorderColor
            colorFondoExtra = coloreador.ObtenerColorPadre
            color_TextBoxConFoco = coloreador.ObtenerColor_Foco
            color_TextBoxSinFoco = coloreador.ObtenercolorTextBox
        ElseIf UCase(bd.conexion.ConnectionString).Contains("GRIS") Then
            colorLetra = coloreador.Obtenercolorletra
            color_TextBoxConFoco = coloreador.ObtenerColor_Foco
            color_TextBoxSinFoco = coloreador.ObtenercolorTextBox

            colorLetraOtros = cmd_Salir.FlatAppearance.BorderColor
        ElseIf LCase(bd.conexion.ConnectionString).Contains("roja") Or LCase(bd.conexion.ConnectionString).Contains("marzo") Then
            colorLetra = coloreador.Obtenercolorletra
            colorLetraOtros = cmd_Salir.FlatAppearance.BorderColor

            colorFondoExtra = coloreador.ObtenerColorPadre
            color_TextBoxConFoco = coloreador.ObtenerColor_Foco
            color_TextBoxSinFoco = coloreador.ObtenercolorTextBox
        Else

            colorLetra = Color.Black
            colorLetraOtros = Color.DarkGray
            colorFondoExtra = fr_menu.BackColor
            color_TextBoxConFoco = Color.Yellow
            color_TextBoxSinFoco = Color.White

        End If
    End Sub

#End Region

#Region "Cargar formulario"
    Private Sub frmSelEmpleado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        actualizarTitulo()
        cargarDatos()

        Dim subFormaVisible = UT.ObtenerTipoLic

        lblTitulo.ForeColor = colorFondoExtra

    End Sub
#End Region

#Region "Actualizar titulo"
    Private Sub actualizarTitulo()
        ' Only the first row of titulos is used; if the table is empty the designer text stays.
        Dim consultaColor = bd.ConsultaBD_DataTableReader("SELECT nombre FROM titulos")
        If consultaColor.Read Then
            lblTitulo.Text = consultaColor("nombre")
        End If
    End Sub

    ''' <summary>
    ''' Puts the section name for the given id into the title label; the id is concatenated straight
    ''' into the SQL text.
    ''' </summary>
    Private Function actualizarTituloSeccion(tituloSeccion As Integer) As String
        Dim nombreCategoria = ""
        Dim consultaCategoria = bd.ConsultaBD_DataTableReader("SELECT nombre FROM permisosSecciones WHERE id_seccion = " & tituloSeccion)
        If consultaCategoria.Read Then
            lblTitulo.Text = consultaCategoria("nombre")
        End If
        Return nombreCategoria
    End Function

#End Region

#Region "Cargar Datos"
    Private Sub cargarDatos()
        Dim numColor As Integer = 0
        Dim listaBotones As New List(Of Object)
        ' Creamos el objeto panel
        Dim consulta = bd.ConsultaBD_DataTableReader("SELECT * FROM Empleados WHERE (mostrarEnEmpleados <> 0) AND (Empleados.mostrarEmpleados = 1) Order By ocultos desc, pos asc")
        While consulta.Read
            objPanel_Empleado = New ObjetoPanel
            If IsDBNull(consulta("foto_path")) = False Then
                ' A photo is loaded only when the stored name is longer than 5 characters and the
                ' file exists under Imagenes\Usuarios beside the executable; otherwise the button
                ' has no image.
                If (consulta("foto_path").ToString.Length > 5) Then
                    If IO.File.Exists(Application.StartupPath & "\Imagenes\Usuarios\" & consulta("foto_path")) Then
                        objPanel_Empleado.ImagenPictureBox = Image.FromFile((Application.StartupPath & "\Imagenes\Usuarios\" & consulta("foto_path")).Replace("\", IO.Path.DirectorySeparatorChar))
                    End If
                End If
            End If

            If (consulta("codColor").ToString.Length > 0) Then
                ' codColor holds a packed ARGB integer; the outer FromArgb forces alpha to 255, so
                ' a stored colour with any transparency still shows opaque.
                objPanel_Empleado.ColorBoton = Color.FromArgb(255, Color.FromArgb(consulta("codColor")))
            Else

                ' numColor counts every row, including rows with their own colour, so the fallback
                ' colour follows the row position and repeats every 4 rows, the colours of AsignarColor.
                Dim colDef = numColor Mod 4 ' Obtenemos una color predeterminado y lo asignamos al boton
                objPanel_Empleado.ColorBoton = AsignarColor(colDef)

            End If


            objPanel_Empleado.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objPanel_Empleado.ColorLetraLabel = Color.Black
            objPanel_Empleado.ModoTamañoImagenPictureBox = PictureBoxSizeMode.Normal
            objPanel_Empleado.FuenteTextoBoton = New System.Drawing.Font("Century Gothic", 10.2!, System.Drawing.FontStyle.Regular)
            objPanel_Empleado.TextoLabel = consulta("nombre") & " " & consulta("apellido")
            objPanel_Empleado.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)

            ' The cod column fills both Id and IdEmpleado. Every field goes through ToString, so a
            ' NULL pin becomes an empty string here.
            Dim Empleado As New Empleado(consulta("cod").ToString, consulta("nombre").ToString, consulta("apellido").ToString, consulta("foto_path").ToString, consulta("idPermiso").ToString, consulta("cod").ToString, consulta("pin").ToString)
            objPanel_Empleado.Valor = Empleado

            ' Each button reports its clicks to OnObjPanelClickBoton, which receives the panel
            ' itself as obj.
            AddHandler objPanel_Empleado.ClickBoton, AddressOf OnObjPanelClickBoton

            listaBotones.Add(objPanel_Empleado)

            numColor = numColor + 1
        End While

        panelEmpleados.MostrarLista(listaBotones)

    End Sub
#Region "AsignarColor"
    ''' <summary>
    ''' cargarDatos only passes numColor Mod 4, so values 0 to 3 arrive. Any other value reaches
    ''' Case Else without a Return, and the function yields a default Color.
    ''' </summary>
    Private Function AsignarColor(ByVal valor As Object) As Color
        Select Case valor
            Case 0
                Return Color.White
            Case 1
                Return Color.Gray
            Case 2
                Return Color.DarkGray
            Case 3
                Return Color.LightGray

            Case Else
                ' 0 = Claro   1 = oscuro
        End Select
    End Function

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmd_Aceptar_Click(sender As Object, e As EventArgs) Handles cmd_Aceptar.Click
        ' With no employee clicked yet, the Tag is Nothing and Accept does nothing.
        If lblNomEmpleado.Tag Is Nothing Then
            Exit Sub
        Else
            ' For an employee without a PIN, the Tag is "" and the box is hidden and cleared, so
            ' "" = "" passes and Accept succeeds at once.
            If txtPW.Tag = txtPW.Text Then
                ' The Tag holds the cod column as text; Long.Parse throws if it is not a whole
                ' number.
                codEmpleadoSel = Long.Parse(CStr(lblNomEmpleado.Tag))
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' With the counter starting at 0, the first two wrong PINs show the message and
                ' raise it to 1 and then 2. The third wrong PIN closes with Abort.
                If conteoIntentos < 2 Then
                    MsgBox("Conraseña incorrecta", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Aviso")
                    conteoIntentos = conteoIntentos + 1
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub OnObjPanelClickBoton(ByVal sender As Object, ByVal obj As Object)
        ' obj is the clicked ObjetoPanel, and its Valor carries the Empleado built in cargarDatos.
        Dim objPanel As ObjetoPanel = obj

        Dim Empleado As Empleado = objPanel.Valor

        lblNomEmpleado.Text = Empleado.Nombre & " " & Empleado.Apellido
        lblNomEmpleado.Tag = Empleado.Id
        ' After this line, the Tag holds the PIN that cmd_Aceptar_Click compares against.
        txtPW.Tag = IIf(IsDBNull(Empleado.Pin), "", Empleado.Pin)

        ' Cleared so text typed for a previous employee is not checked against the new PIN.
        txtPW.Text = ""
        ' The password box and its label are shown only when the chosen employee has a PIN.
        If txtPW.Tag = "" Then
            Label1.Visible = False
            txtPW.Visible = False
        Else
            Label1.Visible = True
            txtPW.Visible = True
        End If


    End Sub

    Private Sub txtPW_GotFocus(sender As Object, e As EventArgs) Handles txtPW.GotFocus
        txtPW.BackColor = color_TextBoxConFoco
    End Sub

    Private Sub txtPW_LostFocus(sender As Object, e As EventArgs) Handles txtPW.LostFocus
        txtPW.BackColor = color_TextBoxSinFoco
    End Sub

    Private Sub txtPW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPW.KeyPress
        ' Enter in the password box works like pressing Accept; the handler does not use its event
        ' arguments.
        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            cmd_Aceptar_Click(cmd_Aceptar, Nothing)
        End If
    End Sub

    Private Sub fr_menu_Paint(sender As Object, e As PaintEventArgs) Handles fr_menu.Paint
    End Sub

    ''' <summary>
    ''' Holds one employee row's text fields; it is read-only after construction and is attached to
    ''' each button through Valor.
    ''' </summary>
    Private Class Empleado

        Public Sub New(_codEmpleado As String, _nombre As String, _apellido As String, _urlFoto As String, _idPermiso As String, _idEmpleado As String, _pin As String)
            Me.codEmpleado = _codEmpleado
            Me.nombre_ = _nombre
            Me.apellido_ = _apellido
            Me.urlFoto_ = _urlFoto
            Me.idPermiso_ = _idPermiso
            Me.idEmpleado_ = _idEmpleado
            Me.pin_ = _pin
        End Sub

        Dim codEmpleado As String
        Public ReadOnly Property Id As String
            Get
                Return codEmpleado
            End Get
        End Property

        Dim nombre_ As String
        Public ReadOnly Property Nombre As String
            Get
                Return nombre_
            End Get
        End Property

        Dim apellido_ As String
        Public ReadOnly Property Apellido As String
            Get
                Return apellido_
            End Get
        End Property

        Dim urlFoto_ As String
        Public ReadOnly Property UrlFoto As String
            Get
                Return urlFoto_
            End Get
        End Property

        Dim idPermiso_ As String
        Public ReadOnly Property IdPermiso As String
            Get
                Return idPermiso_
            End Get
        End Property

        Dim idEmpleado_ As String
        Public ReadOnly Property IdEmpleado As String
            Get
                Return idEmpleado_
            End Get
        End Property

        Dim pin_ As String
        Public ReadOnly Property Pin As String
            Get
                Return pin_
            End Get
        End Property

    End Class

#End Region

#End Region
    ''' <summary>
    ''' Shared by three labels; it sets white text on black each time one paints, overriding the
    ''' theme. It relies on late binding, since sender is typed Object.
    ''' </summary>
    Private Sub lblNomEmpleado_Paint(sender As Object, e As PaintEventArgs) Handles lblNomEmpleado.Paint, Label1.Paint, Label2.Paint
        sender.ForeColor = Color.White
        sender.BackColor = Color.Black
    End Sub

#End Region

    Private Sub frmSelEmpleado_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Puts the caret in the password box once the form is visible.
        txtPW.Focus()
    End Sub
End Class
