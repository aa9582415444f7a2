Namespace MideBex

    ' How the file list is shown. Default and Extended are the names the find commands use for the same two views.
    Public Enum ViewMode
        Thumbnails
        Details
        [Default] = Thumbnails
        Extended = Details
    End Enum

    ' How the file list is grouped. The files name one grouping several ways; ByDate is the folder button's name.
    Public Enum FileGroupMode
        None
        Folder
        Format
        Directory = Folder
        ByDate = Folder
        Extension = Format
        ByType = Format
    End Enum

    ' The key the file list is sorted by; the second names are the ones the ribbon's settings use.
    Public Enum FileSortField
        None
        Name
        Size
        LastWriteTime
        CreationTime
        FileName = Name
        FileSize = Size
        ModifiedTime = LastWriteTime
    End Enum

    ' The image file kinds ImageHelpers names.
    Public Enum ImageKind
        Bmp
        Gif
        Jpeg
        Png
        Tiff
    End Enum

End Namespace
