Imports System.Runtime.InteropServices

Namespace Interop

    ' The Windows calls and types the themed tree view, the command link button and the shell interfaces use.
    Friend NotInheritable Class NativeMethods

        Friend Structure PropertyKey
            Friend FormatId As Guid
            Friend PropertyId As Integer
        End Structure

        ' How IShellItemArray.GetAttributes combines the attributes of its items.
        Friend Enum PropertyAttribute
            [And] = 1
            [Or] = 2
            AppCompat = 3
        End Enum

        Friend Shared ReadOnly Property IsVistaOrLater As Boolean
            Get
                Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6
            End Get
        End Property

        ' True where the system draws command link buttons itself (Vista on); elsewhere the button draws its own.
        Friend Shared ReadOnly Property SystemDrawsCommandLinks As Boolean
            Get
                Return IsVistaOrLater
            End Get
        End Property

        <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
        Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
        Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
        End Function

        <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)>
        Friend Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal appName As String, ByVal idList As String) As Integer
        End Function

    End Class

End Namespace
