' Stand-in for System.Data.OleDb with the Microsoft Access engine (ACE OLEDB provider), an engine that
' exists only on Windows and that Mono does not implement. An .accdb file here is a SQLite database:
' the work is handed on to Mono.Data.Sqlite, and the Access SQL that the program sends (#date#
' literals, FORMAT, ? parameters, BEGIN/COMMIT TRANSACTION) is turned into SQLite's.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        [Double] = 5
        Currency = 6
        [Date] = 7
        [Boolean] = 11
        [Decimal] = 14
        Numeric = 131
        VarWChar = 202
        LongVarWChar = 203
    End Enum

    Public Class OleDbConnection
        Friend Sqlite As SqliteConnection
        Private enTransaccion As Boolean

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FuncionFormat))
        End Sub

        Public Sub New(cadena As String)
            ConnectionString = cadena
        End Sub

        Public Property ConnectionString As String

        ' The file named by "Data Source", with the Windows backslashes turned into /.
        Public ReadOnly Property DataSource As String
            Get
                Dim b As New Common.DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
                Return If(b.ContainsKey("Data Source"), CStr(b("Data Source")).Replace("\", "/"), "")
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            ' Access does not create a missing database file.
            If Not File.Exists(DataSource) Then Throw New FileNotFoundException("Could not find file '" & DataSource & "'.", DataSource)
            Dim c As New SqliteConnection("Data Source=" & DataSource)
            c.Open()
            Sqlite = c
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Return
            Sqlite.Dispose()
            Sqlite = Nothing
            enTransaccion = False
        End Sub

        ' Access lets a BEGIN come inside an open transaction (the open one goes on) and a COMMIT
        ' come with none open (nothing happens); SQLite refuses both.
        Friend Function Transaccion(orden As String) As Integer
            If (orden = "BEGIN") = enTransaccion Then Return 0
            Using c As New SqliteCommand(orden, Sqlite)
                c.ExecuteNonQuery()
            End Using
            enTransaccion = (orden = "BEGIN")
            Return 0
        End Function
    End Class

    Public Class OleDbParameter
        ' OLE DB binds the ? marks by position, so only the value is kept.
        Public Sub New(nombre As String, tipo As OleDbType, tamaño As Integer, direccion As ParameterDirection, precision As Byte, escala As Byte,
                       columnaOrigen As String, version As DataRowVersion, nulosOrigen As Boolean, valor As Object)
            Value = valor
        End Sub

        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly lista As New List(Of OleDbParameter)

        Public Function Add(p As OleDbParameter) As OleDbParameter
            lista.Add(p)
            Return p
        End Function

        Public Function AddWithValue(nombre As String, valor As Object) As OleDbParameter
            Return Add(New OleDbParameter(nombre, OleDbType.VarWChar, 0, ParameterDirection.Input, 0, 0, nombre, DataRowVersion.Current, False, valor))
        End Function

        Default Public ReadOnly Property Item(indice As Integer) As OleDbParameter
            Get
                Return lista(indice)
            End Get
        End Property

        Friend ReadOnly Property Todos As List(Of OleDbParameter)
            Get
                Return lista
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public Sub New()
        End Sub

        Public Sub New(texto As String, conexion As OleDbConnection)
            CommandText = texto
            Connection = conexion
        End Sub

        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Dim orden = Regex.Match(CommandText, "^\s*(BEGIN|COMMIT|ROLLBACK)(\s+TRANS(ACTION)?)?\s*;?\s*$", RegexOptions.IgnoreCase)
            If orden.Success Then
                Comprobar()
                Return Connection.Transaccion(orden.Groups(1).Value.ToUpperInvariant())
            End If
            Using c = Preparar()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As IDataReader
            Return Preparar().ExecuteReader()
        End Function

        Private Sub Comprobar()
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The command needs an open connection; the connection's current state is closed.")
            End If
        End Sub

        Private Function Preparar() As SqliteCommand
            Comprobar()
            Dim c As New SqliteCommand(TraducirSql(CommandText), Connection.Sqlite)
            For Each p In Parameters.Todos
                Dim v As Object = If(p.Value, DBNull.Value)
                If TypeOf v Is Date Then v = CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                c.Parameters.Add(New SqliteParameter() With {.Value = v})
            Next
            Return c
        End Function

        ' Quoted text is copied as it is; each #date# outside it becomes the text 'yyyy-MM-dd HH:mm:ss'
        ' in which the dates are stored.
        Friend Shared Function TraducirSql(sql As String) As String
            Return Regex.Replace(sql, "'(?:[^']|'')*'|""(?:[^""]|"""")*""|#([^#']+)#",
                                 Function(m) If(m.Groups(1).Success,
                                                "'" & FechaAccess(m.Groups(1).Value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'",
                                                m.Value))
        End Function

        ' Access reads a date literal month first (m/d/yyyy), and day first only where month first is
        ' impossible; yyyy-m-d is read as such. A time may follow, with AM/PM.
        Friend Shared Function FechaAccess(texto As String) As Date
            Dim m = Regex.Match(texto.Trim(), "^(\d{1,4})[/.-](\d{1,2})[/.-](\d{1,4})(?:\s+(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?\s*(?:([AaPp])\.?\s*[Mm]\.?)?)?$")
            If Not m.Success Then Throw New FormatException("Syntax error in date in query expression '#" & texto & "#'.")
            Dim a = CInt(m.Groups(1).Value), b = CInt(m.Groups(2).Value), c = CInt(m.Groups(3).Value)
            Dim año, mes, dia As Integer
            If m.Groups(1).Value.Length = 4 Then
                año = a : mes = b : dia = c
            Else
                año = If(m.Groups(3).Value.Length > 2, c, If(c < 30, 2000 + c, 1900 + c))
                If a >= 1 AndAlso a <= 12 AndAlso b >= 1 AndAlso b <= Date.DaysInMonth(año, a) Then
                    mes = a : dia = b
                Else
                    mes = b : dia = a
                End If
            End If
            If mes < 1 OrElse mes > 12 OrElse dia < 1 OrElse dia > Date.DaysInMonth(año, mes) Then
                Throw New FormatException("Syntax error in date in query expression '#" & texto & "#'.")
            End If
            Dim hora = If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0)
            If m.Groups(7).Success Then hora = (hora Mod 12) + If(m.Groups(7).Value.ToUpperInvariant() = "P", 12, 0)
            Return New Date(año, mes, dia, hora,
                            If(m.Groups(5).Success, CInt(m.Groups(5).Value), 0),
                            If(m.Groups(6).Success, CInt(m.Groups(6).Value), 0))
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly Property TableMappings As New Common.DataTableMappingCollection()
        Public Property InsertCommand As OleDbCommand
    End Class

    ' Access's FORMAT(value, format) for the dates stored as text and for numbers. In an Access date
    ' format m is the month (the minutes right after h), n the minutes and h the hour.
    <SqliteFunction(Name:="FORMAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class FuncionFormat
        Inherits SqliteFunction

        Public Overrides Function Invoke(args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Dim formato = CStr(args(1))
            Dim d As Date
            If TypeOf args(0) Is String Then
                If Not Date.TryParseExact(CStr(args(0)), {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF"},
                                          CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return args(0)
                Dim net As New Text.StringBuilder()
                Dim trasHora = False
                For Each c In formato
                    Select Case Char.ToLowerInvariant(c)
                        Case "m"c : net.Append(If(trasHora, "m"c, "M"c))
                        Case "n"c : net.Append("m"c)
                        Case "h"c : net.Append("H"c) : trasHora = True
                        Case "y"c, "d"c, "s"c : net.Append(Char.ToLowerInvariant(c)) : trasHora = False
                        Case Else : net.Append(c)
                    End Select
                Next
                Return d.ToString(net.ToString(), CultureInfo.CurrentCulture)
            End If
            Return CDbl(args(0)).ToString(formato, CultureInfo.CurrentCulture)
        End Function
    End Class

End Namespace
