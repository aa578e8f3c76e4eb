' Saves the memorial form's state to a registry key under the current user, and opens a memorial
' data file for reading. GR_VAR_REGX writes header values from the form's text boxes and combo
' boxes, then one or more values per vertex from the shared vertex arrays, then totals and summary
' values. For XTIPO 4, 5, 6, 9, 91 and 92 it first computes local coordinates, and it computes
' fields X29 to X33 of each vertex from that vertex's X and Y instead of reading them from the
' arrays. SUB_PERIMETRO runs just before the totals, so X84 reflects the current distances.
' LER_DADOSX reads the file's first line into the shared X00 and hands the rest of the reading to
' a routine chosen by that line's prefix, while GR_VAR_REGX sets X00 to "*".
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.IO
Imports System.Math

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every value through the single key handle K_MEMREG, which is opened at the start and
    ''' closed at the end, so no other routine may close or replace K_MEMREG while this runs.
    ''' </summary>
    Private Sub GR_VAR_REGX()

        ' The subkey MEMREG must already exist under HKEY_CURRENT_USER: OpenSubKey does not create
        ' it, and it returns Nothing when the subkey is absent.
        K_MEMREG = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(MEMREG, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

        K_MEMREG.SetValue("VXTIPO", XTIPO, Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("VXARQM", XARQM, Microsoft.Win32.RegistryValueKind.String)

        ' X00 is stored first and then tested by the vertex section below, which picks its layout
        ' from it; with "*" each vertex is packed into a single string value.
        X00 = "*"
        K_MEMREG.SetValue("X00", X00, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X01", TXTCODIGO.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X02", TXTIMOVEL.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X03", TXTPROPRIETARIO.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X04", TXTMUNICIPIO.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X05", TXTESTADO.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X06", TXTCOMARCA.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X07", TXTMATRICULA.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X08", TXTCERTIFICA.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X09", TXTCPFCNPJ.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X11", ComboBox4.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X12", ComboBox5.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X13", ComboBox6.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X14", ComboBox1.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X15", ComboBox3.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X17", TXTCNS.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X18", TXTCINCRA.Text, Microsoft.Win32.RegistryValueKind.String)

        ' The local coordinates are computed here, before X19 is written, so XSGL reflects this
        ' vertex set. A failure of either computation is told, and the local values then keep
        ' what they held before.
        If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Or XTIPO = 91 Or XTIPO = 92 Then
            If XNPT > 0 Then
                Try
                    CALCULA_LOCAL()
                    CALCULA_LOCAL_SGL()
                Catch Exp As System.Exception
                    MsgBox("*** ERRO NO CÁLCULO DAS COORDENADAS LOCAIS! *** " & Exp.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If

        ' X20 holds the vertex count, so a reader knows how many per-vertex entries follow; X19 is
        ' written only after the local computation above has had its chance to update XSGL.
        K_MEMREG.SetValue("X19", XSGL, Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X20", XNPT, Microsoft.Win32.RegistryValueKind.DWord)

        If XNPT > 0 And X00 = "*" Then
            For I = 0 To XNPT - 1
                ' Large vertex sets print a progress number on the AutoCAD command line; for
                ' example, with 600 vertices the editor shows 1 to 600.
                If XNPT > 500 Then
                    ed.WriteMessage(vbCrLf & CStr(I + 1))
                End If

                X21 = XVERTICE(I)
                X22 = XPONTO(I)
                X23 = XDISTANCIA(I)
                X23A = XRAIO(I)
                X23B = XCOMP(I)
                X24 = XAZIMUTE(I)
                X25 = XCOORDX(I)
                X26 = XCOORDY(I)
                X27 = XSITUACAO(I)
                ' Semicolons in the confrontation text become colons, so they cannot be mistaken
                ' for the field separators of the packed record built below.
                X28 = XCONFRONTA(I).Replace(";", ":")


                ' For these types, CONVERTE_UTMGEO and CALCULA_CONVERGENCIA_FATORDEESCALA take
                ' their input from VUTMX and VUTMY. They leave their results in VLA, VLO, VLADEC,
                ' VLODEC, VFATORESCALA and VCM, which are read right after the calls.
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Or XTIPO = 91 Or XTIPO = 92 Then
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE_UTMGEO()
                    CALCULA_CONVERGENCIA_FATORDEESCALA()
                    ' The first vertex's point name and computed values are kept in XPONTO1,
                    ' XLONGIT, XLATITU, XFATORK and XCONVER, and are written later as X51 to X55.
                    If I = 0 Then
                        XPONTO1 = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If

                    X29 = VFATORESCALA
                    X30 = VLA
                    X31 = VLO
                    X32 = VLADEC
                    X33 = VLODEC
                Else
                    ' Other types take fields X29 to X33 from the arrays as they stand, and leave
                    ' XPONTO1 and the related summary values as they were.
                    X29 = XFESCALA(I)
                    X30 = XLATITUDE(I)
                    X31 = XLONGITUDE(I)
                    X32 = XLATDEC(I)
                    X33 = XLONDEC(I)
                End If

                X34 = XCOORDZ(I)
                X35 = XSGX(I)
                X36 = XSGY(I)
                X37 = XSGZ(I)
                ' A missing PDF text or handle is replaced by an empty string in the array itself,
                ' so the array holds "" after this point, not only the record.
                If IsNothing(XDADOSPDF(I)) Then
                    XDADOSPDF(I) = ""
                End If
                X38 = XDADOSPDF(I)

                If IsNothing(XHANDLE(I)) Then
                    XHANDLE(I) = ""
                End If

                X39 = XHANDLE(I)

                X40 = XCOORDTLX(I)
                X41 = XCOORDTLY(I)
                X42 = XCOORDTLZ(I)
                X43 = XDISTUTM(I)
                X44 = XDISTTL(I)
                X45 = XAZMUTM(I)
                X46 = XAZMTL(I)
                X47 = XMETPOS(I)
                X48 = XTIPLIM(I)
                X49 = XCNS(I)
                X50 = XMATR(I)

                Dim XCON01 As String
                ' The record is 32 fields in a fixed order, X21 to X50 with X23A and X23B after
                ' X23, each followed by ";", with a final "*" after the last separator. A vertex
                ' whose fields are A, B and so on therefore gives "A;B;...;*".
                XCON01 = X21 + ";" + X22 + ";" + X23 + ";" + X23A + ";" + X23B + ";" + X24 + ";" + X25 + ";" + X26 + ";" + X27 + ";" + X28 + ";" + X29 + ";" + X30 + ";"

                Dim XCON02 As String
                XCON02 = XCON01 + X31 + ";" + X32 + ";" + X33 + ";" + X34 + ";" + X35 + ";" + X36 + ";" + X37 + ";" + X38 + ";" + X39 + ";" + X40 + ";"

                Dim XCON03 As String


                XCON03 = XCON02 + X41 + ";" + X42 + ";" + X43 + ";" + X44 + ";" + X45 + ";" + X46 + ";" + X47 + ";" + X48 + ";" + X49 + ";" + X50 + ";*"

                ' The value name is "X20" followed by the vertex index, so I = 0 gives "X200" and
                ' I = 12 gives "X2012", which are all distinct from the count value "X20".
                K_MEMREG.SetValue("X20" + CStr(I), XCON03, Microsoft.Win32.RegistryValueKind.String)

            Next
        End If

        ' In this layout each field of each vertex gets its own value, named by the field prefix
        ' followed by the vertex index, so X25 with I = 3 is written as "X253".
        If XNPT > 0 And X00 <> "*" Then
            For I = 0 To XNPT - 1
                If XNPT > 500 Then
                    ed.WriteMessage(vbCrLf & "GR-REG>>> " & CStr(I) & "-" & X22)
                End If

                K_MEMREG.SetValue("X21" + CStr(I), XVERTICE(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X22" + CStr(I), XPONTO(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X23" + CStr(I), XDISTANCIA(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X23A" + CStr(I), XRAIO(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X23B" + CStr(I), XCOMP(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X24" + CStr(I), XAZIMUTE(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X25" + CStr(I), XCOORDX(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X26" + CStr(I), XCOORDY(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X27" + CStr(I), XSITUACAO(I), Microsoft.Win32.RegistryValueKind.String)
                ' The confrontation text is written as it stands here, since no separator is
                ' involved.
                K_MEMREG.SetValue("X28" + CStr(I), XCONFRONTA(I), Microsoft.Win32.RegistryValueKind.String)
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Or XTIPO = 91 Or XTIPO = 92 Then
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE_UTMGEO()
                    CALCULA_CONVERGENCIA_FATORDEESCALA()
                    If I = 0 Then
                        XPONTO1 = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If

                    K_MEMREG.SetValue("X29" + CStr(I), VFATORESCALA, Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X30" + CStr(I), VLA, Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X31" + CStr(I), VLO, Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X32" + CStr(I), VLADEC, Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X33" + CStr(I), VLODEC, Microsoft.Win32.RegistryValueKind.String)
                Else
                    K_MEMREG.SetValue("X29" + CStr(I), XFESCALA(I), Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X30" + CStr(I), XLATITUDE(I), Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X31" + CStr(I), XLONGITUDE(I), Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X32" + CStr(I), XLATDEC(I), Microsoft.Win32.RegistryValueKind.String)
                    K_MEMREG.SetValue("X33" + CStr(I), XLONDEC(I), Microsoft.Win32.RegistryValueKind.String)
                End If
                K_MEMREG.SetValue("X34" + CStr(I), XCOORDZ(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X35" + CStr(I), XSGX(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X36" + CStr(I), XSGY(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X37" + CStr(I), XSGZ(I), Microsoft.Win32.RegistryValueKind.String)

                ' RegistryKey.SetValue throws on a Nothing value, which is why these two arrays
                ' are given "" before they are written.
                If IsNothing(XDADOSPDF(I)) Then
                    XDADOSPDF(I) = ""
                End If
                K_MEMREG.SetValue("X38" + CStr(I), XDADOSPDF(I), Microsoft.Win32.RegistryValueKind.String)

                If IsNothing(XHANDLE(I)) Then
                    XHANDLE(I) = ""
                End If
                K_MEMREG.SetValue("X39" + CStr(I), XHANDLE(I), Microsoft.Win32.RegistryValueKind.String)

                K_MEMREG.SetValue("X40" + CStr(I), XCOORDTLX(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X41" + CStr(I), XCOORDTLY(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X42" + CStr(I), XCOORDTLZ(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X43" + CStr(I), XDISTUTM(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X44" + CStr(I), XDISTTL(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X45" + CStr(I), XAZMUTM(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X46" + CStr(I), XAZMTL(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X47" + CStr(I), XMETPOS(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X48" + CStr(I), XTIPLIM(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X49" + CStr(I), XCNS(I), Microsoft.Win32.RegistryValueKind.String)
                K_MEMREG.SetValue("X50" + CStr(I), XMATR(I), Microsoft.Win32.RegistryValueKind.String)

            Next
        End If

        ' The perimeter is recomputed from the current distances before X84 is written.
        SUB_PERIMETRO()

        ' X51 to X55 hold whatever the first vertex left in them during the loop, or their earlier
        ' values when the type skipped that computation or there were no vertices.
        K_MEMREG.SetValue("X51", XPONTO1, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X52", XLONGIT, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X53", XLATITU, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X54", XFATORK, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X55", XCONVER, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X56", XDATUM, Microsoft.Win32.RegistryValueKind.String)

        ' Val turns IDATUM into a number for the DWORD value; text that does not start with a
        ' number gives 0.
        K_MEMREG.SetValue("X57", Val(IDATUM), Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X58", XFLAGC, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X59", XFLAGV, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X60", XFLAGIMP, Microsoft.Win32.RegistryValueKind.String)

        ' As with X57, Val gives 0 for an empty or non-numeric combo text, so the remaining
        ' values are still written and the key closed.
        K_MEMREG.SetValue("X61", Val(ComboBox11.Text), Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X62", Val(ComboBox12.Text), Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X63", Val(ComboBox13.Text), Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X64", Val(ComboBox14.Text), Microsoft.Win32.RegistryValueKind.DWord)
        K_MEMREG.SetValue("X65", Val(ComboBox15.Text), Microsoft.Win32.RegistryValueKind.DWord)


        ' Responsible-person data goes to X71 to X74, and the date, areas and perimeters go to X81
        ' to X87, all taken as they stand.
        K_MEMREG.SetValue("X71", TXTRESPONSAVEL.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X72", TXTTITULO.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X73", TXTCREA.Text, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X74", TXTART.Text, Microsoft.Win32.RegistryValueKind.String)

        K_MEMREG.SetValue("X81", XDATA, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X82", XAREAM2, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X83", XAREAHA, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X84", XPERIMETRO, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X85", XAREALOCM2, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X86", XAREALOCHA, Microsoft.Win32.RegistryValueKind.String)
        K_MEMREG.SetValue("X87", XPERILOCAL, Microsoft.Win32.RegistryValueKind.String)

        ' The key is closed once every value above is written.
        K_MEMREG.Close()

    End Sub
    ''' <summary>
    ''' Sums the vertex distances into XPERIMETRO; when XNPT is 0 the routine does nothing, and
    ''' XPERIMETRO keeps its earlier value.
    ''' </summary>
    Sub SUB_PERIMETRO()

        If XNPT > 0 Then
            Dim XPERTOTAL As Double
            XPERTOTAL = 0
            For I = 0 To XNPT - 1
                ' Each distance is first rounded to NCDD decimals by FormatNumber and then added
                ' as a number, so the total is a sum of rounded values. For example, with NCDD =
                ' 1, the distances 10.26 and 5.54 become 10.3 and 5.5, and the total is 15.8.
                XPERTOTAL = XPERTOTAL + FormatNumber(XDISTANCIA(I), NCDD)
            Next
            ' The total is stored as text, which is how X84 is written to the registry.
            XPERIMETRO = CStr(XPERTOTAL)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing when the file XARQM does not exist; otherwise it opens the file, reads its
    ''' first line and closes it after the chosen reader returns.
    ''' </summary>
    Private Sub LER_DADOSX()

        If System.IO.File.Exists(XARQM) = False Then
            Exit Sub
        End If

        ' The file stays open as file number 2 while the reading routine chosen below runs.
        FileOpen(2, XARQM, OpenMode.Input)

        ' The first line replaces X00, so the value "*" set by GR_VAR_REGX is overwritten here.
        X00 = LineInput(2)

        ' The three prefix tests run one after another on X00 as it stands after each routine
        ' returns. Mid gives a shorter string for a short line, so a line of fewer than four
        ' characters simply matches no prefix.
        If Mid(X00, 1, 4) = "00-*" Then
            LER_DADOSX00()
        End If

        If Mid(X00, 1, 4) = "00**" Then
            LER_DADOSXXX()
        End If

        If Mid(X00, 1, 3) = "01-" Then
            LER_DADOSXVV()
        End If

        ' The file is closed here whether or not a prefix matched.
        FileClose(2)

    End Sub

End Class
