' Stand-in for the Hooks global mouse hook (outside library, not served; a global hook needs Windows): Hook/Unhook do nothing and MouseAction is never raised.
Namespace Hooks

    Public Class HookMouseEventArgs
        Inherits EventArgs
        Public Property Button As MouseButtons
    End Class

    Public Class MouseHook
        Public Event MouseAction As EventHandler(Of HookMouseEventArgs)

        Public Sub Hook()
        End Sub

        Public Sub Unhook()
        End Sub
    End Class

End Namespace
