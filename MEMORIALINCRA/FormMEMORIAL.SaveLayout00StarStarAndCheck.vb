' Saves the memorial data to a numbered-line text file and checks that the required fields are
' filled in. GRAVAR_DADOSXXX writes each value on its own line, tagged with a two-digit code and a
' hyphen. Codes 21–50 repeat once for every vertex, and the other codes appear once each. The
' vertex data come from shared arrays sized by XNPT. For some XTIPO values, the geodetic values
' are computed from the UTM coordinates through the conversion routines, using shared variables
' such as VUTMX, VLA and VFATORESCALA. VERIFICADADOSX stops at the first empty field and sets
' XFLAGVERIFICA to False only when every check passes.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    'A - VARIAVEIS QUE DEFINEM TIPO DE MEMORIAL E (VERTICE,PONTO,DISTANCIA,AZIMUTE,...)

    'B- VARIAVEIS DA AREA LOCAL CASO TIPO DE TOTALIZAÇÃO SEJA LOCAL

    Private Sub GRAVAR_DADOSXXX()
        ' File number 2 is opened for output, so any earlier content of XARQM is replaced rather
        ' than appended to.
        FileOpen(2, XARQM, OpenMode.Output, OpenAccess.Write, OpenShare.Default, -1)
        ' The header is the only line written without the hyphen separator.
        PrintLine(2, "00" & "**")
        PrintLine(2, "01" & "-" & TXTCODIGO.Text)
        PrintLine(2, "02" & "-" & TXTIMOVEL.Text)
        PrintLine(2, "03" & "-" & TXTPROPRIETARIO.Text)
        PrintLine(2, "04" & "-" & TXTMUNICIPIO.Text)
        PrintLine(2, "05" & "-" & TXTESTADO.Text)
        PrintLine(2, "06" & "-" & TXTCOMARCA.Text)
        PrintLine(2, "07" & "-" & TXTMATRICULA.Text)
        PrintLine(2, "08" & "-" & TXTCERTIFICA.Text)
        PrintLine(2, "09" & "-" & TXTCPFCNPJ.Text)
        ' Codes with no value are still written, so each code from 00 to 20 appears exactly once
        ' and in order.
        PrintLine(2, "10" & "-")
        PrintLine(2, "11" & "-" & ComboBox4.Text) ' MERIDIANO
        PrintLine(2, "12" & "-" & ComboBox5.Text) ' ESCALA
        PrintLine(2, "13" & "-" & ComboBox6.Text) ' FORMATO
        PrintLine(2, "14" & "-" & ComboBox1.Text) ' MODELO
        PrintLine(2, "15" & "-" & ComboBox3.Text) ' HEMISFERIO
        PrintLine(2, "16" & "-")
        PrintLine(2, "17" & "-" & TXTCNS.Text)
        PrintLine(2, "18" & "-" & TXTCINCRA.Text)
        PrintLine(2, "19" & "-" & XSGL)
        PrintLine(2, "20" & "-" & XNPT)
        ' When XNPT is zero, no vertex block is written and code 51 follows code 20 directly.
        If XNPT > 0 Then
            ' Each vertex adds 30 lines, codes 21 to 50, so a 4-vertex polygon gives 120 lines.
            For I = 0 To XNPT - 1
                PrintLine(2, "21" & "-" & XVERTICE(I))    'vertice
                PrintLine(2, "22" & "-" & XPONTO(I))      'ponto
                ' The distance is padded to 17 characters and the radius is appended on the same
                ' line. For example, "125.30" gets 11 trailing spaces, so the radius starts at
                ' character 21, after "23-". A distance longer than 17 characters is not
                ' truncated, and the radius follows it with no gap.
                PrintLine(2, "23" & "-" & XDISTANCIA(I).PadRight(17, " ") & XRAIO(I))     'distancia/raio
                PrintLine(2, "24" & "-" & XAZIMUTE(I))    'azimute
                PrintLine(2, "25" & "-" & XCOORDX(I))     'coordx
                PrintLine(2, "26" & "-" & XCOORDY(I))     'coordy
                PrintLine(2, "27" & "-" & XSITUACAO(I))   'situacao
                PrintLine(2, "28" & "-" & XCONFRONTA(I))  'confronta
                ' For these types, codes 29–33 are computed from the vertex's UTM coordinates
                ' instead of being read from the stored latitude, longitude and scale arrays.
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Or XTIPO = 91 Or XTIPO = 92 Then
                    ' VUTMX and VUTMY feed the conversion calls. The lines written next hold
                    ' whatever those calls leave in VFATORESCALA, VLA, VLO, VLADEC and VLODEC.
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE_UTMGEO()
                    CALCULA_CONVERGENCIA_FATORDEESCALA()
                    ' Only the first vertex sets XPONTO1, XLONGIT, XLATITU, XFATORK and XCONVER,
                    ' which are written later as codes 51–55.
                    If I = 0 Then
                        CALCULA_CONVERGENCIA_FATORDEESCALA()
                        XPONTO1 = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If
                    PrintLine(2, "29" & "-" & VFATORESCALA)
                    PrintLine(2, "30" & "-" & VLA)
                    PrintLine(2, "31" & "-" & VLO)
                    PrintLine(2, "32" & "-" & VLADEC)
                    PrintLine(2, "33" & "-" & VLODEC)
                Else
                    PrintLine(2, "29" & "-" & XFESCALA(I))       'fatorescala
                    PrintLine(2, "30" & "-" & XLATITUDE(I))      'latitude
                    PrintLine(2, "31" & "-" & XLONGITUDE(I))     'longitude
                    PrintLine(2, "32" & "-" & XLATDEC(I))     'latitude
                    PrintLine(2, "33" & "-" & XLONDEC(I))     'longitude
                End If
                PrintLine(2, "34" & "-" & XCOORDZ(I))     'coordz
                PrintLine(2, "35" & "-" & XSGX(I))        'sgx
                PrintLine(2, "36" & "-" & XSGY(I))        'sgy
                PrintLine(2, "37" & "-" & XSGZ(I))        'sgz
                PrintLine(2, "38" & "-")
                PrintLine(2, "39" & "-")
                PrintLine(2, "40" & "-" & XCOORDTLX(I))     'x local
                PrintLine(2, "41" & "-" & XCOORDTLY(I))     'y local
                PrintLine(2, "42" & "-" & XCOORDTLZ(I))     'z local
                PrintLine(2, "43" & "-" & XDISTUTM(I))     'distancia utm
                PrintLine(2, "44" & "-" & XDISTTL(I))     'distancia local
                PrintLine(2, "45" & "-" & XAZMUTM(I))     'azimute utm
                PrintLine(2, "46" & "-" & XAZMTL(I))     'azimute local
                PrintLine(2, "47" & "-" & XMETPOS(I))     'metodo de posicionamento
                PrintLine(2, "48" & "-" & XTIPLIM(I))     'tipos de limites
                PrintLine(2, "49" & "-" & XCNS(I))
                PrintLine(2, "50" & "-" & XMATR(I))
            Next I
        End If
        ' If the conversion branch did not run for vertex 0, codes 51–55 carry whatever values
        ' these variables already held.
        PrintLine(2, "51" & "-" & XPONTO1)
        PrintLine(2, "52" & "-" & XLONGIT)
        PrintLine(2, "53" & "-" & XLATITU)
        PrintLine(2, "54" & "-" & XFATORK)
        PrintLine(2, "55" & "-" & XCONVER)
        PrintLine(2, "56" & "-" & XDATUM)
        ' Val turns the text into a number, and text that does not start with a number is written
        ' as 0.
        PrintLine(2, "57" & "-" & Val(IDATUM))
        PrintLine(2, "58" & "-" & XFLAGC)
        PrintLine(2, "59" & "-" & XFLAGV)
        PrintLine(2, "60" & "-")
        ' The same Val conversion applies to codes 61 to 65, so an empty setting is saved as 0.
        PrintLine(2, "61" & "-" & Val(NCDA))
        PrintLine(2, "62" & "-" & Val(NCDD))
        PrintLine(2, "63" & "-" & Val(NCDC))
        PrintLine(2, "64" & "-" & Val(NCDG))
        PrintLine(2, "65" & "-" & Val(NCDS))

        PrintLine(2, "66" & "-")
        PrintLine(2, "67" & "-")
        PrintLine(2, "68" & "-")
        PrintLine(2, "69" & "-")
        PrintLine(2, "70" & "-")
        PrintLine(2, "71" & "-" & TXTRESPONSAVEL.Text)
        PrintLine(2, "72" & "-" & TXTTITULO.Text)
        PrintLine(2, "73" & "-" & TXTCREA.Text)
        PrintLine(2, "74" & "-" & TXTART.Text)
        PrintLine(2, "75" & "-")
        PrintLine(2, "76" & "-")
        PrintLine(2, "77" & "-")
        PrintLine(2, "78" & "-")
        PrintLine(2, "79" & "-")
        PrintLine(2, "80" & "-")
        PrintLine(2, "81" & "-" & XDATA)
        PrintLine(2, "82" & "-" & XAREAM2)
        PrintLine(2, "83" & "-" & XAREAHA)
        PrintLine(2, "84" & "-" & XPERIMETRO)
        PrintLine(2, "85" & "-" & XAREALOCM2)
        PrintLine(2, "86" & "-" & XAREALOCHA)
        PrintLine(2, "87" & "-" & XPERILOCAL)
        PrintLine(2, "88" & "-")
        PrintLine(2, "89" & "-")
        PrintLine(2, "90" & "-")
        FileClose(2)

        ' The success message appears only after the file has been closed.
        MsgBox(XARQM & " GRAVADADOS COM SUCESSO!")
    End Sub

    ''' <summary>
    ''' Only an exact empty string fails a check, so a field holding spaces passes. The fields are
    ''' checked in a fixed order, and the first empty one gets focus and a message.
    ''' </summary>
    Private Sub VERIFICADADOSX()

        If TXTIMOVEL.Text = "" Then
            TXTIMOVEL.Focus()
            MsgBox("*** Informe o Imovel. ***")
            Exit Sub
        End If

        If TXTPROPRIETARIO.Text = "" Then
            TXTPROPRIETARIO.Focus()
            MsgBox("*** Informe o Proprietario. ***")
            Exit Sub
        End If

        If TXTMUNICIPIO.Text = "" Then
            TXTMUNICIPIO.Focus()
            MsgBox("*** Informe o Municipio. ***")
            Exit Sub
        End If

        If TXTESTADO.Text = "" Then
            TXTESTADO.Focus()
            MsgBox("*** Informe o Estado. ***")
            Exit Sub
        End If

        If TXTCOMARCA.Text = "" Then
            TXTCOMARCA.Focus()
            MsgBox("*** Informe a Gleba. ***")
            Exit Sub
        End If

        If TXTMATRICULA.Text = "" Then
            TXTMATRICULA.Focus()
            MsgBox("*** Informe a Matricula. ***")
            Exit Sub
        End If


        ' The combo boxes are checked in a different order than they are saved: hemisphere comes
        ' before scale here.
        If ComboBox4.Text = "" Then
            ComboBox4.Focus()
            MsgBox("*** Selecione um MERIDIANO. ***")
            Exit Sub
        End If

        If ComboBox3.Text = "" Then
            ComboBox3.Focus()
            MsgBox("*** Selecione um HEMISFERIO. ***")
            Exit Sub
        End If

        If ComboBox5.Text = "" Then
            ComboBox5.Focus()
            MsgBox("*** Selecione uma ESCALA. ***")
            Exit Sub
        End If

        If ComboBox6.Text = "" Then
            ComboBox6.Focus()
            MsgBox("*** Selecione um FORMATO. ***")
            Exit Sub
        End If

        ' ComboBox7 is required here, but the save routine does not write its text directly.
        If ComboBox7.Text = "" Then
            ComboBox7.Focus()
            MsgBox("*** Selecione um DATUM. ***")
            Exit Sub
        End If

        ' Reaching this line means all eleven checks passed. Any earlier exit leaves XFLAGVERIFICA
        ' as it was.
        XFLAGVERIFICA = False
        Exit Sub

    End Sub

End Class
