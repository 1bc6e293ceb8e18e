Imports MapObjectsLT2

''' <summary>
''' Checks the start-up splash and the layers and views the main form loads.
''' </summary>
Public Class PortadaYMapaTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar()
    End Sub

    <Fact>
    Public Sub LaPortadaCreceDesdeSuCentroYSeCierraSola()
        Dim f As FormMapa = Arrancar()
        ' Read by reflection from the form's private field.
        Dim portada As frmPortada = CType(Privado(f, "Presentacion"), frmPortada)
        Assert.True(portada.Visible)
        ' The picture's centre is taken at once, so the later check shows it grew about a fixed
        ' centre; ±2 pixels allow for the integer halving.
        Dim centro As Integer = portada.PictureMapa.Left + portada.PictureMapa.Width \ 2
        ' 1.5 seconds of event pumping lets the growth run and the splash close itself.
        Esperar(1500)
        Assert.True(portada.IsDisposed)
        Assert.True(portada.PictureMapa.Width >= 800)
        Assert.InRange(portada.PictureMapa.Left + portada.PictureMapa.Width \ 2, centro - 2, centro + 2)
    End Sub

    <Fact>
    Public Sub CargaLasCapasEnElMapaYElMapaDeSituacion()
        Dim f As FormMapa = Arrancar()
        Assert.Equal({"   1 Etapa 1: A Ponte - Garretec", "   2 Etapa 2: Garretec - Punta Garre", "   3 Etapa 3: San Xoán - Monte Castro", "   4 Etapa 4: Outeiro - Dolina"}, f.ListaRutasEtapas.Items.Cast(Of String)())
        ' The full extent spans 4800000 to 4810000 in y, 10000 map units high.
        Assert.Equal(4800000.0, f.AxMap1.FullExtent.Bottom, 0)
        Assert.Equal(4810000.0, f.AxMap1.FullExtent.Top, 0)
        ' Each redraw of the main map frames its view in the inset, over the whole overview image.
        Dim marco As Rectangle = CType(Privado(f, "rectanguloSituacion"), Rectangle)
        ' The frame's top-left corner must equal the main view's.
        Assert.Equal({f.AxMap1.Extent.Left, f.AxMap1.Extent.Top}, {marco.Left, marco.Top})
        Assert.Equal(10000.0, f.AxMap2.Extent.Height, 3)
    End Sub

End Class
