' Stand-in for the company library Comprobaciones (no registry serves it): the key filter of the
' numeric text boxes.
Imports System.Globalization

Namespace Global.Comprobaciones

    Public Class Comprobaciones

        ' Returns the key to keep in a numeric box, or ChrW(0) to keep it out: digits and one decimal
        ' separator (the current culture's), with no more than 'decimales' digits after it. Control
        ' keys (Backspace, Enter...) pass. The key replaces the box's selection, as typing does.
        Public Function textoNumerico(tecla As Char, caja As Object, decimales As Integer) As Char
            If Char.IsControl(tecla) Then Return tecla
            Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If Not (tecla >= "0"c AndAlso tecla <= "9"c) AndAlso CStr(tecla) <> sep Then Return ChrW(0)

            Dim texto As String = tecla
            Dim tb As TextBoxBase = TryCast(caja, TextBoxBase)
            If tb IsNot Nothing Then texto = tb.Text.Remove(tb.SelectionStart, tb.SelectionLength).Insert(tb.SelectionStart, tecla)

            Dim pos As Integer = texto.IndexOf(sep, StringComparison.Ordinal)
            If pos < 0 Then Return tecla
            If decimales <= 0 OrElse texto.IndexOf(sep, pos + 1, StringComparison.Ordinal) >= 0 OrElse
               texto.Length - pos - sep.Length > decimales Then Return ChrW(0)
            Return tecla
        End Function

    End Class

End Namespace
