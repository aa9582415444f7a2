Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace MideBex
''' <summary>
''' Program-wide shared state: the codec and action registries, the file containers, display flags,
''' and the record types these use.
''' </summary>
Friend Module AppState
    ''' <summary>
    ''' CodecRegistry.GetEncoder returns this whenever a name is empty or unregistered. Nothing in
    ''' this module assigns it, so it must be set elsewhere before that fallback is reached.
    ''' </summary>
    Friend DefaultEncoder As Formats.EncoderInfo

    Public Const ThumbnailMargin As Integer = 12
    Public Const IconSize As Integer = 64
    Public Const MaxCacheBytes As Integer = 1024

    Friend Declare Unicode Function IntGdipDisposeImage Lib "gdiplus.dll" Alias "GdipDisposeImage" (ByVal image As HandleRef) As Integer

    ''' <summary>
    ''' Both SendMessage overloads bind the same user32 entry point. Which one is called depends on
    ''' lParam: a MessageData marshalled in and out, or a plain integer.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As HandleRef, ByVal wMsg As Integer, ByVal wParam As Integer, <[In](), Out()> ByVal lParam As MessageData) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As HandleRef, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' The info block is passed by reference, so the native call sees the caller's structure and
    ''' can fill its output fields.
    ''' </summary>
    Public Declare Auto Function ShellExecuteEx Lib "Shell32" Alias "ShellExecuteEx" (ByRef lpExecInfo As ShellExecuteInfo) As Boolean

#Region "Clases Imagenes"

    'Funciones para determinar los formatos sobre la marcha...
    Friend LoadedAssemblies As New System.Collections.Generic.List(Of System.Reflection.Assembly)
    ''' <summary>
    ''' LoadAssemblies in ImageHelpers sets this to True after it refills LoadedAssemblies.
    ''' </summary>
    Friend AssembliesLoaded As Boolean = False

    ''' <summary>
    ''' ActionTypes, Encoders and Decoders are keyed by integer ids, and ActionEntry.Id is the key
    ''' into ActionTypes.
    ''' </summary>
    Friend ActionTypes As New Dictionary(Of Integer, Type)
    Friend Encoders As New Dictionary(Of Integer, Formats.EncoderInfo)
    Friend Decoders As New Dictionary(Of Integer, Formats.DecoderInfo)
    ''' <summary>
    ''' Maps lowercased format masks to ids. GetEncoder indexes Encoders with the id, and GetDecoder
    ''' indexes Decoders with it. An id here that has no entry in the dictionary being read makes
    ''' that lookup throw KeyNotFoundException.
    ''' </summary>
    Friend IdByName As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' GetDecoder returns this for an empty or unregistered name.
    ''' </summary>
    Friend DefaultDecoder As New Formats.DecoderInfo("", "", "", "", New Formats.DefaultDecoder)

    'Modulo Containers
    Friend Files As New Dictionary(Of Integer, System.IO.FileInfo)
    Friend NamesById As New Dictionary(Of Integer, String)
    Friend _DictHistorial As New Dictionary(Of Integer, PreviewInfo)
    Friend _ListHistorial As New List(Of Integer)
    Friend _SugerenciasTitle As New List(Of String)
    Friend SearchOptions As New MideBex.FileOptions
    Friend PreviewSettings As New MideBex.PreviewOptions
    Friend FileListSettings As New MideBex.FileListOptions

    Friend FileIds As New List(Of Integer)
    Friend KnownPaths As New List(Of String)
    Friend Thumbnails As New Dictionary(Of Integer, Image)

#End Region

#Region "Globales Cache"
    Friend ViewMode As Integer = 2
    Friend ShowThumbnails As Boolean = True
    Friend ShowFileNames As Boolean = True
    Friend ConfirmDelete As Boolean = False
    Friend BackgroundColor As Color = Color.White
#End Region

    ''' <summary>
    ''' Sort order uses Rank alone; the three keys and Label play no part in comparison.
    ''' </summary>
    Friend Structure SortKey
        Implements IComparable

        Friend PrimaryKey As String
        Friend SecondaryKey As String
        Friend TertiaryKey As String
        Friend Label As String
        Friend Rank As Integer

#Region "INTERFACE IComparable"
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Comparing with anything other than a SortKey returns 0, so that object sorts as
            ' equal.
            If TypeOf obj Is SortKey Then
                Dim other As SortKey = CType(obj, SortKey)
                ' Ranks 1 and 3 give a negative result, so the rank-1 key sorts first.
                Return Rank.CompareTo(other.Rank)
            End If
            Return 0
        End Function
#End Region
    End Structure

    Friend Structure FileEntry
        Friend Width As Integer
        Friend Height As Integer
        Friend Name As String
        Friend Path As String
        Friend Level As ViewLevel
        Friend EncoderCode As String
        Friend ItemIndex As Integer
        Friend Modified As Date
    End Structure

    Friend Enum ViewLevel
        Level0
        Level1
        Level2
        Level3
        Level4
        Level5
        Level6
    End Enum

    Friend Enum SortMode
        None
        Ascending
    End Enum

    ''' <summary>
    ''' The structure goes by reference to ShellExecuteEx, so its field order must follow the native
    ''' SHELLEXECUTEINFO layout. Inserting or reordering a field shifts every later field the native
    ''' side reads.
    ''' </summary>
    Public Structure ShellExecuteInfo
        ''' <summary>
        ''' Must hold the marshalled size of this structure before the call, because the native side
        ''' checks the size it is given.
        ''' </summary>
        Public StructSize As Integer
        Public Mask As Integer
        Public Hwnd As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public Verb As String
        <MarshalAs(UnmanagedType.LPTStr)> Public File As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Parameters As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Directory As String
        Public Show As Integer
        Public InstApp As IntPtr
        Public IdList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public [Class] As String
        Public HkeyClass As IntPtr
        Public HotKey As Integer
        Public Icon As IntPtr
        Public Process As IntPtr
    End Structure

    Friend Structure FileFilter
        Friend IsEnabled As Boolean
        Friend Pattern As String
        Friend Flags As Integer
        Friend IncludeHidden As Boolean
        Friend IncludeFolders As Boolean
        Friend Description As String
        Friend Recursive As Boolean
    End Structure

    Friend Structure ViewSettings
        Friend Title As String
        Friend Columns As Integer
        Friend Layout As LayoutKind
        Friend Caption As String
        Friend Spacing As Integer
        Friend Padding As Integer
        Friend ShowBorder As Boolean
        Friend Quality As Integer
        Friend Opacity As Integer
        Friend ShowLabels As Boolean
        Friend Zoom As Integer
        Friend AutoRotate As Boolean
        Friend ShowToolbar As Boolean
        Friend ShowStatusBar As Boolean
        ' The gallery export's own settings, read under their names in ExportForm.
        Friend StyleIndex As Integer
        Friend ExportFolder As String
        Friend moi_cot_bang_bao_nhieu_dong As Integer
        Friend moi_trang_bang_bao_nhieu_cot As Integer
        Friend IncludeExtraAttribute As Boolean
        Friend SeparateItemFiles As Boolean
    End Structure

    ''' <summary>
    ''' Original, Convert and Png reuse the values 0, 1 and 2 of Grid, List and Tiles. A comparison
    ''' or Select Case on this type cannot tell Grid from Original, and ToString on one of these
    ''' values may print either name.
    ''' </summary>
    Friend Enum LayoutKind
        Grid = 0
        List = 1
        Tiles = 2
        ' The gallery's image kinds are read through the same field.
        Original = 0
        Convert = 1
        Png = 2
    End Enum

End Module
End Namespace
