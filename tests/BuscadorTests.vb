Imports MapObjectsLT2

' Background layers, Info and the search panel (Buscador), on the shipped data.
Public Class BuscadorTests
    Implements IDisposable

    Private ReadOnly f As FormMapa = Arrancar()
    Private ReadOnly mensajes As List(Of String) = Responder(DialogResult.OK)

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar()
    End Sub

    ''' <summary>A click on entry i of a list.</summary>
    Private Sub Marcar(lista As ListBox, i As Integer)
        Dim r As Drawing.Rectangle = lista.GetItemRectangle(i)
        Click(lista, New Drawing.Point(r.X + 6, r.Y + r.Height \ 2))
    End Sub

    Private Sub Abrir(tipo As String)
        f.BotonBuscador.PerformClick()
        f.ComboBusqueda.SelectedItem = tipo
    End Sub

    ''' <summary>Types texto, presses Búsqueda and gives the list shown.</summary>
    Private Function Buscar(texto As String) As String()
        f.TextoBusqueda.Text = texto
        f.ButtonBusqueda.PerformClick()
        Return f.ListaBusqueda.Items.Cast(Of String)().ToArray()
    End Function

    Private Function Capa(nombre As String) As Boolean
        Return Privado(f, nombre).Visible
    End Function

    <Fact>
    Public Sub LosFondosMuestranYOcultanSusCapas()
        ' "Relieve" off, "Curvas de nivel" on.
        Marcar(f.ListaTopografia, 0)
        Marcar(f.ListaTopografia, 6)
        Assert.False(Capa("capaImagenRelieve"))
        Assert.True(Capa("capaCPrincipales") And Capa("capaCPrincipalesDolina") And Capa("capaCSecundarias") And Capa("capaCSecundariasDolina"))
    End Sub

    <Fact>
    Public Sub InfoMuestraLosCamposYLaMedidaDelElementoPulsado()
        f.BotonInfo.PerformClick()
        Marcar(f.ListaInfo, 5)
        Assert.True(f.ListaTopografia.GetItemChecked(5))
        ' Inside the land-use cell Xunqueira de Garre (FEATUREID 14).
        Click(f.AxMap1, Pixel(f.AxMap1, 503900, 4808000))
        Assert.Equal({"CODIGO: Z", "NOMBRE: Xunqueira de Garre", "CLASE: Zona húmeda", "SUPERFICIE: 437.22", "PERIMETRO: 8378"},
                     {f.LabelInfo1.Text & f.TextInfo1.Text, f.LabelInfo2.Text & f.TextInfo2.Text, f.LabelInfo3.Text & f.TextInfo3.Text, f.LabelInfo4.Text & f.TextInfo4.Text, f.LabelInfo5.Text & f.TextInfo5.Text})
        ' Its ring: perimeter 8377.7 m, area 4372153 m².
        Assert.Contains("Perímetro: 8378 m", f.TextArea.Text)
        Assert.Contains("Area: 437.2153 ha", f.TextArea.Text)
        Assert.True(f.Panelmedida.Visible)
    End Sub

    <Fact>
    Public Sub InfoEligeLaCarreteraMasCercanaYNadaLejosDeTodas()
        f.BotonInfo.PerformClick()
        Marcar(f.ListaInfo, 3)
        ' Between the railway (FEATUREID 1, 42 m away) and the road A Ponte - San Xoán (7, 2 m away).
        Click(f.AxMap1, Pixel(f.AxMap1, 502880, 4803610))
        Assert.Equal("A Ponte - San Xoán", f.TextInfo2.Text)
        Assert.Contains("Longitud: 5042 m", f.TextLongitud.Text)
        ' Over 1.5 km from any road.
        Click(f.AxMap1, Pixel(f.AxMap1, 504000, 4808000))
        Assert.Equal("", f.LabelInfo1.Text & f.TextInfo1.Text & f.TextInfo2.Text & f.TextLongitud.Text & f.TextArea.Text)
    End Sub

    <Fact>
    Public Sub BuscaPorTextoConElBotonOConIntro()
        Abrir("Patrimonio")
        Assert.Equal({"  13 Ermita del Monte Castro", "  17 Ermita de Lamas"}, Buscar("Ermita"))
        Assert.Equal({"2 elementos encontrados"}, mensajes)
        ' The view holds both sites (Y 4803150 and 4808600) and fills the window's height.
        Dim margen As Double = f.AxMap1.MinWidth / 2
        Assert.Equal(4808600 + margen, f.AxMap1.Extent.Top, 3)
        Assert.Equal(4803150 - margen, f.AxMap1.Extent.Bottom, 3)
        Assert.Equal((500900 + 501950) / 2, f.AxMap1.Extent.Center.X, 3)
        ' Empty text and Enter: all 17 sites.
        f.TextoBusqueda.Text = ""
        Tecla(f.TextoBusqueda, ChrW(Keys.Enter))
        Assert.Equal(17, f.ListaBusqueda.Items.Count)
        Assert.Equal("17 elementos encontrados", mensajes(1))
    End Sub

    <Fact>
    Public Sub BuscaSoloDentroDelRadioDeLaReferencia()
        Abrir("Patrimonio")
        f.ComboBusqueda3.SelectedItem = "Rutas"
        f.ComboBusqueda4.SelectedItem = "Etapa 1: A Ponte - Garretec"
        f.UpDownBusqueda.Value = 150
        ' From stage 1: Puente d'Arriba 39 m, Molino de Garre 54 m, Casa do Concello 103 m; Cruceiro de A Ponte 212 m.
        Assert.Equal({"   1 Puente d'Arriba", "   2 Molino de Garre", "   8 Casa do Concello"}, Buscar(""))
        Assert.Equal({"3 elementos encontrados"}, mensajes)
    End Sub

    <Fact>
    Public Sub LaBusquedaAdmiteApostrofoMinusculasYSubtipo()
        Abrir("Patrimonio")
        Assert.Equal({"   1 Puente d'Arriba"}, Buscar("d'Arriba"))
        ' Torre de San Xoán matches the text too, but it is civil architecture.
        f.ComboBusqueda2.SelectedItem = "Arquitectura religiosa"
        Assert.Equal({"  12 Iglesia de San Xoán"}, Buscar("san xoán"))
        ' An apostrophe in the reference value: the rivers within 400 m of Puente d'Arriba (Río Garre 21 m, the next 777 m).
        Abrir("Ríos")
        f.ComboBusqueda3.SelectedItem = "Patrimonio"
        f.ComboBusqueda4.SelectedItem = "Puente d'Arriba"
        Assert.Equal({"   1 Río Garre"}, Buscar(""))
    End Sub

    <Fact>
    Public Sub ElegirUnResultadoLoSeñalaYCentraElMapa()
        Abrir("Patrimonio")
        Buscar("Ermita")
        ' A click 70 m from Ermita de Lamas.
        Click(f.AxMap1, Pixel(f.AxMap1, 500950, 4808550))
        Assert.Equal("  17 Ermita de Lamas", f.ListaBusqueda.SelectedItem)
        ' A click on a site that the search did not find drops the selection.
        Click(f.AxMap1, Pixel(f.AxMap1, 502200, 4806950))
        Assert.Null(f.ListaBusqueda.SelectedItem)
        Assert.True(CType(Privado(f, "rsElemento"), Recordset).EOF)
        ' Zoom in on it (toolbar Zoom and a click), leaving Ermita del Monte Castro out of view, then pick that one.
        Boton(f.BarraBotones, 3)
        Dim p As Drawing.Point = Pixel(f.AxMap1, 500900, 4808600)
        Guion(Sub() Raton(f.AxMap1, "Up", p))
        Raton(f.AxMap1, "Down", p)
        Marcar(f.ListaBusqueda, 0)
        Assert.Equal(501950.0, f.AxMap1.Extent.Center.X, 3)
        Assert.Equal(4803150.0, f.AxMap1.Extent.Center.Y, 3)
        Assert.Equal("Ermita del Monte Castro", CType(Privado(f, "rsElemento"), Recordset).Fields.Item("NOMBRE").ValueAsString)
    End Sub

    <Fact>
    Public Sub LimpiarDejaElBuscadorComoAlEmpezar()
        Abrir("Patrimonio")
        f.ComboBusqueda2.SelectedItem = "Infraestructuras"
        Buscar("de")
        f.ComboBusqueda3.SelectedItem = "Rutas"
        f.UpDownBusqueda.Value = 150
        f.BotonLimpiaBusqueda.PerformClick()
        Assert.Equal({"Poblaciones", "(cualquiera)", "", "", ""}, {f.ComboBusqueda.Text, f.ComboBusqueda2.Text, f.ComboBusqueda3.Text, f.ComboBusqueda4.Text, f.TextoBusqueda.Text})
        Assert.Equal(4, f.ComboBusqueda2.Items.Count)
        Assert.Equal(400D, f.UpDownBusqueda.Value)
        Assert.Empty(f.ListaBusqueda.Items)
        Assert.Null(Privado(f, "rsConjunto"))
    End Sub

End Class
