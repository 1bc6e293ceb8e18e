' Stand-in for the MapObjects LT 2 component: the map control (AxMap), a plain Windows Forms control
' that draws the layers, raises the map events and runs the mouse tools.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports MapObjectsLT2

Namespace AxMapObjectsLT2

    ''' <summary>Mouse event data: button 1 left, 2 right, 4 middle, 0 none; shift 1 Shift, 2 Ctrl, 4 Alt; x, y in pixels.</summary>
    Public Class MapMouseEvent
        Public button, shift As Short
        Public x, y As Integer
    End Class

    Public Class _DMapEvents_MouseDownEvent
        Inherits MapMouseEvent
    End Class

    Public Class _DMapEvents_MouseMoveEvent
        Inherits MapMouseEvent
    End Class

    Public Class _DMapEvents_MouseUpEvent
        Inherits MapMouseEvent
    End Class

    Public Class _DMapEvents_BeforeLayerDrawEvent
        Public index As Short
    End Class

    Public Class _DMapEvents_AfterLayerDrawEvent
        Public index As Short
    End Class

    ''' <summary>The layers of a map; Add puts the new layer at index 0, drawn last (on top).</summary>
    Public Class LayerList
        Friend ReadOnly Items As New List(Of Object)
        Private ReadOnly map As AxMap

        Friend Sub New(map As AxMap)
            Me.map = map
        End Sub

        Public Sub Add(layer As Object)
            Items.Insert(0, layer)
            If Not map.viewSet Then map.Extent = layer.Extent
            map.Invalidate()
        End Sub
    End Class

    Public Class AxMap
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event MouseDownEvent(sender As Object, e As _DMapEvents_MouseDownEvent)
        Public Event MouseMoveEvent(sender As Object, e As _DMapEvents_MouseMoveEvent)
        Public Event MouseUpEvent(sender As Object, e As _DMapEvents_MouseUpEvent)
        Public Event DblClick(sender As Object, e As EventArgs)
        Public Event BeforeLayerDraw(sender As Object, e As _DMapEvents_BeforeLayerDrawEvent)
        Public Event AfterLayerDraw(sender As Object, e As _DMapEvents_AfterLayerDrawEvent)

        ''' <summary>
        ''' OcxState is only stored in this stub and never read, whereas on the AxHost-based
        ''' control, setting it applies the saved ActiveX property state to the control.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public ReadOnly Property Layers As LayerList
        ''' <summary>Narrowest view width, in map units.</summary>
        Public Property MinWidth As Double = 100

        ' The view: centre (cx, cy) and the asked width and height (vw, vh), fitted to the window.
        Private cx, cy, vw, vh As Double
        Friend viewSet As Boolean
        Private pointer As MousePointerConstants
        ' frame: the last full drawing; target: the Graphics of the drawing in progress.
        Private frame As Bitmap, target As Graphics
        ' tool: 0 none, 1 rectangle, 2 line, 3 polygon, 4 pan.
        Private tool As Integer, toolDone As Boolean
        Private downPt, curPt As Drawing.Point, verts As New List(Of Drawing.Point)

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
            Layers = New LayerList(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit have empty bodies in this stub, whereas on the AxHost-based
        ''' control, EndInit is where the pending ActiveX control gets created once the designer's
        ''' properties are set.
        ''' </summary>
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private ReadOnly Property W As Integer
            Get
                Return Math.Max(1, ClientSize.Width)
            End Get
        End Property

        Private ReadOnly Property H As Integer
            Get
                Return Math.Max(1, ClientSize.Height)
            End Get
        End Property

        ''' <summary>Map units per pixel.</summary>
        Private Function Res() As Double
            Return Math.Max(Math.Max(vw, MinWidth) / W, vh / H)
        End Function

        ''' <summary>The view; setting it keeps the window's proportions (an empty rectangle changes nothing).</summary>
        Public Property Extent As Rectangle
            Get
                Dim k = Res()
                Return New RectangleClass With {.Left = cx - W * k / 2, .Right = cx + W * k / 2, .Top = cy + H * k / 2, .Bottom = cy - H * k / 2}
            End Get
            Set(value As Rectangle)
                Dim dx = Math.Abs(value.Right - value.Left), dy = Math.Abs(value.Top - value.Bottom)
                If dx = 0 AndAlso dy = 0 Then Return
                cx = (value.Left + value.Right) / 2
                cy = (value.Top + value.Bottom) / 2
                vw = dx
                vh = dy
                viewSet = True
                Invalidate()
            End Set
        End Property

        ''' <summary>The union of all layers' extents.</summary>
        Public ReadOnly Property FullExtent As Rectangle
            Get
                If Layers.Items.Count = 0 Then Return Extent
                Dim r As Rectangle = New RectangleClass With {.Left = Double.MaxValue, .Right = Double.MinValue, .Top = Double.MinValue, .Bottom = Double.MaxValue}
                For Each lyr In Layers.Items
                    Dim e As Rectangle = lyr.Extent
                    r.Left = Math.Min(r.Left, e.Left)
                    r.Right = Math.Max(r.Right, e.Right)
                    r.Top = Math.Max(r.Top, e.Top)
                    r.Bottom = Math.Min(r.Bottom, e.Bottom)
                Next
                Return r
            End Get
        End Property

        Public Sub CenterAt(x As Double, y As Double)
            cx = x
            cy = y
            Invalidate()
        End Sub

        ''' <summary>Pixel position to map coordinates (map Y grows upwards).</summary>
        Public Function ToMapPoint(x As Single, y As Single) As Point
            Dim k = Res()
            Return New PointClass With {.X = cx + (x - W / 2) * k, .Y = cy - (y - H / 2) * k}
        End Function

        Private Function MapPoints(pixels As List(Of Drawing.Point)) As Parts
            Dim pts As New Points, parts As New Parts
            For Each p In pixels
                pts.List.Add(ToMapPoint(p.X, p.Y))
            Next
            parts.List.Add(pts)
            Return parts
        End Function

        ''' <summary>The vertices of a shape (Point, Line, Polygon or Rectangle) in pixels, one array per part.</summary>
        Private Function PixelParts(s As Object) As List(Of PointF())
            Dim k = Res(), l = cx - W * k / 2, t = cy + H * k / 2
            Dim result As New List(Of PointF())
            If TypeOf s Is Point Then
                result.Add({New PointF(CSng((s.X - l) / k), CSng((t - s.Y) / k))})
            ElseIf TypeOf s Is Rectangle Then
                Dim x0 = CSng((s.Left - l) / k), x1 = CSng((s.Right - l) / k), y0 = CSng((t - s.Top) / k), y1 = CSng((t - s.Bottom) / k)
                result.Add({New PointF(x0, y0), New PointF(x1, y0), New PointF(x1, y1), New PointF(x0, y1)})
            ElseIf TypeOf s Is PartsShape Then
                For Each pts In CType(s, PartsShape).Parts.List
                    Dim a(pts.Count - 1) As PointF
                    For j = 0 To a.Length - 1
                        Dim p = pts.List(j)
                        a(j) = New PointF(CSng((p.X - l) / k), CSng((t - p.Y) / k))
                    Next
                    result.Add(a)
                Next
            End If
            Return result
        End Function

        ''' <summary>Where a shape's text goes: the point, a line's middle vertex, the middle of a polygon's box.</summary>
        Private Function LabelAt(s As Object) As PointF
            Dim rings = PixelParts(s)
            If rings.Count = 0 OrElse rings(0).Length = 0 Then Return New PointF(-1, -1)
            Dim a = rings(0)
            If TypeOf s Is Line Then Return a(a.Length \ 2)
            Dim x0 = a(0).X, x1 = x0, y0 = a(0).Y, y1 = y0
            For Each p In a
                x0 = Math.Min(x0, p.X)
                x1 = Math.Max(x1, p.X)
                y0 = Math.Min(y0, p.Y)
                y1 = Math.Max(y1, p.Y)
            Next
            Return New PointF((x0 + x1) / 2, (y0 + y1) / 2)
        End Function

        ''' <summary>
        ''' The rect argument is ignored in this stub and the whole control is repainted, unlike
        ''' MapObjects LT, where RefreshRect redraws only that area of the map.
        ''' </summary>
        Public Sub RefreshRect(rect As Rectangle)
            Invalidate()
        End Sub

        ''' <summary>
        ''' The index argument is ignored in this stub and every layer is redrawn, unlike MapObjects
        ''' LT, where RefreshLayer redraws the given layer.
        ''' </summary>
        Public Sub RefreshLayer(index As Short)
            Invalidate()
        End Sub

        Public Sub CtlRefresh()
            Invalidate()
            Update()
        End Sub

        ''' <summary>
        ''' Paints what is pending now. Under Mono the drawing would reach the X server only with the
        ''' next request; creating a Graphics on the window sends it at once.
        ''' </summary>
        Public Shadows Sub Update()
            MyBase.Update()
            CreateGraphics().Dispose()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If tool = 0 OrElse frame Is Nothing Then
                If frame Is Nothing OrElse frame.Width <> W OrElse frame.Height <> H Then
                    If frame IsNot Nothing Then frame.Dispose()
                    frame = New Bitmap(W, H)
                End If
                Using g = Graphics.FromImage(frame)
                    Render(g)
                End Using
            End If
            e.Graphics.Clear(BackColor)
            If tool = 4 Then
                e.Graphics.DrawImageUnscaled(frame, curPt.X - downPt.X, curPt.Y - downPt.Y)
                Return
            End If
            e.Graphics.DrawImageUnscaled(frame, 0, 0)
            If tool = 0 Then Return
            ' The rubber shape of the tool in progress.
            Using pen As New Pen(Color.Black) With {.DashStyle = DashStyle.Dash}
                If tool = 1 Then
                    e.Graphics.DrawRectangle(pen, Math.Min(downPt.X, curPt.X), Math.Min(downPt.Y, curPt.Y), Math.Abs(curPt.X - downPt.X), Math.Abs(curPt.Y - downPt.Y))
                Else
                    Dim pts As New List(Of Drawing.Point)(verts)
                    pts.Add(curPt)
                    If tool = 3 Then pts.Add(verts(0))
                    e.Graphics.DrawLines(pen, pts.ToArray())
                End If
            End Using
        End Sub

        ''' <summary>Paints the view on g: background, then each layer from the bottom (highest index) up.</summary>
        Private Sub Render(g As Graphics)
            Dim outer = target
            target = g
            g.Clear(BackColor)
            For i = Layers.Items.Count - 1 To 0 Step -1
                RaiseEvent BeforeLayerDraw(Me, New _DMapEvents_BeforeLayerDrawEvent With {.index = CShort(i)})
                Dim lyr = Layers.Items(i)
                If TypeOf lyr Is ImageLayer Then
                    If lyr.Visible Then PaintImage(g, lyr)
                ElseIf lyr.Visible Then
                    PaintRenderer(g, lyr, lyr.Renderer)
                End If
                RaiseEvent AfterLayerDraw(Me, New _DMapEvents_AfterLayerDrawEvent With {.index = CShort(i)})
            Next
            target = outer
        End Sub

        ''' <summary>Draws the part of the picture that lies in the view, at its world extent.</summary>
        Private Sub PaintImage(g As Graphics, lyr As ImageLayer)
            Dim pic = lyr.Picture
            If pic Is Nothing Then Return
            Dim ex = lyr.Extent, v = Extent, k = Res()
            Dim x0 = Math.Max(ex.Left, v.Left), x1 = Math.Min(ex.Right, v.Right)
            Dim y0 = Math.Max(ex.Bottom, v.Bottom), y1 = Math.Min(ex.Top, v.Top)
            If x1 <= x0 OrElse y1 <= y0 Then Return
            Dim sx = pic.Width / (ex.Right - ex.Left), sy = pic.Height / (ex.Top - ex.Bottom)
            Dim src As New RectangleF(CSng((x0 - ex.Left) * sx), CSng((ex.Top - y1) * sy), CSng((x1 - x0) * sx), CSng((y1 - y0) * sy))
            Dim dst As New RectangleF(CSng((x0 - v.Left) / k), CSng((v.Top - y1) / k), CSng((x1 - x0) / k), CSng((y1 - y0) / k))
            g.DrawImage(pic, dst, src, GraphicsUnit.Pixel)
        End Sub

        ''' <summary>Draws a vector layer with a renderer, or with its Symbol when r is Nothing.</summary>
        Private Sub PaintRenderer(g As Graphics, lyr As MapLayer, r As Object)
            Dim rs = lyr.Records
            If r Is Nothing Then
                PaintShapes(g, rs.Shapes(), lyr.Symbol)
            ElseIf TypeOf r Is ValueMapRenderer Then
                Dim vm As ValueMapRenderer = r
                Dim shapes = rs.Shapes(), values = rs.Values(vm.Field)
                For k As Short = 0 To vm.ValueCount - 1
                    Dim group As New List(Of Object)
                    For i = 0 To shapes.Count - 1
                        If values(i) = vm.Value(k) Then group.Add(shapes(i))
                    Next
                    PaintShapes(g, group, vm.Symbol(k))
                Next
            ElseIf TypeOf r Is LabelPlacer Then
                Dim lp As LabelPlacer = r
                If lp.DrawBackground Then PaintRenderer(g, lyr, lp.BackgroundRenderer)
                PaintLabels(g, lp, rs)
            ElseIf TypeOf r Is GroupRendererClass Then
                For Each part In CType(r, GroupRendererClass).Renderers
                    PaintRenderer(g, lyr, part)
                Next
            End If
        End Sub

        ''' <summary>Each feature's text, once unless duplicates are allowed, placed on, above or below it.</summary>
        Private Sub PaintLabels(g As Graphics, lp As LabelPlacer, rs As Recordset)
            Dim shapes = rs.Shapes(), texts = rs.Values(lp.Field), seen As New HashSet(Of String)
            Dim place = If(lp.PlaceOn, 0, If(lp.PlaceBelow, 1, If(lp.PlaceAbove, -1, 0)))
            Using br As New SolidBrush(OleColor(lp.DefaultSymbol.Color)), mask As Brush = If(lp.MaskLabels, New SolidBrush(OleColor(lp.MaskColor)), Nothing)
                For i = 0 To shapes.Count - 1
                    Dim p = LabelAt(shapes(i))
                    If texts(i) = "" OrElse Not ClientRectangle.Contains(CInt(p.X), CInt(p.Y)) Then Continue For
                    If lp.AllowDuplicates OrElse seen.Add(texts(i)) Then PaintText(g, texts(i), p, place, br, mask)
                Next
            End Using
        End Sub

        ''' <summary>Writes text centred on p (place 0), above it (-1) or below it (1), on a mask patch if given.</summary>
        Private Sub PaintText(g As Graphics, text As String, p As PointF, place As Integer, br As Brush, mask As Brush)
            Dim sz = g.MeasureString(text, Font)
            Dim box As New RectangleF(p.X - sz.Width / 2, p.Y - sz.Height / 2 + place * (sz.Height / 2 + 6), sz.Width, sz.Height)
            If mask IsNot Nothing Then g.FillRectangle(mask, box)
            g.DrawString(text, Font, br, box.Location)
        End Sub

        ''' <summary>
        ''' Draws shapes with a symbol: points as circle, square or triangle of Size pixels (Size 0: not
        ''' drawn); lines with a pen of width Size and dash Style; polygons and rectangles filled by
        ''' Style and outlined when Outline is set.
        ''' </summary>
        Private Sub PaintShapes(g As Graphics, shapes As IEnumerable, sym As Symbol)
            If sym Is Nothing Then Return
            Dim col = OleColor(sym.Color), pw = Math.Max(1, sym.Size)
            Dim fill As Brush = Nothing
            Select Case sym.Style
                Case 0 : fill = New SolidBrush(col)
                Case 2 To 7 : fill = New HatchBrush({HatchStyle.Horizontal, HatchStyle.Vertical, HatchStyle.ForwardDiagonal, HatchStyle.BackwardDiagonal, HatchStyle.Cross, HatchStyle.DiagonalCross}(sym.Style - 2), col, Color.Transparent)
                Case 10 : fill = New SolidBrush(Color.FromArgb(128, col))
            End Select
            Using pen As New Pen(col, pw), outline As New Pen(OleColor(sym.OutlineColor), pw), solid As New SolidBrush(col)
                If sym.Style >= 1 AndAlso sym.Style <= 3 Then pen.DashStyle = CType(sym.Style, DashStyle)
                For Each s In shapes
                    Dim rings = PixelParts(s)
                    If rings.Count = 0 Then Continue For
                    Using path As New GraphicsPath
                        If TypeOf s Is Point Then
                            If sym.Size <= 0 Then Continue For
                            Dim p = rings(0)(0), r = sym.Size / 2.0F
                            If sym.Style = 1 Then
                                path.AddRectangle(New RectangleF(p.X - r, p.Y - r, sym.Size, sym.Size))
                            ElseIf sym.Style = 2 Then
                                path.AddPolygon({New PointF(p.X, p.Y - r), New PointF(p.X + r, p.Y + r), New PointF(p.X - r, p.Y + r)})
                            Else
                                path.AddEllipse(p.X - r, p.Y - r, sym.Size, sym.Size)
                            End If
                            g.FillPath(solid, path)
                            outline.Width = 1
                            If sym.Outline Then g.DrawPath(outline, path)
                        ElseIf TypeOf s Is Line Then
                            For Each a In rings
                                If a.Length > 1 Then g.DrawLines(pen, a)
                            Next
                        Else
                            For Each a In rings
                                If a.Length > 2 Then path.AddPolygon(a)
                            Next
                            If fill IsNot Nothing Then g.FillPath(fill, path)
                            If sym.Outline Then g.DrawPath(outline, path)
                        End If
                    End Using
                Next
            End Using
            If fill IsNot Nothing Then fill.Dispose()
        End Sub

        Private Shared Function OleColor(c As UInteger) As Color
            Return Color.FromArgb(CInt(c And &HFFUI), CInt((c >> 8) And &HFFUI), CInt((c >> 16) And &HFFUI))
        End Function

        ''' <summary>A Recordset's shapes, or the one shape.</summary>
        Private Shared Function ShapesOf(shape As Object) As IEnumerable
            If TypeOf shape Is Recordset Then Return CType(shape, Recordset).Shapes()
            Return If(shape Is Nothing, {}, {shape})
        End Function

        ''' <summary>Runs paint on the drawing in progress, or straight on the window outside one.</summary>
        Private Sub OnTarget(paint As Action(Of Graphics))
            If target IsNot Nothing Then
                paint(target)
            Else
                Using g = CreateGraphics()
                    paint(g)
                End Using
            End If
        End Sub

        Public Sub DrawShape(shape As Object, symbol As Symbol)
            OnTarget(Sub(g) PaintShapes(g, ShapesOf(shape), symbol))
        End Sub

        Public Sub DrawText(text As String, shape As Object, symbol As TextSymbol)
            OnTarget(Sub(g)
                         Using br As New SolidBrush(OleColor(symbol.Color))
                             For Each s In ShapesOf(shape)
                                 PaintText(g, text, LabelAt(s), 0, br, Nothing)
                             Next
                         End Using
                     End Sub)
        End Sub

        ''' <summary>Draws the shape highlighted and puts the map back, times times.</summary>
        Public Sub FlashShape(shape As Object, times As Short)
            Dim sym As Symbol = New SymbolClass With {.Style = 0, .Color = &HFFFFUI, .Size = 8, .Outline = True, .OutlineColor = &HFFUI}
            For i = 1 To times
                DrawShape(shape, sym)
                Threading.Thread.Sleep(120)
                If frame IsNot Nothing Then
                    Using g = CreateGraphics()
                        g.DrawImageUnscaled(frame, 0, 0)
                    End Using
                End If
                Threading.Thread.Sleep(80)
            Next
        End Sub

        ''' <summary>Saves the view, scale times the window's size, as a JPEG or BMP file.</summary>
        Public Sub ExportMap2(format As ExportMapConstants, file As String, scale As Double)
            Using bmp As New Bitmap(CInt(W * scale), CInt(H * scale)), g = Graphics.FromImage(bmp)
                g.ScaleTransform(CSng(scale), CSng(scale))
                Render(g)
                bmp.Save(file, If(format = ExportMapConstants.moExportBMP, ImageFormat.Bmp, ImageFormat.Jpeg))
            End Using
        End Sub

        ''' <summary>Prints the view, scaled to the page's margins, on the default printer (or into outputFile).</summary>
        Public Sub PrintMap(docName As String, outputFile As String, landscape As Boolean)
            Using doc As New PrintDocument
                doc.DocumentName = docName
                doc.DefaultPageSettings.Landscape = landscape
                If outputFile <> "" Then
                    doc.PrinterSettings.PrintToFile = True
                    doc.PrinterSettings.PrintFileName = outputFile
                End If
                AddHandler doc.PrintPage, Sub(s, e)
                                              ' In points: Mono's printer Graphics, in its default unit, puts text and pictures further out than lines.
                                              Dim b = e.MarginBounds, k = Math.Min(b.Width / W, b.Height / H) * 0.72
                                              e.Graphics.PageUnit = GraphicsUnit.Point
                                              e.Graphics.TranslateTransform(b.Left * 0.72F, b.Top * 0.72F)
                                              e.Graphics.ScaleTransform(CSng(k), CSng(k))
                                              e.Graphics.SetClip(New RectangleF(0, 0, W, H))
                                              Render(e.Graphics)
                                          End Sub
                ' Mono throws InvalidPrinterException when no printer is installed.
                If doc.PrinterSettings.IsValid Then doc.Print()
            End Using
        End Sub

        Public Property MousePointer As MousePointerConstants
            Get
                Return pointer
            End Get
            Set(value As MousePointerConstants)
                pointer = value
                Select Case value
                    Case MousePointerConstants.moCross, MousePointerConstants.moPencil : Cursor = Cursors.Cross
                    Case MousePointerConstants.moIdentify : Cursor = Cursors.Help
                    Case MousePointerConstants.moPan : Cursor = Cursors.Hand
                    Case MousePointerConstants.moPanning : Cursor = Cursors.SizeAll
                    Case MousePointerConstants.moZoom : Cursor = Cursors.SizeNWSE
                    Case MousePointerConstants.moHourglass : Cursor = Cursors.WaitCursor
                    Case Else : Cursor = Cursors.Default
                End Select
            End Set
        End Property

        Private Shared Function MapEvent(Of T As {MapMouseEvent, New})(e As MouseEventArgs) As T
            Dim b = If(e.Button = MouseButtons.Left, 1, If(e.Button = MouseButtons.Right, 2, If(e.Button = MouseButtons.Middle, 4, 0)))
            Dim m = ModifierKeys, s = If(m.HasFlag(Keys.Shift), 1, 0) + If(m.HasFlag(Keys.Control), 2, 0) + If(m.HasFlag(Keys.Alt), 4, 0)
            Dim r As New T
            r.button = CShort(b)
            r.shift = CShort(s)
            r.x = e.X
            r.y = e.Y
            Return r
        End Function

        ' While a tool runs the mouse only feeds it; no map event is raised.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If tool = 0 Then
                downPt = e.Location
                RaiseEvent MouseDownEvent(Me, MapEvent(Of _DMapEvents_MouseDownEvent)(e))
            ElseIf tool = 2 OrElse tool = 3 Then
                If e.Clicks >= 2 Then
                    toolDone = True
                Else
                    verts.Add(e.Location)
                    Invalidate()
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If tool = 0 Then
                RaiseEvent MouseMoveEvent(Me, MapEvent(Of _DMapEvents_MouseMoveEvent)(e))
            Else
                curPt = e.Location
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If tool = 0 Then
                RaiseEvent MouseUpEvent(Me, MapEvent(Of _DMapEvents_MouseUpEvent)(e))
            ElseIf tool = 1 OrElse tool = 4 Then
                curPt = e.Location
                toolDone = True
            End If
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If tool = 0 Then
                RaiseEvent DblClick(Me, e)
            ElseIf tool = 2 OrElse tool = 3 Then
                toolDone = True
            End If
        End Sub

        ''' <summary>Runs a tool from the last mouse-down point until the mouse ends it.</summary>
        Private Sub RunTool(kind As Integer)
            tool = kind
            toolDone = False
            curPt = downPt
            verts.Clear()
            verts.Add(downPt)
            Do Until toolDone OrElse IsDisposed
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
            tool = 0
            Invalidate()
        End Sub

        ''' <summary>A rubber box while the button is held; a bare click gives an empty box at the point.</summary>
        Public Function TrackRectangle() As Rectangle
            RunTool(1)
            Dim a = ToMapPoint(downPt.X, downPt.Y), b = ToMapPoint(curPt.X, curPt.Y)
            Return New RectangleClass With {.Left = Math.Min(a.X, b.X), .Right = Math.Max(a.X, b.X), .Top = Math.Max(a.Y, b.Y), .Bottom = Math.Min(a.Y, b.Y)}
        End Function

        ''' <summary>Each click adds a vertex; a double click ends.</summary>
        Public Function TrackLine() As Line
            RunTool(2)
            Return New Line(MapPoints(verts))
        End Function

        Public Function TrackPolygon() As Polygon
            RunTool(3)
            Return New Polygon(MapPoints(verts))
        End Function

        ''' <summary>The map follows the mouse while the button is held.</summary>
        Public Sub Pan()
            RunTool(4)
            Dim k = Res()
            cx -= (curPt.X - downPt.X) * k
            cy += (curPt.Y - downPt.Y) * k
            Invalidate()
        End Sub

    End Class

End Namespace
