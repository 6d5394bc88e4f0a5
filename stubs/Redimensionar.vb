' Stand-in for the company library Redimensionar (no registry serves it): fits a form to the
' screen and paints it with the terminal's colours.
Imports System.Data.OleDb

Namespace Global.Redimensionar

    Public Class Redimensionar

        ' A form designed at ancho x alto that doesn't fit the screen's working area is scaled down,
        ' with its controls, to fit; a form that fits keeps its design size. Fonts shrink with it
        ' but never below 8 points.
        Public Sub CambiarTamaño(form As Form, ancho As Integer, alto As Integer, anchoPantalla As Integer, altoPantalla As Integer)
            Dim f As Single = CSng(Math.Min(anchoPantalla / ancho, altoPantalla / alto))
            If f >= 1 Then Exit Sub
            EscalarFuentes(form, f)
            form.Scale(New SizeF(f, f))
        End Sub

        ' Children first, so a font inherited from a parent that is scaled itself is left to follow it.
        ' Forms and user controls keep their own font (changing it would auto-scale them again).
        Private Sub EscalarFuentes(c As Control, f As Single)
            For Each h As Control In c.Controls
                EscalarFuentes(h, f)
            Next
            If TypeOf c Is ContainerControl Then Exit Sub
            If TypeOf c.Parent Is ContainerControl OrElse c.Font IsNot c.Parent.Font Then
                c.Font = New Font(c.Font.FontFamily, Math.Max(8.0!, c.Font.SizeInPoints * f), c.Font.Style, GraphicsUnit.Point)
            End If
        End Sub

    End Class

    Public Class Colorear

        Private colorLetra As Color = Color.Black
        Private colorFoco As Color = Color.Yellow
        Private colorTextBox As Color = Color.White
        Private colorPadre As Color = SystemColors.Control

        ' Reads the terminal's colours (ARGB integers) from its row of Config_Info_conex_<disco><proc>.
        Public Sub New(conexion As OleDbConnection, disco As String, proc As String)
            Dim r As DataTableReader = New ConexionBD.ConexionBD(conexion, 0, 0).ConsultaBD_DataTableReader(
                "SELECT ColorLetra, ColorFoco, ColorTextBox, ColorPadre FROM Config_Info_conex_" & disco & proc)
            If r.Read Then
                colorLetra = LeerColor(r("ColorLetra"), colorLetra)
                colorFoco = LeerColor(r("ColorFoco"), colorFoco)
                colorTextBox = LeerColor(r("ColorTextBox"), colorTextBox)
                colorPadre = LeerColor(r("ColorPadre"), colorPadre)
            End If
            r.Close()
        End Sub

        Private Shared Function LeerColor(valor As Object, porDefecto As Color) As Color
            Return If(IsDBNull(valor), porDefecto, Color.FromArgb(CInt(valor)))
        End Function

        ' The form and its panels take the parent colour; labels and buttons the letter colour (also
        ' the buttons' flat border); text boxes the text box colour.
        Public Sub ColorearFormulario(form As Form)
            form.BackColor = colorPadre
            Pintar(form)
        End Sub

        Private Sub Pintar(padre As Control)
            For Each c As Control In padre.Controls
                If TypeOf c Is Panel Then c.BackColor = colorPadre
                If TypeOf c Is Label OrElse TypeOf c Is Button Then c.ForeColor = colorLetra
                If TypeOf c Is Button Then CType(c, Button).FlatAppearance.BorderColor = colorLetra
                If TypeOf c Is TextBoxBase Then c.BackColor = colorTextBox
                Pintar(c)
            Next
        End Sub

        Public Function Obtenercolorletra() As Color
            Return colorLetra
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return colorFoco
        End Function

        Public Function ObtenercolorTextBox() As Color
            Return colorTextBox
        End Function

        Public Function ObtenerColorPadre() As Color
            Return colorPadre
        End Function

    End Class

End Namespace
