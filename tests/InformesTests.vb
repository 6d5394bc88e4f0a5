''' <summary>
''' Checks the generated Informes table and its adapter: one test adds a single row through
''' AddInformesRow and reads chosen columns back by name, and the other expects the adapter's Insert
''' to throw.
''' </summary>
Public Class InformesTests

    <Fact>
    Sub AddInformesRowGuardaLosValores()
        Dim tabla As New InformesDataSet.InformesDataTable()
        ' Arrays are sized by last index, so t holds 45 texts t1 to t45 and n holds 27 numbers 0.5
        ' to 26.5, and each value shows its own position.
        Dim t(44) As String, n(26) As Double
        For i = 0 To 44 : t(i) = "t" & (i + 1) : Next
        For i = 0 To 26 : n(i) = i + 0.5 : Next
        Dim dia As New Date(2026, 12, 15)
        ' Argument groups in order: 20 texts, 20 numbers, a memo, five dates with the last one
        ' four days later, two numbers, 15 texts, four memos, five numbers and 10 texts.
        Dim fila = tabla.AddInformesRow(t(0), t(1), t(2), t(3), t(4), t(5), t(6), t(7), t(8), t(9), t(10), t(11), t(12), t(13), t(14), t(15), t(16), t(17), t(18), t(19),
                                        n(0), n(1), n(2), n(3), n(4), n(5), n(6), n(7), n(8), n(9), n(10), n(11), n(12), n(13), n(14), n(15), n(16), n(17), n(18), n(19),
                                        "memo1", dia, dia, dia, dia, dia.AddDays(4), n(20), n(21),
                                        t(20), t(21), t(22), t(23), t(24), t(25), t(26), t(27), t(28), t(29), t(30), t(31), t(32), t(33), t(34),
                                        "memo2", "memo3", "memo4", "memo5", n(22), n(23), n(24), n(25), n(26),
                                        t(35), t(36), t(37), t(38), t(39), t(40), t(41), t(42), t(43), t(44))
        Assert.Single(tabla.Rows)
        Assert.Equal("t1", fila("Texto1"))
        Assert.Equal("t21", fila("Texto21"))
        ' 19.5 is n(19), the end of the first number group, and 26.5 below is n(26), the last of
        ' the five numbers after the memos.
        Assert.Equal(19.5, fila("Numerico20"))
        Assert.Equal(dia.AddDays(4), fila("Fecha5"))
        Assert.Equal("memo5", fila("Memo5"))
        Assert.Equal(26.5, fila("Doble2"))
        ' The lower-case name still matches, since DataRow lookup by name ignores case when no
        ' other column differs only by case.
        Assert.Equal("t45", fila("texto45"))
    End Sub

    <Fact>
    Sub InsertTerminaEnElAvisoDeLosRecursosOcultos()
        Dim adaptador As New InformesDataSetTableAdapters.InformesTableAdapter()
        ' Insert takes the same 82 arguments in the same grouping as AddInformesRow. All of them
        ' are Nothing, since only the exception type and message are checked.
        Dim e = Assert.Throws(Of InvalidOperationException)(
            Function() adaptador.Insert(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        Assert.Contains("not part of this build", e.Message)
    End Sub

End Class
