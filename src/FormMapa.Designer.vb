<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMapa

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMapa))
        Me.BotonLimpiaBusqueda = New System.Windows.Forms.Button
        Me.ListaRutasPatrimonio = New System.Windows.Forms.ListBox
        Me.ComboBusqueda4 = New System.Windows.Forms.ComboBox
        Me.PanelPictureLeyenda = New System.Windows.Forms.Panel
        Me.PictureLeyenda = New System.Windows.Forms.PictureBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.ListaRutasEtapas = New System.Windows.Forms.ListBox
        Me.LabelRuta = New System.Windows.Forms.Label
        Me.PictureRutas = New System.Windows.Forms.PictureBox
        Me.PicturePatrimonio = New System.Windows.Forms.PictureBox
        Me.ListaPatrimonio = New System.Windows.Forms.ListBox
        Me.TimerRuta = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBusqueda3 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ComboBusqueda2 = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label151 = New System.Windows.Forms.Label
        Me.TextInfo5 = New System.Windows.Forms.TextBox
        Me.TextInfo4 = New System.Windows.Forms.TextBox
        Me.TextInfo3 = New System.Windows.Forms.TextBox
        Me.TextInfo2 = New System.Windows.Forms.TextBox
        Me.TextInfo1 = New System.Windows.Forms.TextBox
        Me.LabelInfo5 = New System.Windows.Forms.Label
        Me.LabelInfo4 = New System.Windows.Forms.Label
        Me.LabelInfo3 = New System.Windows.Forms.Label
        Me.LabelInfo2 = New System.Windows.Forms.Label
        Me.LabelInfo1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ToolTipMapa = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.tbArea = New System.Windows.Forms.ToolBarButton
        Me.tbLongitud = New System.Windows.Forms.ToolBarButton
        Me.tbInfo = New System.Windows.Forms.ToolBarButton
        Me.TextCoord = New System.Windows.Forms.Label
        Me.tbImprimir = New System.Windows.Forms.ToolBarButton
        Me.tbGuardar = New System.Windows.Forms.ToolBarButton
        Me.tbExtensionCompleta = New System.Windows.Forms.ToolBarButton
        Me.tbZoomMenos = New System.Windows.Forms.ToolBarButton
        Me.tbZoom = New System.Windows.Forms.ToolBarButton
        Me.tbPan = New System.Windows.Forms.ToolBarButton
        Me.ListaInfo = New System.Windows.Forms.ListBox
        Me.ButtonBusqueda = New System.Windows.Forms.Button
        Me.UpDownBusqueda = New System.Windows.Forms.NumericUpDown
        Me.TextoBusqueda = New System.Windows.Forms.TextBox
        Me.ComboBusqueda = New System.Windows.Forms.ComboBox
        Me.BotonPagina = New System.Windows.Forms.Button
        Me.BotonCentrarMapa = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.ListaBusqueda = New System.Windows.Forms.ListBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.PanelInfo = New System.Windows.Forms.Panel
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.PanelBuscador = New System.Windows.Forms.Panel
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.PanelRutas = New System.Windows.Forms.Panel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.AyudaPatrimonio = New System.Windows.Forms.TextBox
        Me.BotonSalir = New System.Windows.Forms.Button
        Me.TextoAyuda = New System.Windows.Forms.RichTextBox
        Me.PanelAyuda = New System.Windows.Forms.Panel
        Me.PanelLeyenda = New System.Windows.Forms.Panel
        Me.RBArqReligiosa = New System.Windows.Forms.RadioButton
        Me.RBArqCivil = New System.Windows.Forms.RadioButton
        Me.RBInfraestructuras = New System.Windows.Forms.RadioButton
        Me.RBTodos = New System.Windows.Forms.RadioButton
        Me.PanelPatrimonio = New System.Windows.Forms.Panel
        Me.GBRecursos = New System.Windows.Forms.GroupBox
        Me.BotonAyuda = New System.Windows.Forms.RadioButton
        Me.BotonLeyenda = New System.Windows.Forms.RadioButton
        Me.BotonInfo = New System.Windows.Forms.RadioButton
        Me.BotonBuscador = New System.Windows.Forms.RadioButton
        Me.BotonRutas = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.BotonPatrimonio = New System.Windows.Forms.RadioButton
        Me.BarraBotones = New System.Windows.Forms.ToolBar
        Me.TextArea = New System.Windows.Forms.TextBox
        Me.TextLongitud = New System.Windows.Forms.TextBox
        Me.Panelmedida = New System.Windows.Forms.Panel
        Me.ToolTipBotones = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageListBotones = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.PanelMapa = New System.Windows.Forms.Panel
        Me.AxMap2 = New AxMapObjectsLT2.AxMap
        Me.PBCerrarmedida = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListaTopografia = New System.Windows.Forms.CheckedListBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.DialogoImprimir = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.DialogoGuardar = New System.Windows.Forms.SaveFileDialog
        Me.AxMap1 = New AxMapObjectsLT2.AxMap
        Me.PanelPictureLeyenda.SuspendLayout()
        CType(Me.PictureLeyenda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureRutas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicturePatrimonio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.UpDownBusqueda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        Me.PanelBuscador.SuspendLayout()
        Me.PanelRutas.SuspendLayout()
        Me.PanelAyuda.SuspendLayout()
        Me.PanelLeyenda.SuspendLayout()
        Me.PanelPatrimonio.SuspendLayout()
        Me.GBRecursos.SuspendLayout()
        Me.Panelmedida.SuspendLayout()
        Me.PanelMapa.SuspendLayout()
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBCerrarmedida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BotonLimpiaBusqueda
        '
        Me.BotonLimpiaBusqueda.Font = New System.Drawing.Font("Arial Narrow", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BotonLimpiaBusqueda.Location = New System.Drawing.Point(243, 335)
        Me.BotonLimpiaBusqueda.Name = "BotonLimpiaBusqueda"
        Me.BotonLimpiaBusqueda.Size = New System.Drawing.Size(99, 22)
        Me.BotonLimpiaBusqueda.TabIndex = 18
        Me.BotonLimpiaBusqueda.Text = "Limpiar búsqueda"
        '
        'ListaRutasPatrimonio
        '
        Me.ListaRutasPatrimonio.Font = New System.Drawing.Font("Arial Narrow", 6.0!)
        Me.ListaRutasPatrimonio.HorizontalScrollbar = True
        Me.ListaRutasPatrimonio.Location = New System.Drawing.Point(6, 311)
        Me.ListaRutasPatrimonio.Name = "ListaRutasPatrimonio"
        Me.ListaRutasPatrimonio.Size = New System.Drawing.Size(333, 121)
        Me.ListaRutasPatrimonio.TabIndex = 39
        '
        'ComboBusqueda4
        '
        Me.ComboBusqueda4.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.ComboBusqueda4.Location = New System.Drawing.Point(59, 303)
        Me.ComboBusqueda4.Name = "ComboBusqueda4"
        Me.ComboBusqueda4.Size = New System.Drawing.Size(283, 22)
        Me.ComboBusqueda4.TabIndex = 46
        '
        'PanelPictureLeyenda
        '
        Me.PanelPictureLeyenda.AutoScroll = True
        Me.PanelPictureLeyenda.BackColor = System.Drawing.Color.Transparent
        Me.PanelPictureLeyenda.Controls.Add(Me.PictureLeyenda)
        Me.PanelPictureLeyenda.Location = New System.Drawing.Point(4, 27)
        Me.PanelPictureLeyenda.Name = "PanelPictureLeyenda"
        Me.PanelPictureLeyenda.Size = New System.Drawing.Size(365, 418)
        Me.PanelPictureLeyenda.TabIndex = 45
        '
        'PictureLeyenda
        '
        Me.PictureLeyenda.BackColor = System.Drawing.Color.Transparent
        Me.PictureLeyenda.Image = CType(resources.GetObject("PictureLeyenda.Image"), System.Drawing.Image)
        Me.PictureLeyenda.Location = New System.Drawing.Point(8, 8)
        Me.PictureLeyenda.Name = "PictureLeyenda"
        Me.PictureLeyenda.Size = New System.Drawing.Size(537, 397)
        Me.PictureLeyenda.TabIndex = 0
        Me.PictureLeyenda.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.ListaRutasEtapas)
        Me.GroupBox5.Controls.Add(Me.LabelRuta)
        Me.GroupBox5.Controls.Add(Me.PictureRutas)
        Me.GroupBox5.Font = New System.Drawing.Font("Impact", 12.0!)
        Me.GroupBox5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox5.Location = New System.Drawing.Point(11, 167)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(344, 134)
        Me.GroupBox5.TabIndex = 25
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Serpiente de valor"
        '
        'ListaRutasEtapas
        '
        Me.ListaRutasEtapas.Location = New System.Drawing.Point(9, 56)
        Me.ListaRutasEtapas.Name = "ListaRutasEtapas"
        Me.ListaRutasEtapas.Size = New System.Drawing.Size(136, 69)
        Me.ListaRutasEtapas.TabIndex = 28
        '
        'LabelRuta
        '
        Me.LabelRuta.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRuta.ForeColor = System.Drawing.Color.Black
        Me.LabelRuta.Location = New System.Drawing.Point(9, 19)
        Me.LabelRuta.Name = "LabelRuta"
        Me.LabelRuta.Size = New System.Drawing.Size(325, 35)
        Me.LabelRuta.TabIndex = 27
        Me.LabelRuta.Text = "Visualización de ruta"
        '
        'PictureRutas
        '
        Me.PictureRutas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureRutas.Location = New System.Drawing.Point(151, 57)
        Me.PictureRutas.Name = "PictureRutas"
        Me.PictureRutas.Size = New System.Drawing.Size(182, 69)
        Me.PictureRutas.TabIndex = 26
        Me.PictureRutas.TabStop = False
        '
        'PicturePatrimonio
        '
        Me.PicturePatrimonio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicturePatrimonio.Location = New System.Drawing.Point(190, 12)
        Me.PicturePatrimonio.Name = "PicturePatrimonio"
        Me.PicturePatrimonio.Size = New System.Drawing.Size(140, 99)
        Me.PicturePatrimonio.TabIndex = 23
        Me.PicturePatrimonio.TabStop = False
        '
        'ListaPatrimonio
        '
        Me.ListaPatrimonio.Font = New System.Drawing.Font("Arial Narrow", 6.0!)
        Me.ListaPatrimonio.Location = New System.Drawing.Point(6, 23)
        Me.ListaPatrimonio.Name = "ListaPatrimonio"
        Me.ListaPatrimonio.Size = New System.Drawing.Size(167, 199)
        Me.ListaPatrimonio.TabIndex = 22
        '
        'TimerRuta
        '
        Me.TimerRuta.Interval = 700
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ListaPatrimonio)
        Me.GroupBox4.Controls.Add(Me.PicturePatrimonio)
        Me.GroupBox4.Font = New System.Drawing.Font("Impact", 12.0!)
        Me.GroupBox4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox4.Location = New System.Drawing.Point(11, 110)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(344, 223)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Patrimonio"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label151)
        Me.GroupBox3.Controls.Add(Me.TextInfo5)
        Me.GroupBox3.Controls.Add(Me.TextInfo4)
        Me.GroupBox3.Controls.Add(Me.TextInfo3)
        Me.GroupBox3.Controls.Add(Me.TextInfo2)
        Me.GroupBox3.Controls.Add(Me.TextInfo1)
        Me.GroupBox3.Controls.Add(Me.LabelInfo5)
        Me.GroupBox3.Controls.Add(Me.LabelInfo4)
        Me.GroupBox3.Controls.Add(Me.LabelInfo3)
        Me.GroupBox3.Controls.Add(Me.LabelInfo2)
        Me.GroupBox3.Controls.Add(Me.LabelInfo1)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial Narrow", 7.0!)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 310)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(338, 134)
        Me.GroupBox3.TabIndex = 54
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Información"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(12, 275)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 22)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "Tipo:"
        '
        'ComboBusqueda3
        '
        Me.ComboBusqueda3.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.ComboBusqueda3.Location = New System.Drawing.Point(49, 275)
        Me.ComboBusqueda3.Items.AddRange(New Object() {"", "Poblaciones", "Patrimonio", "Rutas", "Carreteras", "Ríos", "Suelo"})
        Me.ComboBusqueda3.Name = "ComboBusqueda3"
        Me.ComboBusqueda3.Size = New System.Drawing.Size(283, 22)
        Me.ComboBusqueda3.TabIndex = 56
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial Narrow", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(12, 245)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 22)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "Subtipo:"
        '
        'ComboBusqueda2
        '
        Me.ComboBusqueda2.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.ComboBusqueda2.Location = New System.Drawing.Point(51, 245)
        Me.ComboBusqueda2.Name = "ComboBusqueda2"
        Me.ComboBusqueda2.Size = New System.Drawing.Size(283, 22)
        Me.ComboBusqueda2.TabIndex = 54
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 124)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 18)
        Me.Label13.TabIndex = 48
        '
        'Label151
        '
        Me.Label151.Location = New System.Drawing.Point(40, 124)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(32, 16)
        Me.Label151.TabIndex = 47
        '
        'TextInfo5
        '
        Me.TextInfo5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo5.Location = New System.Drawing.Point(80, 102)
        Me.TextInfo5.MaxLength = 256
        Me.TextInfo5.Multiline = True
        Me.TextInfo5.Name = "TextInfo5"
        Me.TextInfo5.ReadOnly = True
        Me.TextInfo5.Size = New System.Drawing.Size(250, 20)
        Me.TextInfo5.TabIndex = 28
        '
        'TextInfo4
        '
        Me.TextInfo4.BackColor = System.Drawing.Color.White
        Me.TextInfo4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo4.Location = New System.Drawing.Point(80, 80)
        Me.TextInfo4.MaxLength = 256
        Me.TextInfo4.Multiline = True
        Me.TextInfo4.Name = "TextInfo4"
        Me.TextInfo4.ReadOnly = True
        Me.TextInfo4.Size = New System.Drawing.Size(250, 20)
        Me.TextInfo4.TabIndex = 27
        '
        'TextInfo3
        '
        Me.TextInfo3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo3.Location = New System.Drawing.Point(80, 58)
        Me.TextInfo3.MaxLength = 256
        Me.TextInfo3.Multiline = True
        Me.TextInfo3.Name = "TextInfo3"
        Me.TextInfo3.ReadOnly = True
        Me.TextInfo3.Size = New System.Drawing.Size(250, 20)
        Me.TextInfo3.TabIndex = 26
        '
        'TextInfo2
        '
        Me.TextInfo2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo2.Location = New System.Drawing.Point(80, 36)
        Me.TextInfo2.MaxLength = 256
        Me.TextInfo2.Multiline = True
        Me.TextInfo2.Name = "TextInfo2"
        Me.TextInfo2.ReadOnly = True
        Me.TextInfo2.Size = New System.Drawing.Size(250, 20)
        Me.TextInfo2.TabIndex = 25
        '
        'TextInfo1
        '
        Me.TextInfo1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo1.Location = New System.Drawing.Point(80, 14)
        Me.TextInfo1.MaxLength = 256
        Me.TextInfo1.Multiline = True
        Me.TextInfo1.Name = "TextInfo1"
        Me.TextInfo1.ReadOnly = True
        Me.TextInfo1.Size = New System.Drawing.Size(250, 20)
        Me.TextInfo1.TabIndex = 24
        '
        'LabelInfo5
        '
        Me.LabelInfo5.Location = New System.Drawing.Point(6, 102)
        Me.LabelInfo5.Name = "LabelInfo5"
        Me.LabelInfo5.Size = New System.Drawing.Size(72, 20)
        Me.LabelInfo5.TabIndex = 4
        Me.LabelInfo5.Text = "Adiciona"
        '
        'LabelInfo4
        '
        Me.LabelInfo4.Location = New System.Drawing.Point(6, 80)
        Me.LabelInfo4.Name = "LabelInfo4"
        Me.LabelInfo4.Size = New System.Drawing.Size(72, 20)
        Me.LabelInfo4.TabIndex = 3
        Me.LabelInfo4.Text = "Adiciona"
        '
        'LabelInfo3
        '
        Me.LabelInfo3.Location = New System.Drawing.Point(6, 58)
        Me.LabelInfo3.Name = "LabelInfo3"
        Me.LabelInfo3.Size = New System.Drawing.Size(72, 20)
        Me.LabelInfo3.TabIndex = 2
        Me.LabelInfo3.Text = "Adiciona"
        '
        'LabelInfo2
        '
        Me.LabelInfo2.Location = New System.Drawing.Point(6, 36)
        Me.LabelInfo2.Name = "LabelInfo2"
        Me.LabelInfo2.Size = New System.Drawing.Size(72, 20)
        Me.LabelInfo2.TabIndex = 1
        Me.LabelInfo2.Text = "Adiciona"
        '
        'LabelInfo1
        '
        Me.LabelInfo1.Location = New System.Drawing.Point(6, 14)
        Me.LabelInfo1.Name = "LabelInfo1"
        Me.LabelInfo1.Size = New System.Drawing.Size(72, 20)
        Me.LabelInfo1.TabIndex = 0
        Me.LabelInfo1.Text = "Adiciona"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.ListaInfo)
        Me.GroupBox2.Font = New System.Drawing.Font("Impact", 12.0!)
        Me.GroupBox2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox2.Location = New System.Drawing.Point(5, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(365, 305)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filtro de información"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ListaTopografia)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(0, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(364, 194)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        '
        'ToolTipMapa
        '
        '
        'tbArea
        '
        Me.tbArea.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbArea.ToolTipText = "Medir área"
        '
        'tbLongitud
        '
        Me.tbLongitud.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbLongitud.ToolTipText = "Medir longitud"
        '
        'tbInfo
        '
        Me.tbInfo.ToolTipText = "Información"
        '
        'TextCoord
        '
        Me.TextCoord.BackColor = System.Drawing.Color.Navy
        Me.TextCoord.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.TextCoord.ForeColor = System.Drawing.Color.White
        Me.TextCoord.Location = New System.Drawing.Point(5, 86)
        Me.TextCoord.Name = "TextCoord"
        Me.TextCoord.Size = New System.Drawing.Size(240, 23)
        Me.TextCoord.TabIndex = 41
        Me.TextCoord.Text = "X:           Y: "
        Me.TextCoord.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbImprimir
        '
        Me.tbImprimir.ImageIndex = 5
        Me.tbImprimir.ToolTipText = "Imprimir mapa"
        '
        'tbGuardar
        '
        Me.tbGuardar.ImageIndex = 4
        Me.tbGuardar.ToolTipText = "Guardar mapa"
        '
        'tbExtensionCompleta
        '
        Me.tbExtensionCompleta.ImageIndex = 3
        Me.tbExtensionCompleta.ToolTipText = "Vista Completa"
        '
        'tbZoomMenos
        '
        Me.tbZoomMenos.ImageIndex = 2
        Me.tbZoomMenos.ToolTipText = "Zoom - 33%"
        '
        'tbZoom
        '
        Me.tbZoom.ImageIndex = 1
        Me.tbZoom.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbZoom.ToolTipText = "Zoom"
        '
        'tbPan
        '
        Me.tbPan.ImageIndex = 0
        Me.tbPan.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbPan.ToolTipText = "Desplazar mapa"
        '
        'ListaInfo
        '
        Me.ListaInfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ListaInfo.Font = New System.Drawing.Font("Arial Narrow", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ListaInfo.Items.AddRange(New Object() {"Patrimonio", "Poblaciones", "Rutas", "Carreteras", "Ríos", "Suelo"})
        Me.ListaInfo.Location = New System.Drawing.Point(26, 20)
        Me.ListaInfo.Name = "ListaInfo"
        Me.ListaInfo.Size = New System.Drawing.Size(317, 82)
        Me.ListaInfo.TabIndex = 49
        '
        'ButtonBusqueda
        '
        Me.ButtonBusqueda.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.ButtonBusqueda.Image = CType(resources.GetObject("ButtonBusqueda.Image"), System.Drawing.Image)
        Me.ButtonBusqueda.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBusqueda.Location = New System.Drawing.Point(9, 335)
        Me.ButtonBusqueda.Name = "ButtonBusqueda"
        Me.ButtonBusqueda.Size = New System.Drawing.Size(89, 22)
        Me.ButtonBusqueda.TabIndex = 17
        Me.ButtonBusqueda.Text = "  Búsqueda"
        Me.ButtonBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UpDownBusqueda
        '
        Me.UpDownBusqueda.Location = New System.Drawing.Point(11, 220)
        Me.UpDownBusqueda.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.UpDownBusqueda.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UpDownBusqueda.Name = "UpDownBusqueda"
        Me.UpDownBusqueda.Size = New System.Drawing.Size(69, 20)
        Me.UpDownBusqueda.TabIndex = 16
        Me.UpDownBusqueda.Value = New Decimal(New Integer() {400, 0, 0, 0})
        '
        'TextoBusqueda
        '
        Me.TextoBusqueda.Location = New System.Drawing.Point(11, 174)
        Me.TextoBusqueda.Name = "TextoBusqueda"
        Me.TextoBusqueda.Size = New System.Drawing.Size(331, 20)
        Me.TextoBusqueda.TabIndex = 15
        Me.TextoBusqueda.Text = ""
        '
        'ComboBusqueda
        '
        Me.ComboBusqueda.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.ComboBusqueda.Items.AddRange(New Object() {"Poblaciones", "Patrimonio", "Rutas", "Carreteras", "Ríos", "Suelo"})
        Me.ComboBusqueda.Location = New System.Drawing.Point(9, 113)
        Me.ComboBusqueda.Name = "ComboBusqueda"
        Me.ComboBusqueda.Size = New System.Drawing.Size(333, 22)
        Me.ComboBusqueda.TabIndex = 14
        '
        'BotonPagina
        '
        Me.BotonPagina.Font = New System.Drawing.Font("Arial Narrow", 8.0!)
        Me.BotonPagina.Image = CType(resources.GetObject("BotonPagina.Image"), System.Drawing.Image)
        Me.BotonPagina.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BotonPagina.Location = New System.Drawing.Point(191, 35)
        Me.BotonPagina.Name = "BotonPagina"
        Me.BotonPagina.Size = New System.Drawing.Size(145, 22)
        Me.BotonPagina.TabIndex = 28
        Me.BotonPagina.Text = " Información ampliada"
        Me.BotonPagina.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BotonCentrarMapa
        '
        Me.BotonCentrarMapa.BackColor = System.Drawing.SystemColors.Control
        Me.BotonCentrarMapa.Font = New System.Drawing.Font("Arial Narrow", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BotonCentrarMapa.Location = New System.Drawing.Point(191, 60)
        Me.BotonCentrarMapa.Name = "BotonCentrarMapa"
        Me.BotonCentrarMapa.Size = New System.Drawing.Size(166, 22)
        Me.BotonCentrarMapa.TabIndex = 27
        Me.BotonCentrarMapa.Text = "Localizador rápido"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label11.Font = New System.Drawing.Font("Arial Narrow", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(13, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(330, 31)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Haga doble click sobre el elemento para navegar."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListaBusqueda
        '
        Me.ListaBusqueda.Font = New System.Drawing.Font("Arial Narrow", 6.0!)
        Me.ListaBusqueda.Location = New System.Drawing.Point(9, 37)
        Me.ListaBusqueda.Name = "ListaBusqueda"
        Me.ListaBusqueda.Size = New System.Drawing.Size(332, 69)
        Me.ListaBusqueda.TabIndex = 44
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.Navy
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.TextBox5.ForeColor = System.Drawing.Color.Chartreuse
        Me.TextBox5.Location = New System.Drawing.Point(201, 12)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(66, 23)
        Me.TextBox5.TabIndex = 39
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.Navy
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox4.ForeColor = System.Drawing.SystemColors.Window
        Me.TextBox4.Location = New System.Drawing.Point(75, 16)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(120, 13)
        Me.TextBox4.TabIndex = 37
        '
        'PanelInfo
        '
        Me.PanelInfo.Controls.Add(Me.GroupBox3)
        Me.PanelInfo.Controls.Add(Me.GroupBox2)
        Me.PanelInfo.Location = New System.Drawing.Point(0, 0)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.Size = New System.Drawing.Size(373, 448)
        Me.PanelInfo.TabIndex = 68
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox3.Font = New System.Drawing.Font("Arial Narrow", 7.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox3.Location = New System.Drawing.Point(13, 4)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(330, 31)
        Me.TextBox3.TabIndex = 45
        Me.TextBox3.Text = "Seleccione el tipo de información deseada en el menú desplegable y luego haga doub" & _
            "le click sobre el elemento para navegar."
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PanelBuscador
        '
        Me.PanelBuscador.Controls.Add(Me.Label3)
        Me.PanelBuscador.Controls.Add(Me.ComboBusqueda3)
        Me.PanelBuscador.Controls.Add(Me.ComboBusqueda4)
        Me.PanelBuscador.Controls.Add(Me.Label12)
        Me.PanelBuscador.Controls.Add(Me.ComboBusqueda2)
        Me.PanelBuscador.Controls.Add(Me.ButtonBusqueda)
        Me.PanelBuscador.Controls.Add(Me.UpDownBusqueda)
        Me.PanelBuscador.Controls.Add(Me.TextoBusqueda)
        Me.PanelBuscador.Controls.Add(Me.ComboBusqueda)
        Me.PanelBuscador.Controls.Add(Me.TextBox2)
        Me.PanelBuscador.Controls.Add(Me.ListaBusqueda)
        Me.PanelBuscador.Controls.Add(Me.BotonLimpiaBusqueda)
        Me.PanelBuscador.Controls.Add(Me.Label11)
        Me.PanelBuscador.Location = New System.Drawing.Point(0, 0)
        Me.PanelBuscador.Name = "PanelBuscador"
        Me.PanelBuscador.Size = New System.Drawing.Size(373, 448)
        Me.PanelBuscador.TabIndex = 71
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox2.Font = New System.Drawing.Font("Arial Narrow", 6.0!)
        Me.TextBox2.Location = New System.Drawing.Point(11, 153)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(329, 18)
        Me.TextBox2.TabIndex = 19
        Me.TextBox2.Text = "Radio de búsqueda (Desde el punto seleccionado)"
        '
        'PanelRutas
        '
        Me.PanelRutas.Controls.Add(Me.TextBox3)
        Me.PanelRutas.Controls.Add(Me.GroupBox5)
        Me.PanelRutas.Controls.Add(Me.ListaRutasPatrimonio)
        Me.PanelRutas.Location = New System.Drawing.Point(0, 0)
        Me.PanelRutas.Name = "PanelRutas"
        Me.PanelRutas.Size = New System.Drawing.Size(373, 448)
        Me.PanelRutas.TabIndex = 72
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox1.Font = New System.Drawing.Font("Arial Narrow", 7.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox1.Location = New System.Drawing.Point(-335, 93)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(323, 31)
        Me.TextBox1.TabIndex = 75
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AyudaPatrimonio
        '
        Me.AyudaPatrimonio.BackColor = System.Drawing.SystemColors.ControlLight
        Me.AyudaPatrimonio.Font = New System.Drawing.Font("Arial Narrow", 7.0!, System.Drawing.FontStyle.Bold)
        Me.AyudaPatrimonio.Location = New System.Drawing.Point(11, 87)
        Me.AyudaPatrimonio.Name = "AyudaPatrimonio"
        Me.AyudaPatrimonio.Size = New System.Drawing.Size(330, 31)
        Me.AyudaPatrimonio.TabIndex = 73
        Me.AyudaPatrimonio.Text = "Haga doble click sobre el elemento para navegar."
        Me.AyudaPatrimonio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BotonSalir
        '
        Me.BotonSalir.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BotonSalir.ForeColor = System.Drawing.Color.Khaki
        Me.BotonSalir.Location = New System.Drawing.Point(258, 528)
        Me.BotonSalir.Name = "BotonSalir"
        Me.BotonSalir.Size = New System.Drawing.Size(56, 24)
        Me.BotonSalir.TabIndex = 72
        Me.BotonSalir.Text = "Salir"
        '
        'TextoAyuda
        '
        Me.TextoAyuda.Location = New System.Drawing.Point(14, 49)
        Me.TextoAyuda.Name = "TextoAyuda"
        Me.TextoAyuda.ReadOnly = True
        Me.TextoAyuda.Size = New System.Drawing.Size(345, 396)
        Me.TextoAyuda.TabIndex = 69
        Me.TextoAyuda.Text = resources.GetString("TextoAyuda.Text")
        '
        'PanelAyuda
        '
        Me.PanelAyuda.Controls.Add(Me.TextoAyuda)
        Me.PanelAyuda.Location = New System.Drawing.Point(0, 0)
        Me.PanelAyuda.Name = "PanelAyuda"
        Me.PanelAyuda.Size = New System.Drawing.Size(373, 448)
        Me.PanelAyuda.TabIndex = 76
        '
        'PanelLeyenda
        '
        Me.PanelLeyenda.Controls.Add(Me.PanelPictureLeyenda)
        Me.PanelLeyenda.Location = New System.Drawing.Point(0, 0)
        Me.PanelLeyenda.Name = "PanelLeyenda"
        Me.PanelLeyenda.Size = New System.Drawing.Size(373, 448)
        Me.PanelLeyenda.TabIndex = 77
        '
        'RBArqReligiosa
        '
        Me.RBArqReligiosa.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RBArqReligiosa.ForeColor = System.Drawing.Color.RoyalBlue
        Me.RBArqReligiosa.Location = New System.Drawing.Point(7, 56)
        Me.RBArqReligiosa.Name = "RBArqReligiosa"
        Me.RBArqReligiosa.Size = New System.Drawing.Size(147, 19)
        Me.RBArqReligiosa.TabIndex = 32
        Me.RBArqReligiosa.Text = "Arquitec. religiosa"
        '
        'RBArqCivil
        '
        Me.RBArqCivil.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RBArqCivil.ForeColor = System.Drawing.Color.RoyalBlue
        Me.RBArqCivil.Location = New System.Drawing.Point(7, 34)
        Me.RBArqCivil.Name = "RBArqCivil"
        Me.RBArqCivil.Size = New System.Drawing.Size(143, 19)
        Me.RBArqCivil.TabIndex = 31
        Me.RBArqCivil.Text = "Arquitectura civil"
        '
        'RBInfraestructuras
        '
        Me.RBInfraestructuras.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RBInfraestructuras.ForeColor = System.Drawing.Color.RoyalBlue
        Me.RBInfraestructuras.Location = New System.Drawing.Point(7, 12)
        Me.RBInfraestructuras.Name = "RBInfraestructuras"
        Me.RBInfraestructuras.Size = New System.Drawing.Size(172, 19)
        Me.RBInfraestructuras.TabIndex = 30
        Me.RBInfraestructuras.Text = "Infraestructuras"
        '
        'RBTodos
        '
        Me.RBTodos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RBTodos.ForeColor = System.Drawing.Color.RoyalBlue
        Me.RBTodos.Location = New System.Drawing.Point(191, 12)
        Me.RBTodos.Name = "RBTodos"
        Me.RBTodos.Size = New System.Drawing.Size(140, 19)
        Me.RBTodos.TabIndex = 29
        Me.RBTodos.Text = "Mostrar todos"
        '
        'PanelPatrimonio
        '
        Me.PanelPatrimonio.Controls.Add(Me.TextBox1)
        Me.PanelPatrimonio.Controls.Add(Me.AyudaPatrimonio)
        Me.PanelPatrimonio.Controls.Add(Me.BotonPagina)
        Me.PanelPatrimonio.Controls.Add(Me.BotonCentrarMapa)
        Me.PanelPatrimonio.Controls.Add(Me.RBTodos)
        Me.PanelPatrimonio.Controls.Add(Me.GroupBox4)
        Me.PanelPatrimonio.Controls.Add(Me.RBInfraestructuras)
        Me.PanelPatrimonio.Controls.Add(Me.RBArqCivil)
        Me.PanelPatrimonio.Controls.Add(Me.RBArqReligiosa)
        Me.PanelPatrimonio.Location = New System.Drawing.Point(0, 0)
        Me.PanelPatrimonio.Name = "PanelPatrimonio"
        Me.PanelPatrimonio.Size = New System.Drawing.Size(373, 448)
        Me.PanelPatrimonio.TabIndex = 78
        '
        'GBRecursos
        '
        Me.GBRecursos.Controls.Add(Me.BotonAyuda)
        Me.GBRecursos.Controls.Add(Me.BotonLeyenda)
        Me.GBRecursos.Controls.Add(Me.BotonInfo)
        Me.GBRecursos.Controls.Add(Me.BotonBuscador)
        Me.GBRecursos.Controls.Add(Me.BotonRutas)
        Me.GBRecursos.Controls.Add(Me.Label2)
        Me.GBRecursos.Controls.Add(Me.BotonPatrimonio)
        Me.GBRecursos.Font = New System.Drawing.Font("Impact", 12.0!)
        Me.GBRecursos.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GBRecursos.Location = New System.Drawing.Point(1, 450)
        Me.GBRecursos.Name = "GBRecursos"
        Me.GBRecursos.Size = New System.Drawing.Size(364, 73)
        Me.GBRecursos.TabIndex = 74
        Me.GBRecursos.TabStop = False
        Me.GBRecursos.Text = "Recursos"
        '
        'BotonAyuda
        '
        Me.BotonAyuda.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonAyuda.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonAyuda.ForeColor = System.Drawing.Color.Khaki
        Me.BotonAyuda.Location = New System.Drawing.Point(115, 47)
        Me.BotonAyuda.Name = "BotonAyuda"
        Me.BotonAyuda.Size = New System.Drawing.Size(84, 20)
        Me.BotonAyuda.TabIndex = 37
        Me.BotonAyuda.Text = "Ayuda"
        Me.BotonAyuda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BotonLeyenda
        '
        Me.BotonLeyenda.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonLeyenda.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonLeyenda.ForeColor = System.Drawing.Color.Khaki
        Me.BotonLeyenda.Location = New System.Drawing.Point(278, 47)
        Me.BotonLeyenda.Name = "BotonLeyenda"
        Me.BotonLeyenda.Size = New System.Drawing.Size(81, 20)
        Me.BotonLeyenda.TabIndex = 36
        Me.BotonLeyenda.TabStop = True
        Me.BotonLeyenda.Text = "Leyenda"
        Me.BotonLeyenda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BotonInfo
        '
        Me.BotonInfo.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonInfo.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonInfo.ForeColor = System.Drawing.Color.Khaki
        Me.BotonInfo.Location = New System.Drawing.Point(115, 21)
        Me.BotonInfo.Name = "BotonInfo"
        Me.BotonInfo.Size = New System.Drawing.Size(84, 20)
        Me.BotonInfo.TabIndex = 35
        Me.BotonInfo.Text = "Info"
        Me.BotonInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BotonBuscador
        '
        Me.BotonBuscador.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonBuscador.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonBuscador.ForeColor = System.Drawing.Color.Khaki
        Me.BotonBuscador.Location = New System.Drawing.Point(7, 21)
        Me.BotonBuscador.Name = "BotonBuscador"
        Me.BotonBuscador.Size = New System.Drawing.Size(102, 20)
        Me.BotonBuscador.TabIndex = 34
        Me.BotonBuscador.Text = "Buscador"
        Me.BotonBuscador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BotonRutas
        '
        Me.BotonRutas.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonRutas.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonRutas.ForeColor = System.Drawing.Color.Khaki
        Me.BotonRutas.Location = New System.Drawing.Point(278, 19)
        Me.BotonRutas.Name = "BotonRutas"
        Me.BotonRutas.Size = New System.Drawing.Size(81, 20)
        Me.BotonRutas.TabIndex = 33
        Me.BotonRutas.Text = "Rutas"
        Me.BotonRutas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Label2"
        '
        'BotonPatrimonio
        '
        Me.BotonPatrimonio.Appearance = System.Windows.Forms.Appearance.Button
        Me.BotonPatrimonio.BackColor = System.Drawing.SystemColors.Control
        Me.BotonPatrimonio.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BotonPatrimonio.ForeColor = System.Drawing.Color.Khaki
        Me.BotonPatrimonio.Location = New System.Drawing.Point(7, 47)
        Me.BotonPatrimonio.Name = "BotonPatrimonio"
        Me.BotonPatrimonio.Size = New System.Drawing.Size(102, 20)
        Me.BotonPatrimonio.TabIndex = 30
        Me.BotonPatrimonio.Text = "Patrimonio"
        Me.BotonPatrimonio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BotonPatrimonio.UseVisualStyleBackColor = False
        '
        'BarraBotones
        '
        Me.BarraBotones.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.BarraBotones.AutoSize = False
        Me.BarraBotones.BackColor = System.Drawing.Color.Navy
        Me.BarraBotones.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BarraBotones.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbInfo, Me.tbPan, Me.ToolBarButton1, Me.tbZoom, Me.tbZoomMenos, Me.tbExtensionCompleta, Me.ToolBarButton2, Me.tbLongitud, Me.tbArea, Me.ToolBarButton3, Me.tbGuardar, Me.tbImprimir})
        Me.BarraBotones.ButtonSize = New System.Drawing.Size(24, 23)
        Me.BarraBotones.Dock = System.Windows.Forms.DockStyle.None
        Me.BarraBotones.ImageList = Me.ImageListBotones
        Me.BarraBotones.Location = New System.Drawing.Point(373, 0)
        Me.BarraBotones.ShowToolTips = True
        Me.BarraBotones.Size = New System.Drawing.Size(631, 27)
        Me.BarraBotones.TabIndex = 40
        '
        'TextArea
        '
        Me.TextArea.BackColor = System.Drawing.Color.Navy
        Me.TextArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TextArea.ForeColor = System.Drawing.Color.Chartreuse
        Me.TextArea.Location = New System.Drawing.Point(5, 22)
        Me.TextArea.Multiline = True
        Me.TextArea.Name = "TextArea"
        Me.TextArea.Size = New System.Drawing.Size(120, 61)
        Me.TextArea.TabIndex = 68
        '
        'TextLongitud
        '
        Me.TextLongitud.BackColor = System.Drawing.Color.Navy
        Me.TextLongitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TextLongitud.ForeColor = System.Drawing.Color.Chartreuse
        Me.TextLongitud.Location = New System.Drawing.Point(5, 22)
        Me.TextLongitud.Multiline = True
        Me.TextLongitud.Name = "TextLongitud"
        Me.TextLongitud.Size = New System.Drawing.Size(120, 61)
        Me.TextLongitud.TabIndex = 67
        '
        'Panelmedida
        '
        Me.Panelmedida.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panelmedida.Controls.Add(Me.PBCerrarmedida)
        Me.Panelmedida.Controls.Add(Me.TextLongitud)
        Me.Panelmedida.Controls.Add(Me.TextArea)
        Me.Panelmedida.Controls.Add(Me.TextCoord)
        Me.Panelmedida.Location = New System.Drawing.Point(376, 466)
        Me.Panelmedida.Name = "Panelmedida"
        Me.Panelmedida.Size = New System.Drawing.Size(250, 113)
        Me.Panelmedida.TabIndex = 69
        '
        'ToolTipBotones
        '
        '
        'ImageListBotones
        '
        Me.ImageListBotones.ImageStream = CType(resources.GetObject("ImageListBotones.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBotones.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBotones.Images.SetKeyName(0, "")
        Me.ImageListBotones.Images.SetKeyName(1, "")
        Me.ImageListBotones.Images.SetKeyName(2, "")
        Me.ImageListBotones.Images.SetKeyName(3, "")
        Me.ImageListBotones.Images.SetKeyName(4, "")
        Me.ImageListBotones.Images.SetKeyName(5, "")
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 1
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'PanelMapa
        '
        Me.PanelMapa.Controls.Add(Me.AxMap2)
        Me.PanelMapa.Controls.Add(Me.AxMap1)
        Me.PanelMapa.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold)
        Me.PanelMapa.Location = New System.Drawing.Point(373, 29)
        Me.PanelMapa.Name = "PanelMapa"
        Me.PanelMapa.Size = New System.Drawing.Size(631, 555)
        Me.PanelMapa.TabIndex = 70
        '
        'AxMap2
        '
        Me.AxMap2.ContextMenu = Nothing
        Me.AxMap2.Location = New System.Drawing.Point(509, 3)
        Me.AxMap2.Name = "AxMap2"
        Me.AxMap2.OcxState = CType(resources.GetObject("AxMap2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap2.Size = New System.Drawing.Size(110, 110)
        Me.AxMap2.TabIndex = 51
        '
        'PBCerrarmedida
        '
        Me.PBCerrarmedida.Image = CType(resources.GetObject("PBCerrarmedida.Image"), System.Drawing.Image)
        Me.PBCerrarmedida.Location = New System.Drawing.Point(129, 24)
        Me.PBCerrarmedida.Name = "PBCerrarmedida"
        Me.PBCerrarmedida.Size = New System.Drawing.Size(22, 17)
        Me.PBCerrarmedida.TabIndex = 48
        Me.PBCerrarmedida.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(285, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Fondos:"
        '
        'ListaTopografia
        '
        Me.ListaTopografia.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListaTopografia.CheckOnClick = True
        Me.ListaTopografia.Location = New System.Drawing.Point(17, 16)
        Me.ListaTopografia.Name = "ListaTopografia"
        Me.ListaTopografia.Size = New System.Drawing.Size(248, 168)
        Me.ListaTopografia.TabIndex = 69
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(283, 53)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(73, 70)
        Me.PictureBox1.TabIndex = 70
        Me.PictureBox1.TabStop = False
        '
        'DialogoImprimir
        '
        Me.DialogoImprimir.Document = Me.PrintDocument1
        '
        'PrintDocument1
        '
        Me.PrintDocument1.DocumentName = ""
        '
        'DialogoGuardar
        '
        Me.DialogoGuardar.FileName = "Mapa de Brimefen"
        Me.DialogoGuardar.Filter = "Archivos .jpg|*.jpg|Archivos .bmp|*.bmp"
        Me.DialogoGuardar.Title = "Guardar mapa"
        '
        'AxMap1
        '
        Me.AxMap1.Location = New System.Drawing.Point(0, 0)
        Me.AxMap1.Name = "AxMap1"
        Me.AxMap1.OcxState = CType(resources.GetObject("AxMap1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap1.Size = New System.Drawing.Size(630, 552)
        Me.AxMap1.TabIndex = 50
        '
        'FormMapa
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1003, 584)
        Me.Controls.Add(Me.Panelmedida)
        Me.Controls.Add(Me.PanelMapa)
        Me.Controls.Add(Me.PanelAyuda)
        Me.Controls.Add(Me.BotonSalir)
        Me.Controls.Add(Me.GBRecursos)
        Me.Controls.Add(Me.PanelBuscador)
        Me.Controls.Add(Me.PanelRutas)
        Me.Controls.Add(Me.PanelPatrimonio)
        Me.Controls.Add(Me.BarraBotones)
        Me.Controls.Add(Me.PanelInfo)
        Me.Controls.Add(Me.PanelLeyenda)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.MaximizeBox = False
        Me.Name = "FormMapa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Turismo Garretec"
        Me.PanelPictureLeyenda.ResumeLayout(False)
        CType(Me.PictureLeyenda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PictureRutas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicturePatrimonio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.UpDownBusqueda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInfo.ResumeLayout(False)
        Me.PanelBuscador.ResumeLayout(False)
        Me.PanelRutas.ResumeLayout(False)
        Me.PanelAyuda.ResumeLayout(False)
        Me.PanelLeyenda.ResumeLayout(False)
        Me.PanelPatrimonio.ResumeLayout(False)
        Me.GBRecursos.ResumeLayout(False)
        Me.Panelmedida.ResumeLayout(False)
        Me.Panelmedida.PerformLayout()
        Me.PanelMapa.ResumeLayout(False)
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBCerrarmedida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BotonLimpiaBusqueda As System.Windows.Forms.Button
    Friend WithEvents ListaRutasPatrimonio As System.Windows.Forms.ListBox
    Friend WithEvents ComboBusqueda4 As System.Windows.Forms.ComboBox
    Friend WithEvents PanelPictureLeyenda As System.Windows.Forms.Panel
    Friend WithEvents PictureLeyenda As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ListaRutasEtapas As System.Windows.Forms.ListBox
    Friend WithEvents LabelRuta As System.Windows.Forms.Label
    Friend WithEvents PictureRutas As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePatrimonio As System.Windows.Forms.PictureBox
    Friend WithEvents ListaPatrimonio As System.Windows.Forms.ListBox
    Friend WithEvents TimerRuta As System.Windows.Forms.Timer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBusqueda3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBusqueda2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents TextInfo5 As System.Windows.Forms.TextBox
    Friend WithEvents TextInfo4 As System.Windows.Forms.TextBox
    Friend WithEvents TextInfo3 As System.Windows.Forms.TextBox
    Friend WithEvents TextInfo2 As System.Windows.Forms.TextBox
    Friend WithEvents TextInfo1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelInfo5 As System.Windows.Forms.Label
    Friend WithEvents LabelInfo4 As System.Windows.Forms.Label
    Friend WithEvents LabelInfo3 As System.Windows.Forms.Label
    Friend WithEvents LabelInfo2 As System.Windows.Forms.Label
    Friend WithEvents LabelInfo1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTipMapa As System.Windows.Forms.ToolTip
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbArea As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbLongitud As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents TextCoord As System.Windows.Forms.Label
    Friend WithEvents tbImprimir As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbGuardar As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbExtensionCompleta As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbZoomMenos As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbPan As System.Windows.Forms.ToolBarButton
    Friend WithEvents ListaInfo As System.Windows.Forms.ListBox
    Friend WithEvents ButtonBusqueda As System.Windows.Forms.Button
    Friend WithEvents UpDownBusqueda As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextoBusqueda As System.Windows.Forms.TextBox
    Friend WithEvents ComboBusqueda As System.Windows.Forms.ComboBox
    Friend WithEvents BotonPagina As System.Windows.Forms.Button
    Friend WithEvents BotonCentrarMapa As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ListaBusqueda As System.Windows.Forms.ListBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents PanelInfo As System.Windows.Forms.Panel
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents PanelBuscador As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PanelRutas As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AyudaPatrimonio As System.Windows.Forms.TextBox
    Friend WithEvents BotonSalir As System.Windows.Forms.Button
    Friend WithEvents TextoAyuda As System.Windows.Forms.RichTextBox
    Friend WithEvents PanelAyuda As System.Windows.Forms.Panel
    Friend WithEvents PanelLeyenda As System.Windows.Forms.Panel
    Friend WithEvents RBArqReligiosa As System.Windows.Forms.RadioButton
    Friend WithEvents RBArqCivil As System.Windows.Forms.RadioButton
    Friend WithEvents RBInfraestructuras As System.Windows.Forms.RadioButton
    Friend WithEvents RBTodos As System.Windows.Forms.RadioButton
    Friend WithEvents PanelPatrimonio As System.Windows.Forms.Panel
    Friend WithEvents GBRecursos As System.Windows.Forms.GroupBox
    Friend WithEvents BotonAyuda As System.Windows.Forms.RadioButton
    Friend WithEvents BotonLeyenda As System.Windows.Forms.RadioButton
    Friend WithEvents BotonInfo As System.Windows.Forms.RadioButton
    Friend WithEvents BotonBuscador As System.Windows.Forms.RadioButton
    Friend WithEvents BotonRutas As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BotonPatrimonio As System.Windows.Forms.RadioButton
    Friend WithEvents BarraBotones As System.Windows.Forms.ToolBar
    Friend WithEvents TextArea As System.Windows.Forms.TextBox
    Friend WithEvents TextLongitud As System.Windows.Forms.TextBox
    Friend WithEvents Panelmedida As System.Windows.Forms.Panel
    Friend WithEvents ToolTipBotones As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListBotones As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents PanelMapa As System.Windows.Forms.Panel
    Friend WithEvents AxMap2 As AxMapObjectsLT2.AxMap
    Friend WithEvents PBCerrarmedida As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListaTopografia As System.Windows.Forms.CheckedListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DialogoImprimir As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents DialogoGuardar As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AxMap1 As AxMapObjectsLT2.AxMap
End Class
