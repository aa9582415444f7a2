Imports System.ComponentModel

Namespace MideBex
''' <summary>
''' Runs a timed image transition. Each tick of a 25 ms timer paints the next frame of the selected
''' effect onto an off-screen 32-bit ARGB bitmap, which is handed to the target form as its canvas.
''' Completed is raised when the last frame is drawn. For most effects Speed sets the number of
''' frames.
''' </summary>
Friend Class ImageTransitionControl
Implements IDisposable

#Region " Enums "

    ''' <summary>
    ''' Selects which drawing routine timer_Tick calls. Several values share one routine that takes
    ''' the value as a parameter, and some are drawn by another value's routine; for example, the
    ''' Spiral values and Reloj_Horario all draw as RadialSweepA.
    ''' </summary>
    Public Enum TipoEfecto As Integer
        Abanico_Izquierda = 0
        Abanico_Derecha = 1
        Bandas_Entrelazadas = 2
        Bandas_Cruzadas = 3
        Bandas_Alternas = 4
        Bandas_Horizontales = 5
        Bandas_Verticales = 6
        Circulo_Cerrar = 7
        Circulo_Abrir = 8
        Crecer_Centro = 9
        Crecer_AbajoDerecha = 10
        Crecer_AbajoIzquierda = 11
        Crecer_ArribaDerecha = 12
        Crecer_ArribaIzquierda = 13
        Triangulo = 14
        Cortina_CerrarHorizontal = 15
        Cortina_AbrirHorizontal = 16
        Cortina_CerrarVertical = 17
        Cortina_AbrirVertical = 18
        Puerta_Horizontal = 19
        Puerta_Vertical = 20
        Entrar_Arriba = 21
        Entrar_Abajo = 22
        Entrar_Izquierda = 23
        Entrar_AbajoDerecha = 24
        Entrar_AbajoIzquierda = 25
        Entrar_ArribaDerecha = 26
        Entrar_ArribaIzquierda = 27
        GridRows = 28
        Zoom_Centro = 29
        Zoom_AbajoDerecha = 30
        PieStepsC = 31
        PieStepsD = 32
        PieStepsE = 33
        RadialSweepA = 34
        RadialSweepB = 35
        RadialSweepC = 36
        WavesA = 37
        WavesB = 38
        StaggeredA = 39
        StaggeredB = 40
        Reloj_Horario = 41
        RotateFlipA = 42
        RotateFlipB = 42
        Girar_Esquina = 44
        Girar_Izquierda = 45
        Girar_Derecha = 46
        Sectores_Dos = 47
        Sectores_Tres = 48
        Sectores_Cuatro = 49
        Sectores_Ocho = 50
        SpiralA = 51
        SpiralB = 52
        SpiralC = 53
        SpiralD = 54
    End Enum

#End Region

#Region " Variables Internas "

    ''' <summary>
    ''' Raised from terminó after the timer has stopped and the active flag is cleared, so a handler
    ''' can call Start again straight away.
    ''' </summary>
    Public Event Completed As EventHandler

    ''' <summary>
    ''' Frame-count scale, kept between 1 and 100 by ValidarVelocidad; step sizes and end-of-run
    ''' checks divide by it or compare against it.
    ''' </summary>
    Private intVelocidad As Integer
    ''' <summary>
    ''' Read on every tick, so it must not change while an effect runs; the Effect setter enforces
    ''' that.
    ''' </summary>
    Private efeCurrent As TipoEfecto
    ''' <summary>
    ''' Repainted with Refresh after each frame; Comenzar casts it to PreviewForm.
    ''' </summary>
    Private controlCurrent As Control
    Private propImagen As Reflection.PropertyInfo
    ''' <summary>
    ''' Background used by Clear at the start of a run and before every frame of the scaling and
    ''' rotating effects.
    ''' </summary>
    Private colorDeFondo As Color
    ''' <summary>
    ''' Drives the frames; it is created once in Inicializar and disposed only in Dispose.
    ''' </summary>
    Private tmrEfecto As Timer
    ''' <summary>
    ''' Number of ticks done in the current run. Comenzar resets it to 0, and routines treat 0 as
    ''' the cue for their one-time setup.
    ''' </summary>
    Private intContador As Integer
    Private imgOriginal As Image
    ''' <summary>
    ''' Bitmap the frames are painted on, always the size of the source image; it is reallocated
    ''' when Image is set.
    ''' </summary>
    Private imgCanvas As Image
    ''' <summary>
    ''' Created fresh by each Comenzar and disposed by terminó. Routines pile up translations and
    ''' rotations on it across ticks, so its transform is part of the run's state.
    ''' </summary>
    Private graphCanvas As Graphics
    ''' <summary>
    ''' Texture anchored at the drawing origin, so filling any shape shows the image pixels that lie
    ''' under that shape; shifting the Graphics transform therefore moves the picture with it.
    ''' </summary>
    Private brushOriginal As TextureBrush
    Private dblAnchoImagen, dblAltoImagen As Single
    Private boolEfectoActivo, boolObjetoDisposed As Boolean
    ''' <summary>
    ''' Single scratch values whose meaning depends on the routine (sweep angle, offset, scale
    ''' fraction or rotation sign); Comenzar zeroes all of them.
    ''' </summary>
    Private intGiro, intDisplacementX, intDisplacementY, intPorcentajeDeDisplacement As Single
    ''' <summary>
    ''' Holds the spin that Girar builds up across ticks.
    ''' </summary>
    Private matrixGiro As System.Drawing.Drawing2D.Matrix
    Private intArrayAleatorio() As Integer

#End Region

#Region " Rutinas Públicas "

    ''' <summary>
    ''' The image must not be Nothing, because Inicializar reads its size. This class later disposes
    ''' it in Dispose, and some effects flip it in place while they run.
    ''' </summary>
    Public Sub New(ByVal image As Image, ByVal control As Control, ByVal transitionImage As String, ByVal velocidad As Integer)
        imgOriginal = image
        Inicializar(control, velocidad, transitionImage)
    End Sub

    ''' <summary> Realiza el efecto seleccionado actualmente. </summary>
    Public Sub Start()

        ' Once Dispose has run, both Start overloads refuse to start and throw
        ' ObjectDisposedException.
        If boolObjetoDisposed = False Then

            Comenzar()

        Else

            Throw New ObjectDisposedException("", Helpers.StringLookup.UnpackString("", 1807604533))

        End If

    End Sub

    Public Sub Start(ByVal EfectoNuevo As TipoEfecto)

        If boolObjetoDisposed = False Then

            ' While an effect runs, the Effect setter ignores the new value and Comenzar returns
            ' at once, so the call then does nothing.
            Effect = EfectoNuevo

            Comenzar()

        Else

            Throw New ObjectDisposedException("", "No se pueden realizar efectos después de haber llamado al" &
                                              " método Dispose. La Clase que realiza los efectos (Efectos.vb), " &
                                              " implementa la interfaz IDisposable. Se ha intentado aplicar un" &
                                              " efecto con un objeto ya desechado.")

        End If

    End Sub

#End Region

#Region " Rutinas Privadas "

    ''' <summary>
    ''' Wires up the control, speed, canvas bitmap and timer. It must run after imgOriginal is set,
    ''' because the canvas size comes from it.
    ''' </summary>
    Private Sub Inicializar(ByVal ControlCrear As Control,
                            ByVal velocidad As Integer,
                            ByVal transitionImage As String)

        controlCurrent = ControlCrear

        ' intVelocidad is still 0 at this point, so an argument of 0 or less leaves it at 0.
        intVelocidad = ValidarVelocidad(velocidad)

        dblAnchoImagen = imgOriginal.Width
        dblAltoImagen = imgOriginal.Height

        imgCanvas = New Bitmap(CInt(dblAnchoImagen), CInt(dblAltoImagen), Imaging.PixelFormat.Format32bppArgb)
        transición(transitionImage)

        tmrEfecto = New Timer
        ' 25 ms per tick: at Speed 20, an effect lasting Speed + 1 ticks takes about 21 × 25 = 525
        ' ms.
        tmrEfecto.Interval = 25

        ' The handler is added only once; later calls to Start restart the same timer.
        AddHandler tmrEfecto.Tick, AddressOf timer_Tick

    End Sub

    Private Sub transición(ByVal transitionImage As String)

    End Sub

    ''' <summary> Si el efecto está activo, no hará nada. Si no, comienza
    ''' desde el principio. </summary>
    Private Sub Comenzar()

        Try

            If boolEfectoActivo = True Then

                Exit Sub

            End If

            ' A new Graphics per run keeps transforms left over from the previous effect from
            ' carrying into this one.
            graphCanvas = Graphics.FromImage(imgCanvas)
            ' SourceCopy makes each fill replace the pixels, alpha included, instead of blending
            ' with earlier frames.
            graphCanvas.CompositingMode = Drawing2D.CompositingMode.SourceCopy

            ' The listed effects need no brush here: they either draw with DrawImage, or, for
            ' Girar_Esquina, build their own brush in CreateRotar after flipping the image.
            Select Case efeCurrent
                Case TipoEfecto.Zoom_Centro, TipoEfecto.Zoom_AbajoDerecha, TipoEfecto.PieStepsC,
                     TipoEfecto.PieStepsD, TipoEfecto.PieStepsE, TipoEfecto.RadialSweepA,
                     TipoEfecto.RadialSweepB, TipoEfecto.RadialSweepC, TipoEfecto.Reloj_Horario,
                     TipoEfecto.RotateFlipA, TipoEfecto.Girar_Esquina, TipoEfecto.SpiralA,
                     TipoEfecto.SpiralB, TipoEfecto.SpiralC, TipoEfecto.SpiralD
                Case Else
                    CreateCanvasESE()
            End Select

            ' The target control must be a PreviewForm, or this cast fails. The canvas is assigned
            ' on every start so that a bitmap replaced through the Image setter reaches the form.
            DirectCast(controlCurrent, PreviewForm).Canvas = imgCanvas
            graphCanvas.Clear(colorDeFondo)

            ' Resetting the shared counters lets each routine's intContador = 0 setup run again.
            intContador = 0
            intPorcentajeDeDisplacement = 0
            intGiro = 0

            intDisplacementX = 0
            intDisplacementY = 0

            boolEfectoActivo = True

            ' From here on, timer_Tick paints one frame per tick until the active routine calls
            ' terminó.
            tmrEfecto.Start()

        Catch ex As Exception When imgCanvas Is Nothing

            ' Only failures that occur while imgCanvas is Nothing are rewrapped here; any other
            ' exception propagates unchanged.
            Throw New NullReferenceException("La clase Crop está arrojando un efecto nulo. No se puede obtener ninguna " &
                                             "imagen a partir de g_imgOriginal. (Seguramente está referida a una a la " &
                                             "primera imagen del ImageListView, posiblemente con el método GetCroppedImage.)")

        End Try

    End Sub

    ''' <summary>
    ''' Builds brushOriginal from a fresh bitmap of the current imgOriginal, so calling it right
    ''' after a RotateFlip gives a brush showing the flipped image.
    ''' </summary>
    Private Sub CreateCanvasESE()

        Dim copia As New Bitmap(imgOriginal)
        brushOriginal = New TextureBrush(copia)
        copia.Dispose()

    End Sub

    ''' <summary>
    ''' Runs on every timer tick and hands the frame to the routine for efeCurrent. Select Case
    ''' takes the first Case that matches.
    ''' </summary>
    Private Sub timer_Tick(ByVal objecto As Object,
                           ByVal e As System.EventArgs)

        Select Case efeCurrent

            ' Girar_Esquina is handled here, by CreateRotar.
            Case CType(43, TipoEfecto), TipoEfecto.Girar_Esquina, TipoEfecto.Girar_Izquierda, TipoEfecto.Girar_Derecha
                CreateRotar(efeCurrent)
            Case TipoEfecto.SpiralA, TipoEfecto.SpiralB, TipoEfecto.SpiralC, TipoEfecto.SpiralD
                Girar(TipoEfecto.RadialSweepA)
            Case TipoEfecto.Sectores_Dos, TipoEfecto.Sectores_Tres, TipoEfecto.Sectores_Cuatro, TipoEfecto.Sectores_Ocho
                CreateSectores(efeCurrent)
            Case TipoEfecto.Puerta_Horizontal, TipoEfecto.Puerta_Vertical
                CreatePuerta(efeCurrent)
            ' RotateFlipA is not in the first Case, so it lands here and draws as RadialSweepA.
            Case TipoEfecto.Reloj_Horario, TipoEfecto.RotateFlipA
                Girar(TipoEfecto.RadialSweepA)
            Case TipoEfecto.RadialSweepA, TipoEfecto.RadialSweepB, TipoEfecto.RadialSweepC
                Girar(efeCurrent)
            Case TipoEfecto.WavesA, TipoEfecto.WavesB
                CreateOndas(efeCurrent)
            Case TipoEfecto.StaggeredA, TipoEfecto.StaggeredB
                CreateEscalonado(efeCurrent)
            Case TipoEfecto.Cortina_CerrarVertical, TipoEfecto.Cortina_AbrirVertical
                CreateCortinaVertical(efeCurrent)
            Case TipoEfecto.Entrar_Arriba, TipoEfecto.Entrar_Abajo, TipoEfecto.Entrar_Izquierda,
                 TipoEfecto.Entrar_AbajoDerecha, TipoEfecto.Entrar_AbajoIzquierda, TipoEfecto.Entrar_ArribaDerecha,
                 TipoEfecto.Entrar_ArribaIzquierda, TipoEfecto.GridRows
                CreateDesplazar(efeCurrent)
            Case TipoEfecto.Triangulo
                CreateChristal()
            Case TipoEfecto.Cortina_CerrarHorizontal, TipoEfecto.Cortina_AbrirHorizontal
                CreateCortinaHorizontal(efeCurrent)
            Case TipoEfecto.Circulo_Cerrar
                CreateCirculoCerrar()
            ' Crecer values fill with the brush, while Zoom and PieSteps values scale the whole
            ' image; see CreateCrecer.
            Case TipoEfecto.Crecer_Centro, TipoEfecto.Crecer_AbajoDerecha, TipoEfecto.Crecer_AbajoIzquierda,
                 TipoEfecto.Crecer_ArribaDerecha, TipoEfecto.Crecer_ArribaIzquierda, TipoEfecto.Zoom_Centro,
                 TipoEfecto.Zoom_AbajoDerecha, TipoEfecto.PieStepsC, TipoEfecto.PieStepsD, TipoEfecto.PieStepsE
                CreateCrecer(efeCurrent)
            Case TipoEfecto.Bandas_Horizontales, TipoEfecto.Bandas_Verticales
                CreateBandas(efeCurrent)
            Case TipoEfecto.Circulo_Abrir
                CreateCirculoAbrir()
            ' Crossed, alternate and interlaced bands all draw as horizontal bands.
            Case TipoEfecto.Bandas_Cruzadas, TipoEfecto.Bandas_Alternas
                CreateBandas(TipoEfecto.Bandas_Horizontales)
            Case TipoEfecto.Abanico_Izquierda, TipoEfecto.Abanico_Derecha
                CreateAbanico(efeCurrent)
            Case TipoEfecto.Bandas_Entrelazadas
                CreateBandas(TipoEfecto.Bandas_Horizontales)

        End Select

    End Sub

    ''' <summary>
    ''' Ends a run: frees the run's Graphics and brush, stops the timer and clears the active flag,
    ''' and only then raises Completed. Routines call it on their last tick.
    ''' </summary>
    Private Sub terminó()

        graphCanvas.Dispose()

        If Not (brushOriginal Is Nothing) Then
            brushOriginal.Dispose()
        End If

        tmrEfecto.Stop()
        boolEfectoActivo = False

        RaiseEvent Completed(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' Values above 100 become 100. Zero or a negative value returns the current speed unchanged;
    ''' for example, Speed = -5 keeps a current 20.
    ''' </summary>
    Private Function ValidarVelocidad(ByVal Velocidad As Integer) As Integer
        If Velocidad > 0 Then
            If Velocidad > 100 Then
                Return 100
            End If
            Return Velocidad
        End If

        Return intVelocidad

    End Function

    ''' <summary>
    ''' Sweeps a half-disc from one side over the top. The circle is centred on the bottom middle of
    ''' the image, with a radius reaching the top corners, so the full 180° sweep covers the image;
    ''' for a 200×100 image the radius is √(100² + 100²) ≈ 141.4.
    ''' </summary>
    Private Sub CreateAbanico(ByVal efecto As TipoEfecto)

        Dim inicio, sentido As Integer

        ' Hipotenusa del triángulo rectángulo formado por la mitad del ancho y el alto.
        Dim radio As Single = ((dblAnchoImagen / 2) ^ 2 + dblAltoImagen ^ 2) ^ 0.5

        ' Izquierda starts at 180° (the left side) with a positive sweep, which runs clockwise on
        ' screen because y points down; Derecha starts at 0° and sweeps the other way.
        If efecto = TipoEfecto.Abanico_Izquierda Then
            inicio = 180
            sentido = 1
        ElseIf efecto = TipoEfecto.Abanico_Derecha Then
            inicio = 0
            sentido = -1
        End If

        Dim rectAbanico As New Rectangle(CInt(-(radio - dblAnchoImagen / 2)), CInt(-(radio - dblAltoImagen)),
                                         CInt(radio * 2), CInt(radio * 2))
        ' Each frame uses the sweep from the previous tick, so the first frame has sweep 0 and
        ' tick Speed + 1 has exactly 180°. At Speed 20 the sweep grows 9° per tick over 21 ticks.
        graphCanvas.FillPie(brushOriginal, rectAbanico, inicio, sentido * intGiro)
        intGiro += CSng(180 / intVelocidad)

        controlCurrent.Refresh()
        intContador += 1

        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Slides 21 bands, each one twentieth of the image, into place. Even bands are drawn through
    ''' graphCanvas, starting one image width (or height) off to one side; odd bands go through a
    ''' second Graphics offset the same amount the other way.
    ''' </summary>
    Private Sub CreateBandas(ByVal efecto As TipoEfecto)

        ' Static so that the second Graphics survives between ticks; it is created on tick 0 and
        ' disposed on the last tick.
        Static gráfico1 As Graphics
        Dim alto, ancho, indice, pasoX, pasoY As Single

        ' Recomputed on every tick. Only Horizontales and Verticales set values, and timer_Tick
        ' maps the other band effects to Horizontales.
        If efecto = TipoEfecto.Bandas_Horizontales Then
            intDisplacementX = dblAnchoImagen
            intDisplacementY = 0
            pasoX = 0
            pasoY = dblAltoImagen / 20
            ancho = dblAnchoImagen
            alto = dblAltoImagen / 20
        ElseIf efecto = TipoEfecto.Bandas_Verticales Then
            intDisplacementX = 0
            intDisplacementY = dblAltoImagen
            pasoX = dblAnchoImagen / 20
            pasoY = 0
            ancho = dblAnchoImagen / 20
            alto = dblAltoImagen
        End If

        If intContador = 0 Then
            gráfico1 = Graphics.FromImage(imgCanvas)
            graphCanvas.TranslateTransform(intDisplacementX, intDisplacementY)
            gráfico1.TranslateTransform(-intDisplacementX, -intDisplacementY)
        End If

        Try

            ' Las bandas pares entran por un lado y las impares por el opuesto.
            For indice = 0 To 20
                ' Band 20 starts at the far edge, so it lies outside the canvas and is clipped.
                Dim punto As New PointF(indice * pasoX, indice * pasoY)
                Dim tamaño As New SizeF(ancho, alto)
                If indice Mod 2 = 0 Then
                    graphCanvas.FillRectangle(brushOriginal, New RectangleF(punto, tamaño))
                Else
                    gráfico1.FillRectangle(brushOriginal, New RectangleF(punto, tamaño))
                End If
            Next

            ' Each tick moves both Graphics 1/Speed of the way back. At width 400 and Speed 20
            ' each moves 20 px per tick, and tick 21 is drawn with no shift.
            graphCanvas.TranslateTransform(-intDisplacementX / intVelocidad, -intDisplacementY / intVelocidad)
            gráfico1.TranslateTransform(intDisplacementX / intVelocidad, intDisplacementY / intVelocidad)

        Catch ex As Exception

            ' If drawing fails, the canvas is drawn onto itself so the tick still counts.
            graphCanvas.DrawImage(imgCanvas, New Rectangle(0, 0, imgCanvas.Width, imgCanvas.Height))

        End Try

        intContador += 1
        controlCurrent.Refresh()

        If intContador = intVelocidad + 1 Then
            gráfico1.Dispose()
            pasoX = 0
            pasoY = 0
            ancho = 0
            alto = 0
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Covers the image from the outside in. A circle as wide as the image diagonal shrinks to
    ''' nothing, and each tick fills only the ring between the previous circle and the current one.
    ''' </summary>
    Private Sub CreateCirculoCerrar()

        Static rectElipseAnterior As RectangleF
        Dim pathAnterior, pathActual As Drawing2D.GraphicsPath
        Dim regionAnillo As Region

        ' A circle as wide as the diagonal and centred on the image passes through all four
        ' corners, so the first ring covers everything outside the next circle.
        Dim diagonal As Single = (dblAltoImagen ^ 2 + dblAnchoImagen ^ 2) ^ 0.5
        ' At tick k the size is diagonal × (1 − k/Speed). For a 300×400 image at Speed 10 the
        ' diagonal is 500, so the sizes are 500, 450, 400 … down to 0 at tick 10.
        Dim tamaño As Single = diagonal - intContador * diagonal / intVelocidad
        Dim x As Single = dblAnchoImagen / 2 - tamaño / 2
        Dim y As Single = dblAltoImagen / 2 - tamaño / 2
        Dim punto As New PointF(x, y)
        Dim dimensión As New SizeF(tamaño, tamaño)
        Dim rectElipse As New RectangleF(punto, dimensión)

        ' Tick 0 only records the starting circle, so Speed + 1 ticks fill Speed rings.
        If intContador > 0 Then

            ' Rellena el anillo entre la elipse anterior y la actual.
            pathAnterior = New Drawing2D.GraphicsPath
            pathAnterior.AddEllipse(rectElipseAnterior)
            pathActual = New Drawing2D.GraphicsPath
            pathActual.AddEllipse(rectElipse)
            regionAnillo = New Region(pathActual)
            ' Xor of the two circles leaves just the ring between them.
            regionAnillo.Xor(pathAnterior)

            If intContador > 0 Then
                graphCanvas.FillRegion(brushOriginal, regionAnillo)
            End If
            regionAnillo.Dispose()
            pathActual.Dispose()
            pathAnterior.Dispose()

            controlCurrent.Refresh()

        End If

        intContador += 1
        ' The Static rectangle carries the circle to the next tick; it is cleared at the end of
        ' the run.
        rectElipseAnterior = rectElipse

        If intContador = intVelocidad + 1 Then
            rectElipseAnterior = New RectangleF
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Grows a filled circle from the centre until its diameter equals the image diagonal, which
    ''' reaches every corner.
    ''' </summary>
    Private Sub CreateCirculoAbrir()

        ' Static, so it has to be reset to 0 at the end; without that, the next run would start at
        ' full size.
        Static dblTamañoEllipse As Single

        Dim diagonal As Single = (dblAltoImagen ^ 2 + dblAnchoImagen ^ 2) ^ 0.5
        Dim x As Single = dblAnchoImagen / 2 - dblTamañoEllipse / 2
        Dim y As Single = dblAltoImagen / 2 - dblTamañoEllipse / 2
        Dim punto As New PointF(x, y)
        Dim dimensión As New SizeF(dblTamañoEllipse, dblTamañoEllipse)
        Dim rectElipse As New RectangleF(punto, dimensión)

        graphCanvas.FillEllipse(brushOriginal, rectElipse)
        controlCurrent.Refresh()

        ' Tick k draws a circle of k × diagonal/Speed, so tick 0 draws an empty circle and tick
        ' Speed the full diagonal.
        dblTamañoEllipse += diagonal / intVelocidad
        intContador += 1

        If intContador = intVelocidad + 1 Then
            dblTamañoEllipse = 0
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Scales a rectangle from nothing up to the full image, growing towards a fixed anchor. Crecer
    ''' values fill it with the brush, revealing the image in place; Zoom and PieSteps values draw
    ''' the whole image shrunk into it.
    ''' </summary>
    Private Sub CreateCrecer(ByVal efecto As TipoEfecto)

        Dim x, y, ancho, alto As Single
        Dim rectDrawing As RectangleF

        ' The fraction is increased before drawing, so the first frame is already 1/Speed and the
        ' run ends after Speed ticks rather than Speed + 1.
        intPorcentajeDeDisplacement += CSng(1 / intVelocidad)

        ' The anchor is the centre, bottom-right, bottom-left, top-right or top-left. Example,
        ' Crecer_Centro at Speed 4 on a 200×100 image: the first frame has x = 100 − 25 = 75, y =
        ' 50 − 12.5 = 37.5 and size 50×25.
        Select Case efecto
            Case TipoEfecto.Crecer_Centro, TipoEfecto.Zoom_Centro
                x = dblAnchoImagen / 2 - dblAnchoImagen / 2 * intPorcentajeDeDisplacement
                y = dblAltoImagen / 2 - dblAltoImagen / 2 * intPorcentajeDeDisplacement
            Case TipoEfecto.Crecer_AbajoDerecha, TipoEfecto.Zoom_AbajoDerecha
                x = dblAnchoImagen - dblAnchoImagen * intPorcentajeDeDisplacement
                y = dblAltoImagen - dblAltoImagen * intPorcentajeDeDisplacement
            Case TipoEfecto.Crecer_AbajoIzquierda, TipoEfecto.PieStepsC
                x = 0
                y = dblAltoImagen - dblAltoImagen * intPorcentajeDeDisplacement
            Case TipoEfecto.Crecer_ArribaDerecha, TipoEfecto.PieStepsD
                x = dblAnchoImagen - dblAnchoImagen * intPorcentajeDeDisplacement
                y = 0
            Case TipoEfecto.Crecer_ArribaIzquierda, TipoEfecto.PieStepsE
                x = 0
                y = 0
        End Select

        ancho = dblAnchoImagen * intPorcentajeDeDisplacement
        alto = dblAltoImagen * intPorcentajeDeDisplacement
        rectDrawing = New RectangleF(x, y, ancho, alto)

        graphCanvas.Clear(colorDeFondo)

        ' These ranges depend on the enum order: 9 to 13 are the Crecer values, and 29 to 33 are
        ' the Zoom and PieSteps values.
        Select Case efecto
            Case TipoEfecto.Crecer_Centro To TipoEfecto.Crecer_ArribaIzquierda
                graphCanvas.FillRectangle(brushOriginal, rectDrawing)
            Case TipoEfecto.Zoom_Centro To TipoEfecto.PieStepsE
                graphCanvas.DrawImage(imgOriginal, rectDrawing)
        End Select

        controlCurrent.Refresh()
        intContador += 1

        If intContador = intVelocidad Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Grows a right triangle from the top-left corner; each tick its legs grow by width/Speed and
    ''' height/Speed. The run lasts 2 × Speed ticks, because the long side reaches the bottom-right
    ''' corner only when the legs are 2W and 2H: the line from (2W,0) to (0,2H) passes through
    ''' (W,H).
    ''' </summary>
    Private Sub CreateChristal()

        ' Establece los valores de la traslación por cada incremento.
        intDisplacementX += dblAnchoImagen / intVelocidad
        intDisplacementY += dblAltoImagen / intVelocidad

        Dim pointsArray() As PointF = {New PointF(0, 0), New PointF(intDisplacementX, 0), New PointF(0, intDisplacementY)}
        ' Dibuja el triángulo.
        graphCanvas.FillPolygon(brushOriginal, pointsArray)
        controlCurrent.Refresh()
        intContador += 1

        If intContador = (intVelocidad * 2) Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Moves two strips, each 1/Speed of the width. For Cerrar they start at both edges and meet in
    ''' the middle; for Abrir both start at the centre and move outward.
    ''' </summary>
    Private Sub CreateCortinaHorizontal(ByVal efecto As TipoEfecto)

        Dim ancho As Single = dblAnchoImagen / intVelocidad

        If intContador = 0 Then
            If efecto = TipoEfecto.Cortina_CerrarHorizontal Then
                intPorcentajeDeDisplacement = 0
            ElseIf efecto = TipoEfecto.Cortina_AbrirHorizontal Then
                intPorcentajeDeDisplacement = dblAnchoImagen / 2
            End If
        End If

        ' The left strip sits at the offset, and the right strip at width − offset; at offset 0
        ' the right strip lies just past the edge, and the edge column is filled on the next tick.
        Dim rectIzquierda As New RectangleF(intPorcentajeDeDisplacement, 0, ancho, dblAltoImagen)
        Dim rectDerecha As New RectangleF(dblAnchoImagen - intPorcentajeDeDisplacement, 0, ancho, dblAltoImagen)
        graphCanvas.FillRectangle(brushOriginal, rectIzquierda)
        graphCanvas.FillRectangle(brushOriginal, rectDerecha)
        controlCurrent.Refresh()

        intPorcentajeDeDisplacement += ancho
        intContador += 1

        ' Integer division: only about half of Speed + 1 ticks are needed, because each strip
        ' covers half the width. At Speed 20 the run takes 21 \ 2 + 1 = 11 ticks, the offset goes
        ' from 0 to W/2, and the strips are 0.05W wide.
        If intContador = (intVelocidad + 1) \ 2 + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Works like CreateCortinaHorizontal, with rows in place of columns.
    ''' </summary>
    Private Sub CreateCortinaVertical(ByVal efecto As TipoEfecto)

        Dim alto As Single = dblAltoImagen / intVelocidad

        If intContador = 0 Then
            If efecto = TipoEfecto.Cortina_CerrarVertical Then
                intPorcentajeDeDisplacement = 0
            ElseIf efecto = TipoEfecto.Cortina_AbrirVertical Then
                intPorcentajeDeDisplacement = dblAltoImagen / 2
            End If
        End If

        Dim rectSuperior As New RectangleF(0, intPorcentajeDeDisplacement, dblAnchoImagen, alto)
        Dim rectInferior As New RectangleF(0, dblAltoImagen - intPorcentajeDeDisplacement, dblAnchoImagen, alto)
        graphCanvas.FillRectangle(brushOriginal, rectSuperior)
        graphCanvas.FillRectangle(brushOriginal, rectInferior)
        controlCurrent.Refresh()

        intPorcentajeDeDisplacement += alto
        intContador += 1

        If intContador = (intVelocidad + 1) \ 2 + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Slides the full image in from outside the canvas. On tick 0 it shifts graphCanvas one image
    ''' width and/or height away in the entry direction, and sets a step of 1/Speed of that shift
    ''' back towards the origin.
    ''' </summary>
    Private Sub CreateDesplazar(ByVal efecto As TipoEfecto)

        If intContador = 0 Then

            ' GridRows starts one width to the right and moves left.
            Select Case efecto
                Case TipoEfecto.Entrar_Arriba
                    graphCanvas.TranslateTransform(0, -dblAltoImagen)
                    intDisplacementX = 0
                    intDisplacementY = dblAltoImagen / intVelocidad
                Case TipoEfecto.Entrar_Abajo
                    graphCanvas.TranslateTransform(0, dblAltoImagen)
                    intDisplacementX = 0
                    intDisplacementY = -dblAltoImagen / intVelocidad
                Case TipoEfecto.Entrar_Izquierda
                    graphCanvas.TranslateTransform(-dblAnchoImagen, 0)
                    intDisplacementX = dblAnchoImagen / intVelocidad
                    intDisplacementY = 0
                Case TipoEfecto.GridRows
                    graphCanvas.TranslateTransform(dblAnchoImagen, 0)
                    intDisplacementX = -dblAnchoImagen / intVelocidad
                    intDisplacementY = 0
                Case TipoEfecto.Entrar_ArribaIzquierda
                    graphCanvas.TranslateTransform(-dblAnchoImagen, -dblAltoImagen)
                    intDisplacementX = dblAnchoImagen / intVelocidad
                    intDisplacementY = dblAltoImagen / intVelocidad
                Case TipoEfecto.Entrar_ArribaDerecha
                    graphCanvas.TranslateTransform(dblAnchoImagen, -dblAltoImagen)
                    intDisplacementX = -dblAnchoImagen / intVelocidad
                    intDisplacementY = dblAltoImagen / intVelocidad
                Case TipoEfecto.Entrar_AbajoIzquierda
                    graphCanvas.TranslateTransform(-dblAnchoImagen, dblAltoImagen)
                    intDisplacementX = dblAnchoImagen / intVelocidad
                    intDisplacementY = -dblAltoImagen / intVelocidad
                Case TipoEfecto.Entrar_AbajoDerecha
                    graphCanvas.TranslateTransform(dblAnchoImagen, dblAltoImagen)
                    intDisplacementX = -dblAnchoImagen / intVelocidad
                    intDisplacementY = -dblAltoImagen / intVelocidad
            End Select

        End If

        ' The canvas is not cleared, so areas outside the current frame keep pixels from earlier
        ' frames; the frame at zero offset covers the whole canvas.
        Dim rectImagen As New RectangleF(0, 0, dblAnchoImagen, dblAltoImagen)
        graphCanvas.FillRectangle(brushOriginal, rectImagen)
        ' The translation builds up on graphCanvas: after Speed steps of W/Speed the offset is
        ' zero, at tick Speed, which is drawn before the run ends at Speed + 1.
        graphCanvas.TranslateTransform(intDisplacementX, intDisplacementY)
        controlCurrent.Refresh()
        intContador += 1

        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Two halves slide in from opposite sides and meet. Horizontally, the left half enters from
    ''' the left through graphCanvas and the right half from the right through a second Graphics;
    ''' vertically, the top and bottom halves do the same.
    ''' </summary>
    Private Sub CreatePuerta(ByVal efecto As TipoEfecto)

        ' Static second Graphics, created on tick 0 and disposed on the last tick.
        Static gráfico2 As Graphics
        Dim alto, ancho, x, y As Single

        ' Each half travels half the image over Speed ticks, so it moves W/(2·Speed) per tick;
        ' width 400 at Speed 10 gives 20 px per tick.
        If efecto = TipoEfecto.Puerta_Horizontal Then
            intDisplacementX = dblAnchoImagen / (2 * intVelocidad)
            intDisplacementY = 0
            ancho = dblAnchoImagen / 2
            alto = dblAltoImagen
            x = ancho
            y = 0
        ElseIf efecto = TipoEfecto.Puerta_Vertical Then
            intDisplacementX = 0
            intDisplacementY = dblAltoImagen / (2 * intVelocidad)
            ancho = dblAnchoImagen
            alto = dblAltoImagen / 2
            x = 0
            y = alto
        End If

        ' The starting offsets put each half just outside its own side. The left half, drawn at
        ' −W/2, still shows the left half of the image, because the brush moves with the
        ' transform.
        If intContador = 0 Then
            gráfico2 = Graphics.FromImage(imgCanvas)
            If efecto = TipoEfecto.Puerta_Horizontal Then
                graphCanvas.TranslateTransform(-ancho, 0)
                gráfico2.TranslateTransform(ancho, 0)
            ElseIf efecto = TipoEfecto.Puerta_Vertical Then
                graphCanvas.TranslateTransform(0, -alto)
                gráfico2.TranslateTransform(0, alto)
            End If
        End If

        Dim rectPrimera As New RectangleF(0, 0, ancho, alto)
        Dim rectSegunda As New RectangleF(x, y, ancho, alto)
        graphCanvas.FillRectangle(brushOriginal, rectPrimera)
        gráfico2.FillRectangle(brushOriginal, rectSegunda)
        graphCanvas.TranslateTransform(intDisplacementX, intDisplacementY)
        gráfico2.TranslateTransform(-intDisplacementX, -intDisplacementY)
        controlCurrent.Refresh()
        intContador += 1

        If intContador = intVelocidad + 1 Then
            gráfico2.Dispose()
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Spins the whole image and scales it up to full size around a centre or corner anchor. Each
    ''' frame is drawn under the rotation built up so far; the matrix then turns by one step about
    ''' the image centre.
    ''' </summary>
    Private Sub Girar(ByVal efecto As TipoEfecto)

        Dim x, y, ancho, alto As Single
        Dim rectDrawing As RectangleF

        ' Tick 0 creates the matrix and rounds the step to whole degrees: Speed 20 gives 18°, and
        ' Speed 7 gives CInt(51.43) = 51°.
        If intContador = 0 Then
            matrixGiro = New System.Drawing.Drawing2D.Matrix
            ' Establece el ángulo de rotación por cada incremento.
            intGiro = CInt(360 / intVelocidad)
        End If

        ' The scale fraction grows by 1/Speed per tick, as in CreateCrecer.
        intPorcentajeDeDisplacement += CSng(1 / intVelocidad)
        ancho = dblAnchoImagen * intPorcentajeDeDisplacement
        alto = dblAltoImagen * intPorcentajeDeDisplacement

        ' Only RadialSweepA, B and C set an anchor; timer_Tick passes RadialSweepA for the spiral
        ' and clock effects.
        If efecto = TipoEfecto.RadialSweepA Then
            x = dblAnchoImagen / 2 - dblAnchoImagen / 2 * intPorcentajeDeDisplacement
            y = dblAltoImagen / 2 - dblAltoImagen / 2 * intPorcentajeDeDisplacement
        ElseIf efecto = TipoEfecto.RadialSweepB Then
            x = 0
            y = dblAltoImagen - dblAltoImagen * intPorcentajeDeDisplacement
        ElseIf efecto = TipoEfecto.RadialSweepC Then
            x = dblAnchoImagen - dblAnchoImagen * intPorcentajeDeDisplacement
            y = 0
        End If

        rectDrawing = New RectangleF(x, y, ancho, alto)
        graphCanvas.Clear(colorDeFondo)

        ' Dibuja la imagen girada.
        graphCanvas.DrawImage(imgOriginal, rectDrawing)

        ' Reajusta los parámetros de rotación de la imagen.
        matrixGiro.RotateAt(intGiro, New PointF(dblAnchoImagen / 2, dblAltoImagen / 2))
        ' Assigning Transform applies the whole built-up rotation to the next frame.
        graphCanvas.Transform = matrixGiro

        controlCurrent.Refresh()
        intContador += 1

        ' The run ends after CInt(360/step) ticks, which is about one turn: Speed 20 gives 20
        ' ticks of 18°. Speed 100 gives a 4° step and 90 ticks, by which point the scale has only
        ' reached 0.9, so the closing draw below shows the image at full size.
        If intContador = CInt(360 / intGiro) Then
            ' Rotations about one point add up, so turning back by step × ticks leaves no rotation
            ' before the final full-size draw.
            matrixGiro.RotateAt(-(intGiro * intContador), New PointF(dblAnchoImagen / 2, dblAltoImagen / 2))
            graphCanvas.Transform = matrixGiro
            graphCanvas.DrawImage(imgOriginal, imgCanvas.GetBounds(GraphicsUnit.Pixel))
            controlCurrent.Refresh()
            matrixGiro.Dispose()
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Fills 15 horizontal bands at once; each band grows by a strip of 1/Speed of its height per
    ''' tick. WavesA grows each band downward from its top, and WavesB grows it upward from below.
    ''' </summary>
    Private Sub CreateOndas(ByVal efecto As TipoEfecto)

        Dim intFranjas As Integer = 15
        ' The strip height is height/(15·Speed): a 300 px image at Speed 20 has 20 px bands, each
        ' filled 1 px per tick.
        Dim intDivisiones As Integer = intFranjas * intVelocidad

        ' WavesB starts one band lower, so counting down brings the offset to 0 at tick Speed.
        If intContador = 0 Then
            Select Case efecto
                Case TipoEfecto.WavesB
                    intPorcentajeDeDisplacement = dblAltoImagen / intFranjas
                Case TipoEfecto.WavesA
                    intPorcentajeDeDisplacement = 0
            End Select
        End If

        For i As Integer = 0 To intFranjas - 1
            Dim punto As New PointF(0, intPorcentajeDeDisplacement + i * (dblAltoImagen / intFranjas))
            Dim tamaño As New SizeF(dblAnchoImagen, dblAltoImagen / intDivisiones)
            Dim rectFranja As New RectangleF(punto, tamaño)
            graphCanvas.FillRectangle(brushOriginal, rectFranja)
        Next

        controlCurrent.Refresh()

        If efecto = TipoEfecto.WavesA Then
            intPorcentajeDeDisplacement += dblAltoImagen / intDivisiones
        ElseIf efecto = TipoEfecto.WavesB Then
            intPorcentajeDeDisplacement -= dblAltoImagen / intDivisiones
        End If

        intContador += 1

        ' Speed + 1 ticks draw Speed + 1 strips, which is enough to fill each band.
        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Works like CreateOndas, but with 15 vertical bands across the width: StaggeredB grows each
    ''' band rightward from 0, and StaggeredA grows it leftward from one band width.
    ''' </summary>
    Private Sub CreateEscalonado(ByVal efecto As TipoEfecto)

        Dim intFranjas As Integer = 15
        Dim intDivisiones As Integer = intFranjas * intVelocidad

        If intContador = 0 Then
            If efecto = TipoEfecto.StaggeredB Then
                intPorcentajeDeDisplacement = 0
            ElseIf efecto = TipoEfecto.StaggeredA Then
                intPorcentajeDeDisplacement = dblAnchoImagen / intFranjas
            End If
        End If

        For i As Integer = 0 To intFranjas - 1
            Dim punto As New PointF(intPorcentajeDeDisplacement + i * (dblAnchoImagen / intFranjas), 0)
            Dim tamaño As New SizeF(dblAnchoImagen / intDivisiones, dblAltoImagen)
            Dim rectFranja As New RectangleF(punto, tamaño)
            graphCanvas.FillRectangle(brushOriginal, rectFranja)
        Next

        controlCurrent.Refresh()

        If efecto = TipoEfecto.StaggeredB Then
            intPorcentajeDeDisplacement += dblAnchoImagen / intDivisiones
        ElseIf efecto = TipoEfecto.StaggeredA Then
            intPorcentajeDeDisplacement -= dblAnchoImagen / intDivisiones
        End If

        intContador += 1

        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    Private Sub CreateReloj(ByVal efecto As TipoEfecto)

        Dim sentido As Integer
        Dim diagonal As Single = (dblAltoImagen ^ 2 + dblAnchoImagen ^ 2) ^ 0.5

        If efecto = TipoEfecto.Reloj_Horario Then
            sentido = 1
        ElseIf efecto = TipoEfecto.RotateFlipA Then
            sentido = -1
        End If

        graphCanvas.FillPie(brushOriginal, -(diagonal - dblAnchoImagen) / 2, -(diagonal - dblAltoImagen) / 2,
                            diagonal, diagonal, -90, sentido * intGiro)
        controlCurrent.Refresh()

        intGiro += CSng(360 / intVelocidad)
        intContador += 1

        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    ''' <summary>
    ''' Swings the image into place by rotating graphCanvas in steps of 90/Speed degrees. Izquierda
    ''' and Derecha pivot on the top-left corner, turning from +90° or −90° back to 0°;
    ''' Girar_Esquina pivots on the bottom-right corner.
    ''' </summary>
    Private Sub CreateRotar(ByVal efecto As TipoEfecto)

        ' For example, Speed 30 gives a 3° step.
        Dim paso As Single = CSng(90 / intVelocidad)

        ' The sign stored in intPorcentajeDeDisplacement is the opposite of the starting angle, so
        ' Speed steps bring the angle to its target.
        If intContador = 0 Then

            If efecto = TipoEfecto.Girar_Izquierda Then
                intGiro = 90
                intPorcentajeDeDisplacement = -1
                intDisplacementX = 0
                intDisplacementY = 0
            ElseIf efecto = TipoEfecto.Girar_Derecha Then
                intGiro = -90
                intPorcentajeDeDisplacement = 1
                intDisplacementX = 0
                intDisplacementY = 0
            ElseIf efecto = TipoEfecto.Girar_Esquina Then
                ' imgOriginal is flipped in place and the brush is rebuilt from it. The
                ' translation to (W,H) plus a final angle of 270 − 90 = 180° maps the drawn
                ' rectangle back over the canvas upside down, so the flipped image appears the
                ' right way up.
                imgOriginal.RotateFlip(RotateFlipType.Rotate180FlipNone)
                CreateCanvasESE()
                intGiro = 270
                intPorcentajeDeDisplacement = -1
                intDisplacementX = dblAnchoImagen
                intDisplacementY = dblAltoImagen
            ElseIf efecto = TipoEfecto.RotateFlipA Then
                imgOriginal.RotateFlip(RotateFlipType.Rotate180FlipNone)
                CreateCanvasESE()
                intGiro = -270
                intPorcentajeDeDisplacement = 1
                intDisplacementX = dblAnchoImagen
                intDisplacementY = dblAltoImagen
            End If

            graphCanvas.TranslateTransform(intDisplacementX, intDisplacementY)
            graphCanvas.RotateTransform(intGiro)

        End If

        Dim rectImagen As New RectangleF(0, 0, dblAnchoImagen, dblAltoImagen)
        graphCanvas.Clear(colorDeFondo)
        graphCanvas.FillRectangle(brushOriginal, rectImagen)
        controlCurrent.Refresh()
        ' The rotation is added after drawing, so tick 0 shows the starting angle and tick Speed
        ' the final one.
        graphCanvas.RotateTransform(intPorcentajeDeDisplacement * paso)
        intContador += 1

        ' CInt(90/paso) equals Speed, so the run lasts Speed + 1 ticks. The flip is undone here
        ' because imgOriginal was changed in place.
        If intContador = CInt(90 / paso) + 1 Then

            Select Case efecto
                Case TipoEfecto.RotateFlipA, TipoEfecto.Girar_Esquina
                    ' Devuelve la imagen original a su posición.
                    imgOriginal.RotateFlip(RotateFlipType.Rotate180FlipNone)
            End Select

            terminó()

        End If

    End Sub

    ''' <summary>
    ''' Opens a circle as several equal pie sectors at once. Each sector's sweep grows from 0 to its
    ''' own angle, so together they cover the full turn.
    ''' </summary>
    Private Sub CreateSectores(ByVal efecto As TipoEfecto)

        Dim inicio, angulo, sectores As Integer
        Dim diagonal As Single
        Dim rectSectores As Rectangle

        Select Case efecto
            Case TipoEfecto.Sectores_Dos
                inicio = -90
                angulo = 180
                sectores = 2
            Case TipoEfecto.Sectores_Tres
                inicio = -90
                angulo = 120
                sectores = 3
            Case TipoEfecto.Sectores_Cuatro
                inicio = 0
                angulo = 90
                sectores = 4
            Case TipoEfecto.Sectores_Ocho
                inicio = 0
                angulo = 45
                sectores = 8
        End Select

        ' The circle is as wide as the image diagonal and centred on the image, so the sectors
        ' reach every corner.
        diagonal = (dblAltoImagen ^ 2 + dblAnchoImagen ^ 2) ^ 0.5
        rectSectores = New Rectangle(CInt(-(diagonal - dblAnchoImagen) / 2), CInt(-(diagonal - dblAltoImagen) / 2),
                                     CInt(diagonal), CInt(diagonal))

        ' Example, Sectores_Tres at Speed 10: the sectors start at −90°, 30° and 150°, and each
        ' sweep grows 12° per tick, reaching 120° on the eleventh tick.
        For i As Integer = 1 To sectores
            graphCanvas.FillPie(brushOriginal, rectSectores, inicio, intGiro)
            inicio += angulo
        Next

        intGiro += CSng(angulo / intVelocidad)
        controlCurrent.Refresh()
        intContador += 1

        If intContador = intVelocidad + 1 Then
            terminó()
        End If

    End Sub

    Private Function ObtenerAleatorio(ByVal maximo As Integer, ByVal cantidad As Integer) As Integer

        Static intIndice As Integer = 0
        Static boolCeroUsado As Boolean = False
        Dim intNumero As Integer
        Dim aleatorio As New Random

        If intIndice = 0 Then
            intArrayAleatorio = New Integer(cantidad) {}
        ElseIf intIndice = cantidad Then
            intIndice = 0
            boolCeroUsado = False
            Return -1
        End If

        Do
            intNumero = aleatorio.Next(maximo)

            If intNumero > 0 Then
                If intNumero Mod 2 = 0 Then
                    If Array.IndexOf(intArrayAleatorio, intNumero) = -1 Then
                        intIndice += 1
                        intArrayAleatorio.SetValue(intNumero, intIndice - 1)
                        Return intArrayAleatorio(intIndice - 1)
                    End If
                End If
            Else
                If Not boolCeroUsado Then
                    intIndice += 1
                    intArrayAleatorio.SetValue(intNumero, intIndice - 1)
                    boolCeroUsado = True
                    Return intArrayAleatorio(intIndice - 1)
                End If
            End If
        Loop While intIndice <> cantidad

    End Function

#End Region

#Region " Propiedades "

    ''' <summary>
    ''' Ignored while an effect runs, because timer_Tick reads the effect on every tick.
    ''' </summary>
    <DefaultValue(GetType(TipoEfecto), "Abanico_Derecha")>
    <Description("Establece el efecto actual para este objeto.")>
    <Category("Comportamiento")>
    Public Property Effect() As TipoEfecto
        Get
            Return efeCurrent
        End Get
        Set(ByVal value As TipoEfecto)
            If boolEfectoActivo = False Then
                efeCurrent = value
            End If
        End Set
    End Property

    <DefaultValue(GetType(Integer), "20")>
    <Description("Establece la velocidad de dibujado para este objeto.")>
    <Category("Comportamiento")>
    Public Property Speed() As Integer
        Get
            Return intVelocidad
        End Get
        Set(ByVal value As Integer)
            ' Kept within 1–100, and values of 0 or less are ignored. It is read on every tick, so
            ' a change made during a run applies from the next frame.
            intVelocidad = ValidarVelocidad(value)
        End Set
    End Property

    <Description("Establece el color de relleno para este objeto.")>
    <Category("Apariencia")>
    <DefaultValue(GetType(Color), "Transparent")>
    Public Property FillColor() As Color
        Get
            Return colorDeFondo
        End Get
        Set(ByVal value As Color)
            ' Used by Clear from the next start onward.
            colorDeFondo = value
        End Set
    End Property

    <Description("Establece la imagen que se usarб para realizar el efecto seleccionado.")>
    <Category("Apariencia")>
    Public Property Image() As Image
        Get
            Return imgOriginal
        End Get
        Set(ByVal value As Image)
            ' Replaces the source image and reallocates the canvas at the new size; the form
            ' receives the new canvas on the next Start.
            Try
                imgOriginal = value
                dblAnchoImagen = imgOriginal.Width
                dblAltoImagen = imgOriginal.Height
                If Not (imgCanvas Is Nothing) Then imgCanvas.Dispose()
                imgCanvas = New Bitmap(CInt(dblAnchoImagen), CInt(dblAltoImagen), Imaging.PixelFormat.Format32bppArgb)
            Catch ex As Exception When value Is Nothing
                ' Setting Nothing fails when Width is read, and the failure is rethrown as
                ' NullReferenceException.
                Throw New NullReferenceException(Helpers.StringLookup.UnpackString("", 744379807))
            End Try
        End Set
    End Property

#End Region

#Region " IDisposable "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Runs its cleanup only once; after that, the flag makes Start throw.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If boolObjetoDisposed = False Then

            tmrEfecto.Dispose()

            ' The Graphics and brush exist only between Comenzar and terminó.
            If boolEfectoActivo = True Then
                graphCanvas.Dispose()
                If Not (brushOriginal Is Nothing) Then brushOriginal.Dispose()
            End If

            ' The image passed to the constructor, or set later through Image, is disposed here as
            ' well, so callers must not use it afterwards.
            If Not (imgOriginal Is Nothing) Then
                imgOriginal.Dispose()
            End If

            If Not (imgCanvas Is Nothing) Then
                imgCanvas.Dispose()
            End If

            boolObjetoDisposed = True

        End If

    End Sub

#End Region

End Class
End Namespace
