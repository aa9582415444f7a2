Imports System.Runtime.InteropServices

Namespace MideBex
''' <summary>
''' Image scaling, padding and pixel-format helpers, plus an assembly cache, a file hash, text
''' normalization and a fixed splitter colour scheme.
''' </summary>
Public Module ImageHelpers

#Region "Modulo Runtime"

    ''' <summary>
    ''' Takes a snapshot of the assemblies loaded in the current AppDomain. Clearing first keeps
    ''' repeated calls from adding duplicates, and assemblies loaded later are missing until this
    ''' runs again.
    ''' </summary>
    Friend Sub LoadAssemblies()
        LoadedAssemblies.Clear()
        For Each adtAsm As System.Reflection.Assembly In System.AppDomain.CurrentDomain.GetAssemblies
            LoadedAssemblies.Add(adtAsm)
        Next
        AssembliesLoaded = True
    End Sub

    ''' <summary>
    ''' Compares the exact, case-sensitive full display name. Returns Nothing when there is no
    ''' match, including when LoadAssemblies has not run yet.
    ''' </summary>
    Friend Function FindAssembly(ByVal strFullName As String) As System.Reflection.Assembly
        For Each adtAsm As System.Reflection.Assembly In LoadedAssemblies
            If adtAsm.FullName = strFullName Then
                Return adtAsm
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Modulo Imagenes"

    ''' <summary>
    ''' Used only by PadImage. Because the colour is fully transparent, the border it draws under
    ''' the default blending leaves the pixels unchanged.
    ''' </summary>
    Private _TransPen As New Pen(System.Drawing.Color.Transparent, 1)

    ''' <summary>
    ''' Fits the bitmap into the max box keeping its aspect ratio and never enlarges it. Example:
    ''' 800x600 into 200x200 gives a ratio of 200/800 = 0.25, and 600 × 0.25 = 150 fits, so the
    ''' result is 200x150.
    ''' </summary>
    Private Function GetScaledSize(ByVal intMaxWidth As Integer, ByVal intMaxHeight As Integer, ByVal bmpOrigen As Bitmap) As Size
        Dim intActWidth As Integer
        Dim intActHeight As Integer
        Dim fltRatio As Single
        intActWidth = bmpOrigen.Width
        intActHeight = bmpOrigen.Height

        ' Also handles a height that fits while the width does not: 400x100 into 200x200 jumps to
        ' the label, and ratio 0.5 gives 200x50.
        If intActHeight <= intMaxHeight Then
            'Podria servir, lo redimensiono por horizontal
            If intActWidth > intMaxWidth Then GoTo RedimensionarHorizontal
            Return New Size(intActWidth, intActHeight) 'No hay que redimensionar
        End If

RedimensionarHorizontal:
        ' The width ratio is tried first, and if the scaled height still overflows, the height
        ' ratio is used. Example: 300x900 into 200x200 scales to 600 high, which is too tall, so
        ' the ratio becomes 200/900 and the result is 67x200.
        fltRatio = CSng(intMaxWidth) / CSng(intActWidth)
        If intActHeight * fltRatio > intMaxHeight Then
            fltRatio = CSng(intMaxHeight) / CSng(intActHeight)
            intActWidth = CInt(intActWidth * fltRatio)
            Return New Size(intActWidth, intMaxHeight)
        End If

        intActHeight = CInt(intActHeight * fltRatio)
        Return New Size(intMaxWidth, intActHeight)
    End Function

    ''' <summary>
    ''' Returns a new bicubic-scaled bitmap that the caller owns; the source is not disposed. The
    ''' source must really be a Bitmap, because the CType throws for any other Image type.
    ''' </summary>
    Friend Function ResizeImage(ByVal imgOrigen As System.Drawing.Image, ByVal intAncho As Integer, ByVal intAlto As Integer, Optional ByVal blnBordes As Boolean = False) As System.Drawing.Image
        Dim tmpSalida As Bitmap
        Dim tmpAuxImage As Bitmap
        Dim tmpGraphic As Graphics
        Dim sizImage As Drawing.Size
        Dim tmpFinal As Graphics

        sizImage = GetScaledSize(intAncho, intAlto, CType(imgOrigen, Bitmap))
        tmpSalida = New Bitmap(sizImage.Width, sizImage.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        tmpGraphic = Graphics.FromImage(tmpSalida)
        tmpGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        tmpGraphic.DrawImage(imgOrigen, 0, 0, sizImage.Width, sizImage.Height)

        tmpGraphic.Flush()
        tmpGraphic.Dispose()
        ' With borders the result is exactly the requested box: a white canvas with the scaled
        ' image centred on it. Example: 200x150 in 200x200 is drawn at (0, 25).
        If blnBordes Then GoTo AddBorders

        Return tmpSalida

AddBorders:
        tmpAuxImage = New Bitmap(intAncho, intAlto, Imaging.PixelFormat.Format32bppArgb)
        tmpFinal = Graphics.FromImage(tmpAuxImage)
        tmpFinal.Clear(Drawing.Color.White)
        ' CInt rounds a half to the nearest even number: (200 − 67) / 2 = 66.5 becomes 66.
        tmpFinal.DrawImage(tmpSalida, CInt((intAncho - tmpSalida.Width) / 2), CInt((intAlto - tmpSalida.Height) / 2), tmpSalida.Width, tmpSalida.Height)
        tmpFinal.Flush()
        tmpFinal.Dispose()
        tmpSalida.Dispose()
        Return tmpAuxImage
    End Function

    ''' <summary>
    ''' Same steps as ResizeImage, but the caller chooses the interpolation mode, so changes to one
    ''' method belong in the other too.
    ''' </summary>
    Friend Function ResizeImageWithMode(ByVal imgOrigen As System.Drawing.Image, ByVal intAncho As Integer, ByVal intAlto As Integer, ByVal modoInterpolacion As System.Drawing.Drawing2D.InterpolationMode, Optional ByVal blnBordes As Boolean = False) As System.Drawing.Image
        Dim tmpSalida As Bitmap
        Dim tmpAuxImage As Bitmap
        Dim tmpGraphic As Graphics
        Dim sizImage As Drawing.Size
        Dim tmpFinal As Graphics

        sizImage = GetScaledSize(intAncho, intAlto, CType(imgOrigen, Bitmap))
        tmpSalida = New Bitmap(sizImage.Width, sizImage.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        tmpGraphic = Graphics.FromImage(tmpSalida)
        tmpGraphic.InterpolationMode = modoInterpolacion
        tmpGraphic.DrawImage(imgOrigen, 0, 0, sizImage.Width, sizImage.Height)
        tmpGraphic.Flush()
        tmpGraphic.Dispose()
        If blnBordes Then GoTo AddBorders

        Return tmpSalida

AddBorders:
        tmpAuxImage = New Bitmap(intAncho, intAlto, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        tmpFinal = Graphics.FromImage(tmpAuxImage)
        tmpFinal.Clear(Drawing.Color.White)
        tmpFinal.DrawImage(tmpSalida, CInt((intAncho - tmpSalida.Width) / 2), CInt((intAlto - tmpSalida.Height) / 2), tmpSalida.Width, tmpSalida.Height)
        tmpFinal.Flush()
        tmpFinal.Dispose()
        tmpSalida.Dispose()
        Return tmpAuxImage
    End Function

    ''' <summary>
    ''' Replaces the caller's variable with a 32bpp ARGB copy and disposes the original, so any
    ''' other reference to the original is left holding a disposed image. Only Format32bppArgb
    ''' returns early; the PArgb and Rgb 32-bit formats are still converted.
    ''' </summary>
    Friend Sub ConvertTo32bpp(ByRef imgOrigen As System.Drawing.Image)
        'Hay que verificar primero si dicha imagen es de 32bpp, por limitaciones en la libreria .net
        Dim NuevaImagen As Bitmap
        Dim tmpGraphic As Graphics

        If imgOrigen.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then Exit Sub

        NuevaImagen = New Bitmap(imgOrigen.Width, imgOrigen.Height, Imaging.PixelFormat.Format32bppArgb)
        tmpGraphic = Graphics.FromImage(NuevaImagen)
        ' SourceCopy writes the source pixels, alpha included, as they are instead of blending
        ' them onto the new transparent bitmap.
        tmpGraphic.CompositingMode = Drawing2D.CompositingMode.SourceCopy
        ' Giving the width and height explicitly draws at pixel size, whatever resolution the
        ' source declares.
        tmpGraphic.DrawImage(imgOrigen, 0, 0, imgOrigen.Width, imgOrigen.Height)
        tmpGraphic.Flush()
        tmpGraphic.Dispose()
        imgOrigen.Dispose()

        imgOrigen = NuevaImagen
    End Sub

    ''' <summary>
    ''' Formats of the same bit depth map to one shared name, and any value not listed gets the Case
    ''' Else name.
    ''' </summary>
    Friend Function GetPixelFormatName(ByVal pixFormato As Imaging.PixelFormat) As String
        Dim strOuput As String = ""

        Select Case pixFormato
            Case Imaging.PixelFormat.Format1bppIndexed
                strOuput = Helpers.StringLookup.UnpackString("", 1854998224)
            Case Imaging.PixelFormat.Format4bppIndexed
                strOuput = Helpers.StringLookup.UnpackString("", 1915247490)
            Case Imaging.PixelFormat.Format8bppIndexed, Imaging.PixelFormat.Alpha
                strOuput = Helpers.StringLookup.UnpackString("", 608555592)
            Case Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppArgb1555, Imaging.PixelFormat.Format16bppRgb555, Imaging.PixelFormat.Format16bppRgb565
                strOuput = Helpers.StringLookup.UnpackString("", 1962094174)
            Case Imaging.PixelFormat.Format24bppRgb
                strOuput = Helpers.StringLookup.UnpackString("", 1265217371)
            Case Imaging.PixelFormat.Format32bppArgb, Imaging.PixelFormat.Format32bppPArgb, Imaging.PixelFormat.Format32bppRgb
                strOuput = Helpers.StringLookup.UnpackString("", 1229087380)
            Case Imaging.PixelFormat.Format48bppRgb
                strOuput = Helpers.StringLookup.UnpackString("", 1674270958)
            Case Imaging.PixelFormat.Format64bppArgb, Imaging.PixelFormat.Format64bppPArgb
                strOuput = Helpers.StringLookup.UnpackString("", 320823430)
            Case Imaging.PixelFormat.Canonical
                strOuput = Helpers.StringLookup.UnpackString("", 174957522)
            Case Imaging.PixelFormat.Undefined, Imaging.PixelFormat.Extended, Imaging.PixelFormat.Max
                strOuput = Helpers.StringLookup.UnpackString("", 1219520023)
            Case Imaging.PixelFormat.Gdi
                strOuput = Helpers.StringLookup.UnpackString("", 1168857811)
            Case Imaging.PixelFormat.Indexed
                strOuput = Helpers.StringLookup.UnpackString("", 1679384228)
            Case Imaging.PixelFormat.PAlpha
                strOuput = Helpers.StringLookup.UnpackString("", 1094390807)
            Case Else
                strOuput = Helpers.StringLookup.UnpackString("", 276017620)
        End Select

        ' Interning returns the pooled instance, so repeated calls for the same name give the same
        ' string object.
        Return String.Intern(strOuput)
    End Function

    ''' <summary>
    ''' Centres the image, scaled to keep its shape, on a canvas filled with the background colour.
    ''' If the size already matches, the same instance is returned rather than a copy, so the caller
    ''' must not dispose it as if it were separate.
    ''' </summary>
    Friend Function PadImage(ByVal ampFoto As System.Drawing.Image, ByVal intAncho As Integer, ByVal intAlto As Integer, ByVal colFondo As Drawing.Color) As System.Drawing.Image
        Dim bmpFinal As Bitmap

        If ampFoto.Width = intAncho AndAlso ampFoto.Height = intAlto Then
            Return ampFoto
        End If

        ' Any side where the image is smaller than the target shrinks to the image size, so the
        ' canvas never exceeds the image. Example: a 100x50 image with an 80x80 target gives an
        ' 80x50 canvas.
        If ampFoto.Width <= intAncho Then intAncho = ampFoto.Width
        If ampFoto.Height <= intAlto Then intAlto = ampFoto.Height

        bmpFinal = New Bitmap(intAncho, intAlto, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim grafico As Graphics = Graphics.FromImage(bmpFinal)
        grafico.Clear(colFondo)
        Dim intAltoPegado As Integer = intAlto
        Dim intAnchoPegado As Integer = intAncho

        ' Continuing the example, the wide image is pasted 80 wide and 50/100 × 80 = 40 high, at
        ' left 0 and top 5. A square image fills the whole canvas.
        If ampFoto.Width > ampFoto.Height Then
            intAltoPegado = CInt(CSng(ampFoto.Height) / CSng(ampFoto.Width) * intAnchoPegado)
        ElseIf ampFoto.Width < ampFoto.Height Then
            intAnchoPegado = CInt(CSng(ampFoto.Width) / CSng(ampFoto.Height) * intAltoPegado)
        End If

        Dim intLeft As Integer = CInt(intAncho / 2 - intAnchoPegado / 2)
        Dim intTop As Integer = CInt(intAlto / 2 - intAltoPegado / 2)
        ' Nearest-neighbour sampling with the high-speed pixel offset favours speed over
        ' smoothness.
        grafico.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
        grafico.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        grafico.DrawImage(ampFoto, intLeft, intTop, intAnchoPegado, intAltoPegado)
        grafico.DrawRectangle(_TransPen, 0, 0, bmpFinal.Width - 1, bmpFinal.Height - 1)
        grafico.Dispose()

        Return bmpFinal
    End Function
#End Region

#Region "Modulo Texto"

    ''' <summary>
    ''' Hashes the file's full contents with SHA-256 and returns BitConverter's uppercase hex after
    ''' one replacement step. FileMode.Open throws when the file does not exist.
    ''' </summary>
    Friend Function ComputeFileHash(ByVal ampArchi As System.IO.FileInfo) As String
        Dim hash As Byte()
        Dim stream As New System.IO.FileStream(ampArchi.FullName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim sha256 As New System.Security.Cryptography.SHA256Managed

        hash = sha256.ComputeHash(stream)
        stream.Close()
        Return Replace(BitConverter.ToString(hash), Helpers.StringLookup.UnpackString("", 1054100076), "")
    End Function

    ''' <summary>
    ''' Applies twelve replacements in sequence. Each one works on the previous one's output, so
    ''' changing their order can change the result.
    ''' </summary>
    Friend Function NormalizeText(ByVal ampStringLocal As String) As String
        Dim ampString As String = ampStringLocal

        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 2026996319), Helpers.StringLookup.UnpackString("", 1029041921))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1000203251), Helpers.StringLookup.UnpackString("", 1247581276))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1182963154), Helpers.StringLookup.UnpackString("", 1403800596))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 122878803), Helpers.StringLookup.UnpackString("", 424941069))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 447994074), Helpers.StringLookup.UnpackString("", 965238753))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1433292612), Helpers.StringLookup.UnpackString("", 1562857948))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 2085928695), Helpers.StringLookup.UnpackString("", 1616735389))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 465170206), Helpers.StringLookup.UnpackString("", 1726363131))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1973347029), Helpers.StringLookup.UnpackString("", 1213991383))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1382063962), Helpers.StringLookup.UnpackString("", 191495675))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 1904121475), Helpers.StringLookup.UnpackString("", 45803335))
        ampString = Replace(ampString, Helpers.StringLookup.UnpackString("", 65359427), Helpers.StringLookup.UnpackString("", 1035478032))
        Return ampString
    End Function
#End Region

    ''' <summary>
    ''' A value with no Case falls through Case Else without a Return, so the function returns
    ''' Nothing.
    ''' </summary>
    Friend Function GetFileKindName(ByVal tipo As ImageKind) As String
        Select Case tipo
            Case ImageKind.Png
                Return Helpers.StringLookup.UnpackString("", 2076039600)
            Case ImageKind.Tiff
                Return Helpers.StringLookup.UnpackString("", 1648460160)
            Case ImageKind.Gif
                Return Helpers.StringLookup.UnpackString("", 2034074673)
            Case ImageKind.Bmp
                Return Helpers.StringLookup.UnpackString("", 909828013)
            Case ImageKind.Jpeg
                Return Helpers.StringLookup.UnpackString("", 854919138)
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' Unit 0 divides by 1024 and unit 1 by 1048576; for example 3145728 with unit 1 gives 3.0. Any
    ''' other unit returns 0, the Double default.
    ''' </summary>
    Friend Function ConvertBytes(ByVal lngBytes As Long, ByVal intUnidad As Integer) As Double
        Select Case intUnidad
            Case 0
                Return lngBytes / 1024
            Case 1
                Return lngBytes / 1048576
        End Select
    End Function

    ''' <summary>
    ''' Sets fixed colours on the splitter's properties in place: RGB 227,239,255 for normal
    ''' backgrounds and grips, 255,184,94 for the hot state, and 101,147,207 for the expand fill.
    ''' </summary>
    Friend Sub ApplySplitterTheme(ByRef splDivisor As DevComponents.DotNetBar.ExpandableSplitter)
        With splDivisor
            .BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
            .BackColor2 = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
            .BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.None
            .BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
            .ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
            .ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
            .ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            .ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
            .GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
            .GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.None
            .GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
            .GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
            .HotBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
            .HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
            .HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
            .HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.None
            .HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
            .HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
            .HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            .HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
            .HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
            .HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.None
            .HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
            .HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.None
        End With
    End Sub
End Module
End Namespace
