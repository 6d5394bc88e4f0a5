Option Strict Off
Option Explicit On

' The members of InformesTableAdapter that its two Designer parts use and don't declare.
Namespace InformesDataSetTableAdapters

    Partial Public Class InformesTableAdapter

        Private _adapter As Global.System.Data.OleDb.OleDbDataAdapter

        Private _connection As Global.System.Data.OleDb.OleDbConnection

        Public Sub New()
            MyBase.New
        End Sub

        ' The adapter is built once, on first use.
        Private ReadOnly Property Adapter() As Global.System.Data.OleDb.OleDbDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    If (Me._connection Is Nothing) Then
                        Me._connection = New Global.System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath() & "\Informes.accdb")
                    End If
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

    End Class

End Namespace
