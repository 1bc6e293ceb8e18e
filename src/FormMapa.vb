' Drives a map viewer with two MapObjects LT controls. AxMap1 shows the image and shapefile layers
' that CargaCapas loads. AxMap2 is a small overview whose draggable rectangle sets AxMap1's extent
' and is reset from it whenever AxMap1 redraws. Side panels chosen by a group of radio buttons
' (help, heritage, routes, search, info, legend) each switch capaActiva, the layer that clicks,
' tooltips and searches query. Highlights are carried by shared fields: rsConjunto holds a group
' of features, rsElemento a single one, and puntoRuta a route marker, and AxMap1_BeforeLayerDraw
' paints them when layer 0 draws, so handlers set these fields and then refresh. CargaCapas must
' run before InicializaCosas, which reads the loaded route and locality layers.
Imports MapObjectsLT2

Public Class FormMapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The identify pointer stands for "no tool active": ponPuntero falls back to it when no
    ''' toolbar tool is pushed, and AxMap1_MouseUpEvent only treats a left click as a feature
    ''' selection while this pointer is set.
    ''' </summary>
    Const punteroInicial = MousePointerConstants.moIdentify

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        CargaCapas()
        ' Order matters here: InicializaCosas reads capaRutas.Records and assigns capaLocalidad,
        ' so the layers must already be loaded by CargaCapas.
        InicializaCosas()
        ' Each of these assignments raises its control's change handler, so the legend panel is
        ' brought to the front, the info layer is chosen and the heritage list is filled before
        ' the form is first shown.
        BotonLeyenda.Checked = True
        ListaInfo.SelectedItem = "Poblaciones"
        RBTodos.Checked = True


    End Sub

    Shared Sub Main()
        Application.Run(New FormMapa)
    End Sub

    Private Sub FormMapa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The cover form is shown without blocking, so the main form keeps loading and responding
        ' behind it.
        Presentacion.Show()

    End Sub

    Private Presentacion As New frmPortada
    ''' <summary>
    ''' Base path of the selected heritage item's documents, without extension; fotoElemento builds
    ''' it and loads "&lt;documento&gt;.jpg", and BotonPagina_Click later opens
    ''' "&lt;documento&gt;.htm".
    ''' </summary>
    Private documento As String
    ''' <summary>
    ''' Sets up the controls' initial content and the symbols used to draw highlights, measurements
    ''' and the overview rectangle, then selects the default active layer.
    ''' </summary>
    Private Sub InicializaCosas()
        ' All side panels share the top-left corner, so which one is visible depends only on
        ' BringToFront in BotonesPrincipales_CheckedChanged.
        Dim puntoArriba As New System.Drawing.Point(0, 0)
        PanelAyuda.Location = puntoArriba
        PanelPatrimonio.Location = puntoArriba
        PanelRutas.Location = puntoArriba
        PanelBuscador.Location = puntoArriba
        PanelInfo.Location = puntoArriba
        PanelLeyenda.Location = puntoArriba
        ' Lista de Topografía
        ListaTopografia.Items.Clear()
        ' The insertion order is the index that ListaTopografia_ItemCheck switches on, so
        ' reordering these items changes which layers each box toggles. The check states match the
        ' Visible values CargaCapas gave the same layers.
        ListaTopografia.Items.Add("Relieve", True)
        ListaTopografia.Items.Add("Límite municipal", True)
        ListaTopografia.Items.Add("Poblaciones", True)
        ListaTopografia.Items.Add("Carreteras", True)
        ListaTopografia.Items.Add("Ríos", True)
        ListaTopografia.Items.Add("Uso del suelo", False)
        ListaTopografia.Items.Add("Curvas de nivel", False)

        ' Lista de Rutas
        Dim recRuta As Recordset = capaRutas.Records
        ListaRutasEtapas.Items.Clear()
        While Not recRuta.EOF
            ListaRutasEtapas.Items.Add(recRuta.Fields.Item("FEATUREID").ValueAsString.PadLeft(4) & " " _
            & recRuta.Fields.Item("ETAPA").ValueAsString)
            recRuta.MoveNext()
        End While
        ' The recordset is rewound so later readers of it start from the first record.
        recRuta.MoveFirst()
        ' Buscador
        UpDownBusqueda.Text = "400"
        ComboBusqueda.SelectedIndex = 0
        'Mapa de situación
        symSituacion.SymbolType = SymbolTypeConstants.moFillSymbol
        symSituacion.Style = 8
        symSituacion.Color = System.Convert.ToUInt32(12632256)
        symSituacion.Size = 3
        symSituacion.Outline = True
        symSituacion.OutlineColor = System.Convert.ToUInt32(255)
        'Ruta
        puntoRuta = Nothing
        symPuntoRuta.SymbolType = SymbolTypeConstants.moPointSymbol
        symPuntoRuta.Style = 0
        symPuntoRuta.Color = System.Convert.ToUInt32(13697023)
        symPuntoRuta.Size = 9
        symPuntoRuta.Outline = False
        'Información de símbolos
        symPunto.SymbolType = SymbolTypeConstants.moPointSymbol
        symPunto.Style = 0
        symPunto.Color = System.Convert.ToUInt32(255)
        symPunto.Size = 18
        symLinea.SymbolType = SymbolTypeConstants.moLineSymbol
        symLinea.Style = 1
        symLinea.Color = symPunto.Color
        symLinea.Size = 5
        symArea.SymbolType = SymbolTypeConstants.moFillSymbol
        symArea.Style = 10
        symArea.Color = symLinea.Color
        symArea.Outline = False
        ' Text symbol used by AxMap1_BeforeLayerDraw to label the selected feature with the value
        ' of its second field.
        txtSymElemento.Color = System.Convert.ToUInt32(16777215)
        symConjuntoPunto.SymbolType = SymbolTypeConstants.moPointSymbol
        symConjuntoPunto.Style = 0
        symConjuntoPunto.Color = System.Convert.ToUInt32(13697023)
        symConjuntoPunto.Size = 18
        symConjuntoLinea.SymbolType = SymbolTypeConstants.moLineSymbol
        symConjuntoLinea.Style = 1
        symConjuntoLinea.Color = symConjuntoPunto.Color
        symConjuntoLinea.Size = 5
        symConjuntoArea.SymbolType = SymbolTypeConstants.moFillSymbol
        symConjuntoArea.Style = 10
        symConjuntoArea.Color = symConjuntoLinea.Color
        symConjuntoArea.Outline = True
        symConjuntoArea.OutlineColor = symConjuntoLinea.Color
        symConjuntoArea.Size = 2

        ' Until a panel chooses another layer, clicks, tooltips and searches act on the localities
        ' layer.
        capaActiva = capaLocalidad
    End Sub

    ''' <summary>
    ''' Loads every layer from the Layers folder beside the startup directory. Each block sets File
    ''' and only configures the layer and adds it to a map when Valid is true, so a file that fails
    ''' to load is skipped without any message. The layer fields still exist in that case.
    ''' </summary>
    Private Sub CargaCapas()
        ' Carga de la capa de imagen con el mapa de situación
        capaImagenSituacion.File = Application.StartupPath & "\..\Layers\Garretec_P.jpg"
        If capaImagenSituacion.Valid Then
            capaImagenSituacion.Name = "Mapa de situacion"
            capaImagenSituacion.UpdateWhileDrawing = False
            capaImagenSituacion.Visible = True
            ' The location image goes to the overview map AxMap2; the relief image loaded next is
            ' AxMap1's background and also defines its full extent in BarraBotones_ButtonClick.
            AxMap2.Layers.Add(capaImagenSituacion)
        End If

        ' Carga de la capa de imagen con el mapa en gis
        capaImagenRelieve.File = Application.StartupPath & "\..\Layers\Garretec_G.jpg"
        If capaImagenRelieve.Valid Then
            capaImagenRelieve.Name = "Imagen de fondo"
            capaImagenRelieve.UpdateWhileDrawing = False
            capaImagenRelieve.Visible = True
            AxMap1.Layers.Add(capaImagenRelieve)
        End If

        ' Carga de la capa de Curvas de nivel Principales
        capaCPrincipales.File = Application.StartupPath & "\..\Layers\Curva principal.shp"
        ' The four main and secondary contour layers start hidden; ListaTopografia item 6 shows
        ' and hides all four together.
        If capaCPrincipales.Valid Then
            capaCPrincipales.Name = "Curvas principales"
            capaCPrincipales.Symbol.Color = System.Convert.ToUInt32(22919)
            capaCPrincipales.Symbol.Size = 2
            capaCPrincipales.Visible = False
            AxMap1.Layers.Add(capaCPrincipales)
        End If

        ' Carga de la capa de Curvas de nivel Principales de Dolina
        capaCPrincipalesDolina.File = Application.StartupPath & "\..\Layers\Curva principal de dolina.shp"
        If capaCPrincipalesDolina.Valid Then
            capaCPrincipalesDolina.Name = "Curvas principales de dolina"
            capaCPrincipalesDolina.Symbol.Style = 1
            capaCPrincipalesDolina.Symbol.Color = System.Convert.ToUInt32(22919)
            capaCPrincipalesDolina.Symbol.Size = 2
            capaCPrincipalesDolina.Visible = False
            AxMap1.Layers.Add(capaCPrincipalesDolina)
        End If

        ' Carga de la capa de Curvas de nivel Secundarias
        capaCSecundarias.File = Application.StartupPath & "\..\Layers\Curva secundaria.shp"
        If capaCSecundarias.Valid Then
            capaCSecundarias.Name = "Curvas secundarias"
            capaCSecundarias.Symbol.Color = System.Convert.ToUInt32(22919)
            capaCSecundarias.Symbol.Size = 0
            capaCSecundarias.Visible = False
            AxMap1.Layers.Add(capaCSecundarias)
        End If

        ' Carga de la capa de Curvas de nivel Secundarias de Dolina
        capaCSecundariasDolina.File = Application.StartupPath & "\..\Layers\Curva secundaria de dolina.shp"
        If capaCSecundariasDolina.Valid Then
            capaCSecundariasDolina.Name = "Curvas secundarias de dolina"
            capaCSecundariasDolina.Symbol.Style = 1
            capaCSecundariasDolina.Symbol.Color = System.Convert.ToUInt32(22919)
            capaCSecundariasDolina.Symbol.Size = 0
            capaCSecundariasDolina.Visible = False
            AxMap1.Layers.Add(capaCSecundariasDolina)
        End If

        ' Carga de la capa de Curvas de nivel Secundarias de 5
        capaCSecundaria5m.File = Application.StartupPath & "\..\Layers\Curva 5m.shp"
        ' The 5 m contour layer starts visible and is not among the layers that the contour
        ' checkbox toggles.
        If capaCSecundaria5m.Valid Then
            capaCSecundaria5m.Name = "Curva cota 5"
            capaCSecundaria5m.Symbol.Color = System.Convert.ToUInt32(22919)
            capaCSecundaria5m.Symbol.Size = 0
            capaCSecundaria5m.Visible = True
            AxMap1.Layers.Add(capaCSecundaria5m)
        End If

        ' Carga de la capa de Marisma
        capaMarisma.File = Application.StartupPath & "\..\Layers\Marisma.shp"
        If capaMarisma.Valid Then
            capaMarisma.Name = "Marisma"
            capaMarisma.Symbol.Color = System.Convert.ToUInt32(8404992)
            capaMarisma.Symbol.Size = 0
            capaMarisma.Visible = True
            AxMap1.Layers.Add(capaMarisma)
        End If

        ' Carga de la capa de Playa
        capaPlaya.File = Application.StartupPath & "\..\Layers\Playa.shp"
        If capaPlaya.Valid Then
            capaPlaya.Name = "Playa"
            capaPlaya.Symbol.Color = System.Convert.ToUInt32(13697023)
            capaPlaya.Symbol.Size = 0
            capaPlaya.Visible = True
            AxMap1.Layers.Add(capaPlaya)
        End If

        ' Carga de la capa de Canal
        capaCanal.File = Application.StartupPath & "\..\Layers\Canal.shp"
        If capaCanal.Valid Then
            capaCanal.Name = "Canal"
            capaCanal.Symbol.Color = System.Convert.ToUInt32(8421440)
            capaCanal.Symbol.Size = 4
            capaCanal.Visible = True
            AxMap1.Layers.Add(capaCanal)
        End If

        ' Carga de la capa de Rias
        capaRias.File = Application.StartupPath & "\..\Layers\Ría.shp"
        If capaRias.Valid Then
            capaRias.Name = "Rías"
            capaRias.Symbol.Color = System.Convert.ToUInt32(8421440)
            capaRias.Symbol.Size = 3
            capaRias.Visible = True
            AxMap1.Layers.Add(capaRias)
        End If

        ' Carga de la capa de Rios
        capaRios.File = Application.StartupPath & "\..\Layers\Río.shp"
        If capaRios.Valid Then
            capaRios.Name = "Ríos"
            capaRios.Symbol.Color = System.Convert.ToUInt32(8421440)
            capaRios.Symbol.Size = 2
            capaRios.Visible = True
            AxMap1.Layers.Add(capaRios)
        End If

        ' Carga de la capa de Diques
        capaDiques.File = Application.StartupPath & "\..\Layers\Dique.shp"
        If capaDiques.Valid Then
            capaDiques.Name = "Diques"
            capaDiques.Symbol.Color = System.Convert.ToUInt32(4210752)
            capaDiques.Symbol.Size = 4
            capaDiques.Visible = True
            AxMap1.Layers.Add(capaDiques)
        End If

        ' Carga de la capa de carreteras     
        capaCarreteras.File = Application.StartupPath & "\..\Layers\Red de carreteras.shp"
        ' ValueCount is set first so that indices 0 to 10 exist. A road is drawn with the symbol
        ' whose Value equals its CATEGORIA text exactly.
        If capaCarreteras.Valid Then
            capaCarreteras.Name = "Carreteras"
            Dim VMRcarreteras As New ValueMapRendererClass
            With VMRcarreteras
                .SymbolType = SymbolTypeConstants.moLineSymbol
                .Field = "CATEGORIA"
                .ValueCount = 11
                .Value(0) = "Ferrocarril"
                .Symbol(0).Color = System.Convert.ToUInt32(0)
                .Symbol(0).Size = 3
                .Value(1) = "Autovía"
                .Symbol(1).Color = System.Convert.ToUInt32(12632256)
                .Symbol(1).Size = 5
                .Value(2) = "Enlace autovía"
                .Symbol(2).Color = System.Convert.ToUInt32(12632256)
                .Symbol(2).Size = 2
                .Value(3) = "Carretera nacional"
                .Symbol(3).Color = System.Convert.ToUInt32(255)
                .Symbol(3).Size = 3
                .Value(4) = "Carretera autonómica primaria"
                .Symbol(4).Color = System.Convert.ToUInt32(33023)
                .Symbol(4).Size = 3
                .Value(5) = "Carretera autonómica secundaria"
                .Symbol(5).Color = System.Convert.ToUInt32(32768)
                .Symbol(5).Size = 3
                .Value(6) = "Carretera autonómica local"
                .Symbol(6).Color = System.Convert.ToUInt32(65535)
                .Symbol(6).Size = 2
                .Value(7) = "Carretera municipal"
                .Symbol(7).Color = System.Convert.ToUInt32(8388736)
                .Symbol(7).Size = 2
                .Value(8) = "Vía urbanizada"
                .Symbol(8).Color = System.Convert.ToUInt32(16777215)
                .Symbol(8).Size = 2
                .Value(9) = "Camino"
                .Symbol(9).Color = System.Convert.ToUInt32(16777215)
                .Symbol(9).Size = 1
                .Value(10) = "Pista forestal"
                .Symbol(10).Style = 2
                .Symbol(10).Color = System.Convert.ToUInt32(16777215)
                .Symbol(10).Size = 2
            End With
            capaCarreteras.Renderer = VMRcarreteras
            capaCarreteras.Visible = True
            AxMap1.Layers.Add(capaCarreteras)
        End If
        ' Carga de la capa de poblamiento
        capaPoblamiento.File = Application.StartupPath & "\..\Layers\Poblamiento.shp"
        ' The settlement, population and locality layers are shown and hidden together by
        ' ListaTopografia item 2.
        If capaPoblamiento.Valid Then
            capaPoblamiento.Name = "Poblamiento"
            capaPoblamiento.Symbol.Style = 10
            capaPoblamiento.Symbol.Color = System.Convert.ToUInt32(0)
            capaPoblamiento.Symbol.Outline = True
            capaPoblamiento.Symbol.OutlineColor = System.Convert.ToUInt32(0)
            capaPoblamiento.Symbol.Size = 0
            capaPoblamiento.Visible = True
            AxMap1.Layers.Add(capaPoblamiento)
        End If

        ' Carga de la capa de Poblaciones
        capaPoblaciones.File = Application.StartupPath & "\..\Layers\Población.shp"
        If capaPoblaciones.Valid Then
            capaPoblaciones.Name = "Poblaciones"
            capaPoblaciones.Symbol.Color = System.Convert.ToUInt32(0)
            capaPoblaciones.Symbol.Size = 0
            capaPoblaciones.Visible = True
            AxMap1.Layers.Add(capaPoblaciones)
        End If

        ' Carga de la capa de Localidades
        capaLocalidad.File = Application.StartupPath & "\..\Layers\Núcleo urbano.shp"
        ' Localities are labelled with their AGRUPACION value through a label placer that does not
        ' repeat identical labels.
        If capaLocalidad.Valid Then
            capaLocalidad.Name = "Localidad"
            capaLocalidad.Symbol.Style = 7
            capaLocalidad.Symbol.Color = System.Convert.ToUInt32(4210752)
            capaLocalidad.Symbol.Outline = True
            capaLocalidad.Symbol.OutlineColor = System.Convert.ToUInt32(4210752)
            capaLocalidad.Symbol.Size = 2
            Dim lpLocalidad As New LabelPlacerClass
            lpLocalidad.Field = "AGRUPACION"
            lpLocalidad.AllowDuplicates = False
            lpLocalidad.DefaultSymbol.Color = System.Convert.ToUInt32(16777215)
            lpLocalidad.MaskLabels = True
            lpLocalidad.MaskColor = System.Convert.ToUInt32(8421504)


            capaLocalidad.Renderer = lpLocalidad

            capaLocalidad.Visible = True
            AxMap1.Layers.Add(capaLocalidad)
            ' A second layer object over the same file gives the overview map its own locality
            ' symbol without changing the one AxMap1 uses. It is only set up when the main
            ' locality layer loaded.
            capaLocalidad2.File = capaLocalidad.File
            capaLocalidad2.Symbol.Style = 8
            capaLocalidad2.Symbol.Color = capaLocalidad.Symbol.Color
            capaLocalidad2.Visible = True
            AxMap2.Layers.Add(capaLocalidad2)
        End If

        ' Carga de la capa de Uso del suelo
        capaUsoSuelo.File = Application.StartupPath & "\..\Layers\Uso del suelo.shp"
        If capaUsoSuelo.Valid Then
            capaUsoSuelo.Name = "Uso del suelo"

            ' Land-use polygons are coloured by their CODIGO value, which must match one of the 20
            ' codes exactly.
            Dim VMRUsoSuelo As New ValueMapRendererClass()

            With VMRUsoSuelo
                .SymbolType = SymbolTypeConstants.moFillSymbol
                .Field = "CODIGO"
                .ValueCount = 20
                ' All 20 symbols first get the same fill style and no outline; the assignments
                ' that follow set only each code's colour.
                For I As Short = 0 To .ValueCount - 1
                    .Symbol(I).Style = 10
                    .Symbol(I).Outline = False
                Next

                .Value(0) = "RIA"
                .Symbol(0).Color = System.Convert.ToUInt32(8421440)
                .Value(1) = "E"
                .Symbol(1).Color = System.Convert.ToUInt32(4210816)
                .Value(2) = "PR"
                .Symbol(2).Color = System.Convert.ToUInt32(32896)
                .Value(3) = "B"
                .Symbol(3).Color = System.Convert.ToUInt32(7051175)
                .Value(4) = "BM"
                .Symbol(4).Color = System.Convert.ToUInt32(13697023)
                .Value(5) = "BR"
                .Symbol(5).Color = System.Convert.ToUInt32(12639424)
                .Value(6) = "QI"
                .Symbol(6).Color = System.Convert.ToUInt32(128)
                .Value(7) = "Z"
                .Symbol(7).Color = System.Convert.ToUInt32(8404992)
                .Value(8) = "PA"
                .Symbol(8).Color = System.Convert.ToUInt32(16776960)
                .Value(9) = "IV"
                .Symbol(9).Color = System.Convert.ToUInt32(16711680)
                .Value(10) = "CA"
                .Symbol(10).Color = System.Convert.ToUInt32(8421504)
                .Value(11) = "DIQUE"
                .Symbol(11).Color = System.Convert.ToUInt32(4210752)
                .Value(12) = "VP"
                .Symbol(12).Color = System.Convert.ToUInt32(8421504)
                .Value(13) = "R1"
                .Symbol(13).Color = System.Convert.ToUInt32(12632256)
                .Value(14) = "R2"
                .Symbol(14).Color = System.Convert.ToUInt32(255)
                .Value(15) = "R3"
                .Symbol(15).Color = System.Convert.ToUInt32(65535)
                .Value(16) = "R4"
                .Symbol(16).Color = System.Convert.ToUInt32(16777215)
                .Value(17) = "FERRO"
                .Symbol(17).Color = System.Convert.ToUInt32(0)
                .Value(18) = "U"
                .Symbol(18).Color = System.Convert.ToUInt32(0)
                .Value(19) = "V"
                .Symbol(19).Color = System.Convert.ToUInt32(33023)
            End With

            ' Codes are placed as labels on the polygons, with the value map renderer above given
            ' as the placer's background renderer.
            Dim lpUsoSuelo As New LabelPlacerClass
            With lpUsoSuelo
                .BackgroundRenderer = VMRUsoSuelo
                .DrawBackground = False
                .Field = "CODIGO"
                .AllowDuplicates = False
                .PlaceAbove = False
                .PlaceBelow = False
                .PlaceOn = True
                .DefaultSymbol.Color = System.Convert.ToUInt32(16777215)
            End With

            capaUsoSuelo.Renderer = lpUsoSuelo
            capaUsoSuelo.Visible = False
            AxMap1.Layers.Add(capaUsoSuelo)
        End If

        ' Carga de la capa de Límite municipal
        capaLimiteMunicipal.File = Application.StartupPath & "\..\Layers\Límite municipal.shp"
        If capaLimiteMunicipal.Valid Then
            capaLimiteMunicipal.Name = "Límite municipal"
            capaLimiteMunicipal.Symbol.Style = 3
            capaLimiteMunicipal.Symbol.Color = System.Convert.ToUInt32(0)
            capaLimiteMunicipal.Symbol.Size = 3
            capaLimiteMunicipal.Visible = True
            AxMap1.Layers.Add(capaLimiteMunicipal)
            ' The same layer object is added to both maps, so the municipal boundary appears on
            ' the main map and on the overview.
            AxMap2.Layers.Add(capaLimiteMunicipal)
        End If

        ' Carga de la capa de Ruta
        capaRutas.File = Application.StartupPath & "\..\Layers\Ruta.shp"
        If capaRutas.Valid Then
            capaRutas.Name = "Rutas"
            capaRutas.Symbol.Style = 2
            capaRutas.Symbol.Color = System.Convert.ToUInt32(13697023)
            capaRutas.Symbol.Size = 5
            ' Routes start hidden; the routes panel and the info list make the layer visible when
            ' they need it.
            capaRutas.Visible = False
            AxMap1.Layers.Add(capaRutas)
        End If

        ' Carga de la capa de Lugares de interés
        capaLugaresInteres.File = Application.StartupPath & "\..\Layers\Lugar de interés.shp"
        If capaLugaresInteres.Valid Then
            capaLugaresInteres.Name = "Lugares de Interes"
            ' vmrLugaresInteres and lpLugares are fields rather than locals because
            ' BotoncillosPatrimonio_CheckedChanged later changes their symbol sizes and label
            ' field, and other handlers read lpLugares.Field to build list entries.
            With vmrLugaresInteres
                .SymbolType = SymbolTypeConstants.moPointSymbol
                .Field = "TIPO"
                .ValueCount = 3
                .Value(0) = "Infraestructuras"
                .Symbol(0).Style = 2
                .Symbol(0).Color = System.Convert.ToUInt32(16777088)

                .Value(1) = "Arquitectura civil"
                .Symbol(1).Style = 1
                .Symbol(1).Color = System.Convert.ToUInt32(8454143)

                .Value(2) = "Arquitectura religiosa"
                .Symbol(2).Style = 0
                .Symbol(2).Color = System.Convert.ToUInt32(16744703)
            End With
            With lpLugares
                .BackgroundRenderer = vmrLugaresInteres
                .Field = "ID"
                .PlaceAbove = False
                .PlaceOn = False
                .PlaceBelow = True
            End With
            ' The group renderer runs the value map renderer and then the label placer, so each
            ' place of interest gets its type symbol and its label.
            Dim grLugaresInteres As New GroupRendererClass
            grLugaresInteres.Add(vmrLugaresInteres)
            grLugaresInteres.Add(lpLugares)

            capaLugaresInteres.Renderer = grLugaresInteres

            capaLugaresInteres.Visible = False
            AxMap1.Layers.Add(capaLugaresInteres)
        End If
    End Sub

    ''' <summary>
    ''' After the overview's layer 0 draws, the rectangle showing AxMap1's current extent is painted
    ''' over it.
    ''' </summary>
    Private Sub AxMap2_AfterLayerDraw(ByVal sender As System.Object, ByVal e As AxMapObjectsLT2._DMapEvents_AfterLayerDrawEvent) Handles AxMap2.AfterLayerDraw
        If e.index = 0 Then
            AxMap2.DrawShape(rectanguloSituacion, symSituacion)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user drag the viewport rectangle on the overview map. While panning, the rectangle
    ''' is moved by the step since the last event. For example, a move from (1000, 2000) to (1100,
    ''' 1950) offsets it by (100, -50). Otherwise, the pointer turns into a pan hand only while it
    ''' hovers over the rectangle with no button pressed.
    ''' </summary>
    Private Sub AxMap2_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseMoveEvent) Handles AxMap2.MouseMoveEvent
        Dim pMapa As Point = AxMap2.ToMapPoint(e.x, e.y)
        If AxMap2.MousePointer = MousePointerConstants.moPanning Then
            rectanguloSituacion.Offset((pMapa.X - inicioArrastre.X), (pMapa.Y - inicioArrastre.Y))
            AxMap2.CtlRefresh()
            ' The start point is reset to the current point, so the next move adds only its own
            ' step and not the whole distance dragged so far.
            inicioArrastre = pMapa
        ElseIf rectanguloSituacion.IsPointIn(pMapa) And e.button = 0 Then 'si el puntero está en el rectangulo y no se pulsa click
            AxMap2.MousePointer = MousePointerConstants.moPan
        Else
            AxMap2.MousePointer = MousePointerConstants.moDefault
        End If
    End Sub

    ''' <summary>
    ''' A left press only starts a drag when the pointer is already the pan hand, which
    ''' AxMap2_MouseMoveEvent shows only over the rectangle.
    ''' </summary>
    Private Sub AxMap2_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseDownEvent) Handles AxMap2.MouseDownEvent
        If e.button = 1 And AxMap2.MousePointer = MousePointerConstants.moPan Then
            AxMap2.MousePointer = MousePointerConstants.moPanning
            inicioArrastre = AxMap2.ToMapPoint(e.x, e.y)
        End If
    End Sub

    ''' <summary>
    ''' On release, AxMap1 takes the dragged rectangle as its extent; its next redraw copies the
    ''' extent back into rectanguloSituacion in AxMap1_BeforeLayerDraw.
    ''' </summary>
    Private Sub AxMap2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseUpEvent) Handles AxMap2.MouseUpEvent
        If AxMap2.MousePointer = MousePointerConstants.moPanning Then
            AxMap2.MousePointer = MousePointerConstants.moPan
            AxMap1.Extent = rectanguloSituacion
        End If
    End Sub

    ''' <summary>
    ''' Maps each topography checkbox to the layers it shows. The indices follow the order of the
    ''' items added in InicializaCosas, and some items control several layers at once.
    ''' </summary>
    Private Sub ListaTopografia_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListaTopografia.ItemCheck
        ' e.NewValue is used because, during ItemCheck, the list still reports the old check
        ' state.
        Dim bActivada As Boolean = (e.NewValue = CheckState.Checked)
        Select Case e.Index
            Case 0
                capaImagenRelieve.Visible = bActivada
            Case 1
                capaLimiteMunicipal.Visible = bActivada
            Case 2
                capaLocalidad.Visible = bActivada
                capaPoblaciones.Visible = bActivada
                capaPoblamiento.Visible = bActivada
            Case 3
                capaCarreteras.Visible = bActivada
            Case 4
                capaCanal.Visible = bActivada
                capaRias.Visible = bActivada
                capaRios.Visible = bActivada
            Case 5
                capaUsoSuelo.Visible = bActivada
            Case 6
                capaCPrincipales.Visible = bActivada
                capaCPrincipalesDolina.Visible = bActivada
                capaCSecundarias.Visible = bActivada
                capaCSecundariasDolina.Visible = bActivada
        End Select
        AxMap1.RefreshRect(AxMap1.Extent)
    End Sub

    ''' <summary>
    ''' Chooses AxMap1's pointer from the toolbar state, checking zoom, then pan, then area, then
    ''' length, so if more than one button is pushed the earlier one wins. With none pushed it
    ''' returns to the identify pointer that marks selection mode.
    ''' </summary>
    Private Sub ponPuntero()
        ' REASIGNA EL PUNTERO INICIAL
        If tbZoom.Pushed Then
            AxMap1.MousePointer = MousePointerConstants.moZoom
        ElseIf tbPan.Pushed Then
            AxMap1.MousePointer = MousePointerConstants.moPan
        ElseIf tbArea.Pushed Then
            AxMap1.MousePointer = MousePointerConstants.moCross
        ElseIf tbLongitud.Pushed Then
            AxMap1.MousePointer = MousePointerConstants.moPencil
        Else
            AxMap1.MousePointer = punteroInicial
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the button's position in the toolbar, so the case numbers depend on the order
    ''' of its buttons. ponPuntero runs after every click so the pointer follows whatever buttons
    ''' are now pushed.
    ''' </summary>
    Private Sub BarraBotones_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles BarraBotones.ButtonClick
        Select Case BarraBotones.Buttons.IndexOf(e.Button)
            Case 0  'Zoom
                ' Every button is enabled and released and the measuring panel is closed, so
                ' ponPuntero then falls back to the identify pointer.
                For Each tb As ToolBarButton In BarraBotones.Buttons
                    tb.Enabled = True
                    tb.Pushed = False
                Next
                PBCerrarMedida_Click(sender, e)
            Case 1  'Pan
                If tbPan.Pushed Then
                    tbZoom.Pushed = False
                End If
            Case 3
            Case 4  'Zoom - 33%
                ' Enlarges the visible extent by a factor of 4/3. For example, a view 3000 units
                ' wide becomes 4000 wide.
                Dim extensionAuxiliar As Rectangle = AxMap1.Extent
                extensionAuxiliar.ScaleRectangle(1.3333333333333333)
                AxMap1.Extent = extensionAuxiliar
            Case 5  'Extensión completa
                AxMap1.Extent = capaImagenRelieve.Extent
            Case 7  'Medida de Longitud
                ' Length and area measuring share one panel: pushing one tool releases the other
                ' tools, clears any earlier measurement, and sends the other text box behind this
                ' one.
                If tbLongitud.Pushed Then
                    tbArea.Pushed = False
                    tbPan.Pushed = False
                    tbZoom.Pushed = False
                    limpiaMedida()
                    TextLongitud.Clear()
                    TextLongitud.AppendText("Sucesivos clicks " & vbCrLf & "marcan un trayecto. " & vbCrLf)
                    TextLongitud.AppendText("Doble click finaliza. ")
                    TextArea.SendToBack()
                    Panelmedida.Show()
                Else
                    PBCerrarMedida_Click(sender, e)
                End If
            Case 8  'Medida de area
                If tbArea.Pushed Then
                    tbLongitud.Pushed = False
                    tbPan.Pushed = False
                    tbZoom.Pushed = False
                    limpiaMedida()
                    TextArea.Clear()
                    TextArea.AppendText("Sucesivos clicks " & vbCrLf & "marcan un polígono. " & vbCrLf)
                    TextArea.AppendText("Doble click finaliza. ")
                    TextLongitud.SendToBack()
                    Panelmedida.Show()
                Else
                    PBCerrarMedida_Click(sender, e)
                End If
            Case 10  'Guardar
                ' FilterIndex 1 exports JPEG and 2 exports BMP; any other filter choice closes the
                ' dialog without exporting.
                If DialogoGuardar.ShowDialog() = DialogResult.OK Then
                    If DialogoGuardar.FilterIndex = 1 Then
                        AxMap1.ExportMap2(MapObjectsLT2.ExportMapConstants.moExportJPEG, DialogoGuardar.FileName, 1.5)
                    ElseIf DialogoGuardar.FilterIndex = 2 Then
                        AxMap1.ExportMap2(MapObjectsLT2.ExportMapConstants.moExportBMP, DialogoGuardar.FileName, 1.5)
                    End If
                End If
            Case 11 'Imprimir
                If DialogoImprimir.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    AxMap1.PrintMap(PrintDocument1.DocumentName, "", True)
                End If
        End Select
        ponPuntero()
    End Sub

    ''' <summary>
    ''' Also called directly by the toolbar, the panel buttons and the info list. It hides the
    ''' measuring panel, clears the measurement and releases the zoom, length and area tools, so the
    ''' pointer returns to selection mode unless pan is still pushed.
    ''' </summary>
    Private Sub PBCerrarMedida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCerrarmedida.Click
        Panelmedida.Hide()
        limpiaMedida()
        tbLongitud.Pushed = False
        tbArea.Pushed = False
        tbZoom.Pushed = False
        ponPuntero()
    End Sub

    ''' <summary>
    ''' Clears both measurement texts and erases the drawn measurement by refreshing only its
    ''' extent. Because the tracking paths clear before assigning, at most one of medidaLongitud and
    ''' medidaArea is set when this runs, which is why an ElseIf is enough.
    ''' </summary>
    Private Sub limpiaMedida()
        TextLongitud.Clear()
        TextArea.Clear()
        Panelmedida.Refresh()
        If Not medidaLongitud Is Nothing Then
            AxMap1.RefreshRect(medidaLongitud.Extent)
            medidaLongitud = Nothing
        ElseIf Not medidaArea Is Nothing Then
            AxMap1.RefreshRect(medidaArea.Extent)
            medidaArea = Nothing
        End If
        AxMap1.Update()
    End Sub

    ''' <summary>
    ''' Search radius in map units for clicks and tooltips; AxMap1_MouseDownEvent also uses it as
    ''' the size below which a zoom box counts as a plain click.
    ''' </summary>
    Const distanciaBusqueda As Double = 75

    ''' <summary>
    ''' The shapes last measured; AxMap1_AfterLayerDraw paints whichever one is set, and
    ''' limpiaMedida sets both back to Nothing.
    ''' </summary>
    Private medidaLongitud As Line, medidaArea As Polygon
    ''' <summary>
    ''' rsElemento is the single highlighted feature and rsConjunto the highlighted group; setting
    ''' either and refreshing layer 0 makes AxMap1_BeforeLayerDraw draw it.
    ''' </summary>
    Private rsElemento As Recordset, txtSymElemento As TextSymbol = New TextSymbolClass, rsConjunto As Recordset
    ''' <summary>
    ''' rectanguloSituacion is AxMap1's extent as drawn on the overview map, and inicioArrastre is
    ''' the last map point of a drag on that map.
    ''' </summary>
    Private rectanguloSituacion As Rectangle = New RectangleClass, symSituacion As Symbol = New SymbolClass, inicioArrastre As Point = New PointClass
    ''' <summary>
    ''' Map point of the last selection click or of the selected feature, used to recentre AxMap1.
    ''' </summary>
    Private puntoUltimo As Point = New Point
    ''' <summary>
    ''' Current route marker; while it is set, AxMap1_BeforeLayerDraw draws only this point and
    ''' skips the other highlights.
    ''' </summary>
    Private puntoRuta As Point = New Point, symPuntoRuta As Symbol = New Symbol
    Private symPunto As Symbol = New Symbol, symLinea As Symbol = New Symbol, symArea As Symbol = New Symbol
    Private symConjuntoPunto As Symbol = New Symbol, symConjuntoLinea As Symbol = New Symbol, symConjuntoArea As Symbol = New Symbol
    ''' <summary>
    ''' Layer queried by clicks, tooltips, searches and list selections; the panels and search
    ''' combos switch it.
    ''' </summary>
    Private capaActiva As MapLayer = New MapLayer
    Private capaImagenSituacion As ImageLayer = New ImageLayer
    Private capaMapaSituacion As ImageLayer = New ImageLayer
    Private capaImagenRelieve As ImageLayer = New ImageLayer
    Private capaCPrincipalesDolina As MapLayer = New MapLayer
    Private capaCPrincipales As MapLayer = New MapLayer
    Private capaCSecundariasDolina As MapLayer = New MapLayer
    Private capaCSecundarias As MapLayer = New MapLayer
    Private capaCSecundaria5m As MapLayer = New MapLayer
    Private capaMarisma As MapLayer = New MapLayer
    Private capaPlaya As MapLayer = New MapLayer
    Private capaCanal As MapLayer = New MapLayer
    Private capaRias As MapLayer = New MapLayer
    Private capaRios As MapLayer = New MapLayer
    Private capaDiques As MapLayer = New MapLayer
    Private capaCarreteras As MapLayer = New MapLayer
    Private capaLocalidad As MapLayer = New MapLayer
    Private capaLocalidad2 As MapLayer = New MapLayer
    Private capaPoblaciones As MapLayer = New MapLayer
    Private capaPoblamiento As MapLayer = New MapLayer
    Private capaLimiteMunicipal As MapLayer = New MapLayer
    Private capaUsoSuelo As MapLayer = New MapLayer
    Private capaRutas As MapLayer = New MapLayer
    Private capaLugaresInteres As MapLayer = New MapLayer
    Private vmrLugaresInteres As ValueMapRenderer = New ValueMapRendererClass
    Private lpLugares As LabelPlacer = New LabelPlacerClass

    ''' <summary>
    ''' When layer 0 is about to draw, paints the custom highlights. A set route marker is drawn on
    ''' its own and ends the handler. Otherwise, the overview rectangle and extent are synced, then
    ''' the rsConjunto group and then the rsElemento feature are drawn with the symbol that matches
    ''' their shape type.
    ''' </summary>
    Private Sub AxMap1_BeforeLayerDraw(ByVal sender As Object, ByVal e As AxMapObjectsLT2._DMapEvents_BeforeLayerDrawEvent) Handles AxMap1.BeforeLayerDraw
        If e.index = 0 Then
            ' Returning here also skips syncing the overview rectangle, so during a route walk the
            ' overview is only updated by AxMap2.Update in serpienteRuta.
            If Not puntoRuta Is Nothing Then
                AxMap1.DrawShape(puntoRuta, symPuntoRuta)
                Exit Sub
            End If
            ' Copying AxMap1's extent here keeps the overview rectangle matching the main view
            ' after every zoom or pan, and AxMap2 is reset to show its whole image.
            rectanguloSituacion = AxMap1.Extent
            AxMap2.Extent = capaImagenSituacion.Extent
            If Not rsConjunto Is Nothing Then
                ' The type of the Shape field decides between the point, line and fill symbols; a
                ' shape of any other type is not drawn.
                Dim campoConjunto As Field = rsConjunto.Fields.Item("Shape")
                If campoConjunto.Type = FieldTypeConstants.moPoint Then
                    AxMap1.DrawShape(rsConjunto, symConjuntoPunto)
                ElseIf campoConjunto.Type = FieldTypeConstants.moLine Then
                    AxMap1.DrawShape(rsConjunto, symConjuntoLinea)
                ElseIf campoConjunto.Type = FieldTypeConstants.moPolygon Then
                    AxMap1.DrawShape(rsConjunto, symConjuntoArea)
                End If
            End If
            If Not rsElemento Is Nothing Then
                Dim campoElemento As Field = rsElemento.Fields.Item("Shape")
                If campoElemento.Type = FieldTypeConstants.moPoint Then
                    AxMap1.DrawShape(campoElemento.Value, symPunto)
                ElseIf campoElemento.Type = FieldTypeConstants.moLine Then
                    AxMap1.DrawShape(campoElemento.Value, symLinea)
                ElseIf campoElemento.Type = FieldTypeConstants.moPolygon Then
                    AxMap1.DrawShape(campoElemento.Value, symArea)
                End If
                ' The label is the value of the recordset's second field, drawn at the feature's
                ' position with the white text symbol.
                AxMap1.DrawText(rsElemento.Fields.Item(rsElemento.TableDesc.FieldName(1)).ValueAsString, rsElemento, txtSymElemento)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After layer 0 draws, the current length or area measurement is painted over the map with the
    ''' single-feature symbols.
    ''' </summary>
    Private Sub AxMap1_AfterLayerDraw(ByVal sender As Object, ByVal e As AxMapObjectsLT2._DMapEvents_AfterLayerDrawEvent) Handles AxMap1.AfterLayerDraw
        If e.index = 0 Then
            If Not medidaLongitud Is Nothing Then
                AxMap1.DrawShape(medidaLongitud, symLinea)
            ElseIf Not medidaArea Is Nothing Then
                AxMap1.DrawShape(medidaArea, symArea)
            End If
        End If
    End Sub

    Private Sub AxMap1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxMap1.DblClick
    End Sub

    ''' <summary>
    ''' While the left button is not held, shows the pointer's map coordinates rounded to whole
    ''' units. If tooltips are enabled, it also shows the second and first field of the nearest
    ''' feature in capaActiva within distanciaBusqueda, or hides the tooltip when none is that
    ''' close.
    ''' </summary>
    Private Sub AxMap1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseMoveEvent) Handles AxMap1.MouseMoveEvent
        If e.button <> 1 Then
            Dim pMapa As Point = AxMap1.ToMapPoint(e.x, e.y)
            TextCoord.Text = "   X:  " & CInt(pMapa.X) & "   Y:" & CInt(pMapa.Y)
            TextCoord.Refresh()
            If ToolTipMapa.Active Then
                ' Static locals keep their values between calls; each call overwrites them before
                ' use.
                Static rsCercano As Recordset
                Static textoAyuda As String
                rsCercano = elementoCercano(pMapa, "", distanciaBusqueda)
                If Not rsCercano.EOF Then
                    textoAyuda = ""
                    textoAyuda &= rsCercano.Fields.Item(rsCercano.TableDesc.FieldName(1)).ValueAsString
                    textoAyuda &= vbCrLf
                    textoAyuda &= rsCercano.Fields.Item(rsCercano.TableDesc.FieldName(0)).ValueAsString
                    ToolTipMapa.SetToolTip(AxMap1, textoAyuda)
                    AxMap1.Update()
                Else
                    ToolTipMapa.Hide(AxMap1)
                    ToolTipMapa.RemoveAll()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Carries out the left-click tool chosen by the pointer: zoom box, pan, length line or area
    ''' polygon. The tooltip is switched off while the tool tracks the mouse and restored
    ''' afterwards. AxMap1.Update runs for any button so pending repaints are flushed.
    ''' </summary>
    Private Sub AxMap1_MouseDownEvent(ByVal sender As Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent
        If e.button = 1 Then
            Dim tooltipActivo As Boolean = ToolTipMapa.Active
            ToolTipMapa.Active = False
            Dim centro As Point
            Dim ventana As Rectangle
            Select Case AxMap1.MousePointer
                Case MousePointerConstants.moZoom
                    ventana = AxMap1.TrackRectangle()
                    AxMap1.Extent = ventana
                    centro = New PointClass
                    centro.X = ventana.Center.X
                    centro.Y = ventana.Center.Y
                    ' A box smaller than distanciaBusqueda on both sides is taken as a plain
                    ' click: instead of zooming into it, the current extent is scaled by 0.6 and
                    ' recentred on the box's centre. After a zoom the zoom tool is released, so
                    ' each zoom needs the button again.
                    If ventana.Width < distanciaBusqueda And ventana.Height < distanciaBusqueda Then
                        ventana = AxMap1.Extent
                        ventana.ScaleRectangle(0.6)
                        AxMap1.Extent = ventana
                        AxMap1.CenterAt(centro.X, centro.Y)
                    End If
                    tbZoom.Pushed = False
                    tbPan.Enabled = True
                    tbLongitud.Enabled = True
                    tbArea.Enabled = True
                    ponPuntero()
                Case MousePointerConstants.moPan
                    ' The pointer shows the panning hand only while Pan tracks the drag, then
                    ' returns to the pan hand for the next drag.
                    AxMap1.MousePointer = MousePointerConstants.moPanning
                    AxMap1.Pan()
                    AxMap1.MousePointer = MousePointerConstants.moPan
                Case MousePointerConstants.moPencil
                    limpiaMedida()
                    ' TrackLine collects the clicked vertices until the double click that the
                    ' panel text asks for; the length is shown rounded to whole metres.
                    medidaLongitud = AxMap1.TrackLine()
                    TextLongitud.AppendText(vbCrLf & "Longitud: " & CInt(medidaLongitud.Length) & " m")
                    AxMap1.RefreshLayer(0)
                Case MousePointerConstants.moCross
                    limpiaMedida()
                    medidaArea = AxMap1.TrackPolygon()
                    TextArea.AppendText(vbCrLf & "Perímetro: " & CInt(medidaArea.Perimeter) & " m")
                    ' The area is rounded to whole square metres and then divided by 10000 to give
                    ' hectares. For example, 25000 m² shows as 2.5 ha.
                    TextArea.AppendText(vbCrLf & "Area: " & CInt(medidaArea.Area) / 10000 & " ha")
                    AxMap1.RefreshLayer(0)
            End Select
            ToolTipMapa.Active = tooltipActivo
        End If
        AxMap1.Update()
    End Sub

    ''' <summary>
    ''' A left click in selection mode (identify pointer) acts according to the active panel.
    ''' Heritage selects the nearest place of the chosen type. Routes walks the nearest route.
    ''' Search selects a feature only if it is in the result list. Info fills the attribute boxes
    ''' and shows the length or area of the feature.
    ''' </summary>
    Private Sub AxMap1_MouseUpEvent(ByVal sender As Object, ByVal e As AxMapObjectsLT2._DMapEvents_MouseUpEvent) Handles AxMap1.MouseUpEvent
        If e.button = 1 And AxMap1.MousePointer = punteroInicial Then
            puntoUltimo = AxMap1.ToMapPoint(e.x, e.y)
            If BotonPatrimonio.Checked Then
                limpiaElemento()
                If RBTodos.Checked Then
                    ' Each radio button adds its own TIPO filter to the search, so only places of
                    ' that type can be picked.
                    rsElemento = elementoCercano(puntoUltimo, "", distanciaBusqueda)
                ElseIf RBArqCivil.Checked Then
                    rsElemento = elementoCercano(puntoUltimo, "TIPO='Arquitectura civil'", distanciaBusqueda)
                ElseIf RBArqReligiosa.Checked Then
                    rsElemento = elementoCercano(puntoUltimo, "TIPO='Arquitectura religiosa'", distanciaBusqueda)
                ElseIf RBInfraestructuras.Checked Then
                    rsElemento = elementoCercano(puntoUltimo, "TIPO='Infraestructuras'", distanciaBusqueda)
                End If
                AxMap1.RefreshLayer(0)
                AxMap1.Update()
                If Not rsElemento.EOF Then
                    ' The list entry is rebuilt in the same format
                    ' BotoncillosPatrimonio_CheckedChanged used: label field right-aligned to
                    ' three characters, two spaces and NOMBRE. For example, "  7  " followed by
                    ' the name. Setting SelectedItem then raises
                    ' ListaPatrimonio_SelectedValueChanged, which loads the photo.
                    ListaPatrimonio.SelectedItem = rsElemento.Fields.Item(lpLugares.Field).ValueAsString.PadLeft(3) _
                        & "  " _
                        & rsElemento.Fields.Item("NOMBRE").ValueAsString
                Else
                    PicturePatrimonio.Image = Nothing
                    ListaPatrimonio.SelectedItem = Nothing
                End If
            ElseIf BotonRutas.Checked Then
                ' Routes are picked within a wider radius of 300 units, and the nearest one is
                ' walked at once by serpienteRuta.
                rsConjunto = elementoCercano(puntoUltimo, "", 300)
                If Not rsConjunto.EOF Then serpienteRuta(rsConjunto)
            ElseIf BotonBuscador.Checked Then
                Dim rsCercano As Recordset = elementoCercano(puntoUltimo, "", 300)
                ' The nearest feature's entry as busqueda lists it. Only a listed feature is selected; any
                ' other click drops the selection.
                Dim entrada As String = ""
                If Not rsCercano.EOF Then entrada = rsCercano.Fields.Item("FEATUREID").ValueAsString.PadLeft(4) _
                        & " " _
                        & rsCercano.Fields.Item(rsCercano.TableDesc.FieldName(1)).ValueAsString
                If ListaBusqueda.Items.Contains(entrada) Then
                    rsElemento = rsCercano
                    ListaBusqueda.SelectedItem = entrada
                Else
                    limpiaElemento()
                    ListaBusqueda.SelectedItem = Nothing
                End If
            ElseIf BotonInfo.Checked Then
                ' Info mode clears the previous selection, the attribute boxes and any measurement
                ' before querying the nearest feature.
                limpiaElemento()
                limpiaInfo()
                limpiaMedida()
                rsElemento = elementoCercano(puntoUltimo, "", distanciaBusqueda)
                AxMap1.RefreshLayer(0)
                If Not rsElemento.EOF Then
                    If TypeOf rsElemento.Fields.Item("Shape").Value Is Line Then
                        ' The feature's length or area is reported in the measuring panel, and the
                        ' shape is released right away so AxMap1_AfterLayerDraw does not draw it
                        ' as a measurement.
                        medidaLongitud = rsElemento.Fields.Item("Shape").Value
                        TextLongitud.Clear()
                        TextLongitud.AppendText(vbCrLf & "Longitud: " & CInt(medidaLongitud.Length) & " m")
                        TextArea.SendToBack()
                        Panelmedida.Show()
                        medidaLongitud = Nothing
                    ElseIf TypeOf rsElemento.Fields.Item("Shape").Value Is Polygon Then
                        medidaArea = rsElemento.Fields.Item("Shape").Value
                        TextArea.Clear()
                        TextArea.AppendText(vbCrLf & "Perímetro: " & CInt(medidaArea.Perimeter) & " m")
                        TextArea.AppendText(vbCrLf & "Area: " & CInt(medidaArea.Area) / 10000 & " ha")
                        TextLongitud.SendToBack()
                        Panelmedida.Show()
                        medidaArea = Nothing
                    End If
                    ' The first five fields are shown by name and value, so the layers used in
                    ' info mode must have at least five fields.
                    Dim campo As String = rsElemento.TableDesc.FieldName(0)
                    LabelInfo1.Text = campo & ": "
                    TextInfo1.Text = rsElemento.Fields.Item(campo).ValueAsString
                    campo = rsElemento.TableDesc.FieldName(1)
                    LabelInfo2.Text = campo & ": "
                    TextInfo2.Text = rsElemento.Fields.Item(campo).ValueAsString
                    campo = rsElemento.TableDesc.FieldName(2)
                    LabelInfo3.Text = campo & ": "
                    TextInfo3.Text = rsElemento.Fields.Item(campo).ValueAsString
                    campo = rsElemento.TableDesc.FieldName(3)
                    LabelInfo4.Text = campo & ": "
                    TextInfo4.Text = rsElemento.Fields.Item(campo).ValueAsString
                    campo = rsElemento.TableDesc.FieldName(4)
                    LabelInfo5.Text = campo & ": "
                    TextInfo5.Text = rsElemento.Fields.Item(campo).ValueAsString
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the single-feature highlight: the extent of the features is taken first, because
    ''' after rsElemento is replaced by a new search the old features can no longer be measured, and
    ''' then only that area is repainted.
    ''' </summary>
    Private Sub limpiaElemento()
        If Not rsElemento Is Nothing AndAlso Not rsElemento.EOF Then
            Dim ext As Rectangle = extensionRecordset(rsElemento)
            rsElemento = capaActiva.SearchExpression("FEATUREID=''") 'limpiamos las relaciones
            AxMap1.RefreshRect(ext)
            AxMap1.Update()
        End If
    End Sub
    
    ''' <summary>
    ''' Returns the features of capaActiva nearest to p, up to distancia and matching expresion. A
    ''' first search finds every candidate in range, the loop shrinks rad to the smallest distance
    ''' seen, and a second search with that radius keeps only the closest. For example, with
    ''' distancia 75 and features at 40 and 60, rad becomes 40 and only the first feature is
    ''' returned. Features tied at the same distance are all returned. With no candidates, rad stays
    ''' at distancia and the result is empty.
    ''' </summary>
    Private Function elementoCercano(ByVal p As Point _
    , Optional ByVal expresion As String = "" _
    , Optional ByVal distancia As Double = distanciaBusqueda _
    ) As Recordset
        ' devuelve una recordset fectado por la capa activa con la expression la distancia máxima
        ' distancia y busca el primero de ellos
        Dim rs As Recordset = capaActiva.SearchByDistance(p, distancia, expresion)
        Dim rad As Double = distancia
        While Not rs.EOF
            If rad >= p.DistanceTo(rs.Fields.Item("Shape").Value) Then
                rad = p.DistanceTo(rs.Fields.Item("Shape").Value)
            End If
            rs.MoveNext()
        End While
        rs.MoveFirst()
        rs = capaActiva.SearchByDistance(p, rad, expresion)
        Return rs
    End Function

    ''' <summary>
    ''' Returns a rectangle covering every feature in rs, widened by half of AxMap1.MinWidth on each
    ''' side so that a single point still gives an area to zoom to or refresh. The starting values
    ''' only work as bounds for coordinates between 0 and those values, and an empty recordset
    ''' returns them unchanged. rs is walked to the end and then rewound.
    ''' </summary>
    Private Function extensionRecordset(ByRef rs As Recordset) As Rectangle
        Dim rectangulo As Rectangle = New RectangleClass
        rectangulo.Left = 999999
        rectangulo.Right = 0
        rectangulo.Top = 0
        rectangulo.Bottom = 9999999
        While Not rs.EOF
            Dim rectaux As Rectangle = New RectangleClass
            If rs.Fields.Item("Shape").Type = FieldTypeConstants.moPoint Then
                Dim p As Point = rs.Fields.Item("Shape").Value
                rectaux.Left = p.X
                rectaux.Right = p.X
                rectaux.Top = p.Y
                rectaux.Bottom = p.Y
            ElseIf rs.Fields.Item("Shape").Type = FieldTypeConstants.moLine Then
                rectaux = CType(rs.Fields.Item("Shape").Value, Line).Extent
            ElseIf rs.Fields.Item("Shape").Type = FieldTypeConstants.moPolygon Then
                rectaux = CType(rs.Fields.Item("Shape").Value, Polygon).Extent
            End If
            ' Top uses Max and Bottom uses Min because Y grows upwards. For example, a point at
            ' (100, 200) with MinWidth 50 gives left 75, right 125, top 225 and bottom 175.
            rectangulo.Left = Math.Min(rectangulo.Left, rectaux.Left - AxMap1.MinWidth / 2)
            rectangulo.Right = Math.Max(rectangulo.Right, rectaux.Right + AxMap1.MinWidth / 2)
            rectangulo.Top = Math.Max(rectangulo.Top, rectaux.Top + AxMap1.MinWidth / 2)
            rectangulo.Bottom = Math.Min(rectangulo.Bottom, rectaux.Bottom - AxMap1.MinWidth / 2)

            rs.MoveNext()
        End While
        rs.MoveFirst()
        Return rectangulo
    End Function

    ''' <summary>
    ''' Handles selection in both the search results and the route stage list, whose entries both
    ''' begin with the FEATUREID right-aligned to four characters. The selected feature of
    ''' capaActiva is flashed, and the map is recentred on it when it lies outside the view. A stage
    ''' from the route list is then walked by serpienteRuta. Any error skips to the next statement.
    ''' </summary>
    Private Sub ListaElementos_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListaBusqueda.SelectedValueChanged, ListaRutasEtapas.SelectedValueChanged
        On Error Resume Next
        ' Text shorter than six characters means no real entry is selected, for example while the
        ' list is being cleared.
        If CType(sender, ListBox).Text.Length > 5 Then
            ' The first four characters hold the id. For example, "  12 Etapa" produces the
            ' expression "FEATUREID =   12", so capaActiva must be the layer the list was built
            ' from.
            rsElemento = capaActiva.SearchExpression("FEATUREID = " & CType(sender, ListBox).Text.Substring(0, 4))
            Dim ext As Rectangle = New RectangleClass
            ext = extensionRecordset(rsElemento)
            puntoUltimo = ext.Center
            If Not AxMap1.Extent.IsPointIn(puntoUltimo) Then 'Si la ruta no está en la imagen del mapa.
                AxMap1.CenterAt(puntoUltimo.X, puntoUltimo.Y) 'Centramos el mapa en puntoUltimo
            End If
            AxMap1.RefreshLayer(0)
            AxMap1.FlashShape(rsElemento, 2)
            AxMap1.Update()
            If sender Is ListaRutasEtapas Then 'iniciamos la serpiente ruta
                ' The route moves from rsElemento to rsConjunto so that it is drawn with the group
                ' symbols while serpienteRuta reuses rsElemento for nearby places.
                rsConjunto = rsElemento
                rsElemento = Nothing
                AxMap1.ctlRefresh()
                serpienteRuta(rsConjunto)
            End If
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Rebuilds the heritage list for the chosen type and hides the other types on the map by
    ''' giving their symbols size 0. "Show all" labels places by FEATUREID, and each single type
    ''' labels them by ID. Only the button being checked acts, so the one being unchecked does
    ''' nothing.
    ''' </summary>
    Private Sub BotoncillosPatrimonio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBArqReligiosa.CheckedChanged, RBArqCivil.CheckedChanged, RBInfraestructuras.CheckedChanged, RBTodos.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            ListaPatrimonio.Items.Clear()
            ' All three symbols are first restored to size 10, so sizes set to 0 by the previous
            ' choice do not carry over.
            vmrLugaresInteres.Symbol(0).Size = 10
            vmrLugaresInteres.Symbol(1).Size = 10
            vmrLugaresInteres.Symbol(2).Size = 10

            ' The cases match the radio buttons' Text values, so changing a caption without
            ' changing its case leaves the list empty.
            Select Case CType(sender, RadioButton).Text
                Case "Mostrar todos"
                    lpLugares.Field = "FEATUREID" 'etiquetamos con FeatureID
                    rsConjunto = capaLugaresInteres.Records
                Case "Infraestructuras"
                    lpLugares.Field = "ID"
                    rsConjunto = capaLugaresInteres.SearchExpression("TIPO LIKE 'Infraestructuras'")
                    vmrLugaresInteres.Symbol(1).Size = 0
                    vmrLugaresInteres.Symbol(2).Size = 0
                Case "Arquitectura civil"
                    lpLugares.Field = "ID"
                    rsConjunto = capaLugaresInteres.SearchExpression("TIPO LIKE 'Arquitectura civil'")
                    vmrLugaresInteres.Symbol(0).Size = 0
                    vmrLugaresInteres.Symbol(2).Size = 0
                Case "Arquitec. religiosa"
                    lpLugares.Field = "ID"
                    rsConjunto = capaLugaresInteres.SearchExpression("TIPO LIKE 'Arquitectura religiosa'")
                    vmrLugaresInteres.Symbol(0).Size = 0
                    vmrLugaresInteres.Symbol(1).Size = 0
            End Select
            ' Each entry is the label field right-aligned to three characters, two spaces and
            ' NOMBRE; ListaPatrimonio_SelectedValueChanged and AxMap1_MouseUpEvent depend on this
            ' format.
            While Not rsConjunto.EOF
                ListaPatrimonio.Items.Add( _
                    rsConjunto.Fields.Item(lpLugares.Field).ValueAsString.PadLeft(3) _
                    & "  " _
                    & rsConjunto.Fields.Item("NOMBRE").ValueAsString _
                )
                rsConjunto.MoveNext()
            End While
            ' Clearing both recordsets removes any earlier highlight from the map on the refresh
            ' that follows.
            rsConjunto = Nothing
            rsElemento = Nothing
            AxMap1.ctlRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Selecting a place in the heritage list or in the route's place list looks it up by name in
    ''' capaLugaresInteres and shows its photo through fotoElemento. Only the heritage list clears
    ''' the previous highlight first.
    ''' </summary>
    Private Sub ListaPatrimonio_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListaPatrimonio.SelectedValueChanged, ListaRutasPatrimonio.SelectedValueChanged
        If sender Is ListaPatrimonio Then limpiaElemento()
        If CType(sender, ListBox).Text.Length > 5 Then
            ' The name is taken from character 5 onwards, after the three-character number and two
            ' spaces, and matched against the layer's second field. For example, "  7  Torre"
            ' searches for 'Torre'. Single quotes in the name are doubled for the expression.
            Dim sExpresion As String = capaLugaresInteres.Records.TableDesc.FieldName(1) & " = '"
            sExpresion = sExpresion & CType(sender, ListBox).Text.Substring(5).Replace("'", "''") & "'"
            rsElemento = capaLugaresInteres.SearchExpression(sExpresion)
            fotoElemento()
        End If
    End Sub

    ''' <summary>
    ''' Shows the photo of rsElemento in both picture boxes, recentres the map on the place if it is
    ''' outside the view, and flashes it. Any error, such as a missing photo, skips to the next
    ''' statement and leaves that picture empty.
    ''' </summary>
    Private Sub fotoElemento()
        ' ponemos la foto del lugar elemento
        On Error Resume Next
        ' The photos shown before are released, so their files are not left open.
        If Not PicturePatrimonio.Image Is Nothing Then PicturePatrimonio.Image.Dispose()
        If Not PictureRutas.Image Is Nothing Then PictureRutas.Image.Dispose()
        PicturePatrimonio.Image = Nothing
        PictureRutas.Image = Nothing

        ' Places of interest are points, so the Shape value is read as a Point.
        puntoUltimo = rsElemento.Fields.Item("Shape").Value
        If Not AxMap1.Extent.IsPointIn(puntoUltimo) Then
            AxMap1.CenterAt(puntoUltimo.X, puntoUltimo.Y)
        End If
        ' The file name is the place's ID and TIPO joined by a space. For example, ID 7 and TIPO
        ' "Arquitectura civil" give "…/Documentos/7 Arquitectura civil", to which ".jpg" is added
        ' here and ".htm" in BotonPagina_Click.
        documento = Application.StartupPath & _
            "\..\Documentos\".Replace("\", IO.Path.DirectorySeparatorChar) & _
            rsElemento.Fields.Item("ID").ValueAsString & " " & _
            rsElemento.Fields.Item("TIPO").ValueAsString
        PicturePatrimonio.Image = Image.FromFile(documento & ".jpg")
        ' Each picture box loads its own Image from the file, so disposing one at the next call
        ' does not affect the other.
        PictureRutas.Image = Image.FromFile(documento & ".jpg")
        AxMap1.FlashShape(rsElemento.Fields.Item("Shape").Value, 2)
        AxMap1.RefreshLayer(0)
        AxMap1.Update()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Opens the selected place's HTML page, first closing and ending the window opened by the
    ''' previous call. Errors are ignored, which covers the first call when the static process has
    ''' not been started. BotonSalir_Click also calls this handler so that the window opened earlier
    ''' is closed before exiting.
    ''' </summary>
    Private Sub BotonPagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonPagina.Click, PictureRutas.Click, PicturePatrimonio.Click
        If ListaPatrimonio.Text <> "" Or ListaRutasPatrimonio.Text <> "" Or sender Is BotonSalir Then
            AxMap1.MousePointer = MousePointerConstants.moHourglass
            ' The Static process survives between calls, so each page replaces the one opened
            ' before.
            Static hplantilla As Process = New Process
            On Error Resume Next
            hplantilla.CloseMainWindow()
            hplantilla.Kill()
            ' Mono does not hand a document to the desktop's opener by itself: on Unix, xdg-open is named.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                hplantilla = Process.Start("xdg-open", """" & documento & ".htm""")
            Else
                hplantilla = Process.Start(documento & ".htm")
            End If
            On Error GoTo 0
            ponPuntero()
        Else
            MsgBox("No hay ningún elemento seleccionado. ")
        End If
    End Sub

    ''' <summary>
    ''' Zooms to a fifth of the full extent, reselects the current heritage entry so rsElemento is
    ''' loaded again, then centres on the place and flashes it.
    ''' </summary>
    Private Sub BotonCentrarMapa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonCentrarMapa.Click
        If ListaPatrimonio.Text <> "" Then
            Dim Ventana As Rectangle = AxMap1.FullExtent
            Ventana.ScaleRectangle(0.2)
            AxMap1.Extent = Ventana
            ListaPatrimonio_SelectedValueChanged(ListaPatrimonio, e)
            puntoUltimo = rsElemento.Fields.Item("Shape").Value
            AxMap1.CenterAt(puntoUltimo.X, puntoUltimo.Y)
            AxMap1.FlashShape(puntoUltimo, 2)
        Else
            MsgBox("No hay ningún elemento seleccionado. ")
        End If
    End Sub

    ''' <summary>
    ''' Walks along a route: it marks every third vertex of each part of the line, recentres the map
    ''' when the marker leaves the view, and lists each place of interest within 400 units that is
    ''' not yet listed. Each new place is selected and announced in a message, and answering No
    ''' stops the walk.
    ''' </summary>
    Private Sub serpienteRuta(ByVal rs As Recordset)
        limpiaElemento()
        AxMap1.Update()
        ListaRutasPatrimonio.Items.Clear()
        PictureRutas.Image = Nothing
        LabelRuta.Text = ""
        PanelRutas.Refresh()
        Dim lineaRuta As Line, puntosParte As Points
        Dim i As Integer, j As Integer

        Dim radio As Double = 400
        Static rectangulo As Rectangle

        rectangulo = extensionRecordset(rs)
        LabelRuta.Text = rs.Fields.Item("RUTA").ValueAsString
        lineaRuta = rs.Fields.Item("Shape").Value
        ' Stepping by 3 marks one vertex in three, which shortens the walk on dense lines. The
        ' parts are walked in order.
        For i = 0 To lineaRuta.Parts.Count - 1
            puntosParte = lineaRuta.Parts.Item(i)
            For j = 0 To puntosParte.Count - 1 Step 3
                ' Setting puntoRuta and refreshing layer 0 makes AxMap1_BeforeLayerDraw draw only
                ' the marker for this step.
                puntoRuta = puntosParte.Item(j)
                AxMap1.RefreshLayer(0)
                AxMap1.Update()
                If Not AxMap1.Extent.IsPointIn(puntoRuta) Then 'Si la ruta no está en la imagen del mapa.
                    AxMap1.CenterAt(puntoRuta.X, puntoRuta.Y) 'Centramos el mapa en puntoRuta
                    AxMap2.Update()
                End If
                rsElemento = capaLugaresInteres.SearchByDistance(puntoRuta, radio, "")
                ' The marker is cleared right after the search, so later redraws do not show it
                ' unless the next step sets it again.
                puntoRuta = Nothing
                While Not rsElemento.EOF
                    Dim descripcion As String
                    descripcion = rsElemento.Fields.Item(lpLugares.Field).ValueAsString.PadLeft(3) & "  "
                    descripcion = descripcion & rsElemento.Fields.Item("NOMBRE").ValueAsString
                    ' Places already listed from earlier vertices are skipped, so each place is
                    ' announced once per walk.
                    If Not ListaRutasPatrimonio.Items.Contains(descripcion) Then
                        ListaRutasPatrimonio.Items.Insert(ListaRutasPatrimonio.Items.Count, descripcion)
                        ' Selecting the new entry raises ListaPatrimonio_SelectedValueChanged for
                        ' this list, which shows the place's photo.
                        ListaRutasPatrimonio.SelectedIndex = ListaRutasPatrimonio.Items.Count - 1
                        If MsgBoxResult.Yes <> MsgBox(descripcion & vbCrLf & vbCrLf & "¿Quieres continuar?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Lugar de interés") Then
                            puntoRuta = Nothing
                            Exit Sub
                        End If
                    End If
                    rsElemento.MoveNext()
                End While
                rsElemento.MoveFirst()
                ' The short pause paces the marker so its movement along the route can be seen.
                Threading.Thread.Sleep(25)

            Next j
        Next i
        MsgBox("Final de la etapa")
    End Sub

    ''' <summary>
    ''' Sets capaActiva from the chosen layer type and fills ComboBusqueda2 with the distinct values
    ''' of that layer's first field. "(cualquiera)" comes first and is selected, and busqueda adds
    ''' no filter for it.
    ''' </summary>
    Private Sub ComboBusqueda_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBusqueda.SelectedIndexChanged
        ' Actualizamos los campos de combo2 según los distintos tipos de elementos
        rsConjunto = Nothing
        ListaBusqueda.Items.Clear()
        Dim rsCapa As Recordset
        Select Case ComboBusqueda.SelectedItem
            Case "Poblaciones"
                capaActiva = capaLocalidad
            Case "Patrimonio"
                capaActiva = capaLugaresInteres
            Case "Rutas"
                capaActiva = capaRutas
            Case "Carreteras"
                capaActiva = capaCarreteras
            Case "Ríos"
                capaActiva = capaRios
            Case "Suelo"
                capaActiva = capaUsoSuelo
        End Select
        rsCapa = capaActiva.Records
        Dim campo As String, valor As String
        campo = rsCapa.TableDesc.FieldName(0)
        ComboBusqueda2.Items.Clear()
        ComboBusqueda2.Items.Add("(cualquiera)")
        While Not rsCapa.EOF
            valor = rsCapa.Fields.Item(campo).ValueAsString
            If Not ComboBusqueda2.Items.Contains(valor) Then ComboBusqueda2.Items.Add(valor)
            rsCapa.MoveNext()
        End While
        rsCapa.MoveFirst()
        ComboBusqueda2.SelectedIndex = 0
        AxMap1.ctlRefresh()
    End Sub

    ''' <summary>
    ''' Fills ComboBusqueda4 with the distinct values of the second field of the layer chosen here,
    ''' which busqueda uses as the reference features for a proximity search.
    ''' </summary>
    Private Sub ComboBusqueda3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBusqueda3.SelectedIndexChanged
        ' Actualizamos los campos de combo4 segun los distintos tipos de elementos
        rsConjunto = Nothing
        ListaBusqueda.SelectedItem = Nothing
        ComboBusqueda4.Items.Clear()
        ComboBusqueda4.Text = ""
        Dim rsCapa As Recordset
        Select Case CType(sender, ComboBox).SelectedItem
            Case "Poblaciones"
                rsCapa = capaLocalidad.Records
            Case "Patrimonio"
                rsCapa = capaLugaresInteres.Records
            Case "Rutas"
                rsCapa = capaRutas.Records
            Case "Carreteras"
                rsCapa = capaCarreteras.Records
            Case "Ríos"
                rsCapa = capaRios.Records
            Case "Suelo"
                rsCapa = capaUsoSuelo.Records
            ' An item outside the known layer names skips the fill and leaves ComboBusqueda4
            ' empty.
            Case Else : GoTo sal
        End Select
        Dim campo As String, valor As String
        campo = rsCapa.TableDesc.FieldName(1)
        While Not rsCapa.EOF
            valor = rsCapa.Fields.Item(campo).ValueAsString
            If Not ComboBusqueda4.Items.Contains(valor) Then ComboBusqueda4.Items.Add(valor)
            rsCapa.MoveNext()
        End While
        rsCapa.MoveFirst()
        ComboBusqueda4.SelectedIndex = 0
sal:
    End Sub

    Private Sub TextoBusqueda_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextoBusqueda.KeyPress
        ' Enter in the search text runs the same search as the button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            busqueda()
        End If
    End Sub

    Private Sub ButtonBusqueda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBusqueda.Click
        busqueda()
    End Sub

    ''' <summary>
    ''' Resets the search panel to its defaults and clears both highlights, so the next redraw shows
    ''' no search result.
    ''' </summary>
    Private Sub BotonLimpiaBusqueda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonLimpiaBusqueda.Click
        ComboBusqueda.SelectedIndex = 0
        ComboBusqueda2.SelectedIndex = 0
        ComboBusqueda3.SelectedIndex = 0
        TextoBusqueda.Text = ""
        UpDownBusqueda.Value = 400
        ListaBusqueda.Items.Clear()
        rsConjunto = Nothing
        rsElemento = Nothing
        AxMap1.ctlRefresh()
    End Sub

    ''' <summary>
    ''' Searches capaActiva for features whose second field contains the typed text, optionally
    ''' limited to one value of the first field. The results are listed, counted in a message, and
    ''' the map is zoomed to them.
    ''' </summary>
    Private Sub busqueda()
        AxMap1.MousePointer = MousePointerConstants.moHourglass
        limpiaElemento()
        ListaBusqueda.Items.Clear()
        ' Quotes in user text are doubled before being placed in the expression. For example, text
        ' "San" with first-field filter "Costa" gives "<field 1> LIKE '%San%' AND <field 0> =
        ' 'Costa'".
        Dim cExpresion As String = _
            capaActiva.Records.TableDesc.FieldName(1) _
            & " LIKE '%" & TextoBusqueda.Text.Trim.Replace("'", "''") & "%'"
        If ComboBusqueda2.Text <> "(cualquiera)" Then
            cExpresion = cExpresion _
                & " AND " & capaActiva.Records.TableDesc.FieldName(0) _
                & " = '" & ComboBusqueda2.Text.Replace("'", "''") & "'"
        End If

        ' When a reference layer is chosen, the features of that layer whose second field contains
        ' ComboBusqueda4's text become rsElemento. The search then keeps only the active layer's
        ' matches within UpDownBusqueda's distance of them.
        If ComboBusqueda3.Text = "" Then
            rsConjunto = capaActiva.SearchExpression(cExpresion) ' se crea el recorset de elementos
        Else
            Dim capaConjunto As MapLayer
            Select Case ComboBusqueda3.SelectedItem
                Case "Poblaciones"
                    capaConjunto = capaLocalidad
                Case "Patrimonio"
                    capaConjunto = capaLugaresInteres
                Case "Rutas"
                    capaConjunto = capaRutas
                Case "Carreteras"
                    capaConjunto = capaCarreteras
                Case "Ríos"
                    capaConjunto = capaRios
                Case "Suelo"
                    capaConjunto = capaUsoSuelo
            End Select
            Dim cExpresion2 As String = _
                capaConjunto.Records.TableDesc.FieldName(1) _
                & " LIKE '%" & ComboBusqueda4.Text.Replace("'", "''") & "%'"
            rsElemento = capaConjunto.SearchExpression(cExpresion2)
            rsConjunto = capaActiva.SearchByDistance(rsElemento, UpDownBusqueda.Value, cExpresion)
        End If

        Dim i As Integer = 0
        While Not rsConjunto.EOF
            i += 1
            ' Entries use the same four-character FEATUREID format that
            ' ListaElementos_SelectedValueChanged and the search branch of AxMap1_MouseUpEvent
            ' read back.
            ListaBusqueda.Items.Add( _
                rsConjunto.Fields.Item("FEATUREID").ValueAsString.PadLeft(4) _
                & " " _
                & rsConjunto.Fields.Item(rsConjunto.TableDesc.FieldName(1)).ValueAsString _
            )
            rsConjunto.MoveNext()
        End While
        rsConjunto.MoveFirst()
        MsgBox(i & " elementos encontrados")
        ' Zooming to the results' extent redraws the map with rsConjunto highlighted; with no
        ' results, a plain refresh removes the previous highlight.
        If Not rsConjunto.EOF Then ' recortamos el mapa
            AxMap1.Extent = extensionRecordset(rsConjunto)
        Else 'limpiamos el rectangulo diferido
            AxMap1.ctlRefresh()
        End If
        ponPuntero()
    End Sub

    ''' <summary>
    ''' Blanks the five field-name labels and value boxes of the info panel.
    ''' </summary>
    Private Sub limpiaInfo()
        LabelInfo1.Text = ""
        LabelInfo2.Text = ""
        LabelInfo3.Text = ""
        LabelInfo4.Text = ""
        LabelInfo5.Text = ""
        TextInfo1.Text = ""
        TextInfo2.Text = ""
        TextInfo3.Text = ""
        TextInfo4.Text = ""
        TextInfo5.Text = ""
    End Sub

    ''' <summary>
    ''' Chooses which layer info clicks query and makes it visible. Patrimonio and Rutas show their
    ''' layers directly, while the others check their topography item. Heritage, routes and land use
    ''' are hidden first, so switching away from them hides them again.
    ''' </summary>
    Private Sub ListaInfo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListaInfo.SelectedValueChanged
        PBCerrarMedida_Click(sender, e)
        limpiaInfo()
        limpiaElemento()
        capaLugaresInteres.Visible = False
        capaRutas.Visible = False
        ' SetItemChecked raises ListaTopografia_ItemCheck, which is what actually changes the
        ' layers' visibility.
        ListaTopografia.SetItemChecked(ListaTopografia.Items.IndexOf("Uso del suelo"), False)
        Select Case ListaInfo.SelectedItem
            Case "Patrimonio"
                capaLugaresInteres.Visible = True
                capaActiva = capaLugaresInteres
            Case "Poblaciones"
                ListaTopografia.SetItemChecked(ListaTopografia.Items.IndexOf("Poblaciones"), True)
                capaActiva = capaLocalidad
            Case "Rutas"
                capaRutas.Visible = True
                capaActiva = capaRutas
            Case "Carreteras"
                ListaTopografia.SetItemChecked(ListaTopografia.Items.IndexOf("Carreteras"), True)
                capaActiva = capaCarreteras
            Case "Ríos"
                ListaTopografia.SetItemChecked(ListaTopografia.Items.IndexOf("Ríos"), True)
                capaActiva = capaRios
            Case "Suelo"
                ListaTopografia.SetItemChecked(ListaTopografia.Items.IndexOf("Uso del suelo"), True)
                capaActiva = capaUsoSuelo
        End Select
        AxMap1.ctlRefresh()
    End Sub

    Private Sub BotonSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonSalir.Click
        If MsgBox("¿Seguro que desea salir?", MsgBoxStyle.YesNo, "Confirmación de cierre de la aplicación") = MsgBoxResult.Yes Then
            ' Passing the BotonSalir sender lets BotonPagina_Click get past its selection check
            ' and close the page window opened earlier.
            documento = ""
            BotonPagina_Click(sender, e)
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Switches between the side panels. The button being checked clears the single highlight, sets
    ''' the layers and capaActiva its panel needs, and brings the panel to the front. The button
    ''' being unchecked closes any measurement and drops the highlighted group.
    ''' </summary>
    Private Sub BotonesPrincipales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonAyuda.CheckedChanged, BotonPatrimonio.CheckedChanged, BotonRutas.CheckedChanged, BotonBuscador.CheckedChanged, BotonInfo.CheckedChanged, BotonLeyenda.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            limpiaElemento()
            If sender Is BotonAyuda Then
                PanelAyuda.BringToFront()
            ElseIf sender Is BotonPatrimonio Then
                capaLugaresInteres.Visible = True
                capaRutas.Visible = False
                capaActiva = capaLugaresInteres
                AxMap1.ctlRefresh()
                PanelPatrimonio.BringToFront()
            ElseIf sender Is BotonRutas Then
                capaRutas.Visible = True
                capaLugaresInteres.Visible = True
                capaActiva = capaRutas
                ListaRutasPatrimonio.Items.Clear()
                PictureRutas.Image = Nothing
                LabelRuta.Text = ""
                ' Checking "Show all" refills the heritage list and labels places by FEATUREID,
                ' the label that serpienteRuta then uses in the route's place list.
                RBTodos.Checked = True
                AxMap1.ctlRefresh()
                PanelRutas.BringToFront()
            ElseIf sender Is BotonBuscador Then
                capaLugaresInteres.Visible = False
                capaRutas.Visible = False
                ComboBusqueda.SelectedIndex = 0
                ' The handler is called directly because setting SelectedIndex to a value it
                ' already has raises no change event, so capaActiva and ComboBusqueda2 are rebuilt
                ' either way.
                ComboBusqueda_SelectedIndexChanged(sender, e)
                ListaBusqueda.Items.Clear()
                AxMap1.ctlRefresh()
                PanelBuscador.BringToFront()
            ElseIf sender Is BotonInfo Then
                ListaInfo_SelectedValueChanged(ListaInfo, e)
                PanelInfo.BringToFront()
            ElseIf sender Is BotonLeyenda Then
                PanelLeyenda.BringToFront()
            End If
        Else
            PBCerrarMedida_Click(sender, e)
            rsConjunto = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Highlights a panel or exit button while the pointer is over it; Botones_MouseLeave restores
    ''' the normal colours, with the exit button keeping its own background.
    ''' </summary>
    Private Sub Botones_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BotonInfo.MouseMove, BotonBuscador.MouseMove, BotonAyuda.MouseMove, BotonRutas.MouseMove, BotonPatrimonio.MouseMove, BotonLeyenda.MouseMove, BotonSalir.MouseMove
        CType(sender, Control).ForeColor = SystemColors.ControlLight
        CType(sender, Control).BackColor = SystemColors.Highlight
    End Sub

    Private Sub Botones_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BotonInfo.MouseLeave, BotonBuscador.MouseLeave, BotonAyuda.MouseLeave, BotonPatrimonio.MouseLeave, BotonLeyenda.MouseLeave, BotonRutas.MouseLeave, BotonSalir.MouseLeave
        CType(sender, Control).ForeColor = Color.Khaki
        CType(sender, Control).BackColor = If(sender Is BotonSalir, Color.FromArgb(192, 0, 0), Color.Transparent)
    End Sub
End Class
