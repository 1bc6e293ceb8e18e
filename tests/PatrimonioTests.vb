Imports MapObjectsLT2

' Heritage sites, route stages and the main buttons. Expected lists from the shipped data.
Public Class PatrimonioTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after each test: Cerrar stops the answering timers and disposes the form, so a pending
    ''' message-box answer cannot reach the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar()
    End Sub

    Private Shared Function Lista(l As ListBox) As String
        ' Items are joined with "|" so a whole list is compared in one assertion; Cast fails if an
        ' item is not a string.
        Return String.Join("|", l.Items.Cast(Of String)())
    End Function

    ''' <summary>A fake xdg-open (the browser on Unix) first on the PATH; returns the file where it writes what it is given.</summary>
    Private Shared Function Navegador() As String
        Dim dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        ' The script writes its first argument to t and then renames t to abierto, so abierto only
        ' appears complete and Pagina, which waits for it to exist, never reads half a page name.
        IO.File.WriteAllText(dir & "/xdg-open", "#!/bin/sh" & vbLf & "printf %s ""$1"" > """ & dir & "/t""; mv """ & dir & "/t"" """ & dir & "/abierto""" & vbLf)
        ' Waits for chmod so the script is executable before the form can call it.
        Process.Start("chmod", "+x """ & dir & "/xdg-open""").WaitForExit()
        ' Prepended to this process's PATH, so a launch of xdg-open from this process finds the
        ' script before any other.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return dir & "/abierto"
    End Function

    ''' <summary>The page the fake browser was given, resolved, once it has run.</summary>
    Private Shared Function Pagina(abierto As String) As String
        Dim fin As Date = Now.AddSeconds(5)
        ' Polls every 20 ms for up to 5 seconds; if the file never comes, ReadAllText below throws
        ' and the test fails.
        Do While Not IO.File.Exists(abierto) AndAlso Now < fin
            Esperar(20)
        Loop
        Dim p As String = IO.File.ReadAllText(abierto)
        IO.Directory.Delete(IO.Path.GetDirectoryName(abierto), True)
        ' GetFullPath resolves a relative path against the current directory, so the caller can
        ' check that the page exists.
        Return IO.Path.GetFullPath(p)
    End Function

    <Fact>
    Public Sub PatrimonioListaLosLugaresDeCadaCategoria()
        Dim f As FormMapa = Arrancar()
        f.BotonPatrimonio.PerformClick()
        ' Point (10,10) lies under whichever panel is in front, so GetChildAtPoint tells which one
        ' is shown.
        Assert.Same(f.PanelPatrimonio, f.GetChildAtPoint(New Drawing.Point(10, 10)))
        f.RBArqCivil.PerformClick()
        ' Each entry is a space, the category code, two spaces and the name.
        Assert.Equal(" C1  Pazo de Garretec| C2  Casa do Concello| C3  Torre de San Xoán| C4  Casa de Indianos| C5  Pazo de Vilanova", Lista(f.ListaPatrimonio))
        f.RBInfraestructuras.PerformClick()
        Assert.Equal(" I1  Puente d'Arriba| I2  Molino de Garre| I3  Faro de Punta Garre| I4  Lavadero de Outeiro| I5  Embarcadero da Ría| I6  Fonte de Fontefría", Lista(f.ListaPatrimonio))
        f.RBArqReligiosa.PerformClick()
        Assert.Equal(" R1  Iglesia de San Xoán| R2  Ermita del Monte Castro| R3  Capilla de la Dolina| R4  Iglesia de Santa Mariña| R5  Cruceiro de A Ponte| R6  Ermita de Lamas", Lista(f.ListaPatrimonio))
        f.RBTodos.PerformClick()
        Assert.Equal(17, f.ListaPatrimonio.Items.Count)
        Assert.Equal("  1  Puente d'Arriba", f.ListaPatrimonio.Items(0))
        Assert.Equal(" 17  Ermita de Lamas", f.ListaPatrimonio.Items(16))
    End Sub

    <Fact>
    Public Sub ElegirUnLugarMuestraSuFotoYLoTraeALaVista()
        Dim f As FormMapa = Arrancar()
        f.BotonPatrimonio.PerformClick()
        ' The view is put well west and south of the lighthouse, so the last assertion proves that
        ' choosing it moved the view.
        f.AxMap1.Extent = New RectangleClass With {.Left = 500000, .Right = 502000, .Bottom = 4800000, .Top = 4802000}
        f.ListaPatrimonio.SelectedItem = "  3  Faro de Punta Garre"
        Assert.NotNull(f.PicturePatrimonio.Image)
        Assert.True(f.AxMap1.Extent.IsPointIn(New PointClass With {.X = 506450, .Y = 4809250}))
    End Sub

    <Fact>
    Public Sub InformacionAmpliadaAbreLaPaginaDelLugar()
        Dim f As FormMapa = Arrancar()
        f.BotonPatrimonio.PerformClick()
        f.ListaPatrimonio.SelectedItem = "  8  Casa do Concello"
        Dim abierto As String = Navegador()
        f.BotonPagina.PerformClick()
        Dim p As String = Pagina(abierto)
        ' Item 8 opens the page named by its category code C2 and its category, not by its running
        ' number.
        Assert.Equal("C2 Arquitectura civil.htm", IO.Path.GetFileName(p))
        Assert.True(IO.File.Exists(p))
    End Sub

    <Fact>
    Public Sub LocalizadorRapidoAcercaAUnQuintoCentradoEnElLugar()
        Dim f As FormMapa = Arrancar()
        f.BotonPatrimonio.PerformClick()
        f.ListaPatrimonio.SelectedItem = "  8  Casa do Concello"
        f.BotonCentrarMapa.PerformClick()
        Dim e As Rectangle = f.AxMap1.Extent
        ' Centred on the site, with the shorter side 2000 m: a fifth of the 10000 m full height
        ' checked in PortadaYMapaTests.
        Assert.Equal(505700.0, e.Center.X, 0)
        Assert.Equal(4804600.0, e.Center.Y, 0)
        Assert.Equal(2000.0, Math.Min(e.Width, e.Height), 0)
        ' Under a category, after another panel has cleared the selection on the map.
        f.RBArqReligiosa.PerformClick()
        f.ListaPatrimonio.SelectedItem = " R4  Iglesia de Santa Mariña"
        ' Help and back again before centring, so the place has to come from the list's selection.
        f.BotonAyuda.PerformClick()
        f.BotonPatrimonio.PerformClick()
        f.BotonCentrarMapa.PerformClick()
        e = f.AxMap1.Extent
        Assert.Equal(508800.0, e.Center.X, 0)
        Assert.Equal(4808400.0, e.Center.Y, 0)
        Assert.Equal(2000.0, Math.Min(e.Width, e.Height), 0)
    End Sub

    <Fact>
    Public Sub SinLugarElegidoInformacionYLocalizadorAvisan()
        Dim f As FormMapa = Arrancar()
        ' OK answers every message box, and textos collects their texts in order.
        Dim textos As List(Of String) = Responder(DialogResult.OK)
        f.BotonPatrimonio.PerformClick()
        Dim antes As Rectangle = f.AxMap1.Extent
        f.BotonPagina.PerformClick()
        f.BotonCentrarMapa.PerformClick()
        ' One warning comes from the page button and one from the locator. Trim allows for spacing
        ' around the box's text, and the view stays where it was.
        Assert.Equal({"No hay ningún elemento seleccionado.", "No hay ningún elemento seleccionado."}, textos.Select(Function(t) t.Trim()))
        Assert.Equal(antes.Left, f.AxMap1.Extent.Left)
        Assert.Equal(antes.Top, f.AxMap1.Extent.Top)
    End Sub

    <Fact>
    Public Sub UnClicEnElMapaEligeElLugarDeLaCategoriaAunConApostrofo()
        Dim f As FormMapa = Arrancar()
        f.BotonPatrimonio.PerformClick()
        f.RBInfraestructuras.PerformClick()
        ' Pixel turns the bridge's map point into a click. Its name has an apostrophe, which the
        ' step from map to list must handle.
        Click(f.AxMap1, Pixel(f.AxMap1, 504300, 4802900))
        Assert.Equal(" I1  Puente d'Arriba", f.ListaPatrimonio.Text)
        Assert.NotNull(f.PicturePatrimonio.Image)
        ' The private documento field ends with the site's code and category, the same form its
        ' page name takes.
        Assert.EndsWith("I1 Infraestructuras", CStr(Privado(f, "documento")))
        ' A religious site is not picked while only civil architecture is shown.
        f.RBArqCivil.PerformClick()
        Click(f.AxMap1, Pixel(f.AxMap1, 503500, 4801800))
        ' The click lands on a site outside the shown category, so the list's text and the photo
        ' are both cleared.
        Assert.Equal("", f.ListaPatrimonio.Text)
        Assert.Null(f.PicturePatrimonio.Image)
    End Sub

    <Fact>
    Public Sub LaRutaRecorreLaEtapaYAnunciaSusLugares()
        Dim f As FormMapa = Arrancar()
        ' Yes answers every box, so the stage is walked to its end.
        Dim textos As List(Of String) = Responder(DialogResult.Yes)
        f.BotonRutas.PerformClick()
        f.ListaRutasEtapas.SelectedIndex = 1
        Dim lugares As String() = {"  8  Casa do Concello", "  7  Pazo de Garretec", "  5  Embarcadero da Ría", "  3  Faro de Punta Garre"}
        Assert.Equal(String.Join("|", lugares), Lista(f.ListaRutasPatrimonio))
        ' Each place is announced, in list order, as its list entry, a blank line and the
        ' question, followed by one closing message.
        Assert.Equal(lugares.Select(Function(l) l & vbCrLf & vbCrLf & "¿Quieres continuar?").Concat({"Final de la etapa"}), textos)
        Assert.Equal("Ruta del río Garre", f.LabelRuta.Text)
    End Sub

    <Fact>
    Public Sub LaRutaSeEligeEnElMapaYSeParaAlContestarNo()
        Dim f As FormMapa = Arrancar()
        ' No to the first question stops the walk, so only one message is kept.
        Dim textos As List(Of String) = Responder(DialogResult.No)
        f.BotonRutas.PerformClick()
        ' A click here picks a stage of "Ruta de los montes", whose only listed place is Lavadero
        ' de Outeiro.
        Click(f.AxMap1, Pixel(f.AxMap1, 507750, 4804265))
        Assert.Equal("  4  Lavadero de Outeiro", Lista(f.ListaRutasPatrimonio))
        Assert.Equal({"  4  Lavadero de Outeiro" & vbCrLf & vbCrLf & "¿Quieres continuar?"}, textos)
        Assert.Equal("Ruta de los montes", f.LabelRuta.Text)
        ' A click far from every route leaves the stage as it is.
        Click(f.AxMap1, Pixel(f.AxMap1, 501000, 4802000))
        Assert.Equal("Ruta de los montes", f.LabelRuta.Text)
    End Sub

    <Fact>
    Public Sub ElegirUnLugarDeLaRutaMuestraSuFoto()
        Dim f As FormMapa = Arrancar()
        Responder(DialogResult.Yes)
        f.BotonRutas.PerformClick()
        f.ListaRutasEtapas.SelectedIndex = 2
        ' The photo from before the selection is kept, so NotSame proves that a new image was
        ' loaded rather than the old one left in place.
        Dim antes As Image = f.PictureRutas.Image
        f.ListaRutasPatrimonio.SelectedIndex = 0
        Assert.NotNull(f.PictureRutas.Image)
        Assert.NotSame(antes, f.PictureRutas.Image)
        ' A click on the photo opens its page.
        Dim abierto As String = Navegador()
        ' Pulsar sends real button messages to the picture box; the first place of stage 3 opens
        ' the R1 page.
        Pulsar(f.PictureRutas)
        Assert.Equal("R1 Arquitectura religiosa.htm", IO.Path.GetFileName(Pagina(abierto)))
    End Sub

    <Fact>
    Public Sub AyudaPoneDelanteSuTextoYDejaLosBotonesALaVista()
        Dim f As FormMapa = Arrancar()
        f.BotonAyuda.PerformClick()
        Assert.Same(f.PanelAyuda, f.GetChildAtPoint(New Drawing.Point(10, 10)))
        Assert.StartsWith("Turismo Garretec - Ayuda", f.TextoAyuda.Text)
        For Each b As Control In {f.BotonInfo, f.BotonBuscador, f.BotonAyuda, f.BotonRutas, f.BotonPatrimonio, f.BotonLeyenda, f.BotonSalir}
            ' Each button's centre is carried from its own coordinates to the screen and into the
            ' form's. Whatever lies there must be the button or its container, so the help panel
            ' leaves it uncovered; b.Name identifies a failing button.
            Dim c As Control = f.GetChildAtPoint(f.PointToClient(b.PointToScreen(New Drawing.Point(b.Width \ 2, b.Height \ 2))))
            Assert.True(c Is b OrElse c Is b.Parent, b.Name)
        Next
    End Sub

    <Fact>
    Public Sub LaLeyendaEstaDelanteAlEmpezarYVuelveConSuBoton()
        Dim f As FormMapa = Arrancar()
        ' The legend is in front from the start, before any button is pressed.
        Assert.Same(f.PanelLeyenda, f.GetChildAtPoint(New Drawing.Point(10, 10)))
        f.BotonAyuda.PerformClick()
        f.BotonLeyenda.PerformClick()
        Assert.Same(f.PanelLeyenda, f.GetChildAtPoint(New Drawing.Point(10, 10)))
        Assert.NotNull(f.PictureLeyenda.Image)
    End Sub

    <Fact>
    Public Sub SalirCierraConSiYSigueConNo()
        Dim f As FormMapa = Arrancar()
        ' The first box is answered No and the second Yes: Math.Min(textos.Count, 2) - 1 gives
        ' index 0, then index 1.
        Dim textos As List(Of String) = Responder(DialogResult.No, DialogResult.Yes)
        f.BotonSalir.PerformClick()
        Assert.True(f.Visible)
        ' Yes: Application.Exit disposes every open form; its quit message is drained by the next DoEvents, so the run goes on.
        f.BotonSalir.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal({"¿Seguro que desea salir?", "¿Seguro que desea salir?"}, textos)
    End Sub

    <Fact>
    Public Sub LosBotonesCambianDeColorConElRatonEncima()
        Dim f As FormMapa = Arrancar()
        For Each b As Control In {f.BotonInfo, f.BotonBuscador, f.BotonAyuda, f.BotonRutas, f.BotonPatrimonio, f.BotonLeyenda, f.BotonSalir}
            Dim fondo As Color = b.BackColor, letra As Color = b.ForeColor
            ' A move at (5,5) stands for the pointer coming over the button; Leave must give back
            ' both colours.
            Raton(b, "Move", New Drawing.Point(5, 5))
            Assert.Equal(SystemColors.Highlight, b.BackColor)
            Assert.Equal(SystemColors.ControlLight, b.ForeColor)
            Raton(b, "Leave", New Drawing.Point(5, 5))
            ' Transparent shows the container's colour.
            Assert.Equal(fondo, If(b.BackColor = Color.Transparent, b.Parent.BackColor, b.BackColor))
            Assert.Equal(letra, b.ForeColor)
        Next
    End Sub

End Class
