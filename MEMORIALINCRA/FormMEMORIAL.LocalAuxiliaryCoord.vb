' Converts a Transverse Mercator easting and northing back to latitude and longitude on an
' ellipsoid given by its two semi-axes (PCA5, PCD5), then combines that position with a second
' point's latitude and longitude (PCL8, PCN8) and a height (PCE16) into a combined factor returned
' through PA_AM9. The northing is taken as a distance down from 10,000,000 and the easting as a
' distance from 500,000. Latitude is therefore a positive magnitude, and the side of the central
' meridian is chosen by comparing the easting with 500,000. Latitude comes from five fixed passes
' over the meridian-arc series, refined with even powers of the easting distance; longitude uses
' odd powers. The routine reads the shared values XPi and Kº and calls RADIANOS.
Partial Public Class FormMEMORIAL
    Inherits Form

    Private Sub CALCULA_LOCAL_AUXILIAR_COORD(ByVal PCA2 As String, ByVal PCA5 As Double, ByVal PCD5 As Double, ByVal PCD6 As Integer, ByVal PCA7 As String, ByVal PCA10 As Double, ByVal PCD10 As Double, ByVal PCE16 As Double, ByVal PCL8 As Double, ByVal PCN8 As Double, ByVal PCG4 As String, ByVal PCH4 As Double, ByVal PCI4 As Double, ByRef PA_AM9 As Double)
        Dim PCA4 As String, PCE4 As Double, PCF4 As Double, PCF5 As Double, PCG5 As Double, PCG6 As Double
        Dim PA As String, Eje_A_Comp As Double, Eje_B_Comp As Double, Desplz_Prov As Integer
        PA = PCA2
        Eje_A_Comp = PCA5
        Eje_B_Comp = PCD5
        Desplz_Prov = PCD6

        'Ingresamos los atributos necesarios
        PCA4 = PCG4

        PCF4 = PCH4
        PCG6 = PCI4

        ' PI is a field shared with the rest of the class, and it must be set here before the
        ' meters-per-degree value below uses it.
        PI = XPi

        Dim PT_X As Double, PT_Y As Double, PCDO, PCDM As Double, PCDN As Double, PCDA5 As Double, PCDB5 As Double
        Dim MER_CENT As Double, PCDO1 As Double, PCDO2 As Double, PCDO3 As Double, PCDO4 As Double, PCDO5 As Double
        Dim LAT1 As Double, LAT2 As Double, LAT3 As Double, LAT4 As Double, LAT5 As Double, LAT6 As Double, LAT_TAN As Double
        Dim T24 As Double, T25 As Double, T26 As Double, T27 As Double, T28 As Double, T29 As Double
        Dim F27 As Double, F28 As Double, F29 As Double, F30 As Double, R20 As Double, R21 As Double, R22 As Double
        Dim PCDP4 As Double, PCDE5 As Double, PCDF5 As Double, PCDP As Double, PCDN5 As Double, PCDFA4 As Double

        ' Multiplying by the sign turns this into an absolute distance from 500,000, so E =
        ' 480,000 and E = 520,000 both give 20,000; the side is restored later by the PCF4 >
        ' 500000 tests.
        PT_X = (500000 - PCF4) * Math.Sign(500000 - PCF4)
        ' A northing of 7,400,000 gives 2,600,000, the arc length measured from the 10,000,000
        ' origin.
        PT_Y = (10000000 - PCG6)
        ' Math.Sqrt(a² − b²)/a is the first eccentricity; this sums its even powers up to the
        ' tenth to form the leading meridian-arc coefficient.
        PCDO = 1 + (3 / 4) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 2 + (45 / 64) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 4 + (175 / 256) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 6 + (11025 / 16384) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 8 + (43659 / 65536) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10
        ' This gives the arc length per degree of latitude, so dividing a distance by it yields
        ' degrees.
        PCDM = PCDO * PCA5 * (1 - (PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2) * PI / 180
        ' This is the first latitude guess: arc length is first divided by Kº to undo the grid
        ' scale, then converted to degrees.
        MER_CENT = PT_Y / Kº * (1 / PCDM)
            ' These feed the periodic terms of the meridian arc: PCDA5 goes with sin 2φ and PCDB5
            ' with sin 4φ, down to PCG5 with sin 10φ. Each series starts at a higher power of the
            ' eccentricity.
            PCDA5 = ((3 / 4) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 2 + (15 / 16) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 4 + (525 / 512) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 6 + (2205 / 2048) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 8 + (72765 / 65536) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10)
            PCDB5 = (15 / 64) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 4 + (105 / 256) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 6 + (2205 / 4096) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 8 + (10395 / 16384) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10
            PCE4 = (35 / 512) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 6 + (315 / 2048) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 8 + (31185 / 131072) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10
            PCF5 = (315 / 16384) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 8 + (3465 / 65536) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10
            PCG5 = (693 / 131072) * (Math.Sqrt((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5) ^ 10

        ' Each coefficient is scaled by a(1 − e²) and divided by 2, 4, 6, 8 or 10, matching the
        ' multiple of the angle in its sine term.
        PCDO1 = (PCDA5 * PCA5 * (1 - (((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5 ^ 2)) / 2)
        PCDO2 = (PCDB5 * PCA5 * (1 - (((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5 ^ 2)) / 4)
        PCDO3 = (PCE4 * PCA5 * (1 - (((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5 ^ 2)) / 6)
        PCDO4 = (PCF5 * PCA5 * (1 - (((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5 ^ 2)) / 8)
        PCDO5 = (PCG5 * PCA5 * (1 - (((PCA5 ^ 2) - (PCD5 ^ 2)) / PCA5 ^ 2)) / 10)
        ' This is a fixed-point iteration where each pass feeds the previous latitude back into
        ' the sine terms; there are exactly five passes and no convergence test, and LAT5 is the
        ' value used from here on.
        LAT1 = 1 / PCDM * ((PT_Y / Kº) + PCDO1 * Math.Sin(2 * RADIANOS(MER_CENT)) - PCDO2 * Math.Sin(4 * RADIANOS(MER_CENT)) + PCDO3 * Math.Sin(6 * RADIANOS(MER_CENT)) - PCDO4 * Math.Sin(8 * RADIANOS(MER_CENT)) + PCDO5 * Math.Sin(10 * RADIANOS(MER_CENT)))
        LAT2 = 1 / PCDM * ((PT_Y / Kº) + PCDO1 * Math.Sin(2 * RADIANOS(LAT1)) - PCDO2 * Math.Sin(4 * RADIANOS(LAT1)) + PCDO3 * Math.Sin(6 * RADIANOS(LAT1)) - PCDO4 * Math.Sin(8 * RADIANOS(LAT1)) + PCDO5 * Math.Sin(10 * RADIANOS(LAT1)))
        LAT3 = 1 / PCDM * ((PT_Y / Kº) + PCDO1 * Math.Sin(2 * RADIANOS(LAT2)) - PCDO2 * Math.Sin(4 * RADIANOS(LAT2)) + PCDO3 * Math.Sin(6 * RADIANOS(LAT2)) - PCDO4 * Math.Sin(8 * RADIANOS(LAT2)) + PCDO5 * Math.Sin(10 * RADIANOS(LAT2)))
        LAT4 = 1 / PCDM * ((PT_Y / Kº) + PCDO1 * Math.Sin(2 * RADIANOS(LAT3)) - PCDO2 * Math.Sin(4 * RADIANOS(LAT3)) + PCDO3 * Math.Sin(6 * RADIANOS(LAT3)) - PCDO4 * Math.Sin(8 * RADIANOS(LAT3)) + PCDO5 * Math.Sin(10 * RADIANOS(LAT3)))
        LAT5 = 1 / PCDM * ((PT_Y / Kº) + PCDO1 * Math.Sin(2 * RADIANOS(LAT4)) - PCDO2 * Math.Sin(4 * RADIANOS(LAT4)) + PCDO3 * Math.Sin(6 * RADIANOS(LAT4)) - PCDO4 * Math.Sin(8 * RADIANOS(LAT4)) + PCDO5 * Math.Sin(10 * RADIANOS(LAT4)))
        ' Math.Sign makes every trigonometric term below use the latitude magnitude.
        LAT_TAN = Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))
        ' PCDM is reused as 720·N⁶, where N = a/√(1 − e² sin²φ). The same variable is rebuilt with
        ' another power before each term, so the order of these assignments matters.
        PCDM = 720 * (PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2)) * ((Math.Sin(RADIANOS(LAT5)))) ^ 2)) ^ 6
        PCDN = 0.000277777777777777
        T26 = LAT_TAN / (PCDM * Math.Sin(RADIANOS(PCDN))) * (61 + 90 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 2)) + 45 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 4)) + 107 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 2) * Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 2 - 162 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 2) * Math.Sin(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 2 - 45 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 2) * (Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 2) * (Math.Sin(RADIANOS(LAT5) * Math.Sign(LAT5)) ^ 2)) * 1.0024033635872278 * 1.0E+36
        LAT_TAN = Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))
        PCDM = 2 * (PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2)) * ((Math.Sin(RADIANOS(LAT5)))) ^ 2)) ^ 2
        PCDN = 0.000277777777777777
        T25 = LAT_TAN / (PCDM * Math.Sin(RADIANOS(PCDN))) * (1 + (((PCA5 ^ 2 - PCD5 ^ 2) / (PCD5 ^ 2)) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) * 1.000800480256128 * 1.0E+12
        LAT_TAN = Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))
        PCDM = 24 * (PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2)) * ((Math.Sin(RADIANOS(LAT5)))) ^ 2)) ^ 4
        PCDN = 0.000277777777777777
        T24 = LAT_TAN / (PCDM * Math.Sin(RADIANOS(PCDN))) * (5 + (3 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) + 6 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 2) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2 - (6 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 2) * (Math.Sin(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2) - (3 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 4) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 4) - (9 * ((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2) / PCD5) ^ 4) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 4) * ((Math.Sin(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) * 1.0016016012808964 * 1.0E+24
        ' Distances are expressed in millions of meters, for example 20,000 → 0.02. The 1.0E+12,
        ' 1.0E+24 and 1.0E+36 factors in T25, T24 and T26 offset this scaling raised to the 2nd,
        ' 4th and 6th power.
        LAT6 = 0.000001 * PT_X

        ' LAT5 is taken to seconds, the even-power corrections are applied, and the result is
        ' converted back to degrees, so F27 is the refined latitude magnitude.
        F27 = (LAT5 * 3600 - (T25 * (LAT6 ^ 2)) + (T24 * (LAT6 ^ 4)) - (T26 * (LAT6 ^ 6))) / 3600
        PCDN = 0.000277777777777777
        PCDM = 1 / (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5)))
        PCDO = 120 * (PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2)) * ((Math.Sin(RADIANOS(LAT5)))) ^ 2)) ^ 5
        T27 = (PCDM / (PCDO * Math.Sin(RADIANOS(PCDN)))) * (5 + (28 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) + (24 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 4)) + (6 * ((PCA5 ^ 2 - PCD5 ^ 2) / (PCD5 ^ 2)) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2) + (8 * ((PCA5 ^ 2 - PCD5 ^ 2) / (PCD5 ^ 2)) * (Math.Sin(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) * 1.002002402241793 * 1.0E+30
        PCDP4 = 1 / (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5)))
        PCDO = PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2) * ((Math.Sin(RADIANOS(LAT5))) ^ 2)))
        PCDN = 0.000277777777777777
        T28 = (PCDP4 / (PCDO * Math.Sin(RADIANOS(PCDN)))) * 1.0004001600640255 * 1000000

        PCDN = 0.000277777777777777
        PCDP4 = 1 / (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5)))
        PCDO = 6 * (PCA5 / Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2) * ((Math.Sin(RADIANOS(LAT5))) ^ 2)))) ^ 3
        T29 = (PCDP4 / (PCDO * Math.Sin(RADIANOS(PCDN)))) * (1 + (2 * ((Math.Tan(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) + (((PCA5 ^ 2 - PCD5 ^ 2) / (PCD5 ^ 2)) * (Math.Cos(RADIANOS(LAT5) * Math.Sign(LAT5))) ^ 2)) * 1.001200960640384 * 1.0E+18

        ' The longitude difference from the central meridian uses odd powers 1, 3 and 5. The
        ' 1000000, 1.0E+18 and 1.0E+30 factors in T28, T29 and T27 offset the same scaling.
        F28 = ((T28 * LAT6) - (T29 * LAT6 ^ 3) + (T27 * LAT6 ^ 5)) / 3600
        ' With E = 520,000 the point is east of the meridian, so F28 is subtracted from |PCD6|;
        ' with E = 480,000 it is added. At exactly 500,000 the else branch runs with F28 = 0.
        If PCF4 > 500000 Then
            F29 = ((PCD6 * Math.Sign(PCD6)) - F28)
        Else
            F29 = ((PCD6 * Math.Sign(PCD6)) + F28)
        End If
        R20 = (Math.Tan(RADIANOS(LAT5)) / (15 * ((PCA5 / Math.Sqrt(1 - ((((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2)) / (PCA5))) ^ 2 * (Math.Sin(RADIANOS(LAT5))) ^ 2))) ^ 5) * 0.0000048481368110763600)) * (2 + (5 * (Math.Tan(RADIANOS(LAT5))) ^ 2) + (3 * (Math.Tan(RADIANOS(LAT5))) ^ 4)) * 1.002002402241793 * 1.0E+30

        R21 = (Math.Tan(RADIANOS(LAT5)) / ((PCA5 / Math.Sqrt(1 - ((((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2)) / (PCA5))) ^ 2 * (Math.Sin(RADIANOS(LAT5))) ^ 2))) * 0.0000048481368110763600)) * 1.0004001600640255 * 1000000

        R22 = (Math.Tan(RADIANOS(LAT5)) / (3 * ((PCA5 / Math.Sqrt(1 - ((((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2)) / (PCA5))) ^ 2 * (Math.Sin(RADIANOS(LAT5))) ^ 2))) ^ 3) * 0.0000048481368110763600)) * (1 + ((Math.Tan(RADIANOS(LAT5)) ^ 2)) - (((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2)) / PCD5) ^ 2) * (Math.Cos(RADIANOS(LAT5))) ^ 2 - 2 * (((Math.Sqrt(PCA5 ^ 2 - PCD5 ^ 2)) / PCD5) ^ 4) * (Math.Cos(RADIANOS(LAT5))) ^ 4) * 1.001200960640384 * 1.0E+18
        PCDE5 = Kº
        PCDF5 = 1
        ' Latitude is averaged between this point and the point given by PCL8 and PCN8.
        PCDO = (F27 + PCL8) / 2
        ' Subtracting |PCD6| turns the mean longitude magnitude into an offset from the central
        ' meridian.
        PCDP = (F29 + PCN8) / 2 - (PCD6 * Math.Sign(PCD6))
        ' This is the point scale at the mean position: with no longitude offset it equals Kº, and
        ' it grows as the cos·sin product grows.
        PCDN = PCDE5 / (Math.Sqrt(PCDF5 - (((Math.Cos(RADIANOS(PCDO))) * (Math.Sin(RADIANOS(PCDP)))) ^ 2)))
        ' a·√(1 − e²) reduces algebraically to the semi-minor axis.
        PCDM = PCA5 * Math.Sqrt(1 - (((PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2)))
        PCDN5 = 1
        PCDO5 = (PCA5 ^ 2 - PCD5 ^ 2) / PCA5 ^ 2
        PCDP = (F27 + PCL8) / 2
        ' This is the mean radius of curvature √(M·N) at the mean latitude.
        PCDO = PCDM / (PCDN5 - (PCDO5 * ((Math.Sin(RADIANOS(PCDP))) ^ 2)))
        ' The height reduction R/(R + h) multiplies the point scale. With R ≈ 6,370,000 and PCE16
        ' = 1,000 it is ≈ 0.999843; with PCE16 = 0 the result is just PCDN.
        PCDFA4 = PCDO / (PCDO + PCE16) * PCDN

        If PCF4 > 500000 Then
            F30 = (((R21 * LAT6) - (R22 * LAT6 ^ 3) + (R20 * LAT6 ^ 5)) / 3600) * (-1)
        Else
            F30 = ((R21 * LAT6) - (R22 * LAT6 ^ 3) + (R20 * LAT6 ^ 5)) / 3600
        End If

        ' PA_AM9 is the only value this routine hands back.
        PA_AM9 = PCDFA4
    End Sub


End Class
