' Stand-in for the company library PanelTactil (no registry serves it): a touch panel that lays
' out buttons a page at a time, with arrows to page through them.
Namespace Global.PanelTactil

    Public Class PanelTactil
        Inherits UserControl

        Public Property ColorActivado As Boolean = True
        Public Property ColorVisible As Boolean = True
        Public Property ColorPanel_1 As Color = Color.White   ' fondo de los botones
        Public Property ColorPanel_2 As Color = Color.White   ' flecha izquierda
        Public Property ColorPanel_3 As Color = Color.White   ' flecha derecha
        Public Property FlechaIzqVisible As Boolean = True
        Public Property FlechaDerVisible As Boolean = True
        Public Property MovimientoActivado As Boolean = True   ' las flechas pasan de página
        Public Property MovimientoVisible As Boolean = True    ' las flechas se ven (si hay más de una página)
        Public Property NumColumnasPanelInterno As Integer = 3
        Public Property NumFilasPanelInterno As Integer = 3

        Private ReadOnly rejilla As New TableLayoutPanel With {.Dock = DockStyle.Fill}
        Private ReadOnly flechaIzq As New Button With {.Text = "<", .Dock = DockStyle.Left, .Width = 40, .Visible = False}
        Private ReadOnly flechaDer As New Button With {.Text = ">", .Dock = DockStyle.Right, .Width = 40, .Visible = False}
        Private elementos As New List(Of Object)
        Private pagina As Integer

        Public Sub New()
            Controls.Add(rejilla)
            Controls.Add(flechaIzq)
            Controls.Add(flechaDer)
            AddHandler flechaIzq.Click, Sub() Mostrar(pagina - 1)
            AddHandler flechaDer.Click, Sub() Mostrar(pagina + 1)
        End Sub

        ' Shows the items (controls), NumColumnasPanelInterno x NumFilasPanelInterno a page, from the first page.
        Public Sub MostrarLista(lista As List(Of Object))
            elementos = lista
            Mostrar(0)
        End Sub

        Private Sub Mostrar(p As Integer)
            Dim cols As Integer = NumColumnasPanelInterno, filas As Integer = NumFilasPanelInterno
            Dim porPagina As Integer = cols * filas
            Dim paginas As Integer = Math.Max(1, (elementos.Count + porPagina - 1) \ porPagina)
            pagina = Math.Max(0, Math.Min(p, paginas - 1))

            rejilla.SuspendLayout()
            rejilla.Controls.Clear()
            rejilla.ColumnStyles.Clear()
            rejilla.RowStyles.Clear()
            rejilla.ColumnCount = cols
            rejilla.RowCount = filas
            For i As Integer = 1 To cols
                rejilla.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0! / cols))
            Next
            For i As Integer = 1 To filas
                rejilla.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0! / filas))
            Next
            For n As Integer = 0 To Math.Min(porPagina, elementos.Count - pagina * porPagina) - 1
                rejilla.Controls.Add(CType(elementos(pagina * porPagina + n), Control), n Mod cols, n \ cols)
            Next
            rejilla.ResumeLayout()

            If ColorActivado AndAlso ColorVisible Then
                rejilla.BackColor = ColorPanel_1
                flechaIzq.BackColor = ColorPanel_2
                flechaDer.BackColor = ColorPanel_3
            End If
            flechaIzq.Visible = FlechaIzqVisible AndAlso MovimientoVisible AndAlso paginas > 1
            flechaDer.Visible = FlechaDerVisible AndAlso MovimientoVisible AndAlso paginas > 1
            flechaIzq.Enabled = MovimientoActivado AndAlso pagina > 0
            flechaDer.Enabled = MovimientoActivado AndAlso pagina < paginas - 1
        End Sub

    End Class

    ' One item of the panel: a button of colour ColorBoton showing a picture and a text, carrying
    ' Valor. A click anywhere on it (button, picture, text) raises ClickBoton once, with the item as obj.
    Public Class ObjetoPanel
        Inherits UserControl

        Public Event ClickBoton(sender As Object, obj As Object)
        Public Property Valor As Object

        Private ReadOnly boton As New Button With {.Dock = DockStyle.Fill, .FlatStyle = FlatStyle.Flat}
        Private ReadOnly imagen As New PictureBox With {.Dock = DockStyle.Left, .Visible = False}
        Private ReadOnly etiqueta As New Label With {.Dock = DockStyle.Fill}

        Public Sub New()
            boton.Controls.Add(etiqueta)
            boton.Controls.Add(imagen)
            Controls.Add(boton)
            AddHandler boton.Click, AddressOf Pulsado
            AddHandler imagen.Click, AddressOf Pulsado
            AddHandler etiqueta.Click, AddressOf Pulsado
        End Sub

        Private Sub Pulsado(sender As Object, e As EventArgs)
            RaiseEvent ClickBoton(Me, Me)
        End Sub

        ' The picture takes a square at the left of the button.
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            imagen.Width = ClientSize.Height
        End Sub

        Public WriteOnly Property ColorBoton As Color
            Set(value As Color)
                boton.BackColor = value
                imagen.BackColor = value
                etiqueta.BackColor = value
            End Set
        End Property

        Public WriteOnly Property ImagenPictureBox As Image
            Set(value As Image)
                imagen.Image = value
                imagen.Visible = value IsNot Nothing
            End Set
        End Property

        Public WriteOnly Property ModoTamañoImagenPictureBox As PictureBoxSizeMode
            Set(value As PictureBoxSizeMode)
                imagen.SizeMode = value
            End Set
        End Property

        Public WriteOnly Property TextoLabel As String
            Set(value As String)
                etiqueta.Text = value
            End Set
        End Property

        Public WriteOnly Property AlineacionTextoLabel As ContentAlignment
            Set(value As ContentAlignment)
                etiqueta.TextAlign = value
            End Set
        End Property

        Public WriteOnly Property ColorLetraLabel As Color
            Set(value As Color)
                etiqueta.ForeColor = value
            End Set
        End Property

        Public WriteOnly Property FuenteTextoBoton As Font
            Set(value As Font)
                etiqueta.Font = value
            End Set
        End Property

    End Class

End Namespace
