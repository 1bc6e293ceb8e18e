' Stand-in for the MapObjects LT 2 component: points, lines, polygons, rectangles and distances.
Namespace MapObjectsLT2

    Public Class Point
        Public Property X As Double
        Public Property Y As Double

        ''' <summary>Distance to a Point, Line or Polygon (0 inside a polygon).</summary>
        Public Function DistanceTo(shape As Object) As Double
            Return Geo.Distance(Me, shape)
        End Function
    End Class

    Public Class PointClass
        Inherits Point
    End Class

    ''' <summary>The vertices of a part (Points) or the parts of a shape (Parts).</summary>
    Public Class ShapeList(Of T)
        Friend ReadOnly List As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public ReadOnly Property Item(i As Integer) As T
            Get
                Return List(i)
            End Get
        End Property
    End Class

    Public Class Points
        Inherits ShapeList(Of Point)
    End Class

    Public Class Parts
        Inherits ShapeList(Of Points)
    End Class

    ''' <summary>What a Line and a Polygon share: their parts and their extent.</summary>
    Public MustInherit Class PartsShape
        Friend Sub New(parts As Parts)
            Me.Parts = parts
        End Sub

        Public ReadOnly Property Parts As Parts

        Public ReadOnly Property Extent As Rectangle
            Get
                Return Geo.BoxRectangle(Geo.Box(Me))
            End Get
        End Property
    End Class

    Public Class Line
        Inherits PartsShape

        Friend Sub New(parts As Parts)
            MyBase.New(parts)
        End Sub

        ''' <summary>Sum of the lengths of all parts.</summary>
        Public ReadOnly Property Length As Double
            Get
                Return Geo.PathLength(Parts, False)
            End Get
        End Property
    End Class

    ''' <summary>A polygon: one Points per ring in Parts.</summary>
    Public Class Polygon
        Inherits PartsShape

        Friend Sub New(parts As Parts)
            MyBase.New(parts)
        End Sub

        Public ReadOnly Property Perimeter As Double
            Get
                Return Geo.PathLength(Parts, True)
            End Get
        End Property

        ''' <summary>Sum of the absolute (shoelace) areas of the rings.</summary>
        Public ReadOnly Property Area As Double
            Get
                Dim total As Double = 0
                For Each ring In Parts.List
                    Dim s As Double = 0
                    For i = 0 To ring.Count - 1
                        Dim a = ring.List(i), b = ring.List((i + 1) Mod ring.Count)
                        s += a.X * b.Y - b.X * a.Y
                    Next
                    total += Math.Abs(s) / 2
                Next
                Return total
            End Get
        End Property
    End Class

    ''' <summary>Map rectangle; Y grows upwards, so Top is above Bottom.</summary>
    Public Class Rectangle
        Public Property Left As Double
        Public Property Right As Double
        Public Property Top As Double
        Public Property Bottom As Double

        Public ReadOnly Property Width As Double
            Get
                Return Right - Left
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return Top - Bottom
            End Get
        End Property

        Public ReadOnly Property Center As Point
            Get
                Return New Point With {.X = (Left + Right) / 2, .Y = (Top + Bottom) / 2}
            End Get
        End Property

        Public Sub Offset(dx As Double, dy As Double)
            Left += dx
            Right += dx
            Top += dy
            Bottom += dy
        End Sub

        Public Function IsPointIn(p As Point) As Boolean
            Return p.X >= Left AndAlso p.X <= Right AndAlso p.Y >= Bottom AndAlso p.Y <= Top
        End Function

        ''' <summary>Scales width and height by f about the centre.</summary>
        Public Sub ScaleRectangle(f As Double)
            Dim c = Center, w = Width * f / 2, h = Height * f / 2
            Left = c.X - w
            Right = c.X + w
            Top = c.Y + h
            Bottom = c.Y - h
        End Sub

        Friend Function Copy() As Rectangle
            Return New RectangleClass With {.Left = Left, .Right = Right, .Top = Top, .Bottom = Bottom}
        End Function
    End Class

    Public Class RectangleClass
        Inherits Rectangle
    End Class

    ''' <summary>Geometry helpers shared by the shapes, the layers and the map control.</summary>
    Friend Module Geo

        ''' <summary>Vertex lists of a shape: one per part; polygon rings end on their first vertex.</summary>
        Function Paths(shape As Object) As List(Of List(Of Point))
            Dim res As New List(Of List(Of Point))
            If TypeOf shape Is Point Then
                res.Add(New List(Of Point) From {CType(shape, Point)})
            ElseIf TypeOf shape Is PartsShape Then
                For Each pts In CType(shape, PartsShape).Parts.List
                    Dim l As New List(Of Point)(pts.List)
                    If TypeOf shape Is Polygon AndAlso l.Count > 0 Then l.Add(l(0))
                    res.Add(l)
                Next
            End If
            Return res
        End Function

        Function PathLength(parts As Parts, closed As Boolean) As Double
            Dim total As Double = 0
            For Each pts In parts.List
                Dim n = pts.Count
                For i = 1 To If(closed, n, n - 1)
                    Dim a = pts.List(i - 1), b = pts.List(i Mod n)
                    total += Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
                Next
            Next
            Return total
        End Function

        ''' <summary>Bounding box {minX, minY, maxX, maxY} of a shape.</summary>
        Function Box(shape As Object) As Double()
            Dim b = {Double.MaxValue, Double.MaxValue, Double.MinValue, Double.MinValue}
            For Each path In Paths(shape)
                For Each p In path
                    b(0) = Math.Min(b(0), p.X)
                    b(1) = Math.Min(b(1), p.Y)
                    b(2) = Math.Max(b(2), p.X)
                    b(3) = Math.Max(b(3), p.Y)
                Next
            Next
            Return b
        End Function

        Function BoxRectangle(b As Double()) As Rectangle
            Return New RectangleClass With {.Left = b(0), .Bottom = b(1), .Right = b(2), .Top = b(3)}
        End Function

        ''' <summary>Lower bound of the distance between two shapes, from their boxes.</summary>
        Function BoxGap(a As Double(), b As Double()) As Double
            Dim gx = Math.Max(0, Math.Max(a(0) - b(2), b(0) - a(2)))
            Dim gy = Math.Max(0, Math.Max(a(1) - b(3), b(1) - a(3)))
            Return Math.Sqrt(gx * gx + gy * gy)
        End Function

        ''' <summary>
        ''' Smallest distance between two shapes (Point, Line or Polygon): 0 when they cross or one
        ''' lies inside a polygon, else the closest pair of segments (a point is a one-vertex path).
        ''' </summary>
        Function Distance(a As Object, b As Object) As Double
            Dim pa = Paths(a), pb = Paths(b)
            If Inside(pa, b) OrElse Inside(pb, a) Then Return 0
            Dim best = Double.MaxValue
            For Each u In pa
                For Each v In pb
                    For i = 0 To Math.Max(u.Count - 2, 0)
                        Dim p1 = u(i), p2 = u(Math.Min(i + 1, u.Count - 1))
                        For j = 0 To Math.Max(v.Count - 2, 0)
                            best = Math.Min(best, SegmentDistance(p1, p2, v(j), v(Math.Min(j + 1, v.Count - 1))))
                        Next
                    Next
                Next
            Next
            Return best
        End Function

        ''' <summary>True when the first vertex of the paths lies inside polygon (even-odd over its rings).</summary>
        Private Function Inside(paths As List(Of List(Of Point)), polygon As Object) As Boolean
            If Not TypeOf polygon Is Polygon OrElse paths.Count = 0 OrElse paths(0).Count = 0 Then Return False
            Dim p = paths(0)(0), result = False
            For Each ring In Geo.Paths(polygon)
                For i = 1 To ring.Count - 1
                    Dim a = ring(i - 1), b = ring(i)
                    If (a.Y > p.Y) <> (b.Y > p.Y) AndAlso p.X < a.X + (p.Y - a.Y) * (b.X - a.X) / (b.Y - a.Y) Then
                        result = Not result
                    End If
                Next
            Next
            Return result
        End Function

        Private Function SegmentDistance(p1 As Point, p2 As Point, q1 As Point, q2 As Point) As Double
            Dim d1 = Cross(q1, q2, p1), d2 = Cross(q1, q2, p2), d3 = Cross(p1, p2, q1), d4 = Cross(p1, p2, q2)
            If d1 * d2 < 0 AndAlso d3 * d4 < 0 Then Return 0
            Return Math.Min(Math.Min(PointSegment(p1, q1, q2), PointSegment(p2, q1, q2)),
                            Math.Min(PointSegment(q1, p1, p2), PointSegment(q2, p1, p2)))
        End Function

        Private Function Cross(a As Point, b As Point, c As Point) As Double
            Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
        End Function

        Private Function PointSegment(p As Point, a As Point, b As Point) As Double
            Dim dx = b.X - a.X, dy = b.Y - a.Y, t As Double = 0
            If dx <> 0 OrElse dy <> 0 Then
                t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
            End If
            Dim ex = a.X + t * dx - p.X, ey = a.Y + t * dy - p.Y
            Return Math.Sqrt(ex * ex + ey * ey)
        End Function
    End Module

End Namespace
