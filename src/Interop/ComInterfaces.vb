Imports System.Runtime.InteropServices

Namespace Interop

    ' The shell's dialog customization host, as IFileDialogControlEvents receives it; no member of it is called.
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("e6fdd21a-163f-4975-9c8c-a69f1ba37034")>
    Friend Interface IFileDialogCustomize
    End Interface

    ' A shell item, as IShellItemArray.GetItemAt returns it; no member of it is called.
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe")>
    Friend Interface IShellItem
    End Interface

End Namespace
