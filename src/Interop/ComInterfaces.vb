Imports System.Runtime.InteropServices

Namespace Interop

    ' The shell's dialog customization host, as IControlEventSink receives it; no member of it is called.
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("e6fdd21a-163f-4975-9c8c-a69f1ba37034")>
    Friend Interface IControlHost
    End Interface

    ' A shell item, as IItemArray.GetItemAt returns it; no member of it is called.
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe")>
    Friend Interface IArrayItem
    End Interface

End Namespace
