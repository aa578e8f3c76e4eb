' Turns a southern-hemisphere UTM position into geographic text, and works out the grid scale
' factor and meridian convergence. The easting and northing strings VUTMX and VUTMY, the ellipsoid
' picked by IDATUM and the central meridian typed in ComboBox4 feed CONVERTE_UTMGEOX, which fills
' VLA, VLO, VLADEC and VLODEC. The same inputs feed CALCULA_FATOR_ESCALAX, which stores a scale
' factor in VFATORESCALA. CALCULA_CONVERGENCIA_FATORDEESCALA works instead from the decimal-degree
' fields VLACM and VLOCM and the hemisphere in ComboBox3, derives the zone's central meridian
' itself, and writes VCM and VFATORESCALA again. All three use the shared Kº field, and
' CONVERTE_UTMGEOX reads the PI field that CALCULA_FATOR_ESCALAX assigns from XPi.
Imports System.Math

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    '****VARIÁVEIS*DE*ROTINAS****
    '****
    '*************************************************************
    '*************************************************************
    Private Sub CONVERTE_UTMGEOX()
        '****VARIÁVEIS*LOCAIS****
        Dim D1 As Integer, D2 As Double, D3 As Double, D8 As Double, D47 As Double, DgTEMP As Double
        ' Inverse UTM: Val reads the coordinate strings, so text that isn't numeric gives 0, and
        ' D1 takes the central meridian from ComboBox4 as whole degrees.
        Dim VLESTE As Double, VNORTE As Double
        Dim V0909 As Double, V0910 As Double, V1103 As Double, V1106 As Double, V1109 As Double, V1110 As Double, V1113 As Double, V1116 As Double, V1119 As Double
        Dim V1357 As Double, V1358 As Double, V1758x As Double, V1837 As Double, V1838 As Double, V1844 As Double, V1848 As Double, V1909 As Double
        Dim V3810 As Double, V3811 As Double, V3813 As Double, V3817 As Double, V3838 As Double, V3841 As Double
        Dim V3849 As Double, V3857 As Double, V3873 As Double, V3877 As Double, V3937 As Double
        Dim V4000y As Double, V5005x As Double, V6006x As Double, V6007x As Double, V6008x As Double, V6009x As Double, V6010x As Double, V6011x As Double
        Dim V4100x As Double, V4101x As Double, V4103x As Double, V4104x As Double, V4200x As Double, V4201x As Double
        Dim VLOgraus As String, VLOminutos As String, VLOsegundos As String
        Dim VLAgraus As String, VLAminutos As String, VLAsegundos As String
        '*************************************
        VLESTE = Val(VUTMX)
        VNORTE = Val(VUTMY)
        '***************************************
        D1 = Val(ComboBox4.Text) * 1
        '***************************************
        If IDATUM = 0 Then
            ' IDATUM picks the semi-major axis D2 and the inverse flattening D3. A value outside 0
            ' to 3 leaves both at zero, so every derived value below becomes NaN.
            D2 = 6378160
            D3 = 298.25000004
        End If
        '***************************************
        If IDATUM = 1 Then
            D2 = 6378388
            D3 = 297.00074502
        End If
        '***************************************
        If IDATUM = 2 Then
            D2 = 6378137
            D3 = 298.257223563
        End If
        '***************************************
        If IDATUM = 3 Then
            D2 = 6378137
            D3 = 298.257222101
        End If
        '************************************************
        D8 = D2 * (1 - (1 / D3))
        ' D8 is the semi-minor axis b = a(1 − 1/rf). D47 is the first eccentricity and V1116 the
        ' second: √(a² − b²) over a and over b.
        D47 = Sqrt(D2 ^ 2 - D8 ^ 2) / D2
        V1116 = Sqrt(D2 ^ 2 - D8 ^ 2) / D8
        ' V1103 to V1119 are the meridian-arc series coefficients in even powers of e up to e^10.
        ' The lines below fold in a(1 − e²) and the divisors 2, 4, 6, 8 and 10 of the sin 2φ … sin
        ' 10φ terms. V1357 also takes π/180, so an arc divided by V1357 gives degrees.
        V1103 = 1 + (3 / 4 * D47 ^ 2) + (45 / 64 * D47 ^ 4) + (175 / 256 * D47 ^ 6) + (11025 / 16384 * D47 ^ 8) + (43659 / 65536 * D47 ^ 10)
        V1106 = (3 / 4 * D47 ^ 2) + (15 / 16 * D47 ^ 4) + (525 / 512 * D47 ^ 6) + (2205 / 2048 * D47 ^ 8) + (72765 / 65536 * D47 ^ 10)
        V1109 = (15 / 64 * D47 ^ 4) + (105 / 256 * D47 ^ 6) + (2205 / 4096 * D47 ^ 8) + (10395 / 16384 * D47 ^ 10)
        V1110 = (35 / 512 * D47 ^ 6) + (315 / 2048 * D47 ^ 8) + (31185 / 131072 * D47 ^ 10)
        V1113 = (315 / 16384 * D47 ^ 8) + (3465 / 65536 * D47 ^ 10)
        V1119 = (693 / 131072 * D47 ^ 10)
        V1357 = V1103 * D2 * (1 - D47 ^ 2) * PI / 180
        V1358 = V1106 * D2 * (1 - D47 ^ 2) / 2
        V1109 = V1109 * D2 * (1 - D47 ^ 2) / 4
        V1110 = V1110 * D2 * (1 - D47 ^ 2) / 6
        V1113 = V1113 * D2 * (1 - D47 ^ 2) / 8
        V1119 = V1119 * D2 * (1 - D47 ^ 2) / 10
        ' Offset from the 500,000 m false easting in millions of metres, kept absolute because the
        ' side is applied later from VLESTE; e.g. E = 420,000 gives V0910 = 80,000 and V0909 =
        ' 0.08.
        V0910 = Abs(500000 - VLESTE)
        V0909 = 0.000001 * V0910
        ' Distance south of the equator from the 10,000,000 m false northing, so latitudes come
        ' out positive southward; e.g. N = 8,250,000 gives 1,750,000.
        V4000y = 10000000 - VNORTE
        ' Footpoint latitude in degrees by fixed-point iteration. It starts from arc/V1357 and
        ' then applies φ = (arc + periodic terms at the previous φ)/V1357 seven times. V1758x is
        ' the last iterate, and there is no convergence test.
        V5005x = V4000y / Kº * 1 / V1357
        V6006x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V5005x)) - V1109 * Sin(4 * RADIANOS(V5005x)) + V1110 * Sin(6 * RADIANOS(V5005x)) - V1113 * Sin(8 * RADIANOS(V5005x)) + V1119 * Sin(10 * RADIANOS(V5005x))) / V1357
        V6007x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6006x)) - V1109 * Sin(4 * RADIANOS(V6006x)) + V1110 * Sin(6 * RADIANOS(V6006x)) - V1113 * Sin(8 * RADIANOS(V6006x)) + V1119 * Sin(10 * RADIANOS(V6006x))) / V1357
        V6008x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6007x)) - V1109 * Sin(4 * RADIANOS(V6007x)) + V1110 * Sin(6 * RADIANOS(V6007x)) - V1113 * Sin(8 * RADIANOS(V6007x)) + V1119 * Sin(10 * RADIANOS(V6007x))) / V1357
        V6009x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6008x)) - V1109 * Sin(4 * RADIANOS(V6008x)) + V1110 * Sin(6 * RADIANOS(V6008x)) - V1113 * Sin(8 * RADIANOS(V6008x)) + V1119 * Sin(10 * RADIANOS(V6008x))) / V1357
        V6010x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6009x)) - V1109 * Sin(4 * RADIANOS(V6009x)) + V1110 * Sin(6 * RADIANOS(V6009x)) - V1113 * Sin(8 * RADIANOS(V6009x)) + V1119 * Sin(10 * RADIANOS(V6009x))) / V1357
        V6011x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6010x)) - V1109 * Sin(4 * RADIANOS(V6010x)) + V1110 * Sin(6 * RADIANOS(V6010x)) - V1113 * Sin(8 * RADIANOS(V6010x)) + V1119 * Sin(10 * RADIANOS(V6010x))) / V1357
        V1758x = (V4000y / Kº + V1358 * Sin(2 * RADIANOS(V6011x)) - V1109 * Sin(4 * RADIANOS(V6011x)) + V1110 * Sin(6 * RADIANOS(V6011x)) - V1113 * Sin(8 * RADIANOS(V6011x)) + V1119 * Sin(10 * RADIANOS(V6011x))) / V1357
        ' V1844 is the prime-vertical radius a/√(1 − e² sin²φ) at the footpoint. V1909 is the sine
        ' of RADIANOS(1/3600), which puts the series results below in arcseconds.
        V1844 = D2 / Sqrt(1 - D47 ^ 2 * (Sin(RADIANOS(V1758x))) ^ 2)
        V1909 = Sin(RADIANOS(1 / 3600))
        V1837 = V1758x * PI / 180
        ' Latitude corrections in q², q⁴ and q⁶ (V1848, V3873, V3813). The 1e12, 1e24 and 1e36
        ' factors undo the 1e-6 scaling of V0909 raised to those powers; the other fixed
        ' multipliers are kept as they stand.
        V1838 = (Tan(V1837) / (2 * V1844 ^ 2 * V1909)) * (1 + (V1116 ^ 2 * Cos(V1837) ^ 2)) * 1.000800480256128 * 1.0E+12
        V1848 = V1838 * V0909 ^ 2
        V3849 = (Tan(V1837) / (24 * V1844 ^ 4 * V1909)) * (5 + (3 * Tan(V1837) ^ 2) + (6 * V1116 ^ 2 * Cos(V1837) ^ 2) - (6 * V1116 ^ 2 * Sin(V1837) ^ 2) - (3 * V1116 ^ 4 * Cos(V1837) ^ 4) - (9 * V1116 ^ 4 * Cos(V1837) ^ 2 * Sin(V1837) ^ 2)) * 1.0016016012808964 * 1.0E+24
        V3873 = V3849 * V0909 ^ 4
        V3877 = (Tan(V1837) / (720 * V1844 ^ 6 * V1909)) * (61 + (90 * Tan(V1837) ^ 2) + (45 * Tan(V1837) ^ 4) + (107 * V1116 ^ 2 * Cos(V1837) ^ 2) - (162 * V1116 ^ 2 * Sin(V1837) ^ 2) - (45 * V1116 ^ 2 * Tan(V1837) ^ 2 * Sin(V1837) ^ 2)) * 1.0024033635872278 * 1.0E+36
        V3813 = V3877 * V0909 ^ 6
        ' Longitude difference from the central meridian in arcseconds, from the odd series in q,
        ' q³ and q⁵, with the same power-of-ten undoing. V3810 is their alternating sum.
        V3817 = 1 / Cos(V1837) / (V1844 * V1909) * 1000400.1600640255
        V3838 = V3817 * V0909
        V3841 = 1 / (Cos(V1837) * 6 * V1844 ^ 3 * V1909) * (1 + (2 * Tan(V1837) ^ 2) + (V1116 ^ 2 * Cos(V1837) ^ 2)) * 1.001200960640384E+18
        V3857 = V3841 * V0909 ^ 3
        V3937 = 1 / (Cos(V1837) * 120 * V1844 ^ 5 * V1909) * (5 + (28 * Tan(V1837) ^ 2) + (24 * Tan(V1837) ^ 4) + (6 * V1116 ^ 2 * Cos(V1837) ^ 2) + (8 * V1116 ^ 2 * Sin(V1837) ^ 2)) * 1.0020024022417931E+30
        V3811 = V3937 * V0909 ^ 5
        V3810 = V3838 - V3857 + V3811
        V4101x = (Tan(V1837) / V1844 / V1909) * 1000000 / Kº
        V4100x = V4101x * V0909
        V4104x = (Tan(V1837) / (3 * V1844 ^ 3 * V1909)) * (1 + (Tan(V1837) ^ 2) - (V1116 ^ 2 * Cos(V1837) ^ 2) - (2 * V1116 ^ 4 * Cos(V1837) ^ 4)) * 1.0E+18 / 0.9988004799360002
        V4103x = V4104x * V0909 ^ 3
        V4201x = Tan(V1837) / 15 / V1844 ^ 5 / V1909 * (2 + (5 * Tan(V1837) ^ 2) + (3 * Tan(V1837) ^ 4)) * 1.0E+30 / 0.9980015993601282
        V4200x = V4201x * (V0909 ^ 5)
        If VLESTE > 500000 Then
            V1357 = ((V4100x - V4103x + V4200x) / 3600) * (-1)
        Else
            V1357 = ((V4100x - V4103x + V4200x) / 3600)
        End If
        '***********************************************
        If VLESTE > 500000 Then
            ' D1 is handled as a west-positive value: east of 500,000 m subtracts the difference
            ' and west adds it; e.g. D1 = 45 and 3,600″ east gives 44°.
            DgTEMP = D1 - (V3810 / 3600)
        Else
            DgTEMP = D1 + (V3810 / 3600)
        End If
        ' Degrees, minutes and seconds come from Fix on absolute parts, so the sign is dropped.
        ' Seconds get three decimals, and any '.' becomes ',' so the text carries a comma whatever
        ' the culture produced.
        VLOgraus = CStr(Abs(Fix(DgTEMP)))
        VLOminutos = CStr(Abs(Fix((DgTEMP - Fix(DgTEMP)) * 60)))
        VLOsegundos = Format(Abs(((DgTEMP - Fix(DgTEMP)) * 60 - Fix((DgTEMP - Fix(DgTEMP)) * 60)) * 60), "00.000")
        VLOsegundos = Replace(VLOsegundos, ".", ",")
        ' The hemisphere letters are fixed: VLO always ends in " W" and VLA in " S", whatever the
        ' input.
        VLO = VLOgraus + "°" + VLOminutos + "'" + VLOsegundos + Chr(34) + " W"
        VLODEC = VLOgraus + "°" + VLOminutos + "'" + VLOsegundos + Chr(34) + " "
        '******************************************************
        DgTEMP = (V1758x - (V1848 / 3600) + (V3873 / 3600) - (V3813 / 3600))
        VLAgraus = CStr(Abs(Fix(DgTEMP)))
        VLAminutos = CStr(Abs(Fix((DgTEMP - Fix(DgTEMP)) * 60)))
        VLAsegundos = Format(Abs(((DgTEMP - Fix(DgTEMP)) * 60 - Fix((DgTEMP - Fix(DgTEMP)) * 60)) * 60), "00.000")
        VLAsegundos = Replace(VLAsegundos, ".", ",")
        VLA = VLAgraus + "°" + VLAminutos + "'" + VLAsegundos + Chr(34) + " S"
        VLADEC = VLAgraus + "°" + VLAminutos + "'" + VLAsegundos + Chr(34) + " "
        '******************************************************
    End Sub
    '*************************************************************
    Private Sub CALCULA_FATOR_ESCALAX()
        '*************************************************************
        PI = XPi
        '*************************************************************
        Dim IA As Double, DaTEMP As Double, DgTEMP As Double
        ' Scale factor from the same UTM inputs by a closed-form inverse series. It writes only
        ' VFATORESCALA, after setting PI from XPi.
        Dim VB As Double, VC As Double, VD As Double, VE As Double, VF As Double, VG As Double, VI As Double, VJ As Double, VK As Double
        Dim VFATOR As Double, VA2ARCSEN As Double, VAP2ARCSEN As Double
        Dim VTANGENTEA As Double, vetb As Double, vetc As Double, vetd As Double, VETE As Double, VETF As Double, VETG As Double, VETH As Double
        Dim VF1 As Double, VETSeN As Double
        Dim VE1 As Double, VE1A As Double
        Dim VET3 As Double, VETR3 As Double, VETS3 As Double, VETCLA As Double
        Dim VETL1 As Double, VETL2 As Double, VETL5 As Double, VETR As Double, VRMC4 As Double
        '*******************************************************
        ' Each ellipsoid takes its own flattening, as in CONVERTE_UTMGEOX.
        If IDATUM = 0 Then
            IA = 6378160
            DaTEMP = 0.003352891869237217
        End If
        '*******************************************************
        If IDATUM = 1 Then
            IA = 6378388
            DaTEMP = 1 / 297.00074502
        End If
        '*******************************************************
        If IDATUM = 2 Then
            IA = 6378137
            DaTEMP = 1 / 298.257223563
        End If
        '*******************************************************
        If IDATUM = 3 Then
            IA = 6378137
            DaTEMP = 1 / 298.257222101
        End If
        '***********************************************
        '*******************************
        Dim VLESTE As Double
        Dim VNORT As Double
        VLESTE = Val(VUTMX)
        VNORT = Val(VUTMY)
        DgTEMP = Val(ComboBox4.Text) * (-1)
        '***********************************************
        '*************************************************************
        VB = 10000000
        VC = 500000
        VD = Kº
        ' VE = 1/(2/f − 1) = f/(2 − f). VF, VG, VI and VJ are fixed polynomials in it, used to
        ' recover the footpoint latitude from VK.
        VE = (2 / DaTEMP - 1) ^ (-1)
        VF = 1 + (3 * VE * (-1 + (1.75 * VE * (1 - VE / 0.79))))
        VG = 1 - VF + 0.0000000004
        VI = 3 * VE * (1 - (VE / 0.269))
        VJ = 1.88 * VI
        ' VK is the northing offset from 10,000,000 m scaled by (1 − f)/(Kº·VF·a), an angle in
        ' radians that is negative in the south; e.g. N = 7,000,000 gives a −3,000,000 m offset.
        VK = (VNORT - VB) * (1 - DaTEMP) / (VD * VF * IA)
        VETSeN = Cos(VK) ^ 2
        ' VTANGENTEA is the footpoint latitude in radians; vetb is its tangent and vetd the
        ' tangent squared.
        VTANGENTEA = VK + VG * VETSeN * Tan(VK) * (1 + VI * VETSeN * (1 + VJ * VETSeN))
        vetb = Tan(VTANGENTEA)
        vetd = vetb ^ 2
        ' vetc = e²/(1 − e²) with e² = 2f − f², the second eccentricity squared. VETE = vetc·cos²φ
        ' is the η² used throughout.
        vetc = (2 * DaTEMP - (DaTEMP ^ 2)) / (1 - (2 * DaTEMP - DaTEMP ^ 2))
        VETE = vetc * Cos(VTANGENTEA) ^ 2
        VF1 = Sqrt(1 + VETE)
        ' VE1 is the signed easting offset from 500,000 m, positive east, scaled by √(1 + η²)(1 −
        ' f)/(a·Kº); e.g. E = 400,000 gives a negative value.
        VE1 = ((VF1 * (1 - DaTEMP) * (VLESTE - VC))) / (IA * VD)
        VE1A = VE1 ^ 2
        VA2ARCSEN = ((vetb * VE1A) / 2)
        VETF = vetd * (1 - (VETE * (2 + 3 * VETE))) + (VETE * (2 - VETE))
        VETG = 4 + (3 * vetd * (2 + vetd))
        ' VAP2ARCSEN corrects the footpoint latitude to the point's latitude VETR3, and VET3 is
        ' the longitude difference in radians. VETCLA is the cosine of VETR3.
        VAP2ARCSEN = VA2ARCSEN * (-1 - VETE + (VE1 ^ 2 / 12) * (5 + (3 * VETF) - ((VE1 ^ 2 / 2) * VETG)))
        VETH = 1 + (2 * vetd) + VETE - ((VE1 ^ 2 / 20) * (5.5 + (4 * vetd * (7 + (6 * vetd)))))
        VET3 = (VE1 / Cos(VTANGENTEA) * (1 - VE1 ^ 2 / 6 * VETH))
        VETR3 = VTANGENTEA + VAP2ARCSEN
        VETS3 = Sin(VETR3)
        VETL1 = ((PI * DgTEMP) / 180) + VET3
        VETCLA = Cos(VETR3)
        VETL2 = VET3 * VETS3 + (VET3 ^ 3 / 3 * VETS3 * VETCLA ^ 2 * (1 + 3 * VETE + 2 * VETE ^ 2)) + (VET3 ^ 5 / 15 * VETS3 * VETCLA ^ 4 * (2 - vetd))
        ' VETL5 is the stored scale factor: Kº times a series in (VET3·cos φ) up to the sixth
        ' power.
        VETL5 = VD * (1 + (VET3 ^ 2 * VETCLA ^ 2 / 2 * (1 + VETE)) + (VET3 ^ 4 * VETCLA ^ 4 / 24 * (5 - (4 * vetd) + (14 * VETE) + (13 * VETE ^ 2) - (28 * vetd * VETE) + (4 * VETE ^ 3) - (48 * vetd * VETE ^ 2) - (24 * vetd * VETE ^ 3))) + (VET3 ^ 6 * VETCLA ^ 6 / 720 * (61 - (148 * vetd) + (16 * vetd ^ 2))))
        '*************************************************************
        VETR = 1 + VETE + ((VET3 ^ 2 * VETCLA ^ 2 / 12) * (5 - (4 * vetd) + (42 * VETE) + (13 * VETE ^ 2)))
        VRMC4 = VD * (1 + ((VET3 ^ 2 * VETCLA ^ 2 / 2) * VETR))
        '*************************************************************
        VFATOR = VETL5 - VRMC4
        ' CALCULA_CONVERGENCIA_FATORDEESCALA also writes VFATORESCALA, so the value left is from
        ' whichever routine ran last.
        VFATORESCALA = Format((VETL5), "#0.00000000")
    End Sub

    ''' <summary>
    ''' Treats VLACM and VLOCM as decimal degrees and passes them through a packed D.MMSSsssss
    ''' number. It then finds the 6° zone central meridian and writes the meridian convergence and a
    ''' scale factor.
    ''' </summary>
    Private Sub CALCULA_CONVERGENCIA_FATORDEESCALA()
        '**************************************************************
        '*************************************************************
        '***********************************
        Dim VLATITUDEcm As Double
        VLATITUDEcm = VLACM
        '************************
        '*
        Dim VLAgraus As String
        Dim ELA As String
        Dim VLaITUDEminu As String
        Dim VLAseg As String
        Dim VLAsegdec As String

        ' Latitude is split into degree text, two-digit minutes ELA, two-digit whole seconds
        ' VLAseg and a five-digit seconds fraction VLAsegdec, ready to be packed below. Abs drops
        ' the sign of VLACM, so the hemisphere comes only from ComboBox3.
        VLAgraus = CStr(Abs(Fix(VLATITUDEcm)))
        ELA = CStr(Abs(Fix((VLATITUDEcm - Fix(VLATITUDEcm)) * 60)))
        VLaITUDEminu = Format(Abs(((VLATITUDEcm - Fix(VLATITUDEcm)) * 60 - Fix((VLATITUDEcm - Fix(VLATITUDEcm)) * 60)) * 60), "00.00000")
        ELA = ELA.PadLeft(2, "0"c)
        VLAseg = Fix(Val(VLaITUDEminu)).ToString.PadLeft(2, "0"c)
        VLAsegdec = Val(VLaITUDEminu).ToString
        ' Keeps the first five decimals of the seconds by truncation, padded to five digits; e.g.
        ' 07.5 seconds gives "50000".
        VLAsegdec = Fix((Val(VLAsegdec) - Fix(Val(VLAseg))) * 100000).ToString.PadLeft(5, "0"c)
        '
        '
        Dim VLONGITUDEcm As Double
        VLONGITUDEcm = VLOCM
        Dim VLOgraus As String
        Dim ELO0 As String
        Dim VLOGITUDEminu As String
        Dim VLOseg As String
        Dim VLOsegdec As String

        VLOgraus = CStr(Abs(Fix(VLONGITUDEcm)))
        ELO0 = CStr(Abs(Fix((VLONGITUDEcm - Fix(VLONGITUDEcm)) * 60)))
        VLOGITUDEminu = Format(Abs(((VLONGITUDEcm - Fix(VLONGITUDEcm)) * 60 - Fix((VLONGITUDEcm - Fix(VLONGITUDEcm)) * 60)) * 60), "00.00000")
        ELO0 = ELO0.PadLeft(2, "0"c)
        VLOseg = Fix(Val(VLOGITUDEminu)).ToString.PadLeft(2, "0"c)
        VLOsegdec = Val(VLOGITUDEminu).ToString
        VLOsegdec = Fix((Val(VLOsegdec) - Fix(Val(VLOseg))) * 100000).ToString.PadLeft(5, "0"c)
        '
        '
        Dim VLATITUDESEGUNDOS As Double
        Dim VLONGITUDESEGUNDOS As Double
        ' The concatenation is parsed as a number; e.g. 15°30'07.5" gives "15.300750000", which is
        ' 15.30075.
        VLATITUDESEGUNDOS = Val(VLAgraus + "." + ELA + VLAseg + VLAsegdec)
        VLONGITUDESEGUNDOS = Val(VLOgraus + "." + ELO0 + VLOseg + VLOsegdec)
        '
        VLONGITUDESEGUNDOS = VLONGITUDESEGUNDOS * (-1)
        '
        If ComboBox3.Text = "N" Then
            VLATITUDESEGUNDOS = VLATITUDESEGUNDOS
        End If
        If ComboBox3.Text = "S" Then
            VLATITUDESEGUNDOS = VLATITUDESEGUNDOS * (-1)
        End If
        Dim VSINAL_SEGA As Double, VSEGSEG As Double, VSEGMIN As Double, VSEGGRAUS As Double, VSEGMINUTO As Double, VSEGSEGUNDO As Double
        ' VSEGMIN holds whole degrees, VSEGGRAUS the packed minutes, VSEGMINUTO whole minutes and
        ' VSEGSEGUNDO seconds; e.g. 15.30075 gives 15, 30.075, 30 and 7.5.
        VSINAL_SEGA = Sign(VLATITUDESEGUNDOS)
        VSEGSEG = VLATITUDESEGUNDOS * VSINAL_SEGA
        ' Int is applied to the absolute value, so it truncates. The sign is restored from
        ' VSINAL_SEGA. The packed MM.SSsssss is rounded to its seven decimals, so a whole minute
        ' that the binary fraction leaves just below (29 as 28.9999999) is not cut one low.
        VSEGMIN = Int(VSEGSEG)
        VSEGGRAUS = Round((VSEGSEG - VSEGMIN) * 100, 7)
        VSEGMINUTO = Int(VSEGGRAUS)
        VSEGSEGUNDO = (VSEGGRAUS - VSEGMINUTO) * 100
        '*
        Dim VSINAL_SEGO As Double, VSEGSEG0 As Double, VSEGMIN0 As Double, VSEGGRAUS0 As Double, VSEGMINUTO0 As Double, VSEGSEGUNDO0 As Double
        VSINAL_SEGO = Sign(VLONGITUDESEGUNDOS)
        VSEGSEG0 = VLONGITUDESEGUNDOS * VSINAL_SEGO
        ' Longitude is unpacked the same way, with its own sign.
        VSEGMIN0 = Int(VSEGSEG0)
        VSEGGRAUS0 = Round((VSEGSEG0 - VSEGMIN0) * 100, 7)
        VSEGMINUTO0 = Int(VSEGGRAUS0)
        VSEGSEGUNDO0 = (VSEGGRAUS0 - VSEGMINUTO0) * 100
        '
        Dim VLATITUDEGRAUS As Double
        ' Decimal degrees rebuilt with the sign restored. Sign of zero is 0, so an exact 0 stays
        ' 0; e.g. 15.30075 with "S" gives −15.502083….
        VLATITUDEGRAUS = (VSEGMIN + VSEGMINUTO / 60 + VSEGSEGUNDO / 3600) * VSINAL_SEGA
        '*
        Dim VLONGITUDEGRAUS As Double
        VLONGITUDEGRAUS = (VSEGMIN0 + VSEGMINUTO0 / 60 + VSEGSEGUNDO0 / 3600) * VSINAL_SEGO
        '******
        Dim VFUSO As Integer
        ' Central meridian of the 6° zone holding the longitude. Int floors, so −47.5 gives
        ' Int(−7.92) = −8, then −48 + 3 = −45.
        VFUSO = Int(VLONGITUDEGRAUS / 6) * 6 + 3
        '
        Dim VFUSOF As Integer
        VFUSOF = Int(VFUSO / 6) + 31
        '
        Dim VMeridianoCentral As Integer
        VMeridianoCentral = VFUSO
        '*
        Dim VFUSOD As Integer
        VFUSOD = Int(VMeridianoCentral / 6) + 31
        '**********************************************
        Dim VFs As Double
        ' Scale factor Kº/√(1 − B²) with B = cos φ·sin(λ − λ0). It equals Kº on the central
        ' meridian and grows away from it.
        VFs = Kº / Sqrt(1 - (Cos(RADIANOS(VLATITUDEGRAUS)) * Sin(RADIANOS(VLONGITUDEGRAUS - VMeridianoCentral))) ^ 2)
        '****************************************
        'CONVERGENCIA*MERIDIANA******************
        '*
        Dim VCONVSINAL As String
        Dim VCONVERGENCIA0 As Double

        ' Convergence as (λ − λ0)·sin φ in degrees; e.g. λ = −47.5, λ0 = −45 and φ = −15.5 give
        ' −2.5·(−0.2672) ≈ 0.668°, so "+0°40'" and about 5 seconds.
        VCONVERGENCIA0 = ((VLONGITUDEGRAUS - VMeridianoCentral) * Sin(RADIANOS(VLATITUDEGRAUS)))
        ' Zero counts as "+". Only this sign string carries the direction, because the parts below
        ' take absolute values.
        If (VCONVERGENCIA0 < 0) Then
            VCONVSINAL = "-"
        Else
            VCONVSINAL = "+"
        End If
        Dim VPESCGraus As String, VPESCmin As String, VPESCseg As String
        '*
        VPESCGraus = CStr(Abs(Fix(VCONVERGENCIA0)))
        VPESCmin = CStr(Abs(Fix((VCONVERGENCIA0 - Fix(VCONVERGENCIA0)) * 60)))
        VPESCseg = Format(Abs(((VCONVERGENCIA0 - Fix(VCONVERGENCIA0)) * 60 - Fix((VCONVERGENCIA0 - Fix(VCONVERGENCIA0)) * 60)) * 60), "00.000")

        VCM = VCONVSINAL + VPESCGraus + "°" + VPESCmin + "'" + VPESCseg + Chr(34) + " "

        ' Formatted to eight decimals with the current culture's decimal mark, with no comma
        ' replacement as in the coordinate text.
        VFATORESCALA = Format((VFs), "#0.00000000")
    End Sub

End Class
