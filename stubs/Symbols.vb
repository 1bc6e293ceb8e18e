' Stand-in for the MapObjects LT 2 component: symbols, renderers and constants.
' Styles and colours are only stored here; the map control interprets them when painting.
Namespace MapObjectsLT2

    Public Enum SymbolTypeConstants
        moPointSymbol
        moLineSymbol
        moFillSymbol
    End Enum

    Public Enum FieldTypeConstants
        moString
        moDouble
        moLong
        moPoint
        moLine
        moPolygon
    End Enum

    Public Enum MousePointerConstants
        moDefault
        moCross
        moIdentify
        moPan
        moPanning
        moPencil
        moZoom
        moHourglass
    End Enum

    Public Enum ExportMapConstants
        moExportJPEG
        moExportBMP
    End Enum

    Public Class Symbol
        Public Property SymbolType As SymbolTypeConstants
        Public Property Style As Short
        ''' <summary>OLE colour, &amp;H00BBGGRR.</summary>
        Public Property Color As UInteger = &H808080UI
        Public Property Size As Short = 1
        Public Property Outline As Boolean = True
        Public Property OutlineColor As UInteger
    End Class

    Public Class SymbolClass
        Inherits Symbol
    End Class

    Public Class TextSymbol
        Public Property Color As UInteger
    End Class

    Public Class TextSymbolClass
        Inherits TextSymbol
    End Class

    ''' <summary>Picks Symbol(i) for the features whose Field equals Value(i).</summary>
    Public Class ValueMapRenderer
        Private values As String() = {}
        Private symbols As Symbol() = {}

        Public Property SymbolType As SymbolTypeConstants
        Public Property Field As String = ""

        ''' <summary>Setting it creates that many empty values and new symbols of SymbolType.</summary>
        Public Property ValueCount As Short
            Get
                Return CShort(values.Length)
            End Get
            Set(n As Short)
                ReDim values(n - 1)
                ReDim symbols(n - 1)
                For i = 0 To n - 1
                    values(i) = ""
                    symbols(i) = New SymbolClass With {.SymbolType = SymbolType}
                Next
            End Set
        End Property

        Public Property Value(i As Short) As String
            Get
                Return values(i)
            End Get
            Set(v As String)
                values(i) = v
            End Set
        End Property

        Public ReadOnly Property Symbol(i As Short) As Symbol
            Get
                Return symbols(i)
            End Get
        End Property
    End Class

    Public Class ValueMapRendererClass
        Inherits ValueMapRenderer
    End Class

    Public Class LabelPlacer
        Public Property Field As String = ""
        Public Property AllowDuplicates As Boolean = True
        Public Property MaskLabels As Boolean
        Public Property MaskColor As UInteger
        Public Property DefaultSymbol As TextSymbol = New TextSymbolClass
        Public Property BackgroundRenderer As Object
        Public Property DrawBackground As Boolean = True
        Public Property PlaceAbove As Boolean
        Public Property PlaceBelow As Boolean
        Public Property PlaceOn As Boolean = True
    End Class

    Public Class LabelPlacerClass
        Inherits LabelPlacer
    End Class

    Public Class GroupRendererClass
        ''' <summary>The renderers in the order they were added (and are painted).</summary>
        Friend ReadOnly Renderers As New List(Of Object)

        Public Sub Add(renderer As Object)
            Renderers.Add(renderer)
        End Sub
    End Class

End Namespace
