' Stand-in for the MapObjects LT 2 component: record sets of a layer, their fields and expressions.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace MapObjectsLT2

    ''' <summary>Some records of a layer with a cursor; a new one is empty.</summary>
    Public Class Recordset
        Friend Table As ShapeTable
        Friend ReadOnly Rows As New List(Of Integer)
        Private position As Integer

        Public ReadOnly Property EOF As Boolean
            Get
                Return position >= Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            If Not EOF Then position += 1
        End Sub

        Public Sub MoveFirst()
            position = 0
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property TableDesc As TableDesc
            Get
                Return New TableDesc(Table)
            End Get
        End Property

        ''' <summary>Record at the cursor, or -1 at EOF.</summary>
        Friend ReadOnly Property Current As Integer
            Get
                Return If(EOF, -1, Rows(position))
            End Get
        End Property

        Friend Function Column(name As String) As Integer
            Return If(Table Is Nothing, -1, Table.Column(name))
        End Function

        ''' <summary>The Shape of every record, in order; the cursor is untouched.</summary>
        Friend Function Shapes() As List(Of Object)
            Return Rows.ConvertAll(Function(r) Table.Shapes(r))
        End Function

        ''' <summary>The ValueAsString of a field for every record, in order; the cursor is untouched.</summary>
        Friend Function Values(field As String) As List(Of String)
            Dim c = Column(field)
            Return Rows.ConvertAll(Function(r) If(c < 0, "", Table.Rows(r)(c)))
        End Function
    End Class

    Public Class Fields
        Private ReadOnly rs As Recordset

        Friend Sub New(rs As Recordset)
            Me.rs = rs
        End Sub

        ''' <summary>
        ''' The field of the current record; "Shape" gives its Point, Line or Polygon. At EOF the
        ''' Value is Nothing and ValueAsString "".
        ''' </summary>
        Public ReadOnly Property Item(name As String) As Field
            Get
                Dim f As New Field, t = rs.Table, r = rs.Current
                If String.Equals(name, "Shape", StringComparison.OrdinalIgnoreCase) Then
                    If t IsNot Nothing Then f.Type = t.Kind
                    If r >= 0 Then f.Value = t.Shapes(r)
                Else
                    Dim c = rs.Column(name)
                    If c >= 0 Then
                        f.Type = t.FieldType(c)
                        If r >= 0 Then
                            f.Value = t.Value(r, c)
                            f.ValueAsString = t.Rows(r)(c)
                        End If
                    End If
                End If
                Return f
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Value As Object
        Public Property ValueAsString As String = ""
        Public Property Type As FieldTypeConstants
    End Class

    Public Class TableDesc
        Private ReadOnly table As ShapeTable

        Friend Sub New(table As ShapeTable)
            Me.table = table
        End Sub

        ''' <summary>Name of the i-th dBase field, in file order.</summary>
        Public ReadOnly Property FieldName(i As Short) As String
            Get
                Return table.Names(i)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Expressions: conditions joined by AND, each FIELD = 'text', FIELD = number or
    ''' FIELD LIKE 'pattern' (% any run, case ignored); '' inside quotes is one quote.
    ''' An empty expression matches every record.
    ''' </summary>
    Friend Module Query
        Function Matcher(table As ShapeTable, expression As String) As Func(Of Integer, Boolean)
            Dim tests As New List(Of Func(Of Integer, Boolean))
            expression = If(expression, "")
            ' AND is looked for outside the quoted texts only.
            Dim masked = Regex.Replace(expression, "'[^']*'", Function(m) New String("_"c, m.Length))
            Dim conditions As New List(Of String), start = 0
            For Each m As Match In Regex.Matches(masked, "\s+AND\s+", RegexOptions.IgnoreCase)
                conditions.Add(expression.Substring(start, m.Index - start))
                start = m.Index + m.Length
            Next
            conditions.Add(expression.Substring(start))
            For Each condition In conditions
                If condition.Trim() = "" Then Continue For
                Dim m = Regex.Match(condition, "^\s*(\w+)\s*(=|LIKE\b)\s*(.*?)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If Not m.Success Then Throw New ArgumentException("Bad expression: " & expression)
                Dim c = table.Column(m.Groups(1).Value), literal = m.Groups(3).Value
                Dim text As Func(Of Integer, String) = Function(r) If(c < 0, "", table.Rows(r)(c))
                If Regex.IsMatch(literal, "^'(?:[^']|'')*'$") Then
                    Dim s = literal.Substring(1, literal.Length - 2).Replace("''", "'")
                    If m.Groups(2).Value = "=" Then
                        tests.Add(Function(r) text(r) = s)
                    Else
                        Dim pattern As New Regex("^" & String.Join(".*", Array.ConvertAll(s.Split("%"c), AddressOf Regex.Escape)) & "$",
                                                 RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                        tests.Add(Function(r) pattern.IsMatch(text(r)))
                    End If
                Else
                    Dim n = Double.Parse(literal, CultureInfo.InvariantCulture)
                    tests.Add(Function(r) NumberEquals(text(r), n))
                End If
            Next
            Return Function(r)
                       For Each t In tests
                           If Not t(r) Then Return False
                       Next
                       Return True
                   End Function
        End Function

        Private Function NumberEquals(text As String, n As Double) As Boolean
            Dim d As Double
            Return Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, d) AndAlso d = n
        End Function
    End Module

End Namespace
