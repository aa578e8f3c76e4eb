' Computes local plane coordinates, segment lengths, azimuths, area and perimeter for a closed
' polygon of surveyed points, and writes the area and perimeter to the active AutoCAD editor.
' Points come in through XCellsI2, XCellsI4 and XCellsI6, with XCELLNPT as the count, either as
' UTM easting/northing (ConvertLatLonAltToSgl1) or as degree-minute-second text
' (ConvertLatLonAltToSgl2). Each point is turned into geodetic latitude/longitude, then into
' Earth-centred XYZ, then rotated into east/north/up about the polygon's mean point. The
' conversion routines pass inputs and results through module fields (Lonº, FN, Lat0, Lon0,
' Xo/Yo/Zo, the cached origin sines) rather than return values, so they must run in the order the
' two entry routines use.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Module ModXSGL

    ''' <summary>
    ''' The editor of the drawing that is active when a message is written.
    ''' </summary>
    ReadOnly Property ed As Autodesk.AutoCAD.EditorInput.Editor
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        End Get
    End Property

    ''' <summary>
    ''' Longitude of the central meridian in degrees; the entry routines divide it by pº to set Lonº
    ''' in radians.
    ''' </summary>
    Public XCells13 As Integer
    ''' <summary>
    ''' A value of 2 sets the false northing FN to 10,000,000 m; any other value sets it to 0.
    ''' </summary>
    Public XCells15 As Integer
    ''' <summary>
    ''' Number of decimals GGMMSS writes for seconds: -1 omits seconds, 0 to 4 give that many
    ''' decimals, and any other value leaves the seconds text empty.
    ''' </summary>
    Public XNCDA As Integer
    ''' <summary>
    ''' XCELLNPT is the number of polygon vertices; XCELLNPT1 is set to the last index, XCELLNPT -
    ''' 1.
    ''' </summary>
    Public XCELLNPT, XCELLNPT1 As Integer
    ''' <summary>
    ''' Outputs: XCells19 is the area in hectares, XCells191 the area in square metres, XCells111
    ''' the perimeter in metres.
    ''' </summary>
    Public XCells19, XCells191, XCells111 As Double

    ''' <summary>
    ''' Per-vertex input text, indices 0 to 99999: first coordinate, second coordinate and height,
    ''' read with Val or FANGDEC.
    ''' </summary>
    Public XCellsI2(99999), XCellsI4(99999), XCellsI6(99999) As String
    ''' <summary>
    ''' Per-vertex outputs: local east, north and up computed by CalculaCoordenadasLocaisSGL.
    ''' </summary>
    Public XCellsI16(99999), XCellsI17(99999), XCellsI18(99999) As Double
    ''' <summary>
    ''' Index 1 holds the latest XYZ written by ConvertLatLonAltToXYZ; index 0 holds the local
    ''' origin copied from it once per run.
    ''' </summary>
    Dim Xo(1), Yo(1), Zo(1) As Double
    ''' <summary>
    ''' Length of the segment leaving vertex i; the last entry is the closing segment back to vertex
    ''' 0.
    ''' </summary>
    Public XCellsI20(99999) As Double
    ''' <summary>
    ''' Azimuth text of the segment leaving vertex i, formatted by GGMMSS.
    ''' </summary>
    Public XCellsI19(99999) As String

    Public Const XPi As Double = 3.14159265358979
    ''' <summary>
    ''' Degrees per radian; dividing by it converts degrees to radians.
    ''' </summary>
    Public Const pº As Double = 57.29577951308238
    ''' <summary>
    ''' Transverse Mercator central scale factor used by the UTM formulas.
    ''' </summary>
    Public Const Kº As Double = 0.9996
    Public Const Arc1s As Double = 0.000004848136811095355 '1(das) / 57.29577951308238 / 3600 = Rad

    Dim XnomeSistema As String
    Dim Sistema As Byte
    ''' <summary>
    ''' Shared working values; ConvertUtmToLatLon reads Lonº, FN and So and writes Lat0 and Lon0 in
    ''' degrees, while ArmazenaConstantesDosDati fills Xa, Xf, Xe, Xe2, Xn, YB and the Xh series
    ''' terms.
    ''' </summary>
    Dim xº, yº, Lat, LatG, Xa, Xf, Xb, Xe, Xe2, Lon, LongG, Lonº, LonºG, Latº, Lat0, Lon0, UtmE0, UtmN0, FN, UtmN, UtmE, Xn, XQ, YB, YBi, Xh1, Xh2, Xh3, Xh4, Xh1_i, Xh2_i, Xh3_i, Xh4_i, YBi_i, XQ_i, XQ_ii, XQ_iiant, XQo, YBo, So, SSo, SSo0, SSo1, SSo2, SSo3, SSo4, Xn0, SS, SS0, SS1, SS2, SS3, SS4, nn, nn0, nn1, nn2, nn3, nn4, SS_i, SS0_i, SS1_i, SS2_i, SS3_i, SS4_i, nn_i, nn0_i, nn1_i, nn2_i, nn3_i, nn4_i As Double
    Dim Sist, SistemaOrigemEdestino, OrigemDestino, Hemisfério, Fuso As Byte
    Dim SeCruzam As Boolean
    Dim FatorRetilineo, Aux, AltitudeMedia As Double
    Dim NomeSGL As String
    ''' <summary>
    ''' SenLat, CosLat, SenLon and CosLon are the sines and cosines of the origin, cached so the
    ''' rotation stays fixed while Lat0 and Lon0 are overwritten per vertex.
    ''' </summary>
    Dim SglLATo, SglLONo, SglHo, SenLat, CosLat, SenLon, CosLon, SglE, SglN, SglU As Double

    Public Structure Extremos
        Dim LonMin, LatMin, LonMax, LatMax As Double
    End Structure

    Public Structure Indice
        Dim VerticeInicio As Integer
        Dim NumVertices As Integer
    End Structure

    Public Structure LatLon
        Dim Lat As Double
        Dim Lon As Double
    End Structure

    Public Structure Registro
        Dim Dist As Integer
        Dim LonMed As Double
        Dim LatMed As Double
    End Structure

    ''' <summary>
    ''' Treats the inputs as UTM easting (XCellsI2), northing (XCellsI4) and height (XCellsI6) on
    ''' the constants set 4, and fills the local coordinates, distances, azimuths, area and
    ''' perimeter.
    ''' </summary>
    Public Sub ConvertLatLonAltToSgl1()
        Dim LatG, LongG, H, a1, a2, Hini, SglLAT, SglLON, SglH, PrimeiraDistIncre, PSUp, CDA, nn, nn0, nn1, Lat, Lon As Double
        Dim STR1, DG, DGin As String
        Dim Sist As Byte
        Dim FusoG(4) As Byte
        Dim ValueDeX As Double
        ValueDeX = XCells13
        Dim XCells15ZoneUpDown As Byte
        XCells15ZoneUpDown = XCells15

        Sistema = 4
        Lonº = ValueDeX / pº
        If XCells15ZoneUpDown = 2 Then
            FN = 10000000#
        Else
            FN = 0
        End If
        Sist = 1
        PrimeiraDistIncre = 0
        Dim XDIST As Double = 0
        Dim YY As Double = 0
        Dim ZZ As Double = 0
        ' At least one vertex is needed, since the closing step writes at index iu - 1.
        XCELLNPT1 = XCELLNPT - 1
        Dim LatLONQ As String
        For j = 0 To XCELLNPT1
            LatLONQ = XCellsI2(j)
            DGin = XCellsI4(j)
            Hini = Val(XCellsI6(j))

            ' Val reads only a dot as the decimal separator; ConsertaCoo converts commas.
            XDIST = XDIST + Val(LatLONQ)
            YY = YY + Val(DGin)
            ZZ = ZZ + Hini
        Next j

        Dim LongN, LatN, HN As Double
        ' The origin is the plain mean of eastings, northings and heights; for three points at E
        ' 100, 200, 300 it is E 200.
        LongN = XDIST / XCELLNPT
        LatN = YY / XCELLNPT
        HN = ZZ / XCELLNPT
        Lon0 = LongN
        Lat0 = LatN
        ' Writes the origin's latitude and longitude into Lat0 and Lon0, which the next call
        ' reads.
        ConvertUtmToLatLon(Lon0, Lat0, 4)
        ConvertLatLonAltToXYZ(Lat0, Lon0, HN, 4)
        ' Freezes the origin's XYZ in index 0 before the loop overwrites index 1 for each vertex.
        Xo(0) = Xo(1)
        Yo(0) = Yo(1)
        Zo(0) = Zo(1)

        ' Computed once from the origin; ConvertUtmToLatLon inside the loop overwrites Lat0 and
        ' Lon0, but the rotation must keep using the origin.
        SenLat = Math.Sin(Lat0 / pº)
        CosLat = Math.Cos(Lat0 / pº)
        SenLon = Math.Sin(Lon0 / pº)
        CosLon = Math.Cos(Lon0 / pº)
        AltitudeMedia = HN
        ' PROCESSAMENTO DOS DADOS
        Dim SglEo, SglEo1, SglNo, SglNo1, SglH1, H1, Distx As Double
        Dim DGF As Double
        Dim DIST, Xo1, Yo1, Zo1 As Double
        Dim H0, Xo0, Yo0, Zo0 As Double
        Dim iu As Integer
        For iu = 0 To XCELLNPT1
            LatLONQ = XCellsI2(iu)
            DGin = XCellsI4(iu)
            H = Val(XCellsI6(iu))
            ' Sets Lat0 and Lon0 to this vertex, so the next call's Lat0 and Lon0 arguments refer
            ' to the vertex, not the origin.
            ConvertUtmToLatLon(Val(LatLONQ), Val(DGin), 4)
            ConvertLatLonAltToXYZ(Lat0, Lon0, H, 4)
            CalculaCoordenadasLocaisSGL()
            XCellsI16(iu) = SglE
            XCellsI17(iu) = SglN
            XCellsI18(iu) = SglU
            If iu > 0 Then
                ' Trapezoid term of the shoelace sum; for the clockwise square (0,0), (0,1),
                ' (1,1), (1,0) the terms are 0, 1, 0 and a closing 0, giving an area of 1.
                nn1 += ((SglE - SglEo) * (SglN + SglNo)) / 2
                ' Subtracting the squared height difference from the squared 3D chord removes the
                ' vertical part: a 5 m chord with a 3 m height change gives 4 m.
                Distx = Math.Sqrt((Xo(1) - Xo1) ^ 2 + (Yo(1) - Yo1) ^ 2 + (Zo(1) - Zo1) ^ 2 - (H - H1) ^ 2)
                Distx = Math.Round(Distx, 2)
                XCellsI20(iu - 1) = Distx
                nn += Distx
                ' Azimuth of the segment from the previous vertex to this one, in radians
                ' clockwise from local north.
                DGF = AZIMUTEDEC(SglEo, SglNo, SglE, SglN)
                DG = GGMMSS(DGF)
                XCellsI19(iu - 1) = DG
            Else
                ' The first vertex is remembered so the polygon can be closed after the loop.
                nn1 = 0
                SglEo1 = SglE
                SglNo1 = SglN
                SglH1 = SglU
                H0 = H
                Xo0 = Xo(1)
                Yo0 = Yo(1)
                Zo0 = Zo(1)
            End If
            ' These values become the previous vertex for the next pass.
            SglEo = SglE
            SglNo = SglN
            H1 = H
            Lat = Lat0
            Lon = Lon0
            Xo1 = Xo(1)
            Yo1 = Yo(1)
            Zo1 = Zo(1)
        Next iu

        ' Closing segment runs from the last vertex back to the first.
        DGF = AZIMUTEDEC(SglEo, SglNo, SglEo1, SglNo1)
        DG = GGMMSS(DGF)
        ' After the For loop iu equals XCELLNPT, so iu - 1 is the last vertex index, which owns
        ' the closing segment.
        XCellsI19(iu - 1) = DG

        Distx = Math.Sqrt((Xo0 - Xo1) ^ 2 + (Yo0 - Yo1) ^ 2 + (Zo0 - Zo1) ^ 2 - (H0 - H1) ^ 2)        ' Distância entre pontos espaciais
        XCellsI20(iu - 1) = Distx
        ' Closing trapezoid term completes the shoelace sum; its sign follows the traversal
        ' direction, positive for clockwise in the local east/north plane.
        nn1 += ((SglEo1 - SglEo) * (SglNo1 + SglNo)) / 2
        nn += Distx

        ' Square metres divided by 10,000 gives hectares: 25,000 m² becomes 2.5 ha.
        XCells19 = Math.Round(nn1 / 10000, 4)
        XCells191 = Math.Round(nn1, 2)
        XCells111 = Math.Round(nn, 2)

        ed.WriteMessage(vbCrLf & "----------------------------------------")
        ed.WriteMessage(vbCrLf & "AREA=" & XCells19 & "ha" & " * " & "PERIMETRO=" & XCells111.ToString("F5") & "m")
        ed.WriteMessage(vbCrLf & "----------------------------------------")


    End Sub
    ''' <summary>
    ''' Same computation as ConvertLatLonAltToSgl1, but XCellsI2 and XCellsI4 hold longitude and
    ''' latitude as degree-minute-second text, and the stored area and perimeter are not rounded.
    ''' </summary>
    Public Sub ConvertLatLonAltToSgl2()

        Dim LatG, LongG, H, a1, a2, Hini, SglLAT, SglLON, SglH, PrimeiraDistIncre, PSUp, CDA, nn, nn0, nn1, LongN, LatN, HN, Lat, Lon As Double
        Dim STR1, DG, DGin As String
        Dim Sist As Byte
        Dim FusoG(4) As Byte
        Dim ValueDeX As Double
        ValueDeX = XCells13
        Dim XCells15ZoneUpDown As Byte
        XCells15ZoneUpDown = XCells15

        Sistema = 4
        Lonº = ValueDeX / pº
        If XCells15ZoneUpDown = 2 Then
            FN = 10000000#
        Else
            FN = 0
        End If
        Sist = 2

        PrimeiraDistIncre = 0
        Dim XDIST As Double = 0
        Dim YY As Double = 0
        Dim ZZ As Double = 0
        XCELLNPT1 = XCELLNPT - 1
        Dim LatLONQ As String
        For j = 0 To XCELLNPT1
            LatLONQ = XCellsI2(j)
            DGin = XCellsI4(j)
            Hini = Val(XCellsI6(j))

            ' The origin is the mean of the decimal-degree values; no UTM step is applied.
            XDIST = XDIST + FANGDEC(LatLONQ)
            YY = YY + FANGDEC(DGin)
            ZZ = ZZ + Hini
        Next j

        LongN = XDIST / XCELLNPT
        LatN = YY / XCELLNPT
        HN = ZZ / XCELLNPT
        Lon0 = LongN
        Lat0 = LatN
        ConvertLatLonAltToXYZ(Lat0, Lon0, HN, 4)
        Xo(0) = Xo(1)
        Yo(0) = Yo(1)
        Zo(0) = Zo(1)

        SenLat = Math.Sin(Lat0 / pº)
        CosLat = Math.Cos(Lat0 / pº)
        SenLon = Math.Sin(Lon0 / pº)
        CosLon = Math.Cos(Lon0 / pº)
        AltitudeMedia = HN
        ' PROCESSAMENTO DOS DADOS
        Dim SglEo, SglEo1, SglNo, SglNo1, SglH1, H1, Distx As Double
        Dim DGF As Double
        Dim DIST, Xo1, Yo1, Zo1 As Double
        Dim H0, Xo0, Yo0, Zo0 As Double
        Dim iu As Integer
        For iu = 0 To XCELLNPT1
            ' Lon0 and Lat0 are set straight from the text; the cached origin sines keep the
            ' rotation fixed.
            Lon0 = FANGDEC(XCellsI2(iu))                     ' CONVERTE PARA DECIMAL
            Lat0 = FANGDEC(XCellsI4(iu))                     ' CONVERTE PARA DECIMAL
            H = Val(XCellsI6(iu))

            ConvertLatLonAltToXYZ(Lat0, Lon0, H, 4)
            CalculaCoordenadasLocaisSGL()
            XCellsI16(iu) = SglE
            XCellsI17(iu) = SglN
            XCellsI18(iu) = SglU
            If iu > 0 Then
                nn1 += ((SglE - SglEo) * (SglN + SglNo)) / 2
                Distx = Math.Sqrt((Xo(1) - Xo1) ^ 2 + (Yo(1) - Yo1) ^ 2 + (Zo(1) - Zo1) ^ 2 - (H - H1) ^ 2)
                Distx = Math.Round(Distx, 2)
                XCellsI20(iu - 1) = Distx
                nn += Distx
                DGF = AZIMUTEDEC(Val(SglEo), Val(SglNo), SglE, SglN)
                DG = GGMMSS(DGF)
                XCellsI19(iu - 1) = DG
            Else
                nn1 = 0

                SglEo1 = SglE
                SglNo1 = SglN
                SglH1 = SglU
                H0 = H

                Xo0 = Xo(1)
                Yo0 = Yo(1)
                Zo0 = Zo(1)
            End If

            SglEo = SglE
            SglNo = SglN
            H1 = H

            Lat = Lat0
            Lon = Lon0
            Xo1 = Xo(1)
            Yo1 = Yo(1)
            Zo1 = Zo(1)

        Next iu

        DGF = AZIMUTEDEC(Val(SglEo), Val(SglNo), Val(SglEo1), Val(SglNo1))
        DG = GGMMSS(DGF)
        XCellsI19(iu - 1) = DG

        Distx = Math.Sqrt((Xo0 - Xo1) ^ 2 + (Yo0 - Yo1) ^ 2 + (Zo0 - Zo1) ^ 2 - (H0 - H1) ^ 2)        ' Distância entre pontos espaciais
        XCellsI20(iu - 1) = Distx
        nn1 += ((SglEo1 - SglEo) * (SglNo1 + SglNo)) / 2
        nn += Distx

        XCells19 = nn1 / 10000
        XCells191 = nn1
        XCells111 = nn

        ed.WriteMessage(vbCrLf & "----------------------------------------")
        ed.WriteMessage(vbCrLf & "AREA=" & XCells19 & "ha" & " * " & "PERIMETRO=" & XCells111.ToString("F5") & "m")
        ed.WriteMessage(vbCrLf & "----------------------------------------")

    End Sub
    ''' <summary>
    ''' Replaces each comma with a dot, so "12,5" becomes "12.5"; the loop bound stays valid because
    ''' the length never changes.
    ''' </summary>
    Public Function ConsertaCoo(ByVal Coo As String) As String
        Dim iii As Int16
        For iii = 1 To Len(Coo)
            If Mid(Coo, iii, 1) = "," Then Coo = Left(Coo, iii - 1) & "." & Right(Coo, Len(Coo) - iii)
        Next iii
        Return Coo
    End Function

    ''' <summary>
    ''' Loads the axes and flattening for set 1 to 4; any other value keeps the previous Xa and Xf
    ''' and recomputes the derived terms from them.
    ''' </summary>
    Public Function ArmazenaConstantesDosDati(ByVal Sist As Byte)
        If Sist = 1 Then
            XnomeSistema = "Corrego Alegre "
            Xa = 6378388# : Xb = 6356911.946
            Xf = 1 / 297
        End If
        If Sist = 2 Then
            XnomeSistema = "SAD 69         "
            Xa = 6378160#
            Xb = 6356774.719
            Xf = 1 / 298.25
        End If
        If Sist = 3 Then
            XnomeSistema = "WGS 84         "
            Xa = 6378137#
            Xb = 6356752.314
            Xf = 1 / 298.257223563
        End If
        If Sist = 4 Then
            XnomeSistema = "SIRGAS         "
            Xa = 6378137#
            Xb = 6356752.314
            Xf = 1 / 298.257222101
        End If

        Xe2 = Xf * (2 - Xf)
        Xe = Math.Sqrt(Xe2)
        ' Third flattening n, from which the rectifying radius YB and the Krüger series
        ' coefficients are derived.
        Xn = Xf / (2 - Xf)
        YB = (Xa / (1 + Xn)) * (1 + (Xn ^ 2) / 4 + (Xn ^ 4) / 64)
        ' Forward series coefficients used by ConvertLatLonToUtm.
        Xh1 = Xn / 2 - ((2 / 3) * (Xn ^ 2)) + ((5 / 16) * (Xn ^ 3)) + ((41 / 180) * (Xn ^ 4))
        Xh2 = ((13 / 48) * (Xn ^ 2)) - ((3 / 5) * (Xn ^ 3)) + ((557 / 1440) * (Xn ^ 4))
        Xh3 = ((61 / 240) * (Xn ^ 3)) - ((103 / 140) * (Xn ^ 4))
        Xh4 = (49561 / 161280) * (Xn ^ 4)

        ' Inverse series coefficients used by ConvertUtmToLatLon.
        Xh1_i = Xn / 2 - (2 / 3) * (Xn ^ 2) + ((37 / 96) * (Xn ^ 3)) - (1 / 360) * (Xn ^ 4)
        Xh2_i = ((1 / 48) * (Xn ^ 2)) + ((1 / 15) * (Xn ^ 3)) - ((437 / 1440) * (Xn ^ 4))
        Xh3_i = ((17 / 480) * (Xn ^ 3)) - ((37 / 840) * (Xn ^ 4))
        Xh4_i = (4397 / 161280) * (Xn ^ 4)

        Return ""
    End Function
    ''' <summary>
    ''' Performs the same steps as ConvertUtmToLatLon and leaves its result in Lat0 and Lon0.
    ''' </summary>
    Public Function ConvertUtmToLatLonX(ByVal UtmE0 As Double, ByVal UtmN0 As Double, ByRef Sistema As Byte)
        ArmazenaConstantesDosDati(Sistema)
        nn_i = (UtmE0 - 500000) / (YB * Kº)
        SS_i = (UtmN0 - FN + Kº * So) / (YB * Kº)
        SS1_i = Xh1_i * Math.Sin(2 * SS_i) * Cosh(2 * nn_i)
        SS2_i = Xh2_i * Math.Sin(4 * SS_i) * Cosh(4 * nn_i)
        SS3_i = Xh3_i * Math.Sin(6 * SS_i) * Cosh(6 * nn_i)
        SS4_i = Xh4_i * Math.Sin(8 * SS_i) * Cosh(8 * nn_i)
        SS0_i = SS_i - (SS1_i + SS2_i + SS3_i + SS4_i)
        nn1_i = Xh1_i * Math.Cos(2 * SS_i) * Sinh(2 * nn_i)
        nn2_i = Xh2_i * Math.Cos(4 * SS_i) * Sinh(4 * nn_i)
        nn3_i = Xh3_i * Math.Cos(6 * SS_i) * Sinh(6 * nn_i)
        nn4_i = Xh4_i * Math.Cos(8 * SS_i) * Sinh(8 * nn_i)
        nn0_i = nn_i - (nn1_i + nn2_i + nn3_i + nn4_i)
        YBi_i = Asin(Math.Sin(SS0_i) / Cosh(nn0_i))
        XQ_i = Asinh(Math.Tan(YBi_i))
        XQ_ii = XQ_i + Xe * Atanh(Xe * Tanh(XQ_i))
        Do While Math.Abs(XQ_ii - XQ_iiant) > 0.000000000001
            XQ_iiant = XQ_ii
            XQ_ii = XQ_i + Xe * Atanh(Xe * Tanh(XQ_iiant))
        Loop
        Lon0 = Lonº + Asin(Tanh(nn0_i) / Math.Cos(YBi_i))
        Lon0 = Lon0 * pº
        Lat0 = Math.Atan(Sinh(XQ_ii))
        Lat0 = Lat0 * pº
        Return ""
    End Function
    ''' <summary>
    ''' Inverse transverse Mercator: scales easting and northing by k0·YB, removes the series terms,
    ''' finds the conformal latitude, then iterates to geodetic latitude; results go to Lat0 and
    ''' Lon0 in degrees.
    ''' </summary>
    Public Function ConvertUtmToLatLon(ByVal UtmE0 As Double, ByVal UtmN0 As Double, ByRef Sistema As Byte)
        ArmazenaConstantesDosDati(Sistema)
        nn_i = (UtmE0 - 500000) / (YB * Kº)
        ' FN and So come from module fields, so FN must be set by the caller first.
        SS_i = (UtmN0 - FN + Kº * So) / (YB * Kº)
        SS1_i = Xh1_i * Math.Sin(2 * SS_i) * Cosh(2 * nn_i)
        SS2_i = Xh2_i * Math.Sin(4 * SS_i) * Cosh(4 * nn_i)
        SS3_i = Xh3_i * Math.Sin(6 * SS_i) * Cosh(6 * nn_i)
        SS4_i = Xh4_i * Math.Sin(8 * SS_i) * Cosh(8 * nn_i)
        SS0_i = SS_i - (SS1_i + SS2_i + SS3_i + SS4_i)
        nn1_i = Xh1_i * Math.Cos(2 * SS_i) * Sinh(2 * nn_i)
        nn2_i = Xh2_i * Math.Cos(4 * SS_i) * Sinh(4 * nn_i)
        nn3_i = Xh3_i * Math.Cos(6 * SS_i) * Sinh(6 * nn_i)
        nn4_i = Xh4_i * Math.Cos(8 * SS_i) * Sinh(8 * nn_i)
        nn0_i = nn_i - (nn1_i + nn2_i + nn3_i + nn4_i)
        YBi_i = Asin(Math.Sin(SS0_i) / Cosh(nn0_i))
        XQ_i = Asinh(Math.Tan(YBi_i))
        XQ_ii = XQ_i + Xe * Atanh(Xe * Tanh(XQ_i))
        ' Fixed-point iteration q = q' + e·atanh(e·tanh q) until successive values differ by under
        ' 1e-12; atan(sinh q) then gives geodetic latitude.
        Do While Math.Abs(XQ_ii - XQ_iiant) > 0.000000000001
            XQ_iiant = XQ_ii
            XQ_ii = XQ_i + Xe * Atanh(Xe * Tanh(XQ_iiant))
        Loop
        ' Longitude is the central meridian Lonº plus the offset found from η' and the conformal
        ' latitude.
        Lon0 = Lonº + Asin(Tanh(nn0_i) / Math.Cos(YBi_i))
        Lon0 = Lon0 * pº
        Lat0 = Math.Atan(Sinh(XQ_ii))
        Lat0 = Lat0 * pº
        Return ""
    End Function

    ''' <summary>
    ''' Forward transverse Mercator: converts latitude and longitude in degrees into the module
    ''' fields UtmE0 and UtmN0, adding 500,000 m to easting and FN to northing.
    ''' </summary>
    Public Function ConvertLatLonToUtm(ByVal LatG As Double, ByVal LongG As Double, ByVal Sistema As Byte)
        Dim Lat, Lon As Double

        ArmazenaConstantesDosDati(Sistema)
        Lat = LatG / pº
        ' Latº is 0 here, so So is 0 and northing is measured from the equator.
        Latº = 0
        Lon = LongG / pº
        ' Cálculo do ARCO MERIDIANO So
        If Latº = 0 Then
            So = 0
        Else
            XQo = Asinh(Math.Tan(Latº)) - (Xe * Atanh(Xe * Math.Sin(Latº)))
            YBo = Math.Atan(Sinh(XQo))
            SSo0 = Asin(Math.Sin(YBo))
            SSo1 = Xh1 * Math.Sin(2 * SSo0)
            SSo2 = Xh2 * Math.Sin(4 * SSo0)
            SSo3 = Xh3 * Math.Sin(6 * SSo0)
            SSo4 = Xh4 * Math.Sin(8 * SSo0)
            SSo = SSo1 + SSo2 + SSo3 + SSo4
            So = YB * SSo
        End If
        'FIM DO CÁLCULO DO arco merdiano So
        XQ = Asinh(Math.Tan(Lat)) - (Xe * Atanh(Xe * Math.Sin(Lat)))
        YBi = Math.Atan(Sinh(XQ))
        nn0 = Atanh(Math.Cos(YBi) * Math.Sin(Lon - Lonº))
        SS0 = Asin(Math.Sin(YBi) * Cosh(nn0))
        SS1 = Xh1 * Math.Sin(2 * SS0) * Cosh(2 * nn0)
        SS2 = Xh2 * Math.Sin(4 * SS0) * Cosh(4 * nn0)
        SS3 = Xh3 * Math.Sin(6 * SS0) * Cosh(6 * nn0)
        SS4 = Xh4 * Math.Sin(8 * SS0) * Cosh(8 * nn0)

        SS = SS0 + SS1 + SS2 + SS3 + SS4
        UtmN0 = Kº * (YB * SS - So) + FN
        nn1 = Xh1 * Math.Cos(2 * SS0) * Sinh(2 * nn0)
        nn2 = Xh2 * Math.Cos(4 * SS0) * Sinh(4 * nn0)
        nn3 = Xh3 * Math.Cos(6 * SS0) * Sinh(6 * nn0)
        nn4 = Xh4 * Math.Cos(8 * SS0) * Sinh(8 * nn0)
        nn = nn0 + nn1 + nn2 + nn3 + nn4
        UtmE0 = 500000 + Kº * YB * nn
        Return ""
    End Function

    ''' <summary>
    ''' Geodetic to Earth-centred XYZ using the prime vertical radius; at latitude 0, longitude 0,
    ''' height 0 with set 4 it gives X = 6,378,137 and Y = Z = 0.
    ''' </summary>
    Public Function ConvertLatLonAltToXYZ(ByVal LatG As Double, ByVal LongG As Double, ByVal Altit As Double, ByVal Sistema As Byte)
        Dim Rn As Double
        ArmazenaConstantesDosDati(Sistema)
        LatG = LatG / pº
        LongG = LongG / pº
        Rn = Xa / Math.Sqrt(1 - Xe2 * (Math.Sin(LatG) ^ 2))
        Xo(1) = (Rn + Altit) * Math.Cos(LatG) * Math.Cos(LongG)
        Yo(1) = (Rn + Altit) * Math.Cos(LatG) * Math.Sin(LongG)
        Zo(1) = (Rn * (1 - Xe2) + Altit) * Math.Sin(LatG)
        Return ""
    End Function

    ''' <summary>
    ''' Rotates the vector from the origin (index 0) to the latest point (index 1) into east, north
    ''' and up using the cached origin sines, then offsets east by 150,000, north by 250,000 and up
    ''' by AltitudeMedia.
    ''' </summary>
    Public Function CalculaCoordenadasLocaisSGL()
        Dim XoV, YoV, ZoV As Double
        XoV = Xo(1) - Xo(0)
        YoV = Yo(1) - Yo(0)
        ZoV = Zo(1) - Zo(0)

        ' A point 100 m along +Y from an origin at latitude 0, longitude 0 gives SglE = 150,100
        ' and SglN = 250,000.
        SglE = -XoV * SenLon + YoV * CosLon + 150000#
        SglN = -XoV * SenLat * CosLon - YoV * SenLat * SenLon + ZoV * CosLat + 250000#
        SglU = XoV * CosLat * CosLon + YoV * CosLat * SenLon + ZoV * SenLat + AltitudeMedia
        Return ""
    End Function

    Public Function AZIMUTEDEC(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double) As Double
        ' Retorna o Azimute (Ângulo) entre os Pontos (X0, Y0) e (X1, Y1) 
        ' em radianos a partir do Norte, sentido horário
        Dim Ang As Double
        ' ArcoTangente measures counterclockwise from +X; π/2 minus it gives clockwise from +Y.
        ' From (0,0) to (1,-1) the angle is 7π/4, and π/2 - 7π/4 + 2π = 3π/4, or 135°.
        Ang = XPi / 2 - ArcoTangente(X0, Y0, X1, Y1)
        Do
            If Ang < 0 Then
                Ang = Ang + XPi * 2
            ElseIf Ang >= XPi * 2 Then
                Ang = Ang - XPi * 2
            Else
                Exit Do
            End If
        Loop
        AZIMUTEDEC = Ang
    End Function

    ''' <summary>
    ''' Converts radians to degree-minute-second text, with XNCDA setting the decimals on seconds.
    ''' </summary>
    Public Function GGMMSS(ByVal Ang As Double) As String
        ' Retorna o Valor Angular em Radianos no Sistema Sexagesimal como String
        Dim GG, MM, SS As Double
        Dim SinalA, Gradus, Mine, Secun As String
        If Ang < 0 Then
            SinalA = "-"
            Ang = -Ang
        Else
            SinalA = ""
        End If
        GG = Math.Abs(Ang) * pº
        Gradus = Int(GG)
        MM = (GG - Int(GG)) * 60
        Mine = Format(Int(MM), "00")
        SS = (MM - Int(MM)) * 60
        Secun = ""
        If XNCDA = -1 Then Secun = ""
        If XNCDA = 0 Then Secun = Format(Math.Abs(SS), "00")
        If XNCDA = 1 Then Secun = Format(Math.Abs(SS), "00.0")
        If XNCDA = 2 Then Secun = Format(Math.Abs(SS), "00.00")
        If XNCDA = 3 Then Secun = Format(Math.Abs(SS), "00.000")
        If XNCDA = 4 Then Secun = Format(Math.Abs(SS), "00.0000")
        ' Rounding can give 60 seconds: 59.9996" with two decimals formats as "60.00", which
        ' becomes "00.00" with the minutes raised by one, and 60 minutes carry into the degrees.
        If Secun.StartsWith("60") Then
            Secun = Replace(Secun, "60", "00", 1, 1)
            Mine = Format(Int(MM + 1), "00")
            If Mine = "60" Then
                Mine = "00"
                Gradus = Int(GG + 1)
            End If
        End If
        If XNCDA > -1 Then Secun = Secun & Chr(&H22)
        SinalA = SinalA & Gradus & Chr(176) & Mine & Chr(&H27) & Secun
        ' Output always uses a comma as the decimal separator.
        SinalA = Replace(SinalA, ".", ",")
        GGMMSS = SinalA
    End Function
    ''' <summary>
    ''' Takes decimal degrees rather than radians and always writes three decimals of seconds. Half
    ''' a thousandth of a second is added and the seconds are cut, not rounded, so 59.9996" carries
    ''' into the minutes and degrees.
    ''' </summary>
    Public Function GGMMSS2(ByVal Ang As Double) As String
        ' Retorna o Valor Angular em Decimal no Sistema Sexagesimal como String
        Dim S As String
        S = ""
        If Ang < 0 Then
            S = "-"
            Ang = -Ang
        End If

        Ang = Math.Abs(Ang) + 0.0005 / 3600
        ' Degrees are written without padding, while minutes get two digits.
        S = S & Int(Ang) & Chr(176)
        Ang = (Ang - Int(Ang)) * 60
        S = S & Format(Int(Ang), "00") & "'"
        Ang = (Ang - Int(Ang)) * 60
        S = S & Format(Math.Floor(Ang * 1000) / 1000, "00.000") & Chr(&H22)
        GGMMSS2 = S
    End Function

    Public Function Sinh(ByVal X As Double) As Double
        ' Retorna o Valor do Seno Hiperbólico de X
        Sinh = (Math.Exp(X) - Math.Exp(-X)) / 2
    End Function

    Public Function Asin(ByVal X As Double) As Double
        ' Retorna o Valor da Função Arco Seno de X
        ' When |X| = 1 this divides by zero, and Atan of the infinite result still yields ±π/2.
        Asin = Math.Atan(X / Math.Sqrt(-X * X + 1))
    End Function

    Public Function Cosh(ByVal X As Double) As Double
        ' Retorna o Valor do Cosseno Hiperbólico de X
        Cosh = (Math.Exp(X) + Math.Exp(-X)) / 2
    End Function

    Public Function Asinh(ByVal X As Double) As Double
        ' Retorna o Valor do Arco Seno Hiperbólico de X
        Asinh = Math.Log(X + Math.Sqrt(X * X + 1))
    End Function

    Public Function Atanh(ByVal X As Double) As Double
        ' Retorna o Valor do Arco Tangente Hiperbólico de X
        ' When |X| = 1 the result is infinite.
        Atanh = Math.Log((1 + X) / (1 - X)) / 2
    End Function

    ''' <summary>
    ''' For X above about 709 both Exp terms overflow, and infinity over infinity gives NaN.
    ''' </summary>
    Public Function Tanh(ByVal X As Double) As Double
        ' Retorna o Valor da Tangente Hiperbólica de X
        Tanh = (Math.Exp(X) - Math.Exp(-X)) / (Math.Exp(X) + Math.Exp(-X))
    End Function

    ''' <summary>
    ''' Angle of the direction from (X0, Y0) to (X1, Y1) in [0, 2π), counterclockwise from +X; equal
    ''' points give 0.
    ''' </summary>
    Public Function ArcoTangente(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double) As Double
        Dim Ang As Double
        If Math.Abs(X1 - X0) = 0 Then
            Ang = XPi / 2 * Math.Sign(Y1 - Y0)
        Else
            Ang = Math.Atan((Y1 - Y0) / (X1 - X0))
        End If
        ' Atan only covers -π/2 to π/2, so directions pointing toward -X get π added.
        If X1 < X0 Then
            Ang = Ang + XPi
        End If
        Do
            If Ang < 0 Then
                Ang = Ang + XPi * 2
            ElseIf Ang >= XPi * 2 Then
                Ang = Ang - XPi * 2
            Else
                Exit Do
            End If
        Loop
        ArcoTangente = Ang
    End Function

    ''' <summary>
    ''' Parses text such as 51°30'36,0" into decimal degrees, here 51.51. The sign is taken only
    ''' from the degree part, also when it has no whole degree: -0°30'00" gives -0.5.
    ''' </summary>
    Public Function FANGDEC(ByVal ANG As String) As Double
        Dim GGs, MMs, SSs As String
        Dim P1, P2, P3 As Integer

        ' IndexOf is zero-based while Mid$ is one-based. For 51°30'36,0" the positions are P1 = 2,
        ' P2 = 5 and P3 = 10, which give "51", then Mid$(4, 2) = "30" and Mid$(7, 4) = "36,0".
        P1 = ANG.IndexOf("°")
        P2 = ANG.IndexOf("'")
        P3 = ANG.IndexOf("""")
        GGs = Mid$(ANG, 1, P1 - 0)
        MMs = Mid$(ANG, P1 + 2, P2 - P1 - 1)
        SSs = Mid$(ANG, P2 + 2, P3 - P2 - 1)
        ' Val only reads a dot as the decimal separator, so the comma is replaced before parsing.
        SSs = SSs.Replace(",", ".")
        Try
            FANGDEC = Math.Abs(Val(GGs)) + Val(MMs) / 60 + Val(SSs) / 3600
            If InStr(GGs, "-") > 0 Then FANGDEC *= (-1)
        Catch
            FANGDEC = 0
        End Try
    End Function

End Module
