Imports MapObjectsLT2
Imports P = System.Drawing.Point

' The toolbar's map tools, the measure box, the inset and the mouse readout.
Public Class HerramientasTests
    Implements IDisposable

    ''' <summary>
    ''' xunit disposes the instance after each test; Cerrar then stops the timers of Guion and
    ''' Responder and disposes every open form, so nothing reaches the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar()
    End Sub

    ''' <summary>Drags on the main map: the tool runs inside the press, so its moves come from a timer.</summary>
    Private Sub Arrastrar(f As FormMapa, p0 As P, p1 As P)
        ' The timer starts before the press because the Down call returns only when the tool has
        ' finished. Its ticks, 30 ms apart, send the move and then the release. Equal points make
        ' a bare click.
        Guion(Sub() Raton(f.AxMap1, "Move", p1), Sub() Raton(f.AxMap1, "Up", p1))
        Raton(f.AxMap1, "Down", p0)
    End Sub

    ''' <summary>Clicks a path on the main map and double clicks at its last point.</summary>
    Private Sub Trazar(f As FormMapa, ParamArray pts() As P)
        Dim pasos As New List(Of Action)
        ' The timer clicks every point after the first, and the last one twice. For (100,100),
        ' (400,100), (400,500) it sends Down at (400,100), Down at (400,500) and a double Down at
        ' (400,500), while the Down on the first point below starts the tool.
        For Each q In pts.Skip(1)
            pasos.Add(Sub() Raton(f.AxMap1, "Down", q))
        Next
        pasos.Add(Sub() Raton(f.AxMap1, "Down", pts.Last, MouseButtons.Left, 2))
        Guion(pasos.ToArray())
        Raton(f.AxMap1, "Down", pts(0))
    End Sub

    ''' <summary>Map units per pixel of the main map.</summary>
    Private Function Escala(f As FormMapa) As Double
        ' Map units across divided by pixels across. The tests use the same k vertically, and 3
        ' pixels of about 54 m put it near 18.
        Return f.AxMap1.Extent.Width / f.AxMap1.ClientSize.Width
    End Function

    <Fact>
    Public Sub InformacionSueltaTodasLasHerramientas()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 1)
        Boton(f.BarraBotones, 3)
        Boton(f.BarraBotones, 0)
        Assert.False(f.tbPan.Pushed Or f.tbZoom.Pushed)
        Assert.Equal(MousePointerConstants.moIdentify, f.AxMap1.MousePointer)
    End Sub

    <Fact>
    Public Sub DesplazarSigueAlRaton()
        Dim f As FormMapa = Arrancar()
        Dim e0 As Rectangle = f.AxMap1.Extent, k As Double = Escala(f)
        Boton(f.BarraBotones, 1)
        ' The map follows the mouse: 100 pixels right and 50 down move the view 100*k west and
        ' 50*k north, since map y grows upwards. With k = 18 the left edge drops by 1800 and the
        ' top rises by 900.
        Arrastrar(f, New P(300, 200), New P(400, 250))
        Assert.Equal(e0.Left - 100 * k, f.AxMap1.Extent.Left, 3)
        Assert.Equal(e0.Top + 50 * k, f.AxMap1.Extent.Top, 3)
    End Sub

    <Fact>
    Public Sub ZoomAlRecuadroYAlClick()
        Dim f As FormMapa = Arrancar()
        Dim e0 As Rectangle = f.AxMap1.Extent, k As Double = Escala(f)
        Boton(f.BarraBotones, 3)
        ' A 200 by 100 pixel box: the new width is 200*k, and its centre, pixel (200,150), is Left
        ' + 200*k, Top - 150*k.
        Arrastrar(f, New P(100, 100), New P(300, 200))
        Dim e1 As Rectangle = f.AxMap1.Extent
        Assert.Equal(200 * k, e1.Width, 3)
        Assert.Equal(e0.Left + 200 * k, e1.Center.X, 3)
        Assert.Equal(e0.Top - 150 * k, e1.Center.Y, 3)
        ' A bare click: 60 % of the view, centred on the click.
        Boton(f.BarraBotones, 3)
        Dim c As Point = f.AxMap1.ToMapPoint(500, 100)
        Arrastrar(f, New P(500, 100), New P(500, 100))
        Assert.Equal(0.6 * e1.Width, f.AxMap1.Extent.Width, 3)
        Assert.Equal(c.X, f.AxMap1.Extent.Center.X, 3)
        Assert.Equal(c.Y, f.AxMap1.Extent.Center.Y, 3)
    End Sub

    <Fact>
    Public Sub UnRecuadroEstrechoPorUnSoloLadoNoCuentaComoClick()
        Dim f As FormMapa = Arrancar()
        ' 3 pixels (about 54 m) wide, 200 high: the view is the box.
        Dim k As Double = Escala(f)
        Boton(f.BarraBotones, 3)
        ' Only the height is checked: 200 pixels of the old view, where a click would give 0.6 of
        ' the width instead.
        Arrastrar(f, New P(400, 100), New P(403, 300))
        Assert.Equal(200 * k, f.AxMap1.Extent.Height, 3)
    End Sub

    <Fact>
    Public Sub ElZoomPuedeMasQueDesplazarYLoDevuelveAlAcabar()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 3)
        Boton(f.BarraBotones, 1)
        Assert.False(f.tbZoom.Pushed)
        ' Zoom pressed over pan takes the pointer; after one click it unpushes itself and gives
        ' the pan pointer back, as the next asserts show.
        Boton(f.BarraBotones, 3)
        Assert.Equal(MousePointerConstants.moZoom, f.AxMap1.MousePointer)
        Arrastrar(f, New P(400, 300), New P(400, 300))
        Assert.False(f.tbZoom.Pushed)
        Assert.Equal(MousePointerConstants.moPan, f.AxMap1.MousePointer)
        ' Measuring releases the other tools; area and length release each other.
        Boton(f.BarraBotones, 8)
        Assert.Equal(MousePointerConstants.moCross, f.AxMap1.MousePointer)
        Boton(f.BarraBotones, 7)
        Assert.False(f.tbPan.Pushed Or f.tbArea.Pushed)
        Assert.Equal(MousePointerConstants.moPencil, f.AxMap1.MousePointer)
    End Sub

    <Fact>
    Public Sub ZoomMenosAgrandaUnTercio()
        Dim f As FormMapa = Arrancar()
        Dim e0 As Rectangle = f.AxMap1.Extent
        ' The view widens by a third about the same centre: a view 9000 m across becomes 12000 m.
        Boton(f.BarraBotones, 4)
        Assert.Equal(e0.Width * 4 / 3, f.AxMap1.Extent.Width, 3)
        Assert.Equal(e0.Center.X, f.AxMap1.Extent.Center.X, 3)
        Assert.Equal(e0.Center.Y, f.AxMap1.Extent.Center.Y, 3)
    End Sub

    <Fact>
    Public Sub VistaCompletaMuestraLaImagenDeRelieve()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 1)
        Arrastrar(f, New P(300, 200), New P(100, 50))
        Boton(f.BarraBotones, 4)
        Boton(f.BarraBotones, 5)
        Dim e As Rectangle = f.AxMap1.Extent
        Assert.Equal(10000, e.Height, 3)
        Assert.Equal(505000, e.Center.X, 3)
        Assert.Equal(4805000, e.Center.Y, 3)
    End Sub

    <Fact>
    Public Sub MedirLongitudDelTrayecto()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 7)
        Assert.True(f.Panelmedida.Visible)
        Dim k As Double = Escala(f)
        ' 300 pixels east and 400 south make 700. The doubled last point adds a zero-length leg,
        ' and CInt rounds 700*k to the whole metres of the expected text.
        Trazar(f, New P(100, 100), New P(400, 100), New P(400, 500))
        Assert.EndsWith(vbCrLf & "Longitud: " & CInt(700 * k) & " m", f.TextLongitud.Text)
    End Sub

    <Fact>
    Public Sub MedirAreaDelPoligono()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 8)
        Assert.True(f.Panelmedida.Visible)
        Dim k As Double = Escala(f)
        ' The ring closes back to its first point: 300+200+300+200 = 1000 pixels of perimeter and
        ' 60000 square pixels of area. With k = 18 that is 19440000 m², shown as 1944 ha once
        ' divided by 10000.
        Trazar(f, New P(100, 100), New P(400, 100), New P(400, 300), New P(100, 300))
        Assert.EndsWith(vbCrLf & "Perímetro: " & CInt(1000 * k) & " m" & vbCrLf & "Area: " & CInt(60000 * k * k) / 10000 & " ha", f.TextArea.Text)
    End Sub

    <Fact>
    Public Sub CerrarMedidaLaBorraYSueltaLaHerramienta()
        Dim f As FormMapa = Arrancar()
        Boton(f.BarraBotones, 7)
        Trazar(f, New P(100, 100), New P(400, 100))
        ' Pulsar goes through WndProc, so the close button sees a real click.
        Pulsar(f.PBCerrarmedida)
        Assert.False(f.Panelmedida.Visible)
        Assert.Equal("", f.TextLongitud.Text)
        Assert.Null(Privado(f, "medidaLongitud"))
        Assert.False(f.tbLongitud.Pushed)
        Assert.Equal(MousePointerConstants.moIdentify, f.AxMap1.MousePointer)
    End Sub

    <Fact>
    Public Sub GuardarMapaEnJpgYBmp()
        Dim f As FormMapa = Arrancar()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "elvomex" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim tam As New Size(CInt(f.AxMap1.ClientSize.Width * 1.5), CInt(f.AxMap1.ClientSize.Height * 1.5))
        For Each t In {1, 2}
            ' Index 0 is never used: t is the dialog's 1-based file type, so t = 1 saves mapa.jpg
            ' and t = 2 saves mapa.bmp.
            Dim ruta As String = IO.Path.Combine(dir, "mapa" & {"", ".jpg", ".bmp"}(t))
            ' Scheduled before button 10 because the save dialog is modal and Boton returns only
            ' once it closes.
            Guion(Sub() Dialogo("Guardar mapa", "Save", ruta, t))
            Boton(f.BarraBotones, 10)
            Using img As Image = Image.FromFile(ruta)
                Assert.Equal(tam, img.Size)
                Assert.Equal({Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Bmp}(t - 1).Guid, img.RawFormat.Guid)
            End Using
            ' Mono's dialog reopens here; picking the type while it draws a picture's thumbnail deadlocks.
            IO.File.Delete(ruta)
        Next
        IO.Directory.Delete(dir, True)
    End Sub

    ''' <summary>The default printer is CUPS-PDF (see .ci/install), which writes each job into ~/PDF.</summary>
    <Fact>
    Public Sub ImprimirMapaEnLaImpresoraPredeterminada()
        Dim f As FormMapa = Arrancar()
        Dim dir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        IO.Directory.CreateDirectory(dir)
        ' Files already there are set aside, so only the PDF from this print counts.
        Dim antes As String() = IO.Directory.GetFiles(dir)
        Guion(Sub() Dialogo("Print", "OK"))
        Boton(f.BarraBotones, 11)
        Dim nuevos As String() = {}
        ' Polls every 100 ms for up to 20 seconds; a new file that is still empty is not yet
        ' accepted.
        Dim fin As Date = Now.AddSeconds(20)
        ' Until the printer has begun to write the file.
        Do
            Esperar(100)
            nuevos = IO.Directory.GetFiles(dir, "*.pdf").Except(antes).ToArray()
        Loop Until (nuevos.Length > 0 AndAlso New IO.FileInfo(nuevos(0)).Length > 0) OrElse Now > fin
        ' Fails both when nothing came in time and when more than one new PDF appeared.
        Assert.Single(nuevos)
        Assert.StartsWith("%PDF", IO.File.ReadAllText(nuevos(0)))
        IO.File.Delete(nuevos(0))
    End Sub

    <Fact>
    Public Sub ArrastrarElMarcoDelMapaDeSituacion()
        Dim f As FormMapa = Arrancar()
        Dim e0 As Rectangle = f.AxMap1.Extent
        Dim k2 As Double = f.AxMap2.Extent.Width / f.AxMap2.ClientSize.Width
        ' p0 is where the main view's centre lies in the inset, so the press lands inside its
        ' frame; p1 is 20 pixels right and 10 down.
        Dim p0 As P = Pixel(f.AxMap2, e0.Center.X, e0.Center.Y), p1 As New P(p0.X + 20, p0.Y + 10)
        Raton(f.AxMap2, "Move", p0, MouseButtons.None)
        Raton(f.AxMap2, "Down", p0)
        Raton(f.AxMap2, "Move", p1)
        Assert.Equal(e0.Center.X, f.AxMap1.Extent.Center.X, 3)
        Raton(f.AxMap2, "Up", p1)
        ' On release, 20 pixels right become 20*k2 east and 10 pixels down become 10*k2 south,
        ' with the width kept, so the view is moved, not zoomed.
        Assert.Equal(e0.Center.X + 20 * k2, f.AxMap1.Extent.Center.X, 3)
        Assert.Equal(e0.Center.Y - 10 * k2, f.AxMap1.Extent.Center.Y, 3)
        Assert.Equal(e0.Width, f.AxMap1.Extent.Width, 3)
    End Sub

    <Fact>
    Public Sub CoordenadasYRotuloDelElementoCercano()
        Dim f As FormMapa = Arrancar()
        f.BotonInfo.PerformClick()
        f.ListaInfo.SelectedItem = "Patrimonio"
        Boton(f.BarraBotones, 7)
        ' 55 m east of Pazo de Garretec (506150, 4805150), then 95 m.
        Raton(f.AxMap1, "Move", Pixel(f.AxMap1, 506205, 4805150), MouseButtons.None)
        Assert.True(f.TextCoord.Visible)
        ' Splitting on "X:" and "Y:" leaves the text before X at index 0, x at 1 and y at 2.
        Dim xy = f.TextCoord.Text.Split({"X:", "Y:"}, StringSplitOptions.None)
        Dim k As Double = Escala(f)
        ' One pixel of map units either way allows for the rounding in Pixel.
        Assert.InRange(CDbl(xy(1)), 506205 - k, 506205 + k)
        Assert.InRange(CDbl(xy(2)), 4805150 - k, 4805150 + k)
        Assert.Equal("Pazo de Garretec" & vbCrLf & "Arquitectura civil", f.ToolTipMapa.GetToolTip(f.AxMap1))
        ' Shown as the window system shows it over the active window; it goes as soon as nothing is near.
        f.ToolTipMapa.Show(f.ToolTipMapa.GetToolTip(f.AxMap1), f.AxMap1)
        Raton(f.AxMap1, "Move", Pixel(f.AxMap1, 506245, 4805150), MouseButtons.None)
        Assert.Equal("", f.ToolTipMapa.GetToolTip(f.AxMap1))
        ' The popup's window is a private field of the ToolTip, read by reflection, since
        ' GetToolTip only gives the text.
        Assert.False(CType(GetType(ToolTip).GetField("tooltip_window", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f.ToolTipMapa), Control).Visible)
    End Sub

End Class
