Option Strict Off
Option Explicit On

' A: the hidden resources that the generated InformesTableAdapter code reads by number (table and
' column names, SQL text, parameter types). They are not in the sources and, by the owner's rule,
' they are not decoded nor replaced by plain text: every member fails with a clear message.
Friend Class A

    Friend Class StringResources
        Friend Shared Function GetString(ByVal id As Integer) As String
            Throw New InvalidOperationException("The hidden resources (A.StringResources) are not part of this build")
        End Function
    End Class

    Friend Class IntegerResources
        Friend Shared Function GetInteger(ByVal id As Integer) As Integer
            Throw New InvalidOperationException("The hidden resources (A.IntegerResources) are not part of this build")
        End Function
    End Class

    Friend Class ObjectResources
        Friend Shared ReadOnly Property DefaultValue() As Object
            Get
                Throw New InvalidOperationException("The hidden resources (A.ObjectResources) are not part of this build")
            End Get
        End Property
    End Class

End Class
