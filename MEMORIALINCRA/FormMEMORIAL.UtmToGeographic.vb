' Converts a UTM easting and northing from the form into geodetic latitude and longitude, then
' stores both as numbers and as degree-minute-second text in class fields. CONVERTE_UTMGEO reads
' its coordinates from VUTMX/VUTMY, and the hemisphere and central meridian from two combo boxes.
' It also reads the class fields XPi, NCDC, NCDG, IDATUM and Kº, which must hold values before the
' call. It removes the projection with Krüger series, refines latitude by Newton steps that call
' ATanH, and formats the results with a comma decimal separator. It writes VLOD, VLO, VLODEC,
' VLOCM, VLAD, VLA, VLADEC and VLACM.
Imports System.Math
Imports System.Globalization

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form


#Region "CONVERSÕES DE COORDENADAS"
    'CONVERSÃO DE COORDENADAS PLANAS PARA GEOGRÁFICAS
    Private Sub CONVERTE_UTMGEO()
        Dim RAIOA As Double, RAIOB As Double, EXCENTRIa As Double, CMC As Double
        Dim alfa As Double, b1 As Double, beta1 As Double, gama1 As Double, delta1 As Double, epsil1 As Double
        Dim zeta1 As Double, eta1 As Double, teta1 As Double, K0 As Double, RAIOLON As Double
        Dim X As Double, Y As Double
        Dim PHI1 As Double, beta As Double, N_GRAU As Double, LDA As Double, FI As Double, ETA As Double
        Dim SINALINC As Double, SINALLON As Double
        Dim NGRAUG As Integer, SINALG As Integer
        Dim AUX1 As Double, auxEPSLON As Double, AUX2 As Double, AUX4 As Double
        Dim AUX5 As Double, AUX6 As Double, AUX7 As Double, AUX8 As Double
        Dim AUX9 As Double, AUX10 As Double, AUX11 As Double, AUX12 As Double
        Dim AUX13 As Double, AUX14 As Double, AUX15 As Double, AUX16 As Double
        Dim AUX17 As Double, AUX18 As Double, AUX19 As Double, AUX20 As Double
        Dim AUX21 As Double, AUX22 As Double, AUX23 As Double, AUX24 As Double
        Dim AUX25 As Double, AUX26 As Double, AUX27 As Double, AUX28 As Double
        Dim D As Double, PHI2 As Double, PHI3 As Double, PHI4 As Double, PHI5 As Double, PHI6 As Double
        Dim DLA As Double, DLO As Double, DR As Double
        Dim G As Integer, M As Integer, S As Double
        Dim VLA1 As String, VLO1 As String

        ' PI is loaded from the class field XPi here because every radian-to-degree conversion
        ' below divides by it.
        PI = XPi

        X = Val(Me.VUTMX)
        ' The round trip through an en-US "F" string rounds the coordinate to NCDC decimals with a
        ' period separator, which Val can read back; with NCDC 2, 7412345.678 becomes 7412345.68.
        X = Val(X.ToString("F" & NCDC, CultureInfo.CreateSpecificCulture("en-US")))
        Y = Val(Me.VUTMY)
        Y = Val(Y.ToString("F" & NCDC, CultureInfo.CreateSpecificCulture("en-US")))

        ' The central meridian is read as whole degrees and negated, so "51" becomes -51, the
        ' western longitude that the computed offset is added to below.
        NGRAUG = Val(Me.ComboBox4.Text)
        NGRAUG = NGRAUG * -1
        ' Any hemisphere text other than "N" or "S" leaves SINALG at 0, which takes the southern
        ' branches for both the northing and the latitude sign.
        If Me.ComboBox3.Text = "N" Then SINALG = 1
        If Me.ComboBox3.Text = "S" Then SINALG = -1

        '============================================
        '           ELIPSOIDE DE REFERENCIA
        '============================================
        If IDATUM = 0 Then RAIOA = 6378160.0 : RAIOB = 6356774.71919531
        If IDATUM = 1 Then RAIOA = 6378388.0 : RAIOB = 6356911.94612795
        If IDATUM = 2 Then RAIOA = 6378137.0 : RAIOB = 6356752.31424518
        If IDATUM = 3 Then RAIOA = 6378137.0 : RAIOB = 6356752.31414036

        ' The radii come from the IDATUM branches above, and a value outside 0 to 3 leaves both at
        ' zero. EXCENTRIa is the first eccentricity, sqrt(1 − b²/a²), which the Newton steps below
        ' use.
        EXCENTRIa = Sqrt(1 - ((RAIOB / RAIOA) ^ 2))
        'CONVERGÊNCIA MERIDIANA É ZERO POR SER FIXADO PELO MI
        ' CONFORME QUADRO 4.7 DA ESPECIICAÇÃO TÉCNICA DE ATLRRNAMENTO DO INCRA
        CMC = 0

        'Fator de escala na crista meridiana central
        K0 = Kº

        PHI1 = (1 - Sqrt(1 - (EXCENTRIa * EXCENTRIa))) / (1 + Sqrt(1 - (EXCENTRIa * EXCENTRIa)))

        RAIOLON = 500000 '---- FALSO LESTE DA ZONA

        ' alfa is the third flattening n = (a − b)/(a + b). b1 is the rectifying radius a/(1+n)·(1
        ' + n²/4 + n⁴/64 + …), the length that turns metres along the meridian into radians.
        alfa = (RAIOA - RAIOB) / (RAIOA + RAIOB)
        b1 = RAIOA / (1 + alfa) * (1 + ((1 / 4) * (alfa ^ 2)) + ((1 / 64) * (alfa ^ 4)) + ((1 / 256) * (alfa ^ 6)) + ((25 / 16384) * (alfa ^ 8)) + ((49 / 65536) * (alfa ^ 10)))
        ' beta1 through teta1 are the Krüger inverse-series coefficients for the 2ξ to 14ξ terms,
        ' each carried to n^10. Each later coefficient starts at a higher power of n, so the terms
        ' shrink quickly.
        beta1 = 0.5 * alfa - ((2 / 3) * (alfa ^ 2)) + ((37 / 96) * (alfa ^ 3)) - ((1 / 360) * (alfa ^ 4)) - ((81 / 512) * (alfa ^ 5)) + ((96199 / 604800) * (alfa ^ 6)) - ((5406467 / 38707200) * (alfa ^ 7)) + ((7944359 / 67737600) * (alfa ^ 8)) - ((7378753979 / 97542144000) * (alfa ^ 9)) + ((25123531261 / 804722688000) * (alfa ^ 10))
        gama1 = ((1 / 48) * (alfa ^ 2)) + ((1 / 15) * (alfa ^ 3)) - ((437 / 1440) * (alfa ^ 4)) + ((46 / 105) * (alfa ^ 5)) - ((1118711 / 3870720) * (alfa ^ 6)) + ((51841 / 1209600) * (alfa ^ 7)) + ((24749483 / 348364800) * (alfa ^ 8)) - ((115295683 / 1397088000) * (alfa ^ 9)) + (0.10655334542825998 * (alfa ^ 10))
        delta1 = ((17 / 480) * (alfa ^ 3)) - ((37 / 840) * (alfa ^ 4)) - ((209 / 4480) * (alfa ^ 5)) + ((5569 / 90720) * (alfa ^ 6)) + ((9261899 / 58060800) * (alfa ^ 7)) - ((6457463 / 17740800) * (alfa ^ 8)) + (0.26628241074442655 * (alfa ^ 9)) - (0.04074740799829801 * (alfa ^ 10))
        epsil1 = ((4397 / 161280) * (alfa ^ 4)) - ((11 / 504) * (alfa ^ 5)) - ((830251 / 7257600) * (alfa ^ 6)) + ((466511 / 2494800) * (alfa ^ 7)) + ((324154477 / 7664025600) * (alfa ^ 8)) - (0.24099671496199274 * (alfa ^ 9)) - (0.017036401873367607 * (alfa ^ 10))
        zeta1 = ((4583 / 161280) * (alfa ^ 5)) - ((108847 / 3991680) * (alfa ^ 6)) - ((8005831 / 63866880) * (alfa ^ 7)) + ((22894433 / 124540416) * (alfa ^ 8)) + (0.20204924280973116 * (alfa ^ 9)) - (0.5153270518502853 * (alfa ^ 10))
        eta1 = ((20648693 / 638668800) * (alfa ^ 6)) - ((16363163 / 518918400) * (alfa ^ 7)) - ((2204645983 / 12915302400) * (alfa ^ 8)) + ((4543317553 / 18162144000) * (alfa ^ 9)) + (0.3279611048084538 * (alfa ^ 10))
        teta1 = ((219941297 / 5535129600) * (alfa ^ 7)) - ((497323811 / 12454041600) * (alfa ^ 8)) - (0.23917275861375797 * (alfa ^ 9)) + (0.34215442318796035 * (alfa ^ 10))

        ' This is the normalised northing ξ. In the south it is measured down from the 10,000,000
        ' m false northing, so it stays positive, and latitude gets its sign only near the end; Y
        ' = 7,500,000 gives 2,500,000/(K0·b1).
        If SINALG = 1 Then
            N_GRAU = (Y / (K0 * b1))
        Else
            N_GRAU = (1000000 * 10 - Y) / (K0 * b1)
        End If
        ' This is the normalised easting η, taken from the 500,000 m false easting; it is negative
        ' west of the central meridian.
        beta = (X - RAIOLON) / (K0 * b1)

        '-------------------------------
        'x-True_Origin

        FI = N_GRAU - (((beta1 * Sin(2 * N_GRAU)) * ModXSGL.Cosh(2 * beta)) + ((gama1 * Sin(4 * N_GRAU)) * ModXSGL.Cosh(4 * beta)) + ((delta1 * Sin(6 * N_GRAU)) * ModXSGL.Cosh(6 * beta)) + ((epsil1 * Sin(8 * N_GRAU)) * ModXSGL.Cosh(8 * beta)) + ((zeta1 * Sin(10 * N_GRAU)) * ModXSGL.Cosh(10 * beta)) + ((eta1 * Sin(12 * N_GRAU)) * ModXSGL.Cosh(12 * beta)) + ((teta1 * Sin(14 * N_GRAU)) * ModXSGL.Cosh(14 * beta)))

        'y-True_Origin
        ETA = beta - (((beta1 * Cos(2 * N_GRAU)) * ModXSGL.Sinh(2 * beta)) + ((gama1 * Cos(4 * N_GRAU)) * ModXSGL.Sinh(4 * beta)) + ((delta1 * Cos(6 * N_GRAU)) * ModXSGL.Sinh(6 * beta)) + ((epsil1 * Cos(8 * N_GRAU)) * ModXSGL.Sinh(8 * beta)) + ((zeta1 * Cos(10 * N_GRAU)) * ModXSGL.Sinh(10 * beta)) + ((eta1 * Cos(12 * N_GRAU)) * ModXSGL.Sinh(12 * beta)) + ((teta1 * Cos(14 * N_GRAU)) * ModXSGL.Sinh(14 * beta)))

        '-------------------------------

        SINALLON = Sin(FI) / Sqrt((ModXSGL.Sinh(ETA) ^ 2) + (Cos(FI) ^ 2))
        ' The two series above give ξ' in FI and η' in ETA. SINALLON is the tangent of the
        ' conformal latitude, sin ξ'/√(sinh²η' + cos²ξ'). SINALINC is the longitude offset from
        ' the central meridian in radians, atan(sinh η'/cos ξ').
        SINALINC = ATan((ModXSGL.Sinh(ETA)) / (Cos(FI)))

        '-----------------------
        'CALCULO DO VALOR DA LATITUDE
        '-----------------------
        AUX1 = SINALLON
        ' The Newton solve for τ = tan(geodetic latitude) starts from τ'. auxEPSLON is σ =
        ' sinh(e·atanh(e·τ/√(1+τ²))), and AUX2 is the conformal tangent implied by AUX1 minus the
        ' target τ', which is zero at the solution.
        auxEPSLON = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX1 / Sqrt(1 + (AUX1 ^ 2))))
        AUX2 = (AUX1 * Sqrt(1 + (auxEPSLON ^ 2))) - (auxEPSLON * (Sqrt(1 + (AUX1 ^ 2)))) - SINALLON
        ' LDA is the derivative of AUX2 with respect to AUX1. The later blocks repeat the same
        ' pair.
        LDA = (((Sqrt((1 + (auxEPSLON ^ 2)) * (1 + (AUX1 ^ 2)))) - (auxEPSLON * AUX1)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX1 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX1 ^ 2))
        ' Each following block repeats this step from the previous result and yields AUX8 to
        ' AUX28. That makes seven steps with no convergence test, so the fixed count alone sets
        ' the accuracy.
        AUX4 = AUX1 - (AUX2 / LDA)
        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX5 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX4 / Sqrt(1 + (AUX4 ^ 2)))) 'AUXEPS//AUX5
        ' AUX5 plays the role of σ, AUX6 the residual and AUX7 its derivative, all evaluated at
        ' AUX4.
        AUX6 = (AUX4 * Sqrt(1 + (AUX5 ^ 2))) - (AUX5 * (Sqrt(1 + (AUX4 ^ 2)))) - SINALLON
        AUX7 = (((Sqrt((1 + (AUX5 ^ 2)) * (1 + (AUX4 ^ 2)))) - (AUX5 * AUX4)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX4 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX4 ^ 2))
        AUX8 = AUX4 - (AUX6 / AUX7)
        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX9 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX8 / Sqrt(1 + (AUX8 ^ 2)))) 'AUXEPS//AUX5
        AUX10 = (AUX8 * Sqrt(1 + (AUX9 ^ 2))) - (AUX9 * (Sqrt(1 + (AUX8 ^ 2)))) - SINALLON
        AUX11 = (((Sqrt((1 + (AUX9 ^ 2)) * (1 + (AUX8 ^ 2)))) - (AUX9 * AUX8)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX8 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX8 ^ 2))
        AUX12 = AUX8 - (AUX10 / AUX11)
        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX13 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX12 / Sqrt(1 + (AUX12 ^ 2)))) 'AUXEPS//AUX5
        AUX14 = (AUX12 * Sqrt(1 + (AUX13 ^ 2))) - (AUX13 * (Sqrt(1 + (AUX12 ^ 2)))) - SINALLON
        AUX15 = (((Sqrt((1 + (AUX13 ^ 2)) * (1 + (AUX12 ^ 2)))) - (AUX13 * AUX12)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX12 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX12 ^ 2))
        AUX16 = AUX12 - (AUX14 / AUX15)
        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX17 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX16 / Sqrt(1 + (AUX16 ^ 2)))) 'AUXEPS//AUX5
        AUX18 = (AUX16 * Sqrt(1 + (AUX17 ^ 2))) - (AUX17 * (Sqrt(1 + (AUX16 ^ 2)))) - SINALLON
        AUX19 = (((Sqrt((1 + (AUX17 ^ 2)) * (1 + (AUX16 ^ 2)))) - (AUX17 * AUX16)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX16 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX16 ^ 2))
        AUX20 = AUX16 - (AUX18 / AUX19)
        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX21 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX20 / Sqrt(1 + (AUX20 ^ 2)))) 'AUXEPS//AUX5
        AUX22 = (AUX20 * Sqrt(1 + (AUX21 ^ 2))) - (AUX21 * (Sqrt(1 + (AUX20 ^ 2)))) - SINALLON
        AUX23 = (((Sqrt((1 + (AUX21 ^ 2)) * (1 + (AUX20 ^ 2)))) - (AUX21 * AUX20)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX20 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX20 ^ 2))
        AUX24 = AUX20 - (AUX22 / AUX23)

        '---------------------------------------
        'AUX, AUXEPSLON, AUX2, LDA/AUX4
        AUX25 = ModXSGL.Sinh(EXCENTRIa * ATanH(EXCENTRIa * AUX24 / Sqrt(1 + (AUX24 ^ 2)))) 'AUXEPS//AUX5
        AUX26 = (AUX24 * Sqrt(1 + (AUX25 ^ 2))) - (AUX25 * (Sqrt(1 + (AUX24 ^ 2)))) - SINALLON
        AUX27 = (((Sqrt((1 + (AUX25 ^ 2)) * (1 + (AUX24 ^ 2)))) - (AUX25 * AUX24)) * (1 - (EXCENTRIa ^ 2))) * (Sqrt(1 + (AUX24 ^ 2))) / (1 + (1 - (EXCENTRIa ^ 2)) * (AUX24 ^ 2))
        AUX28 = AUX24 - (AUX26 / AUX27)

        '-----------------------
        'CALCULO DO VALOR DA LONGITUDE
        '-----------------------
        beta = SINALINC * 180 / PI
        ' beta has just been reused to hold the longitude offset in degrees. Every Newton iterate
        ' is converted to degrees, but only PHI6, taken from the last step AUX28, is used below.
        D = ATan(AUX4) * 180 / PI
        PHI1 = ATan(AUX8) * 180 / PI
        PHI2 = ATan(AUX12) * 180 / PI
        PHI3 = ATan(AUX16) * 180 / PI
        PHI4 = ATan(AUX20) * 180 / PI
        PHI5 = ATan(AUX24) * 180 / PI
        PHI6 = ATan(AUX28) * 180 / PI

        '----------------
        D = Abs(PHI6)
        ' The latitude magnitude from Abs(PHI6) is made positive for "N" and negative otherwise.
        If SINALG = 1 Then 'VERIFICA O SINAL DA LATITUDE
            DLA = D
        Else
            DLA = D * -1
        End If

        ' Longitude is the negated central meridian plus the offset; ComboBox4 "51" with an offset
        ' of +0.5° gives DLO = -50.5.
        DLO = (NGRAUG + beta)

        DR = Abs(beta)
        'GRAUS
        G = Fix(Abs(DLA)) * Sign(DLA)
        'MINUTOS
        M = Fix(Abs(60 * (DLA - G)))
        'SEGUNDOS
        S = 3600 * (Abs(DLA - G) - (M / 60))

        ' G, M and S split DLA into degrees, minutes and seconds with the sign on degrees only.
        ' DLA = -12.5 gives G = -12, M = 30 and S = 0, so VLA1 is -12°30'0.00000".
        VLA1 = G & "°" & M & "'" & (S).ToString("F5") & """"

        '-----------
        G = Fix(DLO) * Sign(PHI6)
        M = Fix(Abs(60 * (DLO - G)))
        S = 3600 * (Abs(DLO - G) - (M / 60))
        VLO1 = G & "°" & M & "'" & (S).ToString("F5") & """"

        '-------------------------------------------------
        VLOD = DLO
        '-------------------------------------------------

        Dim NG As String, NM As String, DDS As String
        Dim CS As String

        D = DLO

        NG = Abs(Fix(D))
        ' NG and NM drop the sign through Abs. For D = -50.5125 they give NG 50 and NM 30; the
        ' leftover 0.75 minute becomes 45 seconds below.
        NM = Abs(Fix((D - Fix(D)) * 60))


        DDS = ""
        ' Seconds come from the fractional minutes, and NCDG picks 0 to 6 decimals; any other
        ' value leaves DDS empty. With NCDG 2 the example above gives "45.00".
        If NCDG = 0 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00")
        If NCDG = 1 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.0")
        If NCDG = 2 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.00")
        If NCDG = 3 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.000")
        If NCDG = 4 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.0000")
        If NCDG = 5 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.00000")
        If NCDG = 6 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.000000")
        ' Format follows the current culture, so this Replace turns a period into a comma and the
        ' text always uses a comma; "45.00" becomes "45,00".
        DDS = Replace(DDS, ".", ",")

        ' DLO's sign is lost in NG, NM and DDS, so VLO always ends in " W" and VLODEC always
        ' starts with "-". The example gives 50°30'45,00" W.
        VLO = NG & "°" & NM & "'" & DDS & """" & " W"
        VLODEC = "-" & NG & "°" & NM & "'" & DDS & """" & " "
        ' VLOCM keeps the signed decimal degrees alongside the text forms.
        VLOCM = DLO
        '---------------------
        VLAD = DLA
        D = DLA

        ' Latitude text is built the same way from DLA, with the sign again removed from NG, NM
        ' and DDS.
        NG = Abs(Fix(D))

        NM = Abs(Fix((D - Fix(D)) * 60))

        DDS = ""
        If NCDG = 0 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00")
        If NCDG = 1 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.0")
        If NCDG = 2 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.00")
        If NCDG = 3 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.000")
        If NCDG = 4 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.0000")
        If NCDG = 5 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.00000")
        If NCDG = 6 Then DDS = Format(Abs((((D - Fix(D)) * 60 - Fix((D - Fix(D)) * 60)) * 60)), "00.000000")
        DDS = Replace(DDS, ".", ",")


        ' The hemisphere letter is copied from ComboBox3 rather than taken from the sign of DLA.
        VLA = NG & "°" & NM & "'" & DDS & """ " & Me.ComboBox3.Text
        '----------------------------------------------------------------------------
        '----------------------------------------------------------------------------
        '-------------------------------------------------
        '--LATITUDE EM FORMATO DECIMAL
        '-------------------------------------------------
        CS = ""
        ' VLADEC gets a leading minus only when DLA is negative, which covers "S" and unrecognised
        ' hemisphere text.
        If D < 0 Then CS = "-"

        VLADEC = CS & NG & "°" & NM & "'" & DDS & """" & " "
        ' VLACM keeps the signed decimal latitude.
        VLACM = DLA
    End Sub
    ''' <summary>
    ''' The Newton steps pass e·τ/√(1+τ²), whose magnitude stays below the eccentricity and so below
    ''' 1. This keeps the log argument positive and finite; an argument of ±1 would divide by zero
    ''' or take the log of zero and give an infinity.
    ''' </summary>
    Public Function ATanH(ByVal value As Double) As Double
        ' 0.5 * ln((1 + v) / (1 - v)) for |v| < 1, so an argument of exactly zero returns 0.
        ATanH = Math.Log((1 + value) / (1 - value)) / 2
    End Function
#End Region


End Class
