' Stand-in for the hidden-string runtime (outside library, not served): decodes nothing, returns a placeholder made from its arguments.
Namespace Helpers

    Public NotInheritable Class StringLookup
        Public Shared Function UnpackString(key As String, id As Integer) As String
            Return "[" & key & ":" & id & "]"
        End Function
    End Class

    Public Module HiddenStrings
        Public Function X(hex As String) As String
            Return "[X:" & hex & "]"
        End Function
    End Module

End Namespace
