' Stand-in for ArcShapeFileDLL (not that library): the members FormSHPEXP calls, reading and
' writing real .shp/.shx/.dbf files through NetTopologySuite.IO.Esri.Shapefile. Records, fields,
' parts and vertices are numbered from 1.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

Public Class ShapeFiles

    ' The shapefile's own type codes.
    Public Enum eShapeType
        PolyLine = 3
    End Enum

    Public Enum eFieldType
        [Char]
        Number
        [Date]
    End Enum

    ''' <summary>True: opening and MoveNext load the current record's fields, parts and vertices.</summary>
    Public Property ReadDataOnMove As Boolean
    Public ReadOnly Property ShapeFields As New ShapeFields
    Public ReadOnly Property Parts As New Parts
    Public ReadOnly Property Vertices As New Vertices

    Private path As String
    Private type As Integer
    Private records As New List(Of NetTopologySuite.Features.Feature)
    Private current As Integer

    Public ReadOnly Property ShapeType As eShapeType
        Get
            Return type
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return records.Count
        End Get
    End Property

    ''' <summary>Opens a shapefile to read, on its first record.</summary>
    Public Sub OpenShape(ByVal fileName As String)
        path = fileName
        type = Shapefile.GetShapeType(fileName)
        ' The .dbf as the disk names it, in either case, as Windows finds it.
        Dim table = IO.Path.GetFullPath(IO.Path.ChangeExtension(fileName, ".dbf"))
        table = If(IO.Directory.GetFiles(IO.Path.GetDirectoryName(table)).FirstOrDefault(Function(name) String.Equals(name, table, StringComparison.OrdinalIgnoreCase)), table)
        Using shp = IO.File.OpenRead(fileName), dbf = IO.File.OpenRead(table)
            records = Shapefile.ReadAllFeatures(shp, dbf).ToList()
        End Using
        current = 0
        Load()
    End Sub

    ''' <summary>Starts a new shapefile of the given type, written by CreateShape.</summary>
    Public Sub OpenShape(ByVal fileName As String, ByVal mode As Integer, ByVal shapeType As eShapeType)
        path = fileName
        type = shapeType
        records.Clear()
        ShapeFields.Clear()
        Vertices.Clear()
    End Sub

    Public Sub MoveNext()
        current += 1
        Load()
    End Sub

    Private Sub Load()
        If Not ReadDataOnMove OrElse current >= records.Count Then Return
        Dim record = records(current)
        ShapeFields.Clear()
        For Each name As String In record.Attributes.GetNames()
            ShapeFields.CreateField(name, eFieldType.Char).Value = record.Attributes(name)
        Next
        Vertices.Clear()
        Parts.Clear()
        Dim lines As New List(Of Coordinate())
        For i As Integer = 0 To record.Geometry.NumGeometries - 1
            Dim piece = record.Geometry.GetGeometryN(i)
            If TypeOf piece Is Polygon Then
                Dim polygon As Polygon = piece
                lines.Add(polygon.ExteriorRing.Coordinates)
                lines.AddRange(polygon.InteriorRings.Select(Function(ring) ring.Coordinates))
            ElseIf TypeOf record.Geometry Is MultiPoint Then
                If i = 0 Then lines.Add(record.Geometry.Coordinates)
            Else
                lines.Add(piece.Coordinates)
            End If
        Next
        For Each line As Coordinate() In lines
            Parts.Add(New Part With {.Begins = Vertices.Count + 1, .Ends = Vertices.Count + line.Length})
            For Each point As Coordinate In line
                Vertices.Add(New Vertice With {.X_Cord = point.X, .Y_Cord = point.Y, .Z_Cord = If(Double.IsNaN(point.Z), 0, point.Z), .PartNo = Parts.Count})
            Next
        Next
    End Sub

    ''' <summary>The fields created so far become the file's fields.</summary>
    Public Sub AppendFieldDefs()
        ShapeFields.Defined = ShapeFields.Count
    End Sub

    ''' <summary>Adds the current vertices and field values as a record and writes the file.</summary>
    Public Sub CreateShape()
        Dim points = Vertices.Select(Function(v) New Coordinate(v.X_Cord, v.Y_Cord)).ToArray()
        Dim attributes As New NetTopologySuite.Features.AttributesTable
        For Each field As ShapeField In ShapeFields.Take(ShapeFields.Defined)
            attributes.Add(field.FieldName, field.Value)
        Next
        records.Add(New NetTopologySuite.Features.Feature(New LineString(points), attributes))
        Dim options As New ShapefileWriterOptions(CType(type, NetTopologySuite.IO.Esri.ShapeType))
        For Each field As ShapeField In ShapeFields.Take(ShapeFields.Defined)
            Select Case field.FieldType
                Case eFieldType.Char
                    options.AddCharacterField(field.FieldName, field.Size)
                Case eFieldType.Number
                    options.Fields.Add(New DbfNumericDoubleField(field.FieldName, field.Size, field.Decimals))
                Case eFieldType.Date
                    options.AddDateField(field.FieldName)
            End Select
        Next
        ' The three files take the name given, with the case of its extension.
        Dim upper = IO.Path.GetExtension(path) = IO.Path.GetExtension(path).ToUpperInvariant()
        Using shp = IO.File.Create(path), shx = IO.File.Create(IO.Path.ChangeExtension(path, If(upper, ".SHX", ".shx"))), dbf = IO.File.Create(IO.Path.ChangeExtension(path, If(upper, ".DBF", ".dbf"))), writer = Shapefile.OpenWrite(shp, shx, dbf, Nothing, options)
            For Each record In records
                writer.Geometry = record.Geometry
                For Each field As ShapeField In ShapeFields.Take(ShapeFields.Defined)
                    writer.Fields(field.FieldName).Value = record.Attributes(field.FieldName)
                Next
                writer.Write()
            Next
        End Using
        Vertices.Clear()
    End Sub

End Class

Public Class ShapeField
    Public Property FieldName As String
    Public Property FieldType As ShapeFiles.eFieldType
    Public Property Size As Integer
    Public Property Decimals As Integer
    Public Property Value As Object
End Class

Public Class ShapeFields
    Inherits OneBased(Of ShapeField)

    Friend Defined As Integer

    Public Function CreateField(ByVal name As String, ByVal type As ShapeFiles.eFieldType, Optional ByVal size As Integer = 0, Optional ByVal decimals As Integer = 0) As ShapeField
        Dim field As New ShapeField With {.FieldName = name, .FieldType = type, .Size = size, .Decimals = decimals}
        Add(field)
        Return field
    End Function
End Class

Public Class Part
    Public Property Begins As Integer
    Public Property Ends As Integer
End Class

Public Class Parts
    Inherits OneBased(Of Part)
End Class

Public Class Vertice
    Public Property X_Cord As Double
    Public Property Y_Cord As Double
    Public Property Z_Cord As Double
    Public Property PartNo As Integer
End Class

Public Class Vertices
    Inherits OneBased(Of Vertice)

    Public Function AddVertice(ByVal x As Double, ByVal y As Double) As Vertice
        Dim point As New Vertice With {.X_Cord = x, .Y_Cord = y, .PartNo = 1}
        Add(point)
        Return point
    End Function
End Class

''' <summary>A list whose items are numbered from 1.</summary>
Public Class OneBased(Of T)
    Inherits List(Of T)

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As T
        Get
            Return MyBase.Item(index - 1)
        End Get
    End Property
End Class
