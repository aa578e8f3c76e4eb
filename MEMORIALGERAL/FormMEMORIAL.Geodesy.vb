' Converts Transverse Mercator grid coordinates and geographic positions into a point scale factor
' and a meridian convergence, both stored as text, and turns the legs between traverse vertices
' into degree-minute-second bearings. CALCULA_FATOR_ESCALA runs an inverse series on VUTMX/VUTMY
' and writes VFATORESCALA. CALCULA_CONVERGENCIA unpacks VLACM/VLOCM, builds an absolute northing
' and easting, recovers the footpoint latitude and writes VCM. Both read the ellipsoid choice
' IDATUM and the central meridian XMC, which the ComboBox4 handler sets; of these methods only
' CALCULA_FATOR_ESCALA assigns PI, which CALCULA_CONVERGENCIA also reads. FAZMT and FAZMTX turn
' pairs of entries in XCOORDX/XCOORDY into azimuths and pass them to FCDEGGMS for formatting.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    '...VARIAVEIS COORDENADAS DECIMAIS EM METROS DA COORDENADAS TM
    '...CONVERGENCIA EM GRAUS DECIMAIS

    'VETORES P/CONSERVAR COORDENADAS TMX E TMY

    '...CALCULO DO FATOR DE ESCALA NAS COORDENADAS TM
    Private Sub CALCULA_FATOR_ESCALA()

        ' Inverse Transverse Mercator from easting and northing: first the footpoint latitude WW,
        ' then the latitude GG and the longitude offset OOO, and finally the point scale factor
        ' latC, the only result written out; PI is set here before any use below.
        PI = 3.14159265358979
        '...DEFINE SEMI-EIXO (a)
        Dim BAB, MM, NN, OO, PP, QQ, RR, SSS, TT, UU As Double
        Dim VV, WW, XX, YY, ZZ, AAA, BBB, CCC, DDD, EEE As Double
        Dim JJJ, KKK, LLL, MMM, NNN, OOO As Double
        Dim EF As Double, DD As Double, CY As Double, VMC As Double

        ' Any IDATUM outside 0 to 3 leaves BAB at 0, so UU and DDD become infinite or NaN instead
        ' of raising an error. Each datum's ellipsoid takes its own flattening EF.
        If IDATUM = 0 Then
            BAB = 6378160 'semi-eixo SAD-69
            EF = 0.003352891869237217 'achatamento
        End If

        If IDATUM = 1 Then
            BAB = 6378388
            EF = 1 / 297.00074502
        End If

        If IDATUM = 2 Then
            BAB = 6378137 'semi-eixo Sirgas-2k
            EF = 1 / 298.257223563
        End If

        If IDATUM = 3 Then
            BAB = 6378137
            EF = 1 / 298.257222101
        End If

        ' Val reads the leading number of the text, so text with no leading digits gives 0.
        DD = Val(VUTMX)
        CY = Val(VUTMY)

        VMC = Val(XMC) * -1

        ' The false northing is always subtracted, so northings are read as southern-hemisphere
        ' values and UU comes out negative below 10,000,000.
        MM = 10000000 ' para Y = 0 somar a constante FALSE NORTHING de 10.000.000m
        NN = 500000 '.coordenada X na linha do CM
        OO = 0.9996 'Fator de escala na linha do CM

        ' PP is the third flattening f/(2 − f): for f = 1/298.257223563 it is about 0.0016792.
        PP = ((2 / EF) - 1) ^ -1

        ' QQ, RR, SSS and TT are polynomials in PP that scale the northing into UU and then
        ' correct UU into the footpoint latitude WW.
        QQ = 1 + 3 * PP * (-1 + 1.75 * PP * (1 - PP / 0.79))
        RR = 1 - QQ + (0.0000000004)
        SSS = 3 * PP * (1 - (PP / 0.269))
        TT = 1.88 * SSS '.Arco Menor Chato (m)

        ' Example: a northing of 7,000,000 with the Sirgas constants gives UU of roughly −0.47
        ' rad.
        UU = (CY - MM) * (1 - EF) / (OO * QQ * BAB)     'lat

        VV = (Math.Cos(UU)) ^ 2
        WW = UU + (RR * VV * Math.Tan(UU) * (1 + (SSS * VV * (1 + (TT * VV)))))
        XX = Math.Tan(WW)
        YY = XX ^ 2
        ' ZZ is the first eccentricity squared 2f − f², AAA the second eccentricity squared, BBB
        ' that value times cos² of the footpoint latitude, and CCC is sqrt(1 + BBB).
        ZZ = 2 * EF - (EF ^ 2)
        AAA = ZZ / (1 - ZZ)
        BBB = AAA * (Math.Cos(WW) ^ 2)
        CCC = Math.Sqrt(1 + BBB)

        ' Dividing by a/((1 − f)·CCC), the prime-vertical radius at the footpoint, makes DDD the
        ' offset from the 500,000 m line over k0 times that radius; it is positive for eastings
        ' above 500,000.
        DDD = CCC * (1 - EF) * (DD - NN) / (BAB * OO)   'lon
        EEE = DDD ^ 2

        ' MMM is the latitude correction added to WW to give GG; JJJ carries the tan·DDD²/2
        ' leading factor, and KKK and LLL the higher-order brackets.
        JJJ = XX * EEE / 2
        KKK = YY * (1 - (BBB * (2 + (3 * BBB)))) + (BBB * (2 - BBB))
        LLL = 4 + (3 * YY * (2 + YY))

        MMM = JJJ * (-1 - BBB + (EEE / 12) * (5 + (3 * KKK) - (EEE / 2) * LLL))
        NNN = 1 + (2 * YY) + BBB - (EEE / 20) * (5.5 + (4 * YY) * (7 + (6 * YY)))
        ' OOO is the longitude difference from the central meridian in radians: DDD/cos(WW)
        ' reduced by the NNN series.
        OOO = (DDD / Math.Cos(WW)) * (1 - (EEE / 6) * NNN)


        Dim GG, SENGG, COSGG, aaG, bbG, aaR, lonC, latC2, latC As Double
        GG = WW + MMM
        SENGG = Math.Sin(GG)
        lonC = PI * VMC / 180 + OOO
        COSGG = Math.Cos(GG)
        latC2 = OOO * SENGG + (((OOO ^ 3) / 3) * SENGG * (COSGG ^ 2) * (1 + (3 * BBB) + (2 * BBB ^ 2))) + (((OOO ^ 5) / 15) * SENGG * (COSGG ^ 4) * (2 - YY))
        ' latC is k0 times a series in OOO·cos(GG); on the central meridian OOO is 0 and latC is
        ' exactly 0.9996, rising with distance from that meridian.
        latC = OO * (1 + (OOO ^ 2) * (COSGG ^ 2) / 2 * (1 + BBB) + ((OOO ^ 4) * (COSGG ^ 4) / 24 * (5 - (4 * YY) + (14 * BBB) + (13 * BBB ^ 2) - (28 * YY * BBB) + (4 * BBB ^ 3) - (48 * YY * BBB ^ 2) - (24 * YY * BBB ^ 3))) + ((OOO ^ 6) * (COSGG ^ 6) / 720 * (61 - (148 * YY) + (16 * YY ^ 2))))

        'Fator combinado de escala

        bbG = 1 + BBB + (OOO ^ 2) * (COSGG ^ 2) / 12 * (5 - (4 * YY) + (42 * BBB) + (13 * BBB ^ 2))


        aaG = OO * (1 + (OOO ^ 2) * (COSGG ^ 2) / 2 * bbG)
        aaR = latC - aaG

        ' The scale factor is kept as text with eight decimals.
        VFATORESCALA = Format(latC, "#0.00000000")

    End Sub

    '...CALCULO DA CONVERGENCIA EM COORDENADAS TM

    Private Sub CALCULA_CONVERGENCIA()

        ' Forward series from a geographic position to an absolute northing NORTE and easting
        ' ESTE, with no false origins, then an inverse series to the footpoint latitude FI, which
        ' together with ESTE gives the convergence that is packed and written to VCM.
        Dim LC, LONG1, VMC As Double
        Dim A, C, S, SC, F, E, EF, ARCENT As Double
        Dim UU, EE2, EE4, EE6, EE8, EE10 As Double
        Dim COEFA, COEFB, COEFC, COEFD, COEFE, COEFF As Double
        Dim ARCA, ARCB, ARCC, ARCD, ARCE, ARCF, RADGRAU As Double
        Dim LONGS, LONGM, LONGR, LONGDEC As Double
        Dim LATS, LATM, LATR, LATDEC As Double
        Dim LONGS2, LONGM2, LONGR2, LONGDEC2 As Double
        Dim LATS2, LATM2, LATR2, LATDEC2 As Double
        Dim RN, NT1, NT2, NT3, NT4, NORTE As Double
        Dim ET1, ET2, ET3, ESTE As Double
        Dim FI0, DERIV, U1, U2, U3, U4, U5, C1, C2, C3, C4, C5, DFI, DFIS, FI As Double
        Dim RN1, T1, ETA, SEN1S, CONV1, CONV2, CONV3 As Double
        Dim CONVG, CONVABS, CONVGR, CONVMIN, CONVMINI, CONVSEG, CONVSEGD, CONVDMS As Double

        LC = VLACM
        LONG1 = VLOCM
        ' XMC is typed unsigned and negated: "51" gives VMC = −51, matching longitudes that are
        ' negative to the west.
        VMC = Val(XMC) * -1

        ' Each datum sets the semi-major axis A and semi-minor axis C; any other IDATUM leaves
        ' both at 0, and F becomes NaN.
        If IDATUM = 0 Then '.USE APENAS SE ESCLHEU SAD-69 ( DATUM=0 )
            A = 6378160                     '.semi-eixo maior a
            C = 6356774.71919531            '.semi-eixo menor c
        End If
        If IDATUM = 1 Then
            A = 6378388                     '.semi-eixo maior a
            C = 6356911.94612795            '.semi-eixo menor c
        End If

        If IDATUM = 2 Then '.USE APENAS SE ESCLHEU SIRGAS-2K ( DATUM=2 )
            A = 6378137
            C = 6356752.31424518
        End If

        If IDATUM = 3 Then '.USE APENAS SE ESCLHEU WGS ( DATUM=3 )
            A = 6378137
            C = 6356752.31
        End If

        S = A
        SC = C
        ' F is the first eccentricity sqrt(a² − c²)/a and E is its square; UU and EE2 to EE10 are
        ' its powers for the meridian-arc series.
        F = Math.Sqrt((S ^ 2) - (SC ^ 2)) / S
        E = F ^ 2

        UU = F
        EE2 = UU ^ 2
        EE4 = UU ^ 4
        EE6 = UU ^ 6
        EE8 = UU ^ 8
        EE10 = UU ^ 10

        '...coeficientes do arco de meridiano
        COEFB = 0.75 * EE2 + 0.9375 * EE4 + 1.025390625 * EE6 + 1.07666015625 * EE8 + 1.1103057861328125 * EE10
        ' COEFA to COEFF are the meridian-arc coefficients in e². ARCA is the arc length per
        ' degree of latitude, since it carries PI/180, and ARCB to ARCF are the sine-term
        ' amplitudes.
        ARCB = COEFB * S * (1 - E) / 2
        COEFA = 1 + 0.75 * EE2 + 0.703125 * EE4 + 0.68359375 * EE6 + 0.67291259765625 * EE8 + 0.6661834716796875 * EE10
        ARCA = COEFA * S * (1 - E) * PI / 180
        ' RADGRAU is degrees per radian, about 57.29578, so ARCA·RADGRAU is the arc per radian.
        RADGRAU = 180 / (Math.Atan(1) * 4)

        ' Inputs are packed as DD.MMSS. Example: −51.3045 gives LONGS −51 and LONGM −30.45. Int
        ' gives −31, so the negative branch runs: LONGR = Int(−29.45)/60 = −0.5, the seconds part
        ' is −0.45·100/3600 = −0.0125, and LONGDEC = −51.5125.
        If LONG1 < 0 Then LONGS = Fix(LONG1) Else LONGS = Int(LONG1)
        LONGM = (LONG1 - LONGS) * 100
        If Int(LONGM) < 0 Then
            LONGR = Int(LONGM + 1) / 60
            LONGDEC = LONGS + LONGR + (LONGM - (1 + Int(LONGM))) * 100 / 3600 'lon
        Else
            LONGR = Int(LONGM) / 60
            LONGDEC = LONGS + LONGR + (LONGM - Int(LONGM)) * 100 / 3600 'lon
        End If

        COEFC = 0.234375 * EE4 + 0.41015625 * EE6 + 0.538330078125 * EE8 + 0.63446044921875 * EE10
        COEFD = 0.068359375 * EE6 + 0.15380859375 * EE8 + 0.23792266845703125 * EE10
        COEFE = 0.01922607421875 * EE8 + 0.0528717041015625 * EE10
        COEFF = 0.00528717041015625 * EE10

        ' Same DD.MMSS unpacking, applied to the latitude LC.
        If LC < 0 Then LATS = Fix(LC) Else LATS = Int(LC)
        LATM = (LC - LATS) * 100
        If Int(LATM) < 0 Then
            LATR = Int(LATM + 1) / 60
            LATDEC = LATS + LATR + (LATM - (1 + Int(LATM))) * 100 / 3600 'lat
        Else
            LATR = Int(LATM) / 60
            LATDEC = LATS + LATR + (LATM - Int(LATM)) * 100 / 3600 'lat
        End If

        ' LONGDEC2 is unpacked from LONG1 by the same steps, so it equals LONGDEC; NT4 and the
        ' easting terms read it.
        If LONG1 < 0 Then LONGS2 = Fix(LONG1) Else LONGS2 = Int(LONG1)
        LONGM2 = (LONG1 - LONGS2) * 100
        If Int(LONGM2) < 0 Then
            LONGR2 = Int(LONGM2 + 1) / 60
            LONGDEC2 = LONGS2 + LONGR2 + (LONGM2 - (1 + Int(LONGM2))) * 100 / 3600 'lon
        Else
            LONGR2 = Int(LONGM2) / 60
            LONGDEC2 = LONGS2 + LONGR2 + (LONGM2 - Int(LONGM2)) * 100 / 3600 'lon
        End If

        '...Raio de curvatura da normal
        RN = S / Math.Sqrt(1 - E * (Math.Sin(LATDEC * PI / 180) ^ 2))

        ' NT1 is 0.9996 times the meridian arc; the arc series is odd in latitude, so multiplying
        ' by Sign(LATDEC) makes NT1 positive in both hemispheres.
        NT1 = 0.9996 * (S * (1 - E) * (COEFA * (LATDEC * PI / 180) - 0.5 * COEFB * Math.Sin(2 * RADIANOS(LATDEC)) + 0.25 * COEFC * Math.Sin(4 * RADIANOS(LATDEC)) - 0.16666666666666666 * COEFD * Math.Sin(6 * RADIANOS(LATDEC)) + 0.125 * COEFE * Math.Sin(8 * RADIANOS(LATDEC)) - 0.1 * COEFF * Math.Sin(10 * RADIANOS(LATDEC))) * Math.Sign(LATDEC))

        ' Longitude differences are taken in units of 10,000 seconds and made non-negative by
        ' multiplying by their own sign; the factor 10^8 inside 99960000.0 (0.9996·10^8), and the
        ' 1.0E+16 and 1.0E+24 below, undo that unit for the 2nd, 4th and 6th powers.
        NT2 = RN * Math.Sin(RADIANOS(LATDEC * Math.Sign(LATDEC))) * Math.Cos(RADIANOS(LATDEC * Math.Sign(LATDEC))) * 2.35044305389E-11 / 2 * 99960000.0 * ((LONGDEC - VMC) * 3600 * 0.0001 * Math.Sign((LONGDEC - VMC) * 3600 * 0.0001)) ^ 2

        '...segunda excentricidade
        EF = Math.Sqrt((S ^ 2) - (SC ^ 2)) / SC
        ' ARCENT is the second eccentricity squared, (a² − c²)/c², used in the higher-order
        ' brackets.
        ARCENT = EF ^ 2

        ' LATDEC2 repeats the LATDEC unpacking and equals it.
        If LC < 0 Then LATS2 = Fix(LC) Else LATS2 = Int(LC)
        LATM2 = (LC - LATS2) * 100
        If Int(LATM2) < 0 Then
            LATR2 = Int(LATM2 + 1) / 60
            LATDEC2 = LATS2 + LATR2 + (LATM2 - (1 + Int(LATM2))) * 100 / 3600 'lat
        Else
            LATR2 = Int(LATM2) / 60
            LATDEC2 = LATS2 + LATR2 + (LATM2 - Int(LATM2)) * 100 / 3600 'lat
        End If

        NT3 = 5.5245825495862E-22 * RN * Math.Sin(RADIANOS(LATDEC * Math.Sign(LATDEC))) * Math.Cos(RADIANOS(LATDEC * Math.Sign(LATDEC))) ^ 3 / 24 * (5 - Math.Tan(RADIANOS(LATDEC * Math.Sign(LATDEC))) ^ 2 + 9 * ARCENT * Math.Cos(RADIANOS(LATDEC * Math.Sign(LATDEC))) ^ 2 + 4 * ARCENT ^ 2 * Math.Cos(RADIANOS(LATDEC * Math.Sign(LATDEC))) ^ 4) * 0.9996 * 1.0E+16 * ((LONGDEC - VMC) * 3600 * 0.0001 * Math.Sign((LONGDEC - VMC) * 3600 * 0.0001)) ^ 4

        ' The sixth power discards the sign; when VMC and LONGDEC2 share a sign, |VMC| −
        ' |LONGDEC2| has the same size as LONGDEC2 − VMC.
        NT4 = 1.29852166793243E-32 * RN * (Math.Sin(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) * (Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 5 / 720) * (61 - 58 * Math.Tan(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2 + Math.Tan(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 4 + 270 * ARCENT * Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2 - 330 * ARCENT * Math.Sin(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2) * 0.9996 * 1.0E+24) * (0.0001 * (VMC * Math.Sign(VMC) - LONGDEC2 * Math.Sign(LONGDEC2)) * 3600 * Math.Sign(0.0001 * (LONGDEC2 * Math.Sign(VMC) - VMC * Math.Sign(LONGDEC2)) * 3600)) ^ 6

        ' NORTE is the absolute grid distance from the equator, with no false northing.
        NORTE = NT1 + NT2 + NT3 + NT4

        '...latitude do pe da perpendicular
        FI0 = NORTE / (0.9996 * ARCA * RADGRAU)
        ARCC = COEFC * S * (1 - E) / 4
        ARCD = COEFD * S * (1 - E) / 6
        ARCE = COEFE * S * (1 - E) / 8
        ARCF = COEFF * S * (1 - E) / 10
        ' FI0 is the first guess of the footpoint latitude in radians: NORTE over k0, divided by
        ' the arc per radian. DERIV is the arc series' derivative at FI0, and U1 to U5 with C1 to
        ' C5 are reversion coefficients that turn the first-order step DFI into the full
        ' correction DFIS.
        DERIV = ARCA * RADGRAU - 2 * ARCB * Math.Cos(2 * FI0) + 4 * ARCC * Math.Cos(4 * FI0) - 6 * ARCD * Math.Cos(6 * FI0) + 8 * ARCE * Math.Cos(8 * FI0) - 10 * ARCF * Math.Cos(10 * FI0)
        U1 = -1 / DERIV * (2 * ARCB * Math.Sin(2 * FI0) - 8 * ARCC * Math.Sin(4 * FI0) + 18 * ARCD * Math.Sin(6 * FI0))
        U2 = -1 / DERIV * (1.3333333333333333 * ARCB * Math.Cos(2 * FI0) - (10.666666666666666 * (ARCC * Math.Cos(4 * FI0)) + 36 * ARCD * Math.Cos(6 * FI0)))
        U3 = -1 / DERIV * (0.6666666666666666 * ARCB * Math.Sin(2 * FI0) + 10.666666666666666 * ARCC * Math.Sin(4 * FI0) - 54 * ARCD * Math.Sin(6 * FI0))
        U4 = -1 / DERIV * (0.26666666666666666 * ARCB * Math.Cos(2 * FI0) + 8.533333333333333 * ARCC * Math.Cos(4 * FI0) - 64.8 * ARCD * Math.Cos(6 * FI0))
        C2 = U2 + 2 * U1 ^ 2
        C3 = U3 + 5 * U1 * U2 + 5 * U1 ^ 3
        C4 = U4 + 6 * U1 * U3 + 3 * U2 ^ 2 + 21 * U1 ^ 2 * U2 + 14 * U1 ^ 4
        U5 = -1 / DERIV * (0.26666666666666666 * ARCB * Math.Sin(2 * FI0) - 8.533333333333333 * ARCC * Math.Sin(4 * FI0) + 64.8 * ARCD * Math.Sin(6 * FI0))
        C1 = U1
        DFI = (ARCB * Math.Sin(2 * FI0) - ARCC * Math.Sin(4 * FI0) + ARCD * Math.Sin(6 * FI0) - ARCE * Math.Sin(8 * FI0) + ARCF * Math.Sin(10 * FI0)) / DERIV
        C5 = U5 + 7 * (U1 * U4 + U2 * U3) + 28 * (U1 ^ 2 * U3 + U1 * U2 ^ 2) + 84 * U1 ^ 3 * U2 + 42 * U1 ^ 5
        DFIS = DFI + C1 * DFI ^ 2 + C2 * DFI ^ 3 + C3 * DFI ^ 4 + C4 * DFI ^ 5 + C5 * DFI ^ 6

        ' Easting terms use the same 10^4-second unit, with factors 10^4, 10^12 and 10^20 for
        ' powers 1, 3 and 5; each power of the longitude difference is made non-negative, so ESTE
        ' measures distance from the central meridian without its side.
        ET1 = RN * Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) * 4.84813681107636E-06 * 0.9996 * 10000 * ((LONGDEC2 - VMC) * 3600 * 0.0001 * Math.Sign((LONGDEC2 - VMC) * 3600 * 0.0001))

        ET2 = 1.13952694919095E-16 * RN * (Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 3 / 6) * (1 - Math.Tan(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2 + ARCENT * Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2) * 0.9996 * 1.0E+12 * (0.0001 * (VMC * Math.Sign(VMC) - LONGDEC2 * Math.Sign(LONGDEC2)) * 3600) ^ 3 * Math.Sign(0.0001 * (VMC * Math.Sign(VMC) - LONGDEC2 * Math.Sign(LONGDEC2)) * 3600)

        ET3 = 2.6783932024479E-27 * RN * Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 5 / 120 * (5 - 18 * Math.Tan(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2 + Math.Tan(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 4 + 14 * ARCENT * Math.Cos(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2 - 58 * ARCENT * Math.Sin(RADIANOS(LATDEC2 * Math.Sign(LATDEC2))) ^ 2) * 0.9996 * 1.0E+20 * (0.0001 * (VMC * Math.Sign(VMC) - LONGDEC2 * Math.Sign(LONGDEC2)) * 3600 * Math.Sign(0.0001 * (VMC * Math.Sign(VMC) - LONGDEC2 * Math.Sign(LONGDEC2)) * 3600)) ^ 5

        ESTE = ET1 + ET2 + ET3

        '...seno de 1 segundo
        SEN1S = 4.84813681E-06
        ' FI is the footpoint latitude in radians, non-negative because NORTE is absolute; RN1 and
        ' ETA are evaluated there.
        FI = FI0 + DFIS
        RN1 = S / (1 - E * Math.Sin(FI) ^ 2) ^ 0.5
        T1 = Math.Tan(FI)
        ETA = ARCENT ^ 0.5 * Math.Cos(FI)
        ' Convergence terms in seconds of arc: dividing by SEN1S turns radians into seconds, and
        ' 0.9996, 0.9988004799360002 and 0.9980015993601282 are 0.9996 to the 1st, 3rd and 5th
        ' powers, removing the grid scale from ESTE.
        CONV3 = (2 + 5 * T1 ^ 2 + 3 * T1 ^ 4) * ESTE ^ 5 * (Math.Tan(FI) / (15 * RN1 ^ 5 * SEN1S * 0.9980015993601282))
        CONV2 = (1 + T1 ^ 2 - ETA ^ 2 - 2 * ETA ^ 4) * -1 * ESTE ^ 3 * (Math.Tan(FI) / (3 * RN1 ^ 3 * SEN1S * 0.9988004799360002))
        CONV1 = Math.Tan(FI) / (RN1 * SEN1S * 0.9996) * ESTE
        ' CONVG is the size of the convergence in decimal degrees.
        CONVG = (CONV3 + CONV2 + CONV1) / 3600

        ' The series gives the size only. The sign follows the side of the meridian and the
        ' hemisphere: east of it in the south, or west of it in the north, is negative.
        CONVABS = Math.Abs(CONVG)
        If CONVABS < 0 Then CONVGR = (1 + Int(CONVABS)) Else CONVGR = Int(CONVABS)
        ' Minutes and seconds of the absolute convergence; CONVSEGD shifts the seconds four places
        ' so they sit after the minutes in DD.MMSS.
        CONVMIN = (CONVABS - CONVGR) * 60
        CONVMINI = Int(CONVMIN)
        CONVSEG = Math.Abs(Int(CONVMIN) - CONVMIN) * 60
        CONVSEGD = CONVSEG / 10000
        ' Packed as DD.MMSSss: 0.5125° east of the meridian in the south gives CONVGR 0, CONVMINI
        ' 30 and CONVSEG 45, so CONVDMS = -0.3045.
        CONVDMS = (CONVMINI / 100 + CONVGR + CONVSEGD) * Math.Sign(LONGDEC - VMC) * Math.Sign(LATDEC)

        VCM = Format(CONVDMS, "+#00.000000;-#00.000000;-00.000000")
        ' The slices assume a sign (zero takes one from the format's third section), two degree
        ' digits and one separator. "-00.304500" yields "-00" and "30", with seconds rebuilt from
        ' CONVSEGD: -00°30'45.00" plus a trailing space.
        VCM = Mid(VCM, 1, 3) & "°" & Mid(VCM, 5, 2) & "'" & Format(CONVSEGD * 10000, "00.00") & """ "

    End Sub

    ''' <summary>
    ''' Degrees to radians, with π taken as 4·Atan(1): RADIANOS(180) returns π. ANGG is only read,
    ''' so passing it ByRef changes nothing.
    ''' </summary>
    Private Function RADIANOS(ByRef ANGG As Double) As Double
        RADIANOS = ANGG * (4 * Math.Atan(1) / 180)
    End Function

    ''' <summary>
    ''' Radians to degrees, the inverse of RADIANOS: GRAUS(Math.Atan(1)) returns 45.
    ''' </summary>
    Private Function GRAUS(ByRef ANGR As Double) As Double
        GRAUS = ANGR * (180 / (4 * Math.Atan(1)))
    End Function

    ''' <summary>
    ''' Stores the chosen central meridian text; both calculations read it through Val the next time
    ''' they run.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        XMC = Me.ComboBox4.Text


    End Sub

    ''' <summary>
    ''' Grid azimuth, clockwise from the Y axis, of the leg from vertex II − 1 to vertex II; II = 0
    ''' gives 0.
    ''' </summary>
    Function FAZMT(ByVal II As Integer) As String
        Try
            Dim VXAX, VYAX, VXPX, VYPX, ALFA_RAD As Double

            If II = 0 Then

                ALFA_RAD = 0
            Else
                VXAX = XCOORDX(II)
                VYAX = XCOORDY(II)

                VXPX = XCOORDX(II - 1)
                VYPX = XCOORDY(II - 1)


                ' Atan gives the angle from the X axis in (−90°, 90°); 450 minus that angle turns
                ' it clockwise from north, and legs running toward smaller X add 180. Example: dx
                ' −1 and dy 1 give −45°, so 450 + 45 + 180 = 675, reduced below to 315.
                If VXAX - VXPX < 0 Then

                    ALFA_RAD = ((450) - (GRAUS(Math.Atan((VYAX - VYPX) / (VXAX - VXPX))))) + 180

                Else

                    ALFA_RAD = ((450) - (GRAUS(Math.Atan((VYAX - VYPX) / (VXAX - VXPX)))))

                End If

                ' One subtraction is enough because every sum stays below 720. A leg due north (dx
                ' 0, dy > 0) divides to +Infinity, Atan gives 90°, and the result stays 360
                ' because only values above 360 are reduced.
                If ALFA_RAD > 360 Then
                    ALFA_RAD = ALFA_RAD - 360
                End If

            End If

            FAZMT = FCDEGGMS(ALFA_RAD, NCDA, "")

        Catch
            ' Any exception ends in the text for 0°.
            FAZMT = FCDEGGMS(0, NCDA, "")
        End Try
    End Function

    ''' <summary>
    ''' Same calculation and fallback as FAZMT, returning the same text for the same II.
    ''' </summary>
    Function FAZMTX(ByVal II As Integer) As String
        Try
            Dim VXAX, VYAX, VXPX, VYPX, ALFA_RAD As Double

            If II = 0 Then

                ALFA_RAD = 0
            Else
                VXAX = XCOORDX(II)
                VYAX = XCOORDY(II)

                VXPX = XCOORDX(II - 1)
                VYPX = XCOORDY(II - 1)


                If VXAX - VXPX < 0 Then

                    ALFA_RAD = ((450) - (GRAUS(Math.Atan((VYAX - VYPX) / (VXAX - VXPX))))) + 180

                Else

                    ALFA_RAD = ((450) - (GRAUS(Math.Atan((VYAX - VYPX) / (VXAX - VXPX)))))

                End If

                If ALFA_RAD > 360 Then
                    ALFA_RAD = ALFA_RAD - 360
                End If

            End If

            FAZMTX = FCDEGGMS(ALFA_RAD, NCDA, "")

        Catch
            FAZMTX = FCDEGGMS(0, NCDA, "")
        End Try
    End Function


    'Funcao ANGULO EM GRAUS, MINUTOS, SEGUNDOS 
    Function FCDEGGMS(ByVal ANGDEC As Double, ByVal NCD As Integer, ByVal ISTR As String) As String
        ' Fix truncates toward zero, so minutes and seconds keep the sign of ANGDEC and are
        ' printed through Abs. Example: −51.5125 with NCD 0 and "LON" gives GRAUSA −51, MINUTOSA
        ' −30, SEGUNDOSA −45 and the text 51°30'45"W.
        Dim GRAUSA, MINUTOSA, SEGUNDOSA As Double
        Dim ANGSTR, MINSTR, L_R, SEGS2 As String
        GRAUSA = Fix(ANGDEC)
        MINUTOSA = Fix((ANGDEC - GRAUSA) * 60)
        SEGUNDOSA = ((ANGDEC - GRAUSA) * 60 - MINUTOSA) * 60

        ANGSTR = Math.Abs(GRAUSA)
        MINSTR = Format(Math.Abs(MINUTOSA), "00")
        SEGS2 = ""
        ' NCD −1 drops the seconds and their mark; NCD above 4 leaves SEGS2 empty but still adds
        ' the quote mark below.
        If NCD = -1 Then SEGS2 = ""
        If NCD = 0 Then SEGS2 = Format(Math.Abs(SEGUNDOSA), "00")
        If NCD = 1 Then SEGS2 = Format(Math.Abs(SEGUNDOSA), "00.0")
        If NCD = 2 Then SEGS2 = Format(Math.Abs(SEGUNDOSA), "00.00")
        If NCD = 3 Then SEGS2 = Format(Math.Abs(SEGUNDOSA), "00.000")
        If NCD = 4 Then SEGS2 = Format(Math.Abs(SEGUNDOSA), "00.0000")

        ' Seconds that round up to 60, with any number of decimals, carry away from zero: 10.99999
        ' gives 59.964", which formats as "60", then minutes 60, written "00", and degrees 11.
        If Mid(SEGS2, 1, 2) = "60" Then
            SEGS2 = "00" & Mid(SEGS2, 3)
            MINSTR = Format(Math.Abs(MINUTOSA) + 1, "00")
            If MINSTR = "60" Then
                MINSTR = "00"
                ANGSTR = Math.Abs(GRAUSA) + 1
            End If
        End If

        If NCD > -1 Then SEGS2 = SEGS2 & Chr(34)

        ' Any decimal point in the seconds becomes a comma.
        SEGS2 = Replace(SEGS2, ".", ",")

        Select Case ISTR
        Case "LAT"
            L_R = "S"
            ' Zero takes S, or W in the LON case, because only values above 0 switch the letter.
            If ANGDEC > 0 Then L_R = "N"
            FCDEGGMS = ANGSTR & "°" & MINSTR & Chr(39) & SEGS2 & L_R

        Case "LON"
            L_R = "W"
            If ANGDEC > 0 Then L_R = "E"
            FCDEGGMS = ANGSTR & "°" & MINSTR & Chr(39) & SEGS2 & L_R

        Case Else
            L_R = ""
            ' Only negative values get a leading minus; degrees are never zero-padded.
            If ANGDEC < 0 Then L_R = "-"
            FCDEGGMS = L_R & ANGSTR & "°" & MINSTR & Chr(39) & SEGS2

        End Select

    End Function

    ''' <summary>
    ''' Holds a control together with its left, top, width and height as Single values.
    ''' </summary>
    Private Structure ControlPlaces
        Public Contrl As System.Windows.Forms.Control
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
    End Structure

End Class
