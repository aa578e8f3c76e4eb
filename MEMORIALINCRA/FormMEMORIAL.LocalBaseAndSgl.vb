' Converts plane coordinates for the land memorial. It turns southern-hemisphere UTM easting and
' northing into latitude, longitude and meridian convergence, converts angles between degrees and
' radians, writes degrees as degree-minute-second text, and finds the azimuth between consecutive
' boundary points. It also fills the local-plane (TL) table through one of two SGL routines,
' chosen by XSGL, which the RB1 and RB2 handlers set. All routines work on shared form state: the
' point arrays XCOORDX/Y/Z, the XCells* work arrays, the output strings and the decimal counts
' NCDC, NCDD and NCDA. The XCells inputs must be filled before ConvertLatLonAltToSgl1/2 runs, and
' its results are read back right after.
Imports System.IO ' biblioteca para abrir arquivos
Imports System.Text ' biblioteca para coleção de letras
Imports System.Drawing.Color 'biblioteca para cores
Imports System.Math 'biblioteca matemática 

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form


    'aqui estão todos os calculos e a transformação de coordenadas

    'VARIAVEIS DE CÁLCULO ------------------------------------    

    ''FAZ A TRANSFORMAÇÃO DE COORDENADAS ENTRE SISTEMAS
    Private Sub CALCULA_LOCAL_AUXILIAR_BASE(ByVal PCA2 As String, ByVal PCA5 As Double, ByVal PCD5 As Double, _
    ByVal PCD6 As Integer, ByVal PCA7 As String, _
    ByVal PCA10 As Double, ByVal PCD10 As Double, _
    ByVal PCE16 As Double, _
    ByRef PCL8 As Double, ByRef PCN8 As Double, ByRef PA_AN8 As Double)

        ' esta função realiza a mudança de UTM para TL #############################################################
        Dim PCA20, PCA21 As String ' variaveis auxiliares dos parametros do sistema geodésico

        ' Inputs are the semi-major axis (PCA5), semi-minor axis (PCD5), a central meridian in
        ' degrees (PCD6, used as its absolute value), easting (PCA10), northing (PCD10) and height
        ' (PCE16). Results come back ByRef as latitude PCL8, longitude PCN8 and convergence
        ' PA_AN8, all in degrees. PCA2 and PCA7 are only copied.
        PCA20 = PCA2 ' sistema geodesico
        PCA21 = PCA7 ' scm e zona

        Dim PCD20, PCD21 As Double, PCE21 As Integer, PCF21 As Double  'variaveis numéricas auxiliares dos parametros dos sistemas geodesicos
        Dim PCG19, PCG20, PCG21 As Double  '      variaveis de constantes auxiliares

        PCD20 = PCA5    ' semi eixo maior a
        PCD21 = PCD5    ' semi eixo menor b 
        PCE21 = PCD6   ' zona
        PCF21 = PCA10  '  coordenada X ou E
        PCG19 = PCD10  ' coordenada Y ou N

        PI = XPi

        ' Multiplying by Sign gives the absolute distance from the 500000 m false easting, e.g.
        ' 480000 gives 20000. The east or west side is recovered later by the PCF21 > 500000
        ' tests.
        PCG20 = (500000 - PCF21) * Math.Sign(500000 - PCF21)    ' minutendo a coordenada X com 500000 dá salto quântico
        ' Counts the distance from the equator under a 10000000 m false northing, so a northing of
        ' 7450000 gives 2550000 and the latitude comes out as a positive magnitude.
        PCG21 = 10000000 - PCG19       ' coordenada y


        Dim PCB23, PCF23 As Double  ' auxiliares
        Dim PCB21, PCB22, PCC21, PCD22, PCE22, PCF22, PCC22 As Double  ' auxiliares


        PCB23 = (1 + 0.75 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 2) + _
                0.703125 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 4) + _
                0.68359375 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 6) + _
                0.67291259765625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 8) + _
                0.6661834716796875 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10))

        ' a(1 − e²) times the series times π/180 is the meridian arc length per degree, so
        ' dividing a distance by it gives degrees.
        PCF23 = PCB23 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) * PI / 180  ' arco do meridiano no equador

        ' First latitude guess in degrees: the northing distance divided by the shared scale
        ' factor Kº, then divided by the arc per degree.
        PCB21 = (PCG21 / Kº) * (1 / PCF23) 'mi1


        PCB22 = (0.75 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 2) + _
                0.9375 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 4) + _
                1.025390625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 6) + _
                1.07666015625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 8) + _
                1.1103057861328125 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10))

        PCC21 = ((0.234375 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 4) + _
                0.41015625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 6) + _
                0.538330078125 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 8) + _
                0.63446044921875 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10)))

        PCD22 = ((0.068359375 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 6) + _
                0.15380859375 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 8) + _
                0.23792266845703125 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10)))

        PCE22 = ((0.01922607421875 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 8) + _
                0.0528717041015625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10)))

        PCF22 = ((0.00528717041015625 * ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 10)))

        Dim PCG22, PCH22, PCI22, PCJ22, PCK22 As Double
        PCG22 = PCB22 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) / 2
        PCH22 = PCC21 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) / 4
        PCI22 = PCD22 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) / 6
        PCJ22 = PCE22 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) / 8
        PCK22 = PCF22 * PCD20 * (1 - ((PCD20 ^ 2 - PCD21 ^ 2) / PCD20 ^ 2)) / 10


        ' Fixed-point refinement: each pass puts the previous latitude into the sine terms. Five
        ' passes (PCC22, MIL, MIL2, MIL3, MIL5) end in the footpoint latitude MIL5. Every later
        ' term depends on MIL5, so removing a pass changes every output.
        PCC22 = (1 / PCF23) * ((PCG21 / Kº) + PCG22 * Sin((2 * RADIANOS(PCB21))) - PCH22 * Sin(4 * RADIANOS(PCB21)) + _
        PCI22 * Sin(6 * RADIANOS(PCB21)) - PCJ22 * Sin(8 * RADIANOS(PCB21)) + PCK22 * Sin(10 * RADIANOS(PCB21)))

        Dim MIL, MIL2, MIL3, MIL5 As Double

        MIL = (1 / PCF23) * ((PCG21 / Kº) + PCG22 * Sin((2 * RADIANOS(PCC22))) - _
        PCH22 * Sin(4 * RADIANOS(PCC22)) + PCI22 * Sin(6 * RADIANOS(PCC22)) - PCJ22 * _
        Sin(8 * RADIANOS(PCC22)) + PCK22 * Sin(10 * RADIANOS(PCC22)))

        MIL2 = (1 / PCF23) * ((PCG21 / Kº) + PCG22 * Sin((2 * RADIANOS(MIL))) - _
        PCH22 * Sin(4 * RADIANOS(MIL)) + PCI22 * Sin(6 * RADIANOS(MIL)) - PCJ22 * _
        Sin(8 * RADIANOS(MIL)) + PCK22 * Sin(10 * RADIANOS(MIL)))

        MIL3 = (1 / PCF23) * ((PCG21 / Kº) + PCG22 * Sin((2 * RADIANOS(MIL2))) - _
        PCH22 * Sin(4 * RADIANOS(MIL2)) + PCI22 * Sin(6 * RADIANOS(MIL2)) - PCJ22 * _
        Sin(8 * RADIANOS(MIL2)) + PCK22 * Sin(10 * RADIANOS(MIL2)))

        MIL5 = (1 / PCF23) * ((PCG21 / Kº) + PCG22 * Sin((2 * RADIANOS(MIL3))) - _
        PCH22 * Sin(4 * RADIANOS(MIL3)) + PCI22 * Sin(6 * RADIANOS(MIL3)) - PCJ22 * _
        Sin(8 * RADIANOS(MIL3)) + PCK22 * Sin(10 * RADIANOS(MIL3)))



        ' PCD23, PCG23 and PCC25 are the q², q⁴ and q⁶ latitude coefficients in arc-seconds. They
        ' use N = a/Sqrt(1 − e² sin²φ) at MIL5 and the sine of one arc-second (1/3600 degree).
        ' Their 10^12, 10^24 and 10^36 factors cancel the 10^-6 inside PCE24 raised to those
        ' powers.
        Dim PCC25, PCD23 As Double

        'calculo da latitude

        'relação cossecante em radianos
        PCC25 = Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) / (720 * (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * (Sin(RADIANOS(MIL5)) ^ 2))) ^ 6 * Sin(RADIANOS(0.000277777777777777))) * _
        (61 + (90 * (Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2)) + (45 * (Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 4)) + _
        (107 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 2 * (Cos(RADIANOS(MIL5) * Math.Sign(MIL5))) ^ 2) - _
        (162 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 2 * (Sin(RADIANOS(MIL5) * Math.Sign(MIL5))) ^ 2) - _
        (45 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 2 * (Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5))) ^ 2 * (Sin(RADIANOS(MIL5) * Math.Sign(MIL5))) ^ 2)) * (1.0024033635872278) * (10 ^ 36)

        PCD23 = Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) / (2 * (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(MIL5)) ^ 2)) ^ 2 * Sin(RADIANOS(0.000277777777777777))) * _
        (1 + (PCD20 ^ 2 - PCD21 ^ 2) / (PCD21 ^ 2) * Cos(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) * (1.0008004802561281) * (10 ^ 12)


        Dim PCG23 As Double
        PCG23 = Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) / (24 * (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(MIL5)) ^ 2)) ^ 4 * Sin(RADIANOS(0.000277777777777777))) * _
        (5 + (3 * Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) + _
        (6 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 2 * Cos(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) - _
        (6 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 2 * Sin(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) - _
        (3 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 4 * Cos(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 4) - _
        (9 * (Sqrt(PCD20 ^ 2 - PCD21 ^ 2) / PCD21) ^ 4 * Cos(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 4 * _
        Sin(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2)) * _
        (1.0016016012808964) * (10 ^ 24)

        Dim PCE24 As Double
        ' q is the easting offset in millions of metres, e.g. 20000 m gives 0.02.
        PCE24 = 0.000001 * PCG20

        Dim PCC30 As Double
        ' Works in arc-seconds: it converts MIL5 to seconds, applies the alternating series, then
        ' divides back to degrees.
        PCC30 = ((MIL5 * 3600) - (PCD23 * (PCE24 ^ 2)) + (PCG23 * (PCE24 ^ 4)) - (PCC25 * (PCE24 ^ 6))) / 3600

        PCL8 = PCC30 ' latitude em TL 


        'calculo da longitude


        Dim PCF24 As Double

        ' PCD24, PCB26 and PCF24 are the q, q³ and q⁵ longitude coefficients. They use sec φ and
        ' carry 10^6, 10^18 and 10^30 to match the powers of PCE24.
        PCF24 = (1 / Cos(RADIANOS(MIL5) * Math.Sign(MIL5))) / (120 * (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(MIL5)) ^ 2)) ^ 5 * Sin(RADIANOS(0.000277777777777777))) * _
               (5 + (28 * Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) + _
               (24 * Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 4) + _
               (6 * ((PCD20 ^ 2 - PCD21 ^ 2) / (PCD21 ^ 2)) * Cos(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2) + _
               (8 * ((PCD20 ^ 2 - PCD21 ^ 2) / (PCD21 ^ 2)) * Sin(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2)) * (1.0020024022417931) * (10 ^ 30)

        'relação secante no numerador
        Dim PCD24 As Double
        PCD24 = (1 / Cos(RADIANOS(MIL5) * Math.Sign(MIL5))) / (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(MIL5)) ^ 2) * Sin(RADIANOS(0.000277777777777777))) * (1.0004001600640255) * (10 ^ 6)

        Dim PCB26 As Double

        PCB26 = (1 / Cos(RADIANOS(MIL5) * Math.Sign(MIL5))) / (6 * (PCD20 / Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(MIL5)) ^ 2)) ^ 3 * Sin(RADIANOS(0.000277777777777777))) * (1 + (2 * (Math.Tan(RADIANOS(MIL5) * Math.Sign(MIL5)) ^ 2)) + ((((PCD20 ^ 2) - (PCD21 ^ 2)) / (PCD21 ^ 2)) * (Cos(RADIANOS(MIL5) * Math.Sign(MIL5))) ^ 2)) * (1.0012009606403839) * (10 ^ 18)

        Dim PCA31 As Double
        ' Longitude offset from the central meridian, in degrees.
        PCA31 = (PCD24 * PCE24 - PCB26 * (PCE24 ^ 3) + (PCF24 * (PCE24 ^ 5))) / 3600

        ' longitude em TL

        Dim PCB30 As Double

        ' Uses the absolute meridian, so the sign of PCD6 does not matter. East of the meridian
        ' the offset is subtracted, so the magnitude grows westward: meridian 45 with easting
        ' 520000 gives 45 − PCA31.
        If (PCF21 > 500000) Then
            PCB30 = (PCE21 * Math.Sign(PCE21)) - PCA31

        Else
            PCB30 = (PCE21 * Math.Sign(PCE21)) + PCA31

        End If

        PCN8 = PCB30 'longitude em TL

        '----------convergencia de meridianos ----------------------

        Dim PCB32 As Double
        ' PCC32, PCE32 and PCB32 are the q, q³ and q⁵ coefficients of meridian convergence, with
        ' the same power-of-ten pattern as the longitude series.
        PCB32 = (Math.Tan(RADIANOS(MIL5))) / (15 * (PCD20 / Sqrt(1 - (Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 2 * Sin(RADIANOS(MIL5)) ^ 2)) ^ 5 * 4.84813681107636E-06) * (2 + (5 * (Math.Tan(RADIANOS(MIL5)) ^ 2)) + (3 * (Math.Tan(RADIANOS(MIL5)) ^ 4))) * (1.0020024022417931) * (10 ^ 30)


        Dim PCC32, PCE32 As Double

        PCC32 = (Math.Tan(RADIANOS(MIL5))) / (PCD20 / Sqrt(1 - (Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 2 * Sin(RADIANOS(MIL5)) ^ 2) * 4.84813681107636E-06) * (1.0004001600640255) * (10 ^ 6)

        PCE32 = (Math.Tan(RADIANOS(MIL5))) / (3 * (PCD20 / Sqrt(1 - (Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD20) ^ 2 * Sin(RADIANOS(MIL5)) ^ 2)) ^ 3 * 4.84813681107636E-06) * (1 + (Math.Tan(RADIANOS(MIL5)) ^ 2) - ((Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD21) ^ 2 * Cos(RADIANOS(MIL5)) ^ 2) - (2 * (Sqrt((PCD20 ^ 2) - (PCD21 ^ 2)) / PCD21) ^ 4 * Cos(RADIANOS(MIL5)) ^ 4)) * (1.0012009606403839) * (10 ^ 18)


        '--------fator de escala pontual -----------------

        Dim PCB31, PCD31, PCC31 As Double

        PCB31 = (Kº / (Sqrt(1 - ((Cos(RADIANOS(PCC30))) * (Sin(RADIANOS(PCB30 - PCE21 * Math.Sign(PCE21))))) ^ 2)))

        PCD31 = PCD20 * Sqrt(1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2)) / (1 - (PCD20 ^ 2 - PCD21 ^ 2) / (PCD20 ^ 2) * Sin(RADIANOS(PCC30)) ^ 2)

        PCC31 = PCD31 / (PCD31 + PCE16) * PCB31


        Dim PCA33 As Double

        ' The convergence is negated east of the central meridian. It stays positive at exactly
        ' 500000 and to the west.
        If (PCF21 > 500000) Then
            PCA33 = (PCC32 * PCE24 - PCE32 * (PCE24 ^ 3) + (PCB32 * (PCE24 ^ 5))) / 3600 * (-1)
        Else
            PCA33 = (PCC32 * PCE24 - PCE32 * (PCE24 ^ 3) + (PCB32 * (PCE24 ^ 5))) / 3600
        End If

        PA_AN8 = PCA33  ' convergencia de meridianos, o angulo gerado na rotação dos sitemas UTM e TL


    End Sub


    'Converte de grau decimal para radianos
    '----------------------------------------------------------------------
    Private Function RADIANOS(ByRef ANGG As Double) As Double

        'ROTINA que converte GRAU para RADIANOS
        'PARAMETROS DE ENTRADA - Angulo em grau decimal
        'PARAMETROS DE SAIDA - Angulo em radianos

        ' DECLARACAO DE VARIAVEIS 
        Dim RADN As Double

        ' 4·Atan(1) is π. ANGG is ByRef but is never modified.
        RADN = ANGG * (4 * Atan(1) / 180)

        RADIANOS = RADN

    End Function
    'Converte de Radianos para Grau Decimal
    '----------------------------------------------------------------------
    Private Function GRAUS(ByRef ANGR As Double) As Double

        'ROTINA que converte RADIANOS para GRAU
        'PARAMETROS DE ENTRADA - Angulo em radiano 
        'PARAMETROS DE SAIDA - Angulo em grau decimal

        ' DECLARACAO DE VARIAVEIS 
        Dim GRADA As Double

        ' Inverse of RADIANOS, again with π taken as 4·Atan(1).
        GRADA = ANGR * (180 / (4 * (Atan(1))))

        GRAUS = GRADA

    End Function
    'Converte grau decimal para texto em graus, minutos e segundos
    '----------------------------------------------------------------------
    Public Function FCDEGGMS(ByVal ANGDEC As Double, ByVal NCD As Integer, ByVal ISTR As String) As String
        ' Formats decimal degrees as text: NCD chooses the decimals of the seconds, and ISTR
        ' chooses LAT or LON hemisphere letters or, for any other tag, a leading minus sign.
        Dim ZDEG, ZMIN, ZSEG As Double
        Dim ZWDEG, ZWMIN, ZWSEG, ZWCARD, ZWRET As String
        ' Fix truncates toward zero, so all three parts keep the sign of the input. For -45.5,
        ' ZDEG = -45, ZMIN = -30 and ZSEG = 0. The text parts use absolute values, and the sign or
        ' letter comes back at the end.
        ZDEG = Fix(ANGDEC) 'graus
        ZMIN = Fix((ANGDEC - ZDEG) * 60) 'minutos
        ZSEG = ((ANGDEC - ZDEG) * 60 - ZMIN) * 60 'segundos
        ZWDEG = Math.Abs(ZDEG)
        ZWMIN = Format(Math.Abs(ZMIN), "00")
        ZWSEG = ""
        'segundos
        If NCD = -1 Then ZWSEG = ""
        If NCD = 0 Then ZWSEG = Format(Math.Abs(ZSEG), "00")
        If NCD = 1 Then ZWSEG = Format(Math.Abs(ZSEG), "00.0")
        If NCD = 2 Then ZWSEG = Format(Math.Abs(ZSEG), "00.00")
        If NCD = 3 Then ZWSEG = Format(Math.Abs(ZSEG), "00.000")
        If NCD = 4 Then ZWSEG = Format(Math.Abs(ZSEG), "00.0000")
        If NCD = 5 Then ZWSEG = Format(Math.Abs(ZSEG), "00.00000")
        If NCD = 6 Then ZWSEG = Format(Math.Abs(ZSEG), "00.000000")
        ' Seconds that round up to "60", with any number of decimals, are carried away from zero
        ' into the minutes and degrees. For example, 10.99999 or -10.99999 with NCD 0 gives 59.964
        ' seconds, which formats as "60", so the result becomes 11°00'00".
        If Mid(ZWSEG, 1, 2) = "60" Then
            ' Mid(ZWSEG, 3) keeps any decimal tail, so "60.00" becomes "00.00" at the same width.
            ZWSEG = "00" & Mid(ZWSEG, 3)
            ZWMIN = Format(Math.Abs(ZMIN) + 1, "00")
            If ZWMIN = "60" Then
                ZWMIN = "00"
                ' Degrees grow only when the carried minutes also reach 60. With NCD -1 ZWSEG is
                ' empty, so no carry happens.
                ZWDEG = Math.Abs(ZDEG) + 1
            End If
        End If
        If NCD > -1 Then
            ' Chr(34) is the double quote used as the seconds mark.
            ZWSEG = ZWSEG + Chr(34)
        End If
        ' Makes the decimal separator a comma whatever the culture used by Format.
        ZWSEG = Replace(ZWSEG, ".", ",")
        Select Case ISTR
            ' Only strictly positive values get N or E, so exactly zero is labelled S for LAT and
            ' W for LON.
            Case "LAT"
                ZWCARD = "S"
                If ANGDEC > 0 Then ZWCARD = "N"
                ZWRET = ZWDEG + "°" + ZWMIN + "'" + ZWSEG + ZWCARD
            Case "LON"
                ZWCARD = "W"
                If ANGDEC > 0 Then ZWCARD = "E"
                ZWRET = ZWDEG + "°" + ZWMIN + "'" + ZWSEG + ZWCARD
            Case Else
                ZWCARD = ""
                If ANGDEC < 0 Then ZWCARD = "-"
                ' With an untagged call, -45.5 and NCD 2 give -45°30'00,00".
                ZWRET = ZWCARD + ZWDEG + "°" + ZWMIN + "'" + ZWSEG
        End Select
        FCDEGGMS = ZWRET
    End Function

    ''' <summary>
    ''' Returns the azimuth from point II−1 to point II as DMS text with NCDA decimals, read from
    ''' the shared string arrays XCOORDX and XCOORDY. Index 0 has no previous point and gives 0°00'.
    ''' </summary>
    Public Function FAZMT(ByVal II As Integer) As String
        Dim ZX1, ZY1, ZX2, ZY2, ZAZ As Double

        If II = 0 Then
            ZAZ = 0
        Else
            ZX1 = CDbl(XCOORDX(II))
            ZY1 = CDbl(XCOORDY(II))
            ZX2 = CDbl(XCOORDX(II - 1))
            ZY2 = CDbl(XCOORDY(II - 1))

            ' Turns the math angle into an azimuth measured clockwise from north. dx > 0 gives
            ' values in (0,180): due east gives 450 − 0 → 90. dx < 0 adds 180 before the wrap: due
            ' west gives 630 → 270. When dx = 0 the division gives ±Infinity, so north yields 360
            ' and south yields 180.
            If ZX1 - ZX2 < 0 Then
                ZAZ = 450 - GRAUS(Math.Atan((ZY1 - ZY2) / (ZX1 - ZX2))) + 180
            Else
                ZAZ = 450 - GRAUS(Math.Atan((ZY1 - ZY2) / (ZX1 - ZX2)))
            End If

            ' One subtraction is enough because the raw values stay below 720.
            If ZAZ > 360 Then ZAZ = ZAZ - 360
        End If
        FAZMT = FCDEGGMS(ZAZ, NCDA, "") 'azimute 
    End Function


#Region "XSGL1 - CALCULA O MEMORIAL LOCAL PARA O SGL1"
    'CALCULO DO TRANSLADO LOCAL - SGL1 - Intergraph
    '-------------------------------------------------------------------------
    Private Sub CALCULA_LOCAL_SGL()
        ' Only 1 and 2 run a routine. Any other XSGL value leaves the TL outputs unchanged.
        If XSGL = 1 Then Call CALCULA_LOCAL_SGL1()
        If XSGL = 2 Then Call CALCULA_LOCAL_SGL2()
    End Sub
    Private Sub CALCULA_LOCAL_SGL1()
        'este sub faz o cálculo do memorial TL, utilizando trecho de rotina de outro aplicativo
        'traduzido em TB, utilizada para comparação
        Dim II As Integer

        ' Val reads the leading number of the combo text and gives 0 when there is none. The
        ' negated value goes into XCells13 for the conversion routine.
        XCells13 = Val(ComboBox4.Text) * -1
        XCells15 = 2
        XNCDA = NCDA
        ' The last point repeats the first to close the polygon, so only XNPT − 1 distinct
        ' vertices are sent.
        XCELLNPT = XNPT - 1

        For II = 0 To XCELLNPT - 1

            ' SGL1 passes the UTM X, Y and Z values unchanged.
            XCellsI2(II) = XCOORDX(II)
            XCellsI4(II) = XCOORDY(II)
            XCellsI6(II) = XCOORDZ(II)
        Next II

        ' Must run after the inputs are filled. It returns coordinates in XCellsI16/17/18, azimuth
        ' in I19, distance in I20, and perimeter and areas in XCells111, XCells19 and XCells191.
        Call ConvertLatLonAltToSgl1()

        For II = 0 To XCELLNPT - 1
            ' Coordinates use NCDC decimals and distances use NCDD. The UTM distance and azimuth
            ' columns are blanked for the TL table, and the azimuth from I19 is stored
            ' unformatted.
            XCOORDTLX(II) = XCellsI16(II).ToString("F" & NCDC)
            XCOORDTLY(II) = XCellsI17(II).ToString("F" & NCDC)
            XCOORDTLZ(II) = XCellsI18(II).ToString("F" & NCDC)
            XDISTUTM(II) = ""
            XDISTTL(II) = XCellsI20(II).ToString("F" & NCDD)
            XAZMUTM(II) = ""
            XAZMTL(II) = XCellsI19(II)
        Next II

        ' The closing row repeats the first point's TL coordinates. Its distance and azimuth are
        ' not written here.
        XCOORDTLX(XCELLNPT) = XCellsI16(0).ToString("F" & NCDC)
        XCOORDTLY(XCELLNPT) = XCellsI17(0).ToString("F" & NCDC)
        XCOORDTLZ(XCELLNPT) = XCellsI18(0).ToString("F" & NCDC)

        XPERILOCAL = XCells111.ToString("F2")
        XAREALOCHA = XCells19.ToString("F4")
        XAREALOCM2 = XCells191.ToString("F2")

        ' ToString follows the current culture, so commas are turned back into dots for these
        ' totals.
        XPERILOCAL = Replace(XPERILOCAL, ",", ".", 1, -1, CompareMethod.Binary)
        XAREALOCHA = Replace(XAREALOCHA, ",", ".", 1, -1, CompareMethod.Binary)
        XAREALOCM2 = Replace(XAREALOCM2, ",", ".", 1, -1, CompareMethod.Binary)
    End Sub
    Private Sub CALCULA_LOCAL_SGL2()
        'este sub faz o cálculo do memorial TL, utilizando trecho de rotina de outro aplicativo
        'criando a rotina BASE recebida e reproduzida em VB
        Dim II As Integer

        XCells13 = Val(ComboBox4.Text) * -1
        XCells15 = 2
        XNCDA = NCDA
        XCELLNPT = XNPT - 1

        For II = 0 To XCELLNPT - 1
            ' SGL2 first converts each UTM point to geographic through the shared VUTMX/VUTMY →
            ' VLODEC/VLADEC fields. Longitude goes into XCellsI2 and latitude into XCellsI4.
            VUTMX = XCOORDX(II)
            VUTMY = XCOORDY(II)
            Call CONVERTE_UTMGEO()
            XCellsI2(II) = VLODEC
            XCellsI4(II) = VLADEC
            XCellsI6(II) = XCOORDZ(II)
        Next II

        ' Same contract as ConvertLatLonAltToSgl1: the outputs are read from XCellsI16–I20 and the
        ' XCells totals.
        Call ConvertLatLonAltToSgl2()


        For II = 0 To XCELLNPT - 1
            XCOORDTLX(II) = XCellsI16(II).ToString("F" & NCDC)
            XCOORDTLY(II) = XCellsI17(II).ToString("F" & NCDC)
            XCOORDTLZ(II) = XCellsI18(II).ToString("F" & NCDC)
            XDISTUTM(II) = ""
            XDISTTL(II) = XCellsI20(II).ToString("F" & NCDD)
            XAZMUTM(II) = ""
            XAZMTL(II) = XCellsI19(II)
        Next II

        XCOORDTLX(XCELLNPT) = XCellsI16(0).ToString("F" & NCDC)
        XCOORDTLY(XCELLNPT) = XCellsI17(0).ToString("F" & NCDC)
        XCOORDTLZ(XCELLNPT) = XCellsI18(0).ToString("F" & NCDC)

        XPERILOCAL = XCells111.ToString("F2")
        XAREALOCHA = XCells19.ToString("F4")
        XAREALOCM2 = XCells191.ToString("F2")

        XPERILOCAL = Replace(XPERILOCAL, ",", ".", 1, -1, CompareMethod.Binary)
        XAREALOCHA = Replace(XAREALOCHA, ",", ".", 1, -1, CompareMethod.Binary)
        XAREALOCM2 = Replace(XAREALOCM2, ",", ".", 1, -1, CompareMethod.Binary)
    End Sub
#End Region

    ''' <summary>
    ''' Fires on both checking and unchecking and ignores the Checked state, so XSGL keeps the value
    ''' set by whichever handler ran last.
    ''' </summary>
    Private Sub RB1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB1.CheckedChanged

        XSGL = 1

    End Sub

    Private Sub RB2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB2.CheckedChanged

        XSGL = 2

    End Sub

    ''' <summary>
    ''' Pairs a control with its left, top, width and height as Single values.
    ''' </summary>
    Private Structure ControlPlaces
        Public Contrl As System.Windows.Forms.Control
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
    End Structure

End Class
