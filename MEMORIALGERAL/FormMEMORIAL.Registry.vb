' Keeps the memorial form's state in the current-user registry key named by MGEREG. One method
' loads the saved values into shared fields and form controls, another writes them back, and a
' third turns a UTM easting and northing into southern-hemisphere latitude and longitude.
' Per-vertex data lives under indexed value names such as VSXCOORDX0 and VSXCOORDX1, with the
' count in VSXNPT, so reading and writing must agree on that count. When VIXTIPO is 4, 5 or 6,
' saving runs the conversion for each vertex, passing it data through the shared VUTMX and VUTMY
' fields and reading results from VLA and VLO. The conversion depends on IDATUM and XMC, which
' loading restores from VSXIDATUM and VSXMERIDIANO.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports System.Math
Imports Microsoft.Win32

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Public Sub SUB_MEMORIAL_LE_VAR()

        ' Opened read-only here. The save method reopens the same field writable, and each method
        ' closes it at its end.
        K_MGEREG = Registry.CurrentUser.OpenSubKey(MGEREG)
        ' These four names have no default, so the key must already hold them. VSXDRVT is used
        ' below as the folder prefix for the default memorial file name.
        VSXIDE = K_MGEREG.GetValue("VSXIDE").ToString
        VSXIDEV = K_MGEREG.GetValue("VSXIDEV").ToString
        VSXDRV = K_MGEREG.GetValue("VSXDRV").ToString
        VSXDRVT = K_MGEREG.GetValue("VSXDRVT").ToString
        VSXIDELIC = K_MGEREG.GetValue("VSXIDELIC", "").ToString
        ' The label keeps its designer text when no value is stored.
        If VSXIDELIC <> "" Then
            LBLVSXIDELIC.Text = VSXIDELIC
        End If
        VSXMEARQ = K_MGEREG.GetValue("VSXMEARQ", "").ToString
        VIXMEARQT = K_MGEREG.GetValue("VIXMEARQT", 0)
        ' The default name is built from the drive prefix and the numeric counter; for example,
        ' VIXMEARQT = 3 gives VSXDRVT & MEMORIAL3.MEM.
        VSXMEARQT = K_MGEREG.GetValue("VSXMEARQT", VSXDRVT & "MEMORIAL" & VIXMEARQT & ".MEM").ToString
        ' The saved path is used only if it is non-empty and the file still exists; otherwise the
        ' default name is used. The chosen path becomes the window caption.
        If VSXMEARQ = "" Then
            NOMEARQ = VSXMEARQT
        ElseIf IO.File.Exists(VSXMEARQ) Then
            NOMEARQ = VSXMEARQ
        Else
            NOMEARQ = VSXMEARQT
        End If
        Text = NOMEARQ

        VIXTIPO = K_MGEREG.GetValue("VIXTIPO")
        TXT02.Text = K_MGEREG.GetValue("VSXIMOVEL", "").ToString
        TXT03.Text = K_MGEREG.GetValue("VSXPROPRIETARIO", "").ToString
        TXT04.Text = K_MGEREG.GetValue("VSXMUNICIPIO", "").ToString
        TXT05.Text = K_MGEREG.GetValue("VSXESTADO", "").ToString
        TXT06.Text = K_MGEREG.GetValue("VSX06", "").ToString
        TXT07.Text = K_MGEREG.GetValue("VSX07", "").ToString
        TXT08.Text = K_MGEREG.GetValue("VSX08", "").ToString
        TXT09.Text = K_MGEREG.GetValue("VSX09", "").ToString
        TXT10.Text = K_MGEREG.GetValue("VSX10", "").ToString
        ' XMC feeds CONVERTE, which negates it to get the central meridian, so a west meridian is
        ' stored as a positive number such as 51.
        XMC = K_MGEREG.GetValue("VSXMERIDIANO", "").ToString
        ComboBox4.Text = XMC
        ComboBox5.Text = K_MGEREG.GetValue("VSXESCALA", "2000").ToString
        ComboBox6.Text = K_MGEREG.GetValue("VSXFORMATO", "A0").ToString
        ComboBox10.Text = K_MGEREG.GetValue("VSXMODMEM", "GERAL").ToString
        TXT15.Text = K_MGEREG.GetValue("VSX15", "").ToString
        TXT16.Text = K_MGEREG.GetValue("VSX16", "").ToString
        TXT17.Text = K_MGEREG.GetValue("VSX17", "").ToString
        TXT18.Text = K_MGEREG.GetValue("VSX18", "").ToString
        TXTRESPONSAVEL.Text = K_MGEREG.GetValue("VSXRESPONSAVEL", "").ToString
        TXTTITULO.Text = K_MGEREG.GetValue("VSXTITULO", "").ToString
        TXTCREA.Text = K_MGEREG.GetValue("VSXCREA", "").ToString
        TXT74.Text = K_MGEREG.GetValue("VSX74", "").ToString

        ' Vertex count. Each index from 0 to XNPT-1 has its own set of value names, and the arrays
        ' must hold at least XNPT entries.
        XNPT = K_MGEREG.GetValue("VSXNPT", 0)
        ' Cleared first, so a count of zero leaves the list empty.
        LBPONTOS.Items.Clear()
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                ' Missing per-index values load as empty strings rather than failing.
                XVERTICE(I) = K_MGEREG.GetValue("VSXVERTICE" & I, "").ToString
                XPONTO(I) = K_MGEREG.GetValue("VSXPONTO" & I, "").ToString
                XDISTANCIA(I) = K_MGEREG.GetValue("VSXDISTANCIA" & I, "").ToString
                XRAIO(I) = K_MGEREG.GetValue("VSXRAIO" & I, "").ToString
                XCOMP(I) = K_MGEREG.GetValue("VSXCOMP" & I, "").ToString
                XAZIMUTE(I) = K_MGEREG.GetValue("VSXAZIMUTE" & I, "").ToString
                XCOORDX(I) = K_MGEREG.GetValue("VSXCOORDX" & I, "").ToString
                XCOORDY(I) = K_MGEREG.GetValue("VSXCOORDY" & I, "").ToString
                XSITUACAO(I) = K_MGEREG.GetValue("VSXSITUACAO" & I, "").ToString
                XCONFRONTA(I) = K_MGEREG.GetValue("VSXCONFRONTA" & I, "").ToString
                XFESCALA(I) = K_MGEREG.GetValue("VSXFESCALA" & I, "").ToString
                XLATITUDE(I) = K_MGEREG.GetValue("VSXLATITUDE" & I, "").ToString
                XLONGITUDE(I) = K_MGEREG.GetValue("VSXLONGITUDE" & I, "").ToString
            Next I
            ' Called only when at least one vertex was loaded.
            LBPONTOS_ATUALIZA()
        End If

        XDATA = K_MGEREG.GetValue("VSXDATA", "").ToString
        XAREAM2 = K_MGEREG.GetValue("VSXAREAM2", "").ToString
        XAREAHA = K_MGEREG.GetValue("VSXAREAHA", "").ToString
        XPERIMETRO = K_MGEREG.GetValue("VSXPERIMETRO", "").ToString
        ' Shows hectares first, then square metres, joined by a slash.
        TXT43.Text = XAREAHA & " / " & XAREAM2
        TXT44.Text = XPERIMETRO
        XPONTOX = K_MGEREG.GetValue("VSXPONTOX", "").ToString
        XLONGIT = K_MGEREG.GetValue("VSXLONGIT", "").ToString
        XLATITU = K_MGEREG.GetValue("VSXLATITU", "").ToString
        XFATORK = K_MGEREG.GetValue("VSXFATORK", "").ToString
        XCONVER = K_MGEREG.GetValue("VSXCONVER", "").ToString
        XDATUM = K_MGEREG.GetValue("VSXDATUM", "").ToString
        ' The datum index defaults to 3 and is stored as a string. CONVERTE picks the ellipsoid
        ' axes by comparing it with 0 to 3.
        IDATUM = K_MGEREG.GetValue("VSXIDATUM", "3").ToString
        XFLAGC = K_MGEREG.GetValue("VSXFLAGC", "").ToString
        XFLAGV = K_MGEREG.GetValue("VSXFLAGV", "").ToString
        ' Decimal-place counts default to 2.
        NCDA = K_MGEREG.GetValue("VSXNCDA", 2)
        NCDD = K_MGEREG.GetValue("VSXNCDD", 2)
        NCDC = K_MGEREG.GetValue("VSXNCDC", 2)
        TXT81.Text = K_MGEREG.GetValue("VSX81", "").ToString
        TXT82.Text = K_MGEREG.GetValue("VSX82", "").ToString
        TXT83.Text = K_MGEREG.GetValue("VSX83", "").ToString
        TXT84.Text = K_MGEREG.GetValue("VSX84", "").ToString
        ' Only the NCDA lookup is shifted by one. With the defaults, an NCDA of 2 shows entry 3 of
        ' XLNCDA, while NCDD and NCDC of 2 show entry 2 of their lists.
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox8.Text = XLNCDD(NCDD)
        ComboBox9.Text = XLNCDC(NCDC)
        ComboBox7.Text = XLDATUM(IDATUM)

        K_MGEREG.Close()

    End Sub
    Public Sub SUB_MEMORIAL_GR_VAR()

        ' Opened writable. Values are written as String except counts and type codes, which are
        ' written as DWord to match the numeric defaults the loader uses.
        K_MGEREG = Registry.CurrentUser.OpenSubKey(MGEREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        K_MGEREG.SetValue("VSXMEARQ", VSXMEARQ, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXMEARQT", VSXMEARQT, RegistryValueKind.String)
        K_MGEREG.SetValue("VIXMEARQT", VIXMEARQT, RegistryValueKind.DWord)
        K_MGEREG.SetValue("VIXTIPO", VIXTIPO, RegistryValueKind.DWord)
        K_MGEREG.SetValue("VSXIMOVEL", TXT02.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXPROPRIETARIO", TXT03.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXMUNICIPIO", TXT04.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXESTADO", TXT05.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX06", TXT06.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX07", TXT07.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX08", TXT08.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX09", TXT09.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX10", TXT10.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXMERIDIANO", XMC, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXESCALA", ComboBox5.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXFORMATO", ComboBox6.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXMODMEM", ComboBox10.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXRESPONSAVEL", TXTRESPONSAVEL.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXTITULO", TXTTITULO.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXCREA", TXTCREA.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX74", TXT74.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX15", TXT15.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX16", TXT16.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX17", TXT17.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX18", TXT18.Text, RegistryValueKind.String)
        ' Indices at or past the new count are not deleted, but the loader stops at VSXNPT, so
        ' they are never read back.
        K_MGEREG.SetValue("VSXNPT", XNPT, RegistryValueKind.DWord)
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                K_MGEREG.SetValue("VSXVERTICE" & I, XVERTICE(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXPONTO" & I, XPONTO(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXDISTANCIA" & I, XDISTANCIA(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXRAIO" & I, XRAIO(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXCOMP" & I, XCOMP(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXAZIMUTE" & I, XAZIMUTE(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXCOORDX" & I, XCOORDX(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXCOORDY" & I, XCOORDY(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXSITUACAO" & I, XSITUACAO(I), RegistryValueKind.String)
                K_MGEREG.SetValue("VSXCONFRONTA" & I, XCONFRONTA(I), RegistryValueKind.String)
                ' For types 4, 5 and 6, the scale factor, latitude and longitude are recomputed
                ' from the vertex's UTM coordinates instead of saving the loaded strings.
                If VIXTIPO = 4 Or VIXTIPO = 5 Or VIXTIPO = 6 Then
                    ' CONVERTE takes its input only from these shared fields, so they must be set
                    ' before each call. The stored scale factor is whatever VFATORESCALA holds
                    ' after CALCULA_FATOR_ESCALA runs.
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE()
                    CALCULA_FATOR_ESCALA()
                    K_MGEREG.SetValue("VSXFESCALA" & I, VFATORESCALA, RegistryValueKind.String)
                    K_MGEREG.SetValue("VSXLATITUDE" & I, VLA, RegistryValueKind.String)
                    K_MGEREG.SetValue("VSXLONGITUDE" & I, VLO, RegistryValueKind.String)
                Else
                    K_MGEREG.SetValue("VSXFESCALA" & I, XFESCALA(I), RegistryValueKind.String)
                    K_MGEREG.SetValue("VSXLATITUDE" & I, XLATITUDE(I), RegistryValueKind.String)
                    K_MGEREG.SetValue("VSXLONGITUDE" & I, XLONGITUDE(I), RegistryValueKind.String)
                End If
            Next I
            ' Runs after all vertices are written, and only when there is at least one.
            SUB_PERIMETRO()
        End If
        ' The .MEM goes first: for types 4 to 6 it computes the first vertex's values, stored next.
        SUB_GRAVARDADOSX()
        K_MGEREG.SetValue("VSXDATA", XDATA, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXAREAM2", XAREAM2, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXAREAHA", XAREAHA, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXPERIMETRO", XPERIMETRO, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXPONTOX", XPONTOX, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXLONGIT", XLONGIT, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXLATITU", XLATITU, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXFATORK", XFATORK, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXCONVER", XCONVER, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXDATUM", XDATUM, RegistryValueKind.String)
        ' IDATUM is written as text, matching the string default used when loading.
        K_MGEREG.SetValue("VSXIDATUM", CStr(IDATUM), RegistryValueKind.String)
        K_MGEREG.SetValue("VSXFLAGC", XFLAGC, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXFLAGV", XFLAGV, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXNCDA", NCDA, RegistryValueKind.DWord)
        K_MGEREG.SetValue("VSXNCDD", NCDD, RegistryValueKind.DWord)
        K_MGEREG.SetValue("VSXNCDC", NCDC, RegistryValueKind.DWord)
        K_MGEREG.SetValue("VSX81", TXT81.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX82", TXT82.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX83", TXT83.Text, RegistryValueKind.String)
        K_MGEREG.SetValue("VSX84", TXT84.Text, RegistryValueKind.String)
        K_MGEREG.Close()

    End Sub

    ''' <summary>
    ''' Converts the UTM pair in VUTMX and VUTMY into degree-minute-second strings VLA and VLO and
    ''' packed numbers VLACM and VLOCM. It assumes the southern hemisphere, takes the central
    ''' meridian from XMC and uses the ellipsoid chosen by IDATUM.
    ''' </summary>
    Public Sub CONVERTE()
        PI = 3.14159265358979
        Dim VUTMXX, VUTMYX, FUSOX, LONGGRAUS, LATGRAUS, LONGMIN, LATMIN, LONGSEG, LATSEG As Double
        Dim VUTMZONAX, VULN, VULA As String
        Dim PHILINHA, MERIDIANOC, VAA, VNI, FTANGPH, VLG, VLATG, VBB As Double
        '
        ' Parametros do Elipsoide
        If IDATUM = 0 Then
            VAA = 6378160
            VBB = 6356774.71919531
        End If
        If IDATUM = 1 Then
            VAA = 6378388
            VBB = 6356911.94612795
        End If
        If IDATUM = 2 Then
            VAA = 6378137
            VBB = 6356752.31424518
        End If
        If IDATUM = 3 Then
            VAA = 6378137
            VBB = 6356752.31
        End If
        '
        ' Calculando os demais itens do elipsoide
        Dim VAX As Double
        Dim FE As Double = Sqrt(VAA ^ 2 - VBB ^ 2) / VAA
        Dim VA1, VLATR As Double
        ' CH is the second eccentricity, sqrt(a²-b²)/b. Its square, ECO2, drives the corrections
        ' below.
        Dim CH As Double = Sqrt(VAA ^ 2 - VBB ^ 2) / VBB
        Dim VA2 As Double
        Dim ECO2 As Double = CH ^ 2
        Dim VJ2 As Double
        ' Polar radius of curvature, a²/b.
        Dim VRAIOPOLAR As Double = VAA * VAA / VBB
        ' Val reads leading digits and treats only a period as the decimal separator, so the
        ' string 7000000,5 yields 7000000.
        VUTMXX = Val(VUTMX)
        VUTMYX = Val(VUTMY)
        VUTMZONAX = "S"
        ' Removes the 10,000,000 m false northing of the southern hemisphere, leaving a negative
        ' distance from the equator.
        FTANGPH = VUTMYX - 10000000
        ' Example: XMC = 51 gives MERIDIANOC = -51 and FUSOX = (-51 + 183) / 6 = 22.
        MERIDIANOC = Val(XMC) * -1
        FUSOX = (MERIDIANOC + 183) / 6
        ' First latitude estimate in radians. The constant equals 0.9996 × 6,366,197.724 m, so
        ' northing 7,000,000 gives -3,000,000 / 6,363,651.2449 ≈ -0.4714 rad.
        PHILINHA = FTANGPH / 6363651.2449104
        ' Radius of curvature at that latitude, scaled by the 0.9996 central scale factor.
        VNI = VRAIOPOLAR / (1 + ECO2 * Cos(PHILINHA) ^ 2) ^ 0.5 * 0.9996
        ' Removes the 500,000 m false easting and turns the offset into an angle.
        VAX = (VUTMXX - 500000) / VNI
        VA1 = Sin(2 * PHILINHA)
        VA2 = VA1 * Cos(PHILINHA) ^ 2
        VJ2 = PHILINHA + VA1 / 2
        Dim VJ4 As Double = (3 * VJ2 + VA2) / 4
        Dim VJ6 As Double = (5 * VJ4 + VA2 * Cos(PHILINHA) ^ 2) / 3
        Dim VALFA As Double = 0.75 * ECO2
        Dim VBETA As Double = 1.6666666666666667 * VALFA ^ 2
        Dim VGAMA As Double = 1.2962962962962963 * VALFA ^ 3
        ' VBFI is the scaled meridian arc at the first estimate, built from the J2, J4 and J6
        ' terms and the alpha, beta and gamma series coefficients. VB is the leftover northing
        ' divided by VNI.
        Dim VBFI As Double = 0.9996 * VRAIOPOLAR * (PHILINHA - VALFA * VJ2 + VBETA * VJ4 - VGAMA * VJ6)
        Dim VB As Double = (FTANGPH - VBFI) / VNI
        Dim VZETA As Double = ECO2 * VAX ^ 2 / 2 * Cos(PHILINHA) ^ 2
        Dim VXI As Double = VAX * (1 - VZETA / 3)
        Dim VETA As Double = VB * (1 - VZETA) + PHILINHA
        Dim SLATG, SLATM, SLATS, SLONG, SLONM, SLONS As String
        ' Hyperbolic sine of VXI, written out with Exp.
        Dim VSENHXI As Double = (Exp(VXI) - Exp(-VXI)) / 2
        Dim VDLAMBDA As Double = Atan(VSENHXI / Cos(VETA))
        Dim VTAU As Double = Atan(Cos(VDLAMBDA) * Tan(VETA))
        ' Longitude adds the angular offset, in degrees, to the central meridian. Latitude then
        ' refines the first estimate by the difference VTAU - PHILINHA.
        VLG = VDLAMBDA / PI * 180 + MERIDIANOC
        VLATR = PHILINHA + (1 + ECO2 * Cos(PHILINHA) ^ 2 - 1.5 * ECO2 * Sin(PHILINHA) * Cos(PHILINHA) * (VTAU - PHILINHA)) * (VTAU - PHILINHA)
        VLATG = VLATR / PI * 180
        ' Fix truncates toward zero, so degrees, minutes and seconds all share one sign. For
        ' example, VLG = -51.5 gives -51, -30 and 0, which after Abs shows as 51°30'00.000 W.
        LONGGRAUS = Fix(VLG)
        LONGMIN = Fix((VLG - LONGGRAUS) * 60)
        LONGSEG = ((VLG - LONGGRAUS) * 60 - LONGMIN) * 60
        LATGRAUS = Fix(VLATG)
        LATMIN = Fix((VLATG - LATGRAUS) * 60)
        LATSEG = ((VLATG - LATGRAUS) * 60 - LATMIN) * 60
        SLONG = CStr(Abs(LONGGRAUS))
        SLONM = CStr(Abs(LONGMIN))
        SLONS = Format(Abs(LONGSEG), "00.000")
        ' A longitude of exactly zero is labelled W.
        If VLG > 0 Then
            VULN = "E"
        Else
            VULN = "W"
        End If
        VLO = SLONG & "°" & SLONM & "'" & SLONS & """ " & VULN
        SLATG = CStr(Abs(LATGRAUS))
        SLATM = CStr(Abs(LATMIN))
        SLATS = Format(Abs(LATSEG), "00.000")
        ' The latitude hemisphere is fixed at S, matching the false northing removed above.
        VULA = "S"
        VLA = SLATG & "°" & SLATM & "'" & SLATS & """ " & VULA
        ' Packs degrees, minutes and seconds into one D.MMSS number: -51°, -30' and -15.5 seconds
        ' give -51 - 0.30 - 0.00155 = -51.30155.
        VLOCM = LONGGRAUS + LONGMIN / 100 + LONGSEG / 10000
        VLACM = LATGRAUS + LATMIN / 100 + LATSEG / 10000
    End Sub


End Class
