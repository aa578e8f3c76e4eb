Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports SHPIMP

''' <summary>The SHPIMP program, started as its window, on shapefiles of the test's own.</summary>
Public Class SHPIMPTests

    ''' <summary>
    ''' The window's settings and the codes it hands back are read from this current-user key.
    ''' </summary>
    Private Const Key As String = "Software\Valnero\IMPEXPSHP"

    Public Sub New()
        Dialog.Install()
    End Sub

    Private Shared Function Program() As Action
        ' Main is the program's entry point, called as the host would start it.
        Return Sub() FormSHPEXP.Main()
    End Function

    Private Shared Function Stored(ByVal name As String) As Object
        Return Dialog.Stored(Key, name)
    End Function

    <Fact>
    Public Sub StartsWithItsFixedDatumZoneAndHemisphere()
        Dialog.Run(Program(), Sub(f)
                                  Dim boxes = {"CBOX0", "CBOX1", "CBOX2"}.Select(Function(name) f.Controls.Find(name, True)(0)).ToList()
                                  ' The three boxes show fixed values and stay disabled, so the
                                  ' datum, zone 23 and the southern hemisphere cannot be changed.
                                  Assert.Equal({"Sirgas2000", "23", "S"}, boxes.Select(Function(box) box.Text))
                                  Assert.False(boxes.Any(Function(box) box.Enabled))
                              End Sub)
    End Sub

    <Fact>
    Public Sub ImportWritesTheListingAndTheUtmPointsOfZone23()
        Dim shape As String = Dialog.Folder & "LOTE.SHP"
        ' Longitudes -45 to -44 lie in UTM zone 23, whose central meridian is -45°. The ring
        ' closes on its first coordinate.
        Dim ring = New Coordinate() {New Coordinate(-45, -23.5), New Coordinate(-45, -23), New Coordinate(-44, -23), New Coordinate(-44, -23.5), New Coordinate(-45, -23.5)}
        Dim lote As New Feature(New Polygon(New LinearRing(ring)), New AttributesTable From {{"NOME", "Lote 7"}, {"AREA", 12.5}})
        Shapefile.WriteAllFeatures({lote}, Dialog.Folder & "LOTE.shp")
        For Each extension In {"shp", "shx", "dbf"}
            ' The renaming gives all three files upper-case extensions, matching the LOTE.SHP path
            ' the file prompt returns.
            File.Move(Dialog.Folder & "LOTE." & extension, Dialog.Folder & "LOTE." & extension.ToUpperInvariant())
        Next
        Dim run As New Dialog
        run.Files.Enqueue(shape)
        run.Start(Program(), Sub(f) CType(f, FormSHPEXP).CMDIMP.PerformClick())
        Dim listing As String = Dialog.Folder & "LOTE.TXT", points As String = Dialog.Folder & "LOTE.PTS"
        Assert.Equal({"[file] " & shape, "5", listing & vbNewLine & "ABERTO COM => 1 REGISTROS"}, run.Messages)
        Assert.True(run.ClosedItself)
        Assert.Equal({"1", shape, points}, {CStr(Stored("ITIPO")), Stored("ARQSHP"), Stored("ARQPTS")})
        Dim lines = File.ReadAllLines(listing)
        Assert.Equal({"* REGISTRO: 1", "** NOME Lote 7", "** AREA 12.5", "*** 00001, -45, -23.5, 0, 01"}, lines.Take(4))
        ' The listing holds the record line, two attribute lines and one line for each of the five
        ' ring coordinates.
        Assert.Equal(4 + 4, lines.Length)
        Dim rows = File.ReadAllLines(points)
        Assert.Equal("* REGISTRO: 1", rows(0))
        ' Each point row is fixed-width: the number padded with dots to 10 characters, the easting
        ' in characters 11 to 30 and the northing in characters 31 to 50.
        Assert.Equal("00001.....", Left(rows(1), 10))
        ' A point on -45°, the central meridian, has an easting of exactly 500000.
        Assert.Equal(500000.0, CDbl(Mid(rows(1), 11, 20)), 3)
        Assert.Equal(7401128.63, CDbl(Mid(rows(1), 31, 20)), 1)
        ' rows(4) is the fourth coordinate, (-44, -23.5), about 102 km east of the meridian.
        Assert.Equal(602103.74, CDbl(Mid(rows(4), 11, 20)), 1)
        Assert.Equal(7400773.31, CDbl(Mid(rows(4), 31, 20)), 1)
        Assert.EndsWith("   01", rows(4))
        ' With no shapefile chosen nothing is imported and the window stays open.
        Dialog.Install()
        run = Dialog.Run(Program(), Sub(f) CType(f, FormSHPEXP).CMDIMP.PerformClick())
        Assert.Equal({"[file] cancel"}, run.Messages)
        Assert.False(run.ClosedItself)
        Assert.Null(Stored("ITIPO"))
    End Sub

    <Fact>
    Public Sub ExportStoresItsCodeAndTheNextStartBuildsThePolyline()
        Dim points As String = Dialog.Folder & "saida.PTS"
        ' The rows use the columns the import writes: 10 characters for the name and 20 each for
        ' the easting and northing.
        File.WriteAllLines(points, {"* REGISTRO: 1", "P1".PadRight(10) & "500000.000".PadLeft(20) & "7400000.000".PadLeft(20), "P2".PadRight(10) & "500100.500".PadLeft(20) & "7400000.000".PadLeft(20), "P3".PadRight(10) & "500100.500".PadLeft(20) & "7400200.250".PadLeft(20)})
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            k.SetValue("ARQPTS", points)
        End Using
        Dim run = Dialog.Run(Program(), Sub(f) CType(f, FormSHPEXP).CMDEXP.PerformClick())
        Assert.True(run.ClosedItself)
        ' This run only stores FLGSHP 1 and ITIPO 2 and closes. The shapefile is written on the
        ' next start.
        Assert.Equal({"1", "2"}, {CStr(Stored("FLGSHP")), CStr(Stored("ITIPO"))})
        Dim shape As String = Dialog.Folder & "saida.SHP"
        ' Built under a culture whose decimal mark is the comma, as on a Brazilian Windows.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("pt-BR")
        Try
            run = Dialog.Run(Program())
        Finally
            ' Resetting the culture to Nothing in Finally keeps later tests off the pt-BR culture,
            ' even if the run throws.
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
        End Try
        Assert.Equal({shape & vbNewLine & " CRIADO COM SUCESSO!"}, run.Messages)
        Dim written = Shapefile.ReadAllFeatures(File.OpenRead(shape), File.OpenRead(Dialog.Folder & "saida.DBF")).Single()
        Assert.True(File.Exists(Dialog.Folder & "saida.SHX"))
        ' FLGSHP returns to 0 once the next start has built the file.
        Assert.Equal(0, Stored("FLGSHP"))
        ' The values come back exactly although the culture's decimal mark is the comma, so the
        ' PTS text with points was read correctly.
        Assert.Equal({500000.0, 7400000.0, 500100.5, 7400000.0, 500100.5, 7400200.25}, written.Geometry.Coordinates.SelectMany(Function(c) {c.X, c.Y}))
        Assert.Equal({"Texto½", 1.23, Today}, {written.Attributes("TextField"), written.Attributes("NumField"), CDate(written.Attributes("DateField")).Date})
    End Sub

    <Fact>
    Public Sub SairStoresItsCodeAndCloses()
        Dim run = Dialog.Run(Program(), Sub(f) CType(f, FormSHPEXP).CMDEXIT.PerformClick())
        Assert.True(run.ClosedItself)
        ' Sair leaves 9 in ITIPO as the window closes.
        Assert.Equal(9, Stored("ITIPO"))
    End Sub

End Class
