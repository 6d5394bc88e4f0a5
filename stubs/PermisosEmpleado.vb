' Stand-in for the company library PermisosEmpleado (no registry serves it): an employee's access
' rights. frmPrincipal's host constructor takes one and reads nothing from it, so it has no members.
Namespace Global.PermisosEmpleado

    Public Class PermisosEmpleado
    End Class

End Namespace
