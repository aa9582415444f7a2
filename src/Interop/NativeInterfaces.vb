Imports System.Runtime.InteropServices
Namespace Interop
#Region "Shell Interfaces"
<ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown), GuidAttribute("b4db1657-70d7-485e-8e3e-6fcb5a5c1802")> _
Friend Interface IModalWindow

	''' <summary>
	''' Shows the specified parent.
	''' </summary>
	''' <param name="parent">The parent.</param>
	<PreserveSig()> _
	Function Show(<InAttribute()> ByVal parent As IntPtr) As Integer
	' Prototype: int Show(HWND hwndParent);
End Interface

<ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown), GuidAttribute("36116642-D713-4b97-9B83-7484A9D00433")> _
Friend Interface IFileDialogControlEvents

	''' <summary>
	''' Called when [item selected].
	''' </summary>
	''' <param name="pvc">The pvc.</param>
	''' <param name="hostId">The host id.</param>
	''' <param name="commandId">The command id.</param>
	Sub OnItemSelected(<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal pvc As IFileDialogCustomize, <InAttribute()> ByVal hostId As Integer, <InAttribute()> ByVal commandId As Integer)
	''' <summary>
	''' Called when [button clicked].
	''' </summary>
	''' <param name="pvc">The pvc.</param>
	''' <param name="commandId">The command id.</param>
	Sub OnButtonClicked(<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal pvc As IFileDialogCustomize, <InAttribute()> ByVal commandId As Integer)
	''' <summary>
	''' Called when [check button toggled].
	''' </summary>
	''' <param name="pvc">The pvc.</param>
	''' <param name="commandId">The command id.</param>
	''' <param name="state">if set to <c>true</c> [state].</param>
	Sub OnCheckButtonToggled(<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal pvc As IFileDialogCustomize, <InAttribute()> ByVal commandId As Integer, <InAttribute()> ByVal state As Boolean)
	''' <summary>
	''' Called when [control activating].
	''' </summary>
	''' <param name="pvc">The pvc.</param>
	''' <param name="controlId">The control id.</param>
	Sub OnControlActivating(<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal pvc As IFileDialogCustomize, <InAttribute()> ByVal controlId As Integer)
End Interface

<ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown), GuidAttribute("B63EA76D-1F85-456F-A19C-48159EFA858B")> _
Friend Interface IShellItemArray

	''' <summary>
	''' Binds to a handler.
	''' </summary>
	''' <param name="bindCtx">The bind CTX.</param>
	''' <param name="handlerId">The handler id.</param>
	''' <param name="interfaceId">The interface id.</param>
	''' <param name="ppvOut">The PPV out.</param>
	Sub BindToHandler(<InAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal bindCtx As IntPtr, <InAttribute()> ByRef handlerId As Guid, <InAttribute()> ByRef interfaceId As Guid, <Out()> ByRef ppvOut As IntPtr)
	''' <summary>
	''' Gets a property store.
	''' </summary>
	''' <param name="flags">The flags.</param>
	''' <param name="interfaceId">The interface id.</param>
	''' <param name="ppVal">The PP val.</param>
	Sub GetPropertyStore(<InAttribute()> ByVal flags As Integer, <InAttribute()> ByRef interfaceId As Guid, <Out()> ByRef ppVal As IntPtr)
	''' <summary>
	''' Gets the property description list.
	''' </summary>
	''' <param name="keyType">Type of the key.</param>
	''' <param name="interfaceId">The interface id.</param>
	''' <param name="ppVal">The PP val.</param>
	Sub GetPropertyDescriptionList(<InAttribute()> ByRef keyType As NativeMethods.PropertyKey, <InAttribute()> ByRef interfaceId As Guid, <Out()> ByRef ppVal As IntPtr)
	''' <summary>
	''' Gets the attributes.
	''' </summary>
	''' <param name="andAttributes">The and attributes.</param>
	''' <param name="orAttributes">The or attributes.</param>
	''' <param name="attribs">The attribs.</param>
	Sub GetAttributes(<InAttribute()> ByVal andAttributes As NativeMethods.PropertyAttribute, <InAttribute()> ByVal orAttributes As UInteger, <Out()> ByRef attribs As UInteger)
	''' <summary>
	''' Gets the count.
	''' </summary>
	''' <param name="pdwNumItems">The PDW num items.</param>
	Sub GetCount(<Out()> ByRef pdwNumItems As UInteger)
	''' <summary>
	''' Gets the item at.
	''' </summary>
	''' <param name="dwIndex">Index of the DW.</param>
	''' <param name="ppsi">The ppsi.</param>
	Sub GetItemAt(<InAttribute()> ByVal dwIndex As UInteger, <Out(), MarshalAs(UnmanagedType.Interface)> ByRef ppsi As IShellItem)
	''' <summary>
	''' Enums the items.
	''' </summary>
	''' <param name="enumItems">The enum items.</param>
	Sub EnumItems(<Out(), MarshalAs(UnmanagedType.Interface)> ByRef enumItems As IntPtr)
End Interface
#End Region
End Namespace
