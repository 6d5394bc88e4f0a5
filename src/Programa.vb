Module Programa

    ' Nombre de la empresa: título de los mensajes de los formularios
    Public gEmpresa As String = "ConteoCierreCaja"

    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmPrincipal())
    End Sub

End Module
