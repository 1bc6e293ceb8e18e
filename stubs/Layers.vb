' Stand-in for the MapObjects LT 2 component: vector layers (shapefiles) and image layers.
Imports System.Globalization

Namespace MapObjectsLT2

    Public Class MapLayer
        Private path As String
        Private table As ShapeTable

        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public ReadOnly Property Symbol As Symbol = New SymbolClass
        Public Property Renderer As Object

        ''' <summary>The .shp file; a Windows-style path ("\" separators, "\..\") is accepted.</summary>
        Public Property File As String
            Get
                Return path
            End Get
            Set(value As String)
                path = value
                table = Nothing
                Try
                    table = New ShapeTable(IO.Path.GetFullPath(value.Replace("\", "/")))
                    Symbol.SymbolType = table.Kind - FieldTypeConstants.moPoint
                Catch ex As Exception
                End Try
            End Set
        End Property

        ''' <summary>True once the .shp, .shx and .dbf have been read.</summary>
        Public ReadOnly Property Valid As Boolean
            Get
                Return table IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Extent As Rectangle
            Get
                Return table?.Extent.Copy()
            End Get
        End Property

        Public ReadOnly Property Records As Recordset
            Get
                Return Search("", Nothing, 0)
            End Get
        End Property

        Public Function SearchExpression(expression As String) As Recordset
            Return Search(expression, Nothing, 0)
        End Function

        ''' <summary>
        ''' Features matching expression within distance of the given shape, or of any shape of the
        ''' given Recordset (whose cursor is left alone).
        ''' </summary>
        Public Function SearchByDistance(shapeOrRecordset As Object, distance As Double, expression As String) As Recordset
            Dim refs As List(Of Object)
            If TypeOf shapeOrRecordset Is Recordset Then
                refs = CType(shapeOrRecordset, Recordset).Shapes()
            Else
                refs = New List(Of Object) From {shapeOrRecordset}
            End If
            Return Search(expression, refs, distance)
        End Function

        Private Function Search(expression As String, refs As List(Of Object), distance As Double) As Recordset
            Dim rs As New Recordset With {.Table = table}
            If table Is Nothing Then Return rs
            Dim matches = Query.Matcher(table, expression)
            Dim refBoxes = refs?.ConvertAll(AddressOf Geo.Box)
            For r = 0 To table.Shapes.Count - 1
                If matches(r) AndAlso (refs Is Nothing OrElse Near(r, refs, refBoxes, distance)) Then rs.Rows.Add(r)
            Next
            Return rs
        End Function

        Private Function Near(r As Integer, refs As List(Of Object), refBoxes As List(Of Double()), distance As Double) As Boolean
            For i = 0 To refs.Count - 1
                ' The box test only skips shapes that are clearly too far; Geo.Distance decides.
                If Geo.BoxGap(table.Boxes(r), refBoxes(i)) <= distance * (1 + 0.000000001) + 0.000000001 _
                    AndAlso Geo.Distance(refs(i), table.Shapes(r)) <= distance Then Return True
            Next
            Return False
        End Function
    End Class

    ''' <summary>A picture (.jpg) placed on the map by its world file (.jgw).</summary>
    Public Class ImageLayer
        Private path As String
        Private box As Rectangle

        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public Property UpdateWhileDrawing As Boolean = True
        Friend ReadOnly Property Picture As Image

        Public Property File As String
            Get
                Return path
            End Get
            Set(value As String)
                path = value
                _Picture = Nothing
                Try
                    ' The world file is always looked for under the .jgw extension, whatever the
                    ' picture's format, so a .tif or .bmp with its .tfw or .bpw world file gives
                    ' no picture here, unlike the usual world-file naming, where each image format
                    ' has its own world-file extension.
                    Dim f = IO.Path.GetFullPath(value.Replace("\", "/"))
                    ' Pixel width, two rotation terms (ignored), negative pixel height, and the
                    ' centre of the upper-left pixel.
                    Dim w = IO.File.ReadAllLines(IO.Path.ChangeExtension(f, ".jgw"))
                    Dim v(5) As Double
                    For i = 0 To 5
                        v(i) = Double.Parse(w(i).Trim(), CultureInfo.InvariantCulture)
                    Next
                    Dim pic = Image.FromFile(f)
                    box = New RectangleClass With {.Left = v(4) - v(0) / 2, .Top = v(5) - v(3) / 2}
                    box.Right = box.Left + v(0) * pic.Width
                    box.Bottom = box.Top + v(3) * pic.Height
                    _Picture = pic
                Catch ex As Exception
                End Try
            End Set
        End Property

        Public ReadOnly Property Valid As Boolean
            Get
                Return Picture IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Extent As Rectangle
            Get
                Return box?.Copy()
            End Get
        End Property
    End Class

    ''' <summary>The shapes and dBase table of one shapefile.</summary>
    Friend Class ShapeTable
        Friend Kind As FieldTypeConstants
        Friend Extent As Rectangle
        Friend ReadOnly Shapes As New List(Of Object)
        Friend ReadOnly Boxes As New List(Of Double())
        Friend ReadOnly Names As New List(Of String)
        Friend ReadOnly Types As New List(Of Char)
        Friend ReadOnly Decimals As New List(Of Integer)
        ''' <summary>Trimmed text of every field, per record.</summary>
        Friend ReadOnly Rows As New List(Of String())

        Friend Sub New(shpPath As String)
            Dim shp = IO.File.ReadAllBytes(shpPath)
            Dim shx = IO.File.ReadAllBytes(IO.Path.ChangeExtension(shpPath, ".shx"))
            Dim dbf = IO.File.ReadAllBytes(IO.Path.ChangeExtension(shpPath, ".dbf"))
            ' Only shape types 1 (Point), 3 (PolyLine) and 5 (Polygon) are read, while the
            ' shapefile format also defines MultiPoint and Z and M variants. Those types throw
            ' here, and the File setter catches the error, so such a layer stays not Valid.
            Select Case BitConverter.ToInt32(shp, 32)
                Case 1 : Kind = FieldTypeConstants.moPoint
                Case 3 : Kind = FieldTypeConstants.moLine
                Case 5 : Kind = FieldTypeConstants.moPolygon
                Case Else : Throw New NotSupportedException("Shape type")
            End Select
            Extent = Geo.BoxRectangle({BitConverter.ToDouble(shp, 36), BitConverter.ToDouble(shp, 44),
                                       BitConverter.ToDouble(shp, 52), BitConverter.ToDouble(shp, 60)})
            ' The index holds big-endian offsets in 16-bit words, 8 bytes per record.
            For o = 100 To shx.Length - 8 Step 8
                Dim at = ((CInt(shx(o)) << 24) Or (CInt(shx(o + 1)) << 16) Or (CInt(shx(o + 2)) << 8) Or shx(o + 3)) * 2 + 8
                Dim shape = ReadShape(shp, at)
                Shapes.Add(shape)
                Boxes.Add(Geo.Box(shape))
            Next

            Dim latin = Text.Encoding.GetEncoding(28591)
            Dim count = BitConverter.ToInt32(dbf, 4), headLength = BitConverter.ToInt16(dbf, 8), recordLength = BitConverter.ToInt16(dbf, 10)
            Dim lengths As New List(Of Integer)
            Dim f = 32
            While dbf(f) <> &HD
                Names.Add(latin.GetString(dbf, f, 11).Split(ChrW(0))(0).Trim())
                Types.Add(ChrW(dbf(f + 11)))
                lengths.Add(dbf(f + 16))
                Decimals.Add(dbf(f + 17))
                f += 32
            End While
            For r = 0 To count - 1
                Dim at = headLength + r * recordLength + 1
                Dim row(Names.Count - 1) As String
                For c = 0 To Names.Count - 1
                    row(c) = latin.GetString(dbf, at, lengths(c)).Trim()
                    at += lengths(c)
                Next
                Rows.Add(row)
            Next
        End Sub

        Private Shared Function ReadShape(shp As Byte(), at As Integer) As Object
            Select Case BitConverter.ToInt32(shp, at)
                Case 1
                    Return New PointClass With {.X = BitConverter.ToDouble(shp, at + 4), .Y = BitConverter.ToDouble(shp, at + 12)}
                Case 3, 5
                    Dim nParts = BitConverter.ToInt32(shp, at + 36), nPoints = BitConverter.ToInt32(shp, at + 40)
                    Dim first = at + 44 + 4 * nParts
                    Dim parts As New Parts
                    For i = 0 To nParts - 1
                        Dim start = BitConverter.ToInt32(shp, at + 44 + 4 * i)
                        Dim [end] = If(i = nParts - 1, nPoints, BitConverter.ToInt32(shp, at + 48 + 4 * i))
                        Dim pts As New Points
                        For j = start To [end] - 1
                            pts.List.Add(New PointClass With {.X = BitConverter.ToDouble(shp, first + 16 * j), .Y = BitConverter.ToDouble(shp, first + 16 * j + 8)})
                        Next
                        parts.List.Add(pts)
                    Next
                    If BitConverter.ToInt32(shp, at) = 3 Then Return New Line(parts)
                    Return New Polygon(parts)
            End Select
            Return Nothing
        End Function

        ''' <summary>Index of the dBase field of that name (case ignored), or -1.</summary>
        Friend Function Column(name As String) As Integer
            Return Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function FieldType(c As Integer) As FieldTypeConstants
            Select Case Types(c)
                Case "N"c : Return If(Decimals(c) = 0, FieldTypeConstants.moLong, FieldTypeConstants.moDouble)
                Case "F"c : Return FieldTypeConstants.moDouble
            End Select
            Return FieldTypeConstants.moString
        End Function

        ''' <summary>Typed value of field c of record r; Nothing for a blank number.</summary>
        Friend Function Value(r As Integer, c As Integer) As Object
            Dim t = Rows(r)(c)
            Select Case FieldType(c)
                Case FieldTypeConstants.moLong, FieldTypeConstants.moDouble
                    Dim d As Double
                    If Not Double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return Nothing
                    If FieldType(c) = FieldTypeConstants.moLong AndAlso Math.Abs(d) <= Integer.MaxValue Then Return CInt(d)
                    Return d
            End Select
            Return t
        End Function
    End Class

End Namespace
