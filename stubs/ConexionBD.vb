' Stand-in for the company library ConexionBD (no package registry serves it): the access to the
' program's Access databases through OLE DB. Only the members that the program and the other
' stand-ins call.
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Global.ConexionBD

    Partial Public Class ConexionBD

        Public Property conexion As OleDbConnection
        Public Property idCliente As Integer
        Public Property tienda As Integer

        Public Sub New(conexion As OleDbConnection, idCliente As Integer, tienda As Integer)
            Me.conexion = conexion
            Me.idCliente = idCliente
            Me.tienda = tienda
        End Sub

        ' Opens the main database, TPV.accdb, beside the program.
        Public Shared Function AbrirConexion() As ConexionBD
            Dim con As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\TPV.accdb")
            con.Open()
            Return New ConexionBD(con, 0, 0)
        End Function

        ' The rows, read whole. SQLite hands a REAL column over as Single: it is read as Double, as
        ' Access hands over its Double columns.
        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Dim tabla As New DataTable()
            Using lector = New OleDbCommand(sql, conexion).ExecuteReader()
                For i = 0 To lector.FieldCount - 1
                    Dim tipo = lector.GetFieldType(i)
                    tabla.Columns.Add(If(tabla.Columns.Contains(lector.GetName(i)), "", lector.GetName(i)), If(tipo Is GetType(Single), GetType(Double), tipo))
                Next
                While lector.Read()
                    tabla.Rows.Add(Enumerable.Range(0, lector.FieldCount).Select(
                        Function(i) If(lector.IsDBNull(i), DBNull.Value, If(tabla.Columns(i).DataType Is GetType(Double), lector.GetDouble(i), lector.GetValue(i)))).ToArray())
                End While
            End Using
            Return tabla.CreateDataReader()
        End Function

        ' Runs the SQL and returns the rows affected.
        Public Function GrabacionBD(sql As String) As Integer
            Return New OleDbCommand(sql, conexion).ExecuteNonQuery()
        End Function

        ' campos: "Campo = valor,Campo = valor," with the values as plain text in the current culture.
        Public Function Insert_BD_Local(tabla As String, campos As String, extra As String) As Integer
            Dim pares = Separar(campos)
            Dim cmd As New OleDbCommand("INSERT INTO [" & tabla & "] (" & String.Join(", ", pares.Select(Function(p) "[" & p.Key & "]")) &
                                        ") VALUES (" & String.Join(", ", pares.Select(Function(p) "?")) & ")", conexion)
            AñadirValores(cmd, tabla, pares)
            Return cmd.ExecuteNonQuery()
        End Function

        ' The where text goes in as it is.
        Public Function Update_BD_Local(tabla As String, campos As String, where As String) As Integer
            Dim pares = Separar(campos)
            Dim cmd As New OleDbCommand("UPDATE [" & tabla & "] SET " & String.Join(", ", pares.Select(Function(p) "[" & p.Key & "] = ?")) &
                                        If(String.IsNullOrWhiteSpace(where), "", " WHERE " & where), conexion)
            AñadirValores(cmd, tabla, pares)
            Return cmd.ExecuteNonQuery()
        End Function

        ' Each pair ends in a comma, and a value may hold commas itself: a pair starts only where
        ' "Nombre = " follows the comma.
        Private Shared Function Separar(campos As String) As List(Of KeyValuePair(Of String, String))
            Dim texto = campos.Trim()
            If texto.EndsWith(",") Then texto = texto.Substring(0, texto.Length - 1)
            Return Regex.Split(texto, ",(?=\s*\w+ = )").
                Select(Function(p) New KeyValuePair(Of String, String)(p.Substring(0, p.IndexOf(" = ")).Trim(), p.Substring(p.IndexOf(" = ") + 3))).ToList()
        End Function

        ' Each value goes in as a parameter converted to its column's type: numbers and dates are read
        ' in the current culture (a time alone goes on Access's day 1899-12-30).
        Private Sub AñadirValores(cmd As OleDbCommand, tabla As String, pares As List(Of KeyValuePair(Of String, String)))
            Dim tipos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using lector = New OleDbCommand("PRAGMA table_info('" & tabla.Replace("'", "''") & "')", conexion).ExecuteReader()
                While lector.Read()
                    tipos(CStr(lector("name"))) = lector("type").ToString().ToUpperInvariant()
                End While
            End Using
            For Each p In pares
                Dim tipo As String = Nothing
                tipos.TryGetValue(p.Key, tipo)
                cmd.Parameters.Add(New OleDbParameter(p.Key, OleDbType.VarWChar, 0, ParameterDirection.Input, 0, 0, p.Key, DataRowVersion.Current, False,
                                                      Valor(p.Value, If(tipo, ""))))
            Next
        End Sub

        Private Shared Function Valor(texto As String, tipo As String) As Object
            Dim cultura = CultureInfo.CurrentCulture
            Dim esFecha = tipo.Contains("DATE") OrElse tipo.Contains("TIME")
            Dim esNumero = tipo <> "" AndAlso Not Regex.IsMatch(tipo, "CHAR|CLOB|TEXT|BLOB")
            If (esFecha OrElse esNumero) AndAlso texto.Trim() = "" Then Return DBNull.Value
            Dim d As Date, n As Double
            If esFecha AndAlso Date.TryParse(texto, cultura, DateTimeStyles.NoCurrentDateDefault, d) Then
                If d.Date = Date.MinValue Then d = New Date(1899, 12, 30).Add(d.TimeOfDay)
                Return d
            End If
            If esNumero AndAlso Not esFecha AndAlso Double.TryParse(texto, NumberStyles.Any, cultura, n) Then Return n
            Return texto
        End Function

    End Class

End Namespace
