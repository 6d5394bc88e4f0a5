' Dialog form that asks for an opening cash amount and returns it through the Friend field
' cajaInicial. The constructor stores the shared connection and utility values, then
' lanzarPrincipal builds, scales and colours the controls and picks accent colours. Each keystroke
' in the box is filtered, Enter acts like the accept button, and accept closes the form only when
' the box holds text.
Imports System.Data.OleDb
Public Class frmCajaInicial

    Dim conexion As OleDbConnection
    Dim con_hco As OleDbConnection
    Dim red As Redimensionar.Redimensionar
    Dim coloreado As Redimensionar.Colorear

    Dim discoNum As String
    Dim proc As String
    Dim espintA As Double
    Dim espintD As Double
    Dim ModoAcceso As String
    Dim salirVacio As String
    Dim cadComparExistencia As String
    Dim colorClaro As Color
    Dim colorOscuro As Color
    Private clase_bd As ConexionBD.ConexionBD
    Private cls_ut As Utilidades.Utilidades1
    ''' <summary>
    ''' The caller reads this after the dialog closes. It stays 0 when the form is closed with
    ''' cmd_Salir, and both buttons set DialogResult.Yes.
    ''' </summary>
    Friend cajaInicial As Double = 0
    ''' <summary>
    ''' The constructor replaces the default of 3, and the value goes to the key filter as the
    ''' number of decimals.
    ''' </summary>
    Dim numdecimales As Integer = 3

    Public Sub New(ByVal _bd As ConexionBD.ConexionBD, ByVal _ut As Utilidades.Utilidades1, ByVal _numdecimales As Integer)

        clase_bd = _bd
        cls_ut = _ut
        conexion = clase_bd.conexion
        discoNum = _ut.disco_num
        proc = _ut.proc
        cadComparExistencia = discoNum & proc
        numdecimales = _numdecimales
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Call lanzarPrincipal()
    End Sub

    Public Sub lanzarPrincipal()

        ' Controls must exist before resizing. Also, redimensionar creates coloreado, which
        ' dameColores and the focus handlers read.
        Call InitializeComponent()
        Call redimensionar()
        Call dameColores()

    End Sub
    Private Sub redimensionar()
        red = New Redimensionar.Redimensionar
        red.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)
        coloreado = New Redimensionar.Colorear(conexion, discoNum, proc)
        coloreado.ColorearFormulario(Me)
    End Sub
    Private Sub dameColores()
        ' LCase makes the substring checks case-insensitive. When nothing matches, both colours
        ' keep their default values.
        If LCase(clase_bd.conexion.ConnectionString).Contains("demes") Then
            colorOscuro = coloreado.Obtenercolorletra
            colorClaro = cmd_Salir.FlatAppearance.BorderColor
        ElseIf LCase(clase_bd.conexion.ConnectionString).Contains("usuariodemo") Then

        ElseIf LCase(clase_bd.conexion.ConnectionString).Contains("bicentenario") Or LCase(clase_bd.conexion.ConnectionString).Contains("tratado") Then
            colorOscuro = coloreado.Obtenercolorletra
            colorClaro = cmd_Salir.FlatAppearance.BorderColor
        End If

    End Sub


    Private Sub cmd_Salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Salir.Click

        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()

    End Sub

    Private Sub txtCajaInicial_GotFocus(sender As Object, e As EventArgs) Handles txtCajaInicial.GotFocus
        txtCajaInicial.BackColor = coloreado.ObtenerColor_Foco
        txtCajaInicial.SelectAll()
    End Sub

    Private Sub txtCajaInicial_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCajaInicial.KeyPress
        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            ' Enter goes to the accept handler, so the same empty-text check applies.
            cmd_Aceptar_Click(cmd_Aceptar, EventArgs.Empty)
        Else
            Dim comp As New Comprobaciones.Comprobaciones()
            ' The character returned by textoNumerico, given the box and numdecimales, replaces
            ' the typed one.
            e.KeyChar = comp.textoNumerico(e.KeyChar, sender, numdecimales)
        End If
    End Sub

    Private Sub txtCajaInicial_LostFocus(sender As Object, e As EventArgs) Handles txtCajaInicial.LostFocus
        txtCajaInicial.BackColor = coloreado.ObtenercolorTextBox
    End Sub

    Private Sub cmd_Aceptar_Click(sender As Object, e As EventArgs) Handles cmd_Aceptar.Click
        If txtCajaInicial.Text.Length > 0 Then
            ' The implicit conversion from string to Double uses the current culture's number
            ' format.
            cajaInicial = txtCajaInicial.Text
            Me.DialogResult = DialogResult.Yes
            Me.Close()
        Else
            ' For empty input, the label's prompt joined onto one line serves as the warning, and
            ' focus returns to the box.
            MsgBox(Label1.Text.Replace(vbCrLf, ""), vbExclamation, Me.Text)
            txtCajaInicial.Focus()
        End If
    End Sub

    Private Sub txtCajaInicial_TextChanged(sender As Object, e As EventArgs) Handles txtCajaInicial.TextChanged

    End Sub
End Class
