Imports System.Runtime.InteropServices

Namespace MideBex

    ' The lParam block that AppState.SendMessage passes to a window and reads back.
    <StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Class MessageData
    End Class

End Namespace
