' Stand-in for the company library Utilidades (no registry serves it): the terminal's disk and
' processor ids, the licence check and the wait window.
Imports System.Data.OleDb

Namespace Global.Utilidades

    Partial Public Class Utilidades1

        ' The real library reads these from the hardware; here they come from the Config table of
        ' Informes.accdb in the folder given (the table frmPrincipal.ObtenerDisco_Procesador reads).
        Public ReadOnly Property disco_num As String = ""
        Public ReadOnly Property proc As String = ""

        Public Sub New(conexion As OleDbConnection, s1 As String, s2 As String, impresora As String, rutaAplicacion As String)
            Dim con As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & rutaAplicacion & "\Informes.accdb")
            con.Open()
            Try
                Dim r As DataTableReader = New ConexionBD.ConexionBD(con, 0, 0).ConsultaBD_DataTableReader("SELECT Num_hd, Micro FROM Config")
                If r.Read Then
                    _disco_num = r("Num_hd").ToString
                    _proc = r("Micro").ToString
                End If
                r.Close()
            Finally
                con.Close()
            End Try
        End Sub

        ' Licence check: it stays in force and grants nothing. 0 = no licence, whatever the machine.
        Public Function ObtenerTipoLic() As Integer
            Return 0
        End Function

    End Class

    ' Small wait window shown while a long task runs; Cerrar closes it.
    Public Class frmEspera
        Inherits Form

        Public Sub New(texto As String)
            Text = texto
            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            ControlBox = False
            ShowInTaskbar = False
            TopMost = True
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 90)
            Controls.Add(New Label With {.Text = texto, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                         .Font = New Font("Century Gothic", 12.0!)})
        End Sub

        Public Sub Cerrar()
            Close()
        End Sub

    End Class

End Namespace
