Option Strict Off
Option Explicit On

' The parts of the typed data set InformesDataSet that InformesDataSet.Designer.vb lacks:
' the column fields, the constructor that defines the columns, and the typed row InformesRow.
Partial Public Class InformesDataSet

    Partial Public Class InformesDataTable

        ''' <summary>
        ''' The constructor adds each column straight to Columns and keeps no reference to it, so
        ''' none of these fields is assigned in this file; each stays Nothing until other code of
        ''' the class sets it.
        ''' </summary>
        Private columnTexto1 As DataColumn
        Private columnTexto2 As DataColumn
        Private columnTexto3 As DataColumn
        Private columnTexto4 As DataColumn
        Private columnTexto5 As DataColumn
        Private columnTexto6 As DataColumn
        Private columnTexto7 As DataColumn
        Private columnTexto8 As DataColumn
        Private columnTexto9 As DataColumn
        Private columnTexto10 As DataColumn
        Private columnTexto11 As DataColumn
        Private columnTexto12 As DataColumn
        Private columnTexto13 As DataColumn
        Private columnTexto14 As DataColumn
        Private columnTexto15 As DataColumn
        Private columnTexto16 As DataColumn
        Private columnTexto17 As DataColumn
        Private columnTexto18 As DataColumn
        Private columnTexto19 As DataColumn
        Private columnTexto20 As DataColumn
        Private columnNumerico1 As DataColumn
        Private columnNumerico2 As DataColumn
        Private columnNumerico3 As DataColumn
        Private columnNumerico4 As DataColumn
        Private columnNumerico5 As DataColumn
        Private columnNumerico6 As DataColumn
        Private columnNumerico7 As DataColumn
        Private columnNumerico8 As DataColumn
        Private columnNumerico9 As DataColumn
        Private columnNumerico10 As DataColumn
        Private columnNumerico11 As DataColumn
        Private columnNumerico12 As DataColumn
        Private columnNumerico13 As DataColumn
        Private columnNumerico14 As DataColumn
        Private columnNumerico15 As DataColumn
        Private columnNumerico16 As DataColumn
        Private columnNumerico17 As DataColumn
        Private columnNumerico18 As DataColumn
        Private columnNumerico19 As DataColumn
        Private columnNumerico20 As DataColumn
        Private columnMemo1 As DataColumn
        Private columnFecha1 As DataColumn
        Private columnFecha2 As DataColumn
        Private columnFecha3 As DataColumn
        Private columnFecha4 As DataColumn
        Private columnFecha5 As DataColumn
        Private columnNumerico21 As DataColumn
        Private columnNumerico22 As DataColumn
        Private columnTexto21 As DataColumn
        Private columnTexto22 As DataColumn
        Private columnTexto23 As DataColumn
        Private columnTexto24 As DataColumn
        Private columnTexto25 As DataColumn
        Private columnTexto26 As DataColumn
        Private columnTexto27 As DataColumn
        Private columnTexto28 As DataColumn
        Private columnTexto29 As DataColumn
        Private columnTexto30 As DataColumn
        Private columnTexto31 As DataColumn
        Private columnTexto32 As DataColumn
        Private columnTexto33 As DataColumn
        Private columnTexto34 As DataColumn
        Private columnTexto35 As DataColumn
        Private columnMemo2 As DataColumn
        Private columnMemo3 As DataColumn
        Private columnMemo4 As DataColumn
        Private columnMemo5 As DataColumn
        ''' <summary>
        ''' Although their names differ, the three Entero columns are created as Double in the
        ''' constructor, just like the Numerico and Doble columns.
        ''' </summary>
        Private columnEntero1 As DataColumn
        Private columnEntero2 As DataColumn
        Private columnEntero3 As DataColumn
        Private columnDoble1 As DataColumn
        Private columnDoble2 As DataColumn
        ''' <summary>
        ''' These ten fields and their columns start with a lower-case t; a DataColumnCollection
        ''' lookup by name ignores case when only one column matches, so looking up "Texto36" still
        ''' finds "texto36".
        ''' </summary>
        Private columntexto36 As DataColumn
        Private columntexto37 As DataColumn
        Private columntexto38 As DataColumn
        Private columntexto39 As DataColumn
        Private columntexto40 As DataColumn
        Private columntexto41 As DataColumn
        Private columntexto42 As DataColumn
        Private columntexto43 As DataColumn
        Private columntexto44 As DataColumn
        Private columntexto45 As DataColumn

        ''' <summary>
        ''' Builds the Informes table's schema in a fixed order: Id at ordinal 0, Texto1–Texto20 at
        ''' 1–20, Numerico1–Numerico20 at 21–40, Memo1 at 41, Fecha1–Fecha5 at 42–46, Numerico21–22
        ''' at 47–48, Texto21–Texto35 at 49–63, Memo2–Memo5 at 64–67, Entero1–3 at 68–70, Doble1–2
        ''' at 71–72 and texto36–texto45 at 73–82, 83 columns in all; moving or inserting a
        ''' Columns.Add line shifts every later ordinal that positional access such as row(i) or
        ''' ItemArray relies on.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "Informes"
            ' The Columns.Add calls run between BeginInit and EndInit, the DataTable's
            ' ISupportInitialize pair, so the table is still in initialisation while its columns
            ' are being defined.
            Me.BeginInit
            ' Id is the only key-like column: its values are never null and always unique, since
            ' Unique = True adds a unique constraint to the table. Because the seed and the step
            ' are both -1, the first new row gets Id -1, the second -2, and so on downward, so ids
            ' made in memory stay negative and apart from positive ids.
            Dim columnId As DataColumn = Columns.Add("Id", GetType(Integer))
            columnId.AutoIncrement = True
            columnId.AutoIncrementSeed = -1
            columnId.AutoIncrementStep = -1
            columnId.AllowDBNull = False
            columnId.Unique = True
            ' Every column from here on keeps the Columns.Add defaults, with AllowDBNull True and
            ' no length limit, so each may hold DBNull and any length of text; Id is the only
            ' column that must hold a value.
            Columns.Add("Texto1", GetType(String))
            Columns.Add("Texto2", GetType(String))
            Columns.Add("Texto3", GetType(String))
            Columns.Add("Texto4", GetType(String))
            Columns.Add("Texto5", GetType(String))
            Columns.Add("Texto6", GetType(String))
            Columns.Add("Texto7", GetType(String))
            Columns.Add("Texto8", GetType(String))
            Columns.Add("Texto9", GetType(String))
            Columns.Add("Texto10", GetType(String))
            Columns.Add("Texto11", GetType(String))
            Columns.Add("Texto12", GetType(String))
            Columns.Add("Texto13", GetType(String))
            Columns.Add("Texto14", GetType(String))
            Columns.Add("Texto15", GetType(String))
            Columns.Add("Texto16", GetType(String))
            Columns.Add("Texto17", GetType(String))
            Columns.Add("Texto18", GetType(String))
            Columns.Add("Texto19", GetType(String))
            Columns.Add("Texto20", GetType(String))
            Columns.Add("Numerico1", GetType(Double))
            Columns.Add("Numerico2", GetType(Double))
            Columns.Add("Numerico3", GetType(Double))
            Columns.Add("Numerico4", GetType(Double))
            Columns.Add("Numerico5", GetType(Double))
            Columns.Add("Numerico6", GetType(Double))
            Columns.Add("Numerico7", GetType(Double))
            Columns.Add("Numerico8", GetType(Double))
            Columns.Add("Numerico9", GetType(Double))
            Columns.Add("Numerico10", GetType(Double))
            Columns.Add("Numerico11", GetType(Double))
            Columns.Add("Numerico12", GetType(Double))
            Columns.Add("Numerico13", GetType(Double))
            Columns.Add("Numerico14", GetType(Double))
            Columns.Add("Numerico15", GetType(Double))
            Columns.Add("Numerico16", GetType(Double))
            Columns.Add("Numerico17", GetType(Double))
            Columns.Add("Numerico18", GetType(Double))
            Columns.Add("Numerico19", GetType(Double))
            Columns.Add("Numerico20", GetType(Double))
            Columns.Add("Memo1", GetType(String))
            ' Fecha1–Fecha5 hold Date values, so a string put into them is converted by the
            ' DataTable and fails with an exception if it is not a valid date.
            Columns.Add("Fecha1", GetType(Date))
            Columns.Add("Fecha2", GetType(Date))
            Columns.Add("Fecha3", GetType(Date))
            Columns.Add("Fecha4", GetType(Date))
            Columns.Add("Fecha5", GetType(Date))
            Columns.Add("Numerico21", GetType(Double))
            Columns.Add("Numerico22", GetType(Double))
            Columns.Add("Texto21", GetType(String))
            Columns.Add("Texto22", GetType(String))
            Columns.Add("Texto23", GetType(String))
            Columns.Add("Texto24", GetType(String))
            Columns.Add("Texto25", GetType(String))
            Columns.Add("Texto26", GetType(String))
            Columns.Add("Texto27", GetType(String))
            Columns.Add("Texto28", GetType(String))
            Columns.Add("Texto29", GetType(String))
            Columns.Add("Texto30", GetType(String))
            Columns.Add("Texto31", GetType(String))
            Columns.Add("Texto32", GetType(String))
            Columns.Add("Texto33", GetType(String))
            Columns.Add("Texto34", GetType(String))
            Columns.Add("Texto35", GetType(String))
            Columns.Add("Memo2", GetType(String))
            Columns.Add("Memo3", GetType(String))
            Columns.Add("Memo4", GetType(String))
            Columns.Add("Memo5", GetType(String))
            ' Entero values are stored as Double, so 3 is kept as 3.0 and is read back as a
            ' Double; code that needs an Integer must convert it.
            Columns.Add("Entero1", GetType(Double))
            Columns.Add("Entero2", GetType(Double))
            Columns.Add("Entero3", GetType(Double))
            Columns.Add("Doble1", GetType(Double))
            Columns.Add("Doble2", GetType(Double))
            ' The names here are lower case, unlike Texto1–Texto35, and the field names above
            ' follow the same spelling.
            Columns.Add("texto36", GetType(String))
            Columns.Add("texto37", GetType(String))
            Columns.Add("texto38", GetType(String))
            Columns.Add("texto39", GetType(String))
            Columns.Add("texto40", GetType(String))
            Columns.Add("texto41", GetType(String))
            Columns.Add("texto42", GetType(String))
            Columns.Add("texto43", GetType(String))
            Columns.Add("texto44", GetType(String))
            Columns.Add("texto45", GetType(String))
            ' EndInit closes the initialisation started by BeginInit, and only then is InitVars
            ' called, once every column already exists.
            Me.EndInit
            Me.InitVars
        End Sub

        ''' <summary>
        ''' DataTable calls this each time it makes a row, for NewRow and for rows that are added or
        ''' loaded, so every row of this table is an InformesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New InformesRow(builder)
        End Function

        ''' <summary>
        ''' Reports the same row type that NewRowFromBuilder creates; the two must agree, or the
        ''' table's typed row arrays and the rows it actually makes would differ.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(InformesRow)
        End Function

    End Class

    Partial Public Class InformesRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning table, kept already cast to InformesDataTable, so the row's members can reach
        ''' its column fields without casting each time.
        ''' </summary>
        Private tableInformes As InformesDataTable

        ''' <summary>
        ''' Friend, so rows are built through the table's NewRowFromBuilder rather than directly by
        ''' outside code; the builder ties the row to its table.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast works for rows built by InformesDataTable; a builder from any other kind of
            ' table would make it throw InvalidCastException.
            Me.tableInformes = CType(Me.Table, InformesDataTable)
        End Sub

    End Class

End Class
