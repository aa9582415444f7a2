Imports System.Runtime.InteropServices

Namespace ӟ

    ' The lParam block AppState.SendMessage passes to a window and reads back; no caller sends one yet.
    <StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Class MessageData
    End Class

End Namespace
