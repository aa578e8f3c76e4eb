' Works out two results from survey data held on the form: the meridian convergence at one point,
' and local plane coordinates, side lengths, azimuths, perimeter and area for a closed chain of
' points. Both methods take the ellipsoid semi-axes from IDATUM and the central meridian from
' ComboBox4 as a negated number. CALCULA_CONVERGENCIAX unpacks the DD.MMSS values in VLACM and
' VLOCM, builds grid northing and easting from series, recovers a footpoint latitude and writes
' the convergence to VCM as degrees, minutes and seconds. CALCULA_LOCAL averages the point list,
' gets scale and rotation values from the two CALCULA_LOCAL_AUXILIAR routines, then rebuilds each
' vertex around the centroid and fills the form's string arrays. PI is assigned only in
' CALCULA_LOCAL, and CALCULA_CONVERGENCIAX reads it without setting it.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only members: VLACM and VLOCM hold latitude and longitude packed as signed DD.MMSSss.
    ''' The only member it writes is VCM.
    ''' </summary>
    Private Sub CALCULA_CONVERGENCIAX() ' MEMORIAL demais casas (NÃO usar para elipsóide GRS67)
        Dim B3, GRA, GRB, FKD, FKL, FKEL, FKEL2, B22, B21, TGT, NT, FKD4, B10, FKD6, B46, B47, B48 As Double
        Dim B24, B25, M5, M6, FKE, FKL2, FKL4, FKL6, FKL8, B9, B26, B27, M7, M8, M9, M10 As Double
        Dim M11, M12, M13, M14, M15, LAB, CLATB, CLATB2, CLATB3, MSS, MSS2, MSS4, EST1, EST3, MSS6, EST5 As Double
        Dim NORTE, ESTE, LOB, CLONB, CLONB2, CLONB3, RN As Double
        Dim VLAT, VLON, VM, VLOGRAU As Double
        Dim CGR, LA, LO, CLAT, SEG1, FI1, CLON, CLAT2, DERIV, CLON2, CLAT3, K1, CLON3, K2 As Double
        Dim K3, K4, K5, Q1, Q2, Q3, Q4, Q5, DFI, DFI2, FIP, GRSD, GRSC As Double

        '------------- LEITURA DOS DADOS INICIAIS ------------

        VLAT = VLACM
        VLON = VLOCM
        ' Negating the combo text makes a typed 51 into -51, which is then subtracted from the
        ' signed longitude CLON3.
        VLOGRAU = Val(ComboBox4.Text) * -1.0


        'IDENTIFICAÇÃO DOS DATUM

        If IDATUM = 0 Then
            ' IDATUM values 0 to 3 each set the semi-major axis GRSD and semi-minor axis GRSC; any
            ' other value leaves both at zero, so FKD below becomes 0/0 and every result is NaN.
            GRSD = 6378160.0
            GRSC = 6356774.71919531
        End If
        If IDATUM = 1 Then ' ELIPSÓIDE DE HAYFORD
            GRSD = 6378388.0
            GRSC = 6356911.94612795
        End If
        If IDATUM = 2 Then ' ELIPSÓIDE DE WGS84
            GRSD = 6378137.0
            GRSC = 6356752.31424518
        End If
        If IDATUM = 3 Then
            GRSD = 6378137.0
            GRSC = 6356752.31414 'SEGUIND IBGE
        End If

        GRA = GRSD
        GRB = GRSC
        ' FKD is the first eccentricity sqrt(a²−b²)/a; FKL and FKL2 are its square, and FKL4 up to
        ' B9 are its even powers up to the tenth.
        FKD = Math.Sqrt(GRA ^ 2 - GRB ^ 2) / GRA
        FKL = FKD ^ 2
        FKE = FKD
        FKL2 = FKE ^ 2
        FKL4 = FKE ^ 4
        FKL6 = FKE ^ 6
        FKL8 = FKE ^ 8
        B9 = FKE ^ 10

        ' B10, FKD4 and FKD6 through B48 are the meridian-arc series coefficients carried to the
        ' tenth power of the eccentricity; B22 is the arc length per degree of latitude.
        B10 = 0.75 * FKL2 + 0.9375 * FKL4 + 1.025390625 * FKL6 + 1.07666015625 * FKL8 + 1.1103057861328125 * B9
        B21 = B10 * GRA * (1 - FKL) / 2
        FKD4 = 1 + 0.75 * FKL2 + 0.703125 * FKL4 + 0.68359375 * FKL6 + 0.67291259765625 * FKL8 + 0.6661834716796875 * B9
        B22 = FKD4 * GRA * (1 - FKL) * PI / 180
        ' Atan(1)*4 is π, so CGR is degrees per radian; it turns B22 into arc length per radian
        ' further down.
        CGR = 180 / (Math.Atan(1) * 4) ' fator de conversao para a transf. dos dados em radianos 
        '-------------PROCESSO DE DIVISÃO E TRANSFORMAÇÃO DO ANGULO---- 

        'INICIO DO PROCESSO DE DIVISÃO

        If VLON < 0 Then
            ' Splits the packed value into whole degrees toward zero and CLON as minutes.seconds:
            ' VLON = -48.3015 gives LO = -48 and CLON = -30.15.
            LO = 1 + Int(VLON)
        Else
            LO = Int(VLON)
        End If

        CLON = (VLON - LO) * 100

        'ATRIBUIÇÃO DE VALOR PARA LONGITUDE ( ok)
        If Int(CLON) < 0 Then
            ' Negative case, continuing the example: CLON2 = Int(-29.15)/60 = -0.5 and the seconds
            ' part is (-30.15+30)*100/3600 ≈ -0.004167, so CLON3 ≈ -48.504167 decimal degrees.
            CLON2 = Int(CLON + 1) / 60
            CLON3 = LO + CLON2 + (CLON - (1 + Int(CLON))) * 100 / 3600
        Else
            CLON2 = Int(CLON) / 60
            CLON3 = LO + CLON2 + (CLON - Int(CLON)) * 100 / 3600
        End If

        FKD6 = 0.234375 * FKL4 + 0.41015625 * FKL6 + 0.538330078125 * FKL8 + 0.63446044921875 * B9
        B46 = 0.068359375 * FKL6 + 0.15380859375 * FKL8 + 0.23792266845703125 * B9
        B47 = 0.01922607421875 * FKL8 + 0.0528717041015625 * B9
        B48 = 0.00528717041015625 * B9

        'CONTINUAÇÃO DO PROCESSO DE DIVISÃO
        If VLAT < 0 Then
            ' Latitude is unpacked the same way, giving decimal degrees in CLAT3.
            LA = 1 + Int(VLAT)
        Else
            LA = Int(VLAT)
        End If
        'ATRIBUIÇÃO DE VALOR PARA A QUANTIDADE SEXAGECIMAL EXES
        CLAT = (VLAT - LA) * 100
        'ATRIBUIÇÃO DE VALOR PARA LATITUDE
        If Int(CLAT) < 0 Then
            CLAT2 = Int(CLAT + 1) / 60
            CLAT3 = LA + CLAT2 + (CLAT - (1 + Int(CLAT))) * 100 / 3600
        Else
            CLAT2 = Int(CLAT) / 60
            CLAT3 = LA + CLAT2 + (CLAT - Int(CLAT)) * 100 / 3600
        End If

        ' CLONB3 here and CLATB3 below repeat the same conversion on the same inputs, so they
        ' equal CLON3 and CLAT3; the easting terms and MSS6 use these copies.
        If VLON < 0 Then
            LOB = 1 + Int(VLON)
        Else
            LOB = Int(VLON)
        End If
        CLONB = (VLON - LOB) * 100
        If Int(CLONB) < 0 Then
            CLONB2 = Int(CLONB + 1) / 60
            CLONB3 = LOB + CLONB2 + (CLONB - (1 + Int(CLONB))) * 100 / 3600
        Else
            CLONB2 = Int(CLONB) / 60
            CLONB3 = LOB + CLONB2 + (CLONB - Int(CLONB)) * 100 / 3600
        End If

        ' RN is the prime-vertical radius a/sqrt(1−e²·sin²φ) at the converted latitude.
        RN = GRA / Math.Sqrt(1 - FKL * Math.Sin(CLAT3 * PI / 180) ^ 2)

        ' The arc series is odd in latitude, so multiplying by Sign(CLAT3) makes MSS positive in
        ' both hemispheres; MSS2 to MSS6 also work on the latitude's magnitude, so NORTE is a
        ' distance from the equator, not a signed northing.
        MSS = Kº * (GRA * (1 - FKL) * (FKD4 * (CLAT3 * PI / 180) - 0.5 * B10 *
              Math.Sin(2 * RADIANOS(CLAT3)) +
              0.25 * FKD6 * Math.Sin(4 * RADIANOS(CLAT3)) -
              (1 / 6) * B46 * Math.Sin(6 * RADIANOS(CLAT3)) +
              0.125 * B47 * Math.Sin(8 * RADIANOS(CLAT3)) -
              0.1 * B48 * Math.Sin(10 * RADIANOS(CLAT3))) * Math.Sign(CLAT3))

        ' The longitude gap enters as arcseconds times 0.0001, by magnitude: 1.5° from the
        ' meridian is 5400″, giving 0.54, which is squared here, raised to the fourth in MSS4 and
        ' to the sixth in MSS6.
        MSS2 = RN * Math.Sin(RADIANOS(CLAT3 * Math.Sign(CLAT3))) * Math.Cos(RADIANOS(CLAT3 * Math.Sign(CLAT3))) *
               2.35044305389E-11 / 2 * 99960000.0 *
               ((CLON3 - VLOGRAU) * 3600 * 0.0001 * Math.Sign((CLON3 - VLOGRAU) * 3600 * 0.0001)) ^ 2

        ' FKEL2 is the second eccentricity squared, (a²−b²)/b², used by the higher-order northing
        ' and easting terms.
        FKEL = Math.Sqrt(GRA ^ 2 - GRB ^ 2) / GRB
        FKEL2 = FKEL ^ 2

        If VLAT < 0 Then
            LAB = 1 + Int(VLAT)
        Else
            LAB = Int(VLAT)
        End If
        CLATB = (VLAT - LAB) * 100
        If Int(CLATB) < 0 Then
            CLATB2 = Int(CLATB + 1) / 60
            CLATB3 = LAB + CLATB2 + (CLATB - (1 + Int(CLATB))) * 100 / 3600
        Else
            CLATB2 = Int(CLATB) / 60
            CLATB3 = LAB + CLATB2 + (CLATB - Int(CLATB)) * 100 / 3600
        End If

        MSS4 = 5.5245825495862E-22 * RN * Math.Sin(RADIANOS(CLAT3 * Math.Sign(CLAT3))) *
               Math.Cos(RADIANOS(CLAT3 * Math.Sign(CLAT3))) ^ 3 / 24 *
               (5 - Math.Tan(RADIANOS(CLAT3 * Math.Sign(CLAT3))) ^ 2 +
                9 * FKEL2 * Math.Cos(RADIANOS(CLAT3 * Math.Sign(CLAT3))) ^ 2 +
                4 * FKEL2 ^ 2 * Math.Cos(RADIANOS(CLAT3 * Math.Sign(CLAT3))) ^ 4) * Kº * 1.0E+16 *
               ((CLON3 - VLOGRAU) * 3600 * 0.0001 * Math.Sign((CLON3 - VLOGRAU) * 3600 * 0.0001)) ^ 4

        MSS6 = 1.29852166793243E-32 * RN *
               (Math.Sin(RADIANOS(CLATB3 * Math.Sign(CLATB3))) * (Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 5 / 720) *
                (61 - 58 * Math.Tan(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2 +
                 Math.Tan(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 4 +
                 270 * FKEL2 * Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2 -
                 330 * FKEL2 * Math.Sin(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2) * Kº * 1.0E+24) *
               (0.0001 * (VLOGRAU * Math.Sign(VLOGRAU) - CLONB3 * Math.Sign(CLONB3)) * 3600 *
                Math.Sign(0.0001 * (CLONB3 * Math.Sign(VLOGRAU) - VLOGRAU * Math.Sign(CLONB3)) * 3600)) ^ 6

        NORTE = MSS + MSS2 + MSS4 + MSS6
        ' B22·CGR is arc length per radian, so FI1 is a first latitude estimate in radians from
        ' NORTE alone; the next lines correct it for the periodic part of the arc.
        FI1 = NORTE / (Kº * B22 * CGR)
        B24 = FKD6 * GRA * (1 - FKL) / 4
        B25 = B46 * GRA * (1 - FKL) / 6
        B26 = B47 * GRA * (1 - FKL) / 8
        B27 = B48 * GRA * (1 - FKL) / 10
        ' DERIV is the derivative of the arc series at FI1; DFI is that periodic part divided by
        ' DERIV, and K1 to K5 build Q1 to Q5, which turn DFI into the full correction DFI2 as a
        ' power series.
        DERIV = B22 * CGR - 2 * B21 * Math.Cos(2 * FI1) + 4 * B24 * Math.Cos(4 * FI1) - 6 * B25 * Math.Cos(6 * FI1) + 8 * B26 * Math.Cos(8 * FI1) - 10 * B27 * Math.Cos(10 * FI1)
        K1 = -1 / DERIV * (2 * B21 * Math.Sin(2 * FI1) - 8 * B24 * Math.Sin(4 * FI1) + 18 * B25 * Math.Sin(6 * FI1))
        K2 = -1 / DERIV * (1.3333333333333333 * B21 * Math.Cos(2 * FI1) - (10.666666666666666 * (B24 * Math.Cos(4 * FI1)) + 36 * B25 * Math.Cos(6 * FI1)))
        K3 = -1 / DERIV * (0.6666666666666666 * B21 * Math.Sin(2 * FI1) + 10.666666666666666 * B24 * Math.Sin(4 * FI1) - 54 * B25 * Math.Sin(6 * FI1))
        K4 = -1 / DERIV * (0.26666666666666666 * B21 * Math.Cos(2 * FI1) + 8.533333333333333 * B24 * Math.Cos(4 * FI1) - 64.8 * B25 * Math.Cos(6 * FI1))
        Q2 = K2 + 2 * K1 ^ 2
        Q3 = K3 + 5 * K1 * K2 + 5 * K1 ^ 3
        Q4 = K4 + 6 * K1 * K3 + 3 * K2 ^ 2 + 21 * K1 ^ 2 * K2 + 14 * K1 ^ 4
        K5 = -1 / DERIV * (0.26666666666666666 * B21 * Math.Sin(2 * FI1) - 8.533333333333333 * B24 * Math.Sin(4 * FI1) + 64.8 * B25 * Math.Sin(6 * FI1))
        Q1 = K1
        DFI = (B21 * Math.Sin(2 * FI1) - B24 * Math.Sin(4 * FI1) + B25 * Math.Sin(6 * FI1) - B26 * Math.Sin(8 * FI1) + B27 * Math.Sin(10 * FI1)) / DERIV
        Q5 = K5 + 7 * (K1 * K4 + K2 * K3) + 28 * (K1 ^ 2 * K3 + K1 * K2 ^ 2) + 84 * K1 ^ 3 * K2 + 42 * K1 ^ 5
        ' FIP = FI1 + DFI2 is the footpoint latitude in radians; the convergence terms below take
        ' N, tan and NT from it.
        DFI2 = DFI + Q1 * DFI ^ 2 + Q2 * DFI ^ 3 + Q3 * DFI ^ 4 + Q4 * DFI ^ 5 + Q5 * DFI ^ 6

        ' First-order easting, N·cosφ·Δλ times Kº: 4.84813681107636E-06 is radians per arcsecond,
        ' and times 10000 it undoes the 0.0001 scaling of the longitude gap.
        EST1 = RN * Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) * 4.84813681107636E-06 * Kº * 10000 *
               ((CLONB3 - VLOGRAU) * 3600 * 0.0001 * Math.Sign((CLONB3 - VLOGRAU) * 3600 * 0.0001))

        ' The cubic and fifth-order terms multiply the gap by its own sign, so ESTE, like NORTE,
        ' is a magnitude.
        EST3 = 1.13952694919095E-16 * RN * (Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 3 / 6) *
               (1 - Math.Tan(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2 +
                FKEL2 * Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2) * Kº * 1.0E+12 *
               (0.0001 * (VLOGRAU * Math.Sign(VLOGRAU) - CLONB3 * Math.Sign(CLONB3)) * 3600) ^ 3 *
               Math.Sign(0.0001 * (VLOGRAU * Math.Sign(VLOGRAU) - CLONB3 * Math.Sign(CLONB3)) * 3600)

        EST5 = 2.6783932024479E-27 * RN * Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 5 / 120 *
               (5 - 18 * Math.Tan(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2 +
                Math.Tan(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 4 +
                14 * FKEL2 * Math.Cos(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2 -
                58 * FKEL2 * Math.Sin(RADIANOS(CLATB3 * Math.Sign(CLATB3))) ^ 2) * Kº * 1.0E+20 *
               (0.0001 * (VLOGRAU * Math.Sign(VLOGRAU) - CLONB3 * Math.Sign(CLONB3)) * 3600 *
                Math.Sign(0.0001 * (VLOGRAU * Math.Sign(VLOGRAU) - CLONB3 * Math.Sign(CLONB3)) * 3600)) ^ 5

        ESTE = EST1 + EST3 + EST5
        VM = 0
        ' SEG1 is radians per arcsecond, so M5, M6 and M7 come out in arcseconds and M8 divides by
        ' 3600 for degrees.
        SEG1 = 4.84813681E-06
        FIP = FI1 + DFI2

        ' B3 is N at the footpoint and NT is e′·cosφ; with TGT they feed M7 (first order in ESTE),
        ' M6 (cubic) and M5 (fifth power).
        B3 = GRA / (1 - FKL * Math.Sin(FIP) ^ 2) ^ 0.5
        TGT = Math.Tan(FIP)
        NT = FKEL2 ^ 0.5 * Math.Cos(FIP)

        '1.1.2 Parcela do arco do paralelo
        M5 = (2 + 5 * TGT ^ 2 + 3 * TGT ^ 4) * ESTE ^ 5 * (Math.Tan(FIP) / (15 * B3 ^ 5 * SEG1 * 0.9980015993601282))

        '1.1.3 TERMO SIMÉTRICO DA PORÇÃO DO ARCO DO PARALELO
        M6 = (1 + TGT ^ 2 - NT ^ 2 - 2 * NT ^ 4) * (-1) * ESTE ^ 3 * (Math.Tan(FIP) / (3 * B3 ^ 3 * SEG1 * 0.9988004799360002))

        '1.2 CÁLCULO DA PORÇÃO DO ARCO DO MERIDIANO
        M7 = Math.Tan(FIP) / (B3 * SEG1 * Kº) * ESTE

        '2 TERMO PRINCIPAL
        M8 = (M5 + M6 + M7) / 3600
        ' Abs drops any sign the series carries; M10 takes whole degrees, M12 whole minutes and
        ' M13 seconds.
        M9 = Math.Abs(M8)

        '3. AJUSTAMENTOS
        If M9 < 0 Then
            M10 = 1 + Int(M9)
        Else
            M10 = Int(M9)
        End If

        'atribuição dos valores inteiros da longitude
        M11 = (M9 - M10) * 60
        M12 = Int(M11)
        ' M11 is never negative, so Int is truncation and M13 is the leftover part of a minute, in
        ' seconds.
        M13 = (Math.Abs(Int(M11) - M11) * 60)
        'calculo para temos o padrão formato GGG° MM’ SS.ss"(página 41 pg.19) 
        M14 = M13 / 10000
        ' M9 is the size only. The sign follows the side of the meridian and the hemisphere: east
        ' of it in the south, or west of it in the north, is negative.
        M15 = (M12 / 100 + M10 + M14) * Math.Sign(CLONB3 - VLOGRAU) * Math.Sign(CLAT3)

        'FORMATA RESULTADOS
        VCM = Format(M15, "+#00.000000;-#00.000000")
        ' M9 = 0.5125 east of the meridian in the south gives M12 = 30, M13 = 45, M15 = -0.3045,
        ' formatted "-00.304500", so VCM is -00°30'45.00". The Mid positions rely on that leading
        ' sign, which the format gives to every value.
        VCM = Mid(VCM, 1, 3) + "°" + Mid(VCM, 5, 2) + "'" + Format(M14 * 10000, "00.00") + Chr(34) + " "

    End Sub

    ''' <summary>
    ''' Reads the point list from XCOORDX, XCOORDY and XCOORDZ as text through Val, rebuilds each
    ''' vertex in a local plane centred on the mean point, and writes coordinates, distances,
    ''' azimuths, perimeter and area back as strings.
    ''' </summary>
    Private Sub CALCULA_LOCAL() 'METODO LABATUT

        Dim GRSD, GRSC, C9, C10, C11, VM As Double
        Dim forVAR, FORstep, NLADOS As Integer
        Dim XCL(9999), YCL(9999) As Double
        Dim AX, AY, BX, BY, XORIGEM, YORIGEM, PX, PY, COTAM As Double
        Dim AA, BB As String
        ' Declared Integer, so the negated combo value is rounded to a whole number here, unlike
        ' the Double in CALCULA_CONVERGENCIAX.
        Dim VLOGRAU As Integer
        ' This local VLOCM hides the member of the same name, so the centroid found here does not
        ' change what CALCULA_CONVERGENCIAX reads.
        Dim D10, D11, D12, D16, D17, VLOCM As Double
        Dim DD18, D18, D19, D31, D33, C19 As Double
        Dim grausX, minutosX As Integer
        Dim grausY, minutosY As Integer
        Dim segundosX, segundosY As Double
        Dim TX, TY As Double
        Dim SOMA_dtl As Double
        Dim B33X, C33X As Double
        Dim Cod_DATUM As String

        'INICIO DA ROTINA CALCULO DE COORDENADAS e LOCALIZAÇÃO

        PI = XPi

        ' Only IDATUM 3 sets a datum code; the other values pass "*" to the auxiliary routines.
        Cod_DATUM = "*"
        'DEFINE OS PONTOS PRINCIPAIS DO ELIPSÓIDE
        If IDATUM = 0 Then
            GRSD = 6378160.0
            GRSC = 6356774.71919531
        End If
        If IDATUM = 1 Then ' ELIPSÓIDE DE HAYFORD 
            GRSD = 6378388.0
            GRSC = 6356911.94612795
        End If
        If IDATUM = 2 Then ' ELIPSÓIDE DE WGS84
            GRSD = 6378137.0
            GRSC = 6356752.31424518
        End If
        If IDATUM = 3 Then
            Cod_DATUM = "SIRGAS2000"
            GRSD = 6378137.0
            GRSC = 6356752.31414
        End If

        'atribuição do meridiano de origem 
        VLOGRAU = Val(ComboBox4.Text) * -1
        AX = 0.0
        AY = 0.0
        VM = 0.0
        ' Entry NLADOS ends the last side and later takes entry 0's local coordinates, so the sums
        ' stop at NLADOS−1 and the first point is counted once.
        NLADOS = XNPT - 1
        'soma das coordenadas (XCLh12 e YCLh12)

        For forVAR = 0 To NLADOS - 1
            AX = AX + Val(XCOORDX(forVAR))
            AY = AY + Val(XCOORDY(forVAR))
            VM = VM + Val(XCOORDZ(forVAR))
        Next

        'calculo dos valores médios de a e b
        AA = "BASE"
        ' Val(NLADOS) parses the integer's text back to the same number. With XNPT = 1, NLADOS is
        ' 0, nothing is summed and each mean is 0/0, which is NaN.
        VLOCM = AX / Val(NLADOS)
        D10 = AY / Val(NLADOS)
        COTAM = VM / Val(NLADOS)
        'CARREGA COORDENADAS PARA CALCULO DE As
        XORIGEM = 150000.0
        YORIGEM = 250000.0
        ' forstep is always 1 here, so every If forstep = 1 block below runs.
        forstep = 1

        If forstep = 1 Then
            C9 = COTAM 'ATRIBUI NOVO VALOR À COTA MÉDIA (CASO HAJA O CALCULO COM COORD.LOC.NO PASSO 1)
        End If

        'ROTINA QUE CALCULAR AS COORDENADAS AUXILIARES:
        CALCULA_LOCAL_AUXILIAR_BASE(Cod_DATUM, GRSD, GRSC, VLOGRAU, AA, VLOCM, D10, COTAM, C10, C11, D12)
        'CÁLCULO DE As e Bs
        SOMA_dtl = 0.0
        ' C10, C11 and D12 go into CALCULA_LOCAL_AUXILIAR_BASE and are then used on every pass;
        ' D12 is added to both azimuths below.
        For forVAR = 0 To NLADOS - 1
            BB = XPONTO(forVAR)
            PX = Val(XCOORDX(forVAR))
            PY = Val(XCOORDY(forVAR))
            ' D11, passed to this call, then divides both the centroid distance and the side
            ' length.
            CALCULA_LOCAL_AUXILIAR_COORD(Cod_DATUM, GRSD, GRSC, VLOGRAU, AA, VLOCM, D10, COTAM, C10, C11, BB, PX, PY, D11)
            'controlar os dados do loop 
            BX = Val(XCOORDX(forVAR + 1))
            ' The side runs from entry forVAR to forVAR+1, so the last pass ends on the closing
            ' entry NLADOS; C19 is its grid length.
            BY = Val(XCOORDY(forVAR + 1))
            C19 = Math.Sqrt((BY - PY) ^ 2 + ((BX - PX) ^ 2))
            ' 450 − atan(dy/dx) turns an angle from east into an azimuth clockwise from north, and
            ' +180 handles dx < 0: dx = −1, dy = 1 gives 675, less 360 is 315. With dx = 0, Atan
            ' of ±Infinity is ±90, so due north yields 360, not 0.
            If BX - PX < 0 Then
                DD18 = 450 - GRAUS(Math.Atan((BY - PY) / (BX - PX))) + 180
            Else
                DD18 = 450 - GRAUS(Math.Atan((BY - PY) / (BX - PX)))
            End If
            If DD18 > 360 Then DD18 = DD18 - 360
            If forstep = 1 Then
                ' Only negative sums are wrapped, so D19 can exceed 360.
                If DD18 + D12 < 0 Then
                    D19 = DD18 + D12 + 360
                Else
                    D19 = DD18 + D12
                End If
            End If
            ' Distance and azimuth from the centroid (VLOCM, D10) to the point; Acos gives 0 to
            ' 180, and points west of the centroid take 360 minus it. A point on the centroid
            ' makes D16 zero and D17 NaN.
            D16 = Math.Sqrt((((D10 - PY) ^ 2) + ((VLOCM - PX) ^ 2)))
            If ((PX - VLOCM) < 0) Then
                D17 = 360 - GRAUS(Math.Acos((PY - D10) / D16))
            Else
                D17 = GRAUS(Math.Acos((PY - D10) / D16))
            End If
            grausX = Int(D17 * Math.Sign(D17)) * Math.Sign(D17)
            minutosX = Int(((D17 * Math.Sign(D17) - Int(D17 * Math.Sign(D17))) * 60))
            'calcula Segundos:
            segundosX = (((D17 * Math.Sign(D17) - Int(D17 * Math.Sign(D17))) * 60) - Int(((D17 * Math.Sign(D17) - Int(D17 * Math.Sign(D17))) * 60))) * 60
            If forstep = 1 Then
                ' D18 rotates the centroid azimuth by the same D12 as D19, so the local plane is
                ' turned by D12 against the grid.
                If D17 + D12 < 0 Then
                    D18 = D17 + D12 + 360
                Else
                    D18 = D17 + D12
                End If
            End If
            grausY = (Int(D18 * Math.Sign(D18)) * Math.Sign(D18))
            minutosY = (Int((D18 * Math.Sign(D18) - Int(D18 * Math.Sign(D18))) * 60))
            'calcula segundos :
            segundosY = (((D18 * Math.Sign(D18) - Int(D18 * Math.Sign(D18))) * 60) - Int((D18 * Math.Sign(D18) - Int(D18 * Math.Sign(D18))) * 60)) * 60

            'cálculo de DLT
            D33 = (D16 / D11)
            'calculo de XL E YL:
            TX = (Math.Sin(RADIANOS(D18)) * D33) + XORIGEM
            ' The vertex is rebuilt by polar coordinates: distance D16/D11 along azimuth D18 from
            ' the false origin.
            TY = (Math.Cos(RADIANOS(D18)) * D33) + YORIGEM
            XCL(forVAR) = TX
            YCL(forVAR) = TY
            ' NCDC selects 0 to 4 decimals; any other value leaves the entry as it was.
            If NCDC = 0 Then
                XCOORDTLX(forVAR) = XCL(forVAR).ToString("F0")
            End If
            If NCDC = 1 Then
                XCOORDTLX(forVAR) = XCL(forVAR).ToString("F1")
            End If
            If NCDC = 2 Then
                XCOORDTLX(forVAR) = XCL(forVAR).ToString("F2")
            End If
            If NCDC = 3 Then
                XCOORDTLX(forVAR) = XCL(forVAR).ToString("F3")
            End If
            If NCDC = 4 Then
                XCOORDTLX(forVAR) = XCL(forVAR).ToString("F4")
            End If
            If NCDC = 0 Then
                XCOORDTLY(forVAR) = YCL(forVAR).ToString("F0")
            End If
            If NCDC = 1 Then
                XCOORDTLY(forVAR) = YCL(forVAR).ToString("F1")
            End If
            If NCDC = 2 Then
                XCOORDTLY(forVAR) = YCL(forVAR).ToString("F2")
            End If
            If NCDC = 3 Then
                XCOORDTLY(forVAR) = YCL(forVAR).ToString("F3")
            End If
            If NCDC = 4 Then
                XCOORDTLY(forVAR) = YCL(forVAR).ToString("F4")
            End If

            'calculo de distancias:
            D31 = C19 / D11

            ' The perimeter adds the scaled local lengths D31, not the grid lengths C19.
            SOMA_dtl = SOMA_dtl + D31
            ' NCDD selects 0 to 4 decimals for both the grid length and the local length in the
            ' same way.
            If NCDD = 0 Then
                XDISTUTM(forVAR) = C19.ToString("F0")
            End If
            If NCDD = 1 Then
                XDISTUTM(forVAR) = C19.ToString("F1")
            End If
            If NCDD = 2 Then
                XDISTUTM(forVAR) = C19.ToString("F2")
            End If
            If NCDD = 3 Then
                XDISTUTM(forVAR) = C19.ToString("F3")
            End If
            If NCDD = 4 Then
                XDISTUTM(forVAR) = C19.ToString("F4")
            End If
            If NCDD = 0 Then
                XDISTTL(forVAR) = D31.ToString("F0")
            End If
            If NCDD = 1 Then
                XDISTTL(forVAR) = D31.ToString("F1")
            End If
            If NCDD = 2 Then
                XDISTTL(forVAR) = D31.ToString("F2")
            End If
            If NCDD = 3 Then
                XDISTTL(forVAR) = D31.ToString("F3")
            End If
            If NCDD = 4 Then
                XDISTTL(forVAR) = D31.ToString("F4")
            End If

            ' Grid azimuth DD18 and local azimuth D19 are both formatted through FCDEGGMS with
            ' NCDA decimals.
            XAZMUTM(forVAR) = FCDEGGMS(DD18, NCDA, "")
            XAZMTL(forVAR) = FCDEGGMS(D19, NCDA, "")

        Next

        XPERILOCAL = SOMA_dtl.ToString("F3")
        ' Entry NLADOS gets entry 0's local coordinates, closing the ring; its text always uses
        ' three decimals whatever NCDC is.
        XCL(NLADOS) = XCL(0)
        YCL(NLADOS) = YCL(0)
        XCOORDTLX(NLADOS) = XCL(0).ToString("F3")
        XCOORDTLY(NLADOS) = YCL(0).ToString("F3")

        AX = 0.0
        AY = 0.0

        ' Shoelace sums: pass NLADOS−1 pairs the last vertex with XCL(NLADOS) = XCL(0), and pass
        ' NLADOS reads index NLADOS+1, still zero from the array's creation, so it adds nothing.
        ' The 10000-entry arrays limit NLADOS to 9998.
        For forVAR = 0 To NLADOS
            AX += XCL(forVAR) * YCL(forVAR + 1)
            AY += YCL(forVAR) * XCL(forVAR + 1)
        Next

        'calculo de áreas:
        C33X = (Math.Abs((AX - AY) / 2 / 1))
        ' Half the absolute difference is the area in the local plane: a 10 m square gives AX − AY
        ' = ±200, so 100 m², and dividing by 10000 more gives 0.01 ha.
        XAREALOCM2 = C33X.ToString("F5")
        B33X = (Math.Abs((AX - AY) / 2 / 10000))
        XAREALOCHA = B33X.ToString("F5")

    End Sub
End Class
