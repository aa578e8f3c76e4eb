Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Internal
Imports System.math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every LineInput call advances file 2 by one line, including lines whose values are never
    ''' assigned, so removing or reordering a read shifts every field after it.
    ''' </summary>
    Private Sub LER_DADOSXXX()
        X01 = LineInput(2)  'COD. INCRA
        X02 = LineInput(2)   'NOME DO IMOVEL
        X03 = LineInput(2)   'NOME PROPRIETARIO
        X04 = LineInput(2)
        X05 = LineInput(2)
        X06 = LineInput(2)
        X07 = LineInput(2)
        X08 = LineInput(2)
        X09 = LineInput(2)
        X10 = LineInput(2)
        TXTCODIGO.Text = Mid(X01, 4)
        TXTIMOVEL.Text = Mid(X02, 4)
        TXTPROPRIETARIO.Text = Mid(X03, 4)
        TXTMUNICIPIO.Text = Mid(X04, 4)
        TXTESTADO.Text = Mid(X05, 4)
        TXTCOMARCA.Text = Mid(X06, 4)
        TXTMATRICULA.Text = Mid(X07, 4)
        TXTCERTIFICA.Text = Mid(X08, 4)
        TXTCPFCNPJ.Text = Mid(X09, 4)

        X11 = LineInput(2)  ' SIST.GEODES.
        X12 = LineInput(2)  ' MERIDIANO CENTRAL
        X13 = LineInput(2)   ' TIPO PROJECAO
        X14 = LineInput(2)    ' LIMIT.ALTIMET.
        X15 = LineInput(2)    ' SITUACAO
        X16 = LineInput(2)
        ComboBox3.Text = Mid(X15, 4)
        ComboBox4.Text = Mid(X11, 4)
        ComboBox5.Text = Mid(X12, 4)
        ComboBox6.Text = Mid(X13, 4)
        ' A blank line leaves the altimetric-limit combo with the first entry of XLPONTO instead
        ' of an empty text.
        If X14 = "" Then
            ComboBox1.Text = XLPONTO(0)
        Else
            ComboBox1.Text = Mid(X14, 4)
        End If

        X17 = LineInput(2) ' CADASTRO NACIONAL
        X18 = LineInput(2)  ' CINCRA
        TXTCNS.Text = Mid(X17, 4)
        TXTCINCRA.Text = Mid(X18, 4)

        X19 = LineInput(2)   ' SIRGAS 2000
        ' If the assignment throws, for example because the text cannot convert to the type of
        ' XSGL, the value falls back to 1.
        Try
            XSGL = Mid(X19, 4)
        Catch
            XSGL = 1
        End Try

        X20 = LineInput(2)   ' QTD.PONTO
        XNPT = Mid(X20, 4)  ' QTD.PONTO

        If XNPT > 0 Then

            For I = 0 To XNPT - 1
                X21 = LineInput(2)  'vertce
                X22 = LineInput(2)   ' ponto
                X23 = LineInput(2)   'DISTANCIA
                X24 = LineInput(2)    ' AZIMUTE
                X25 = LineInput(2)    ' COORD. X
                X26 = LineInput(2)    ' COORD. y
                X27 = LineInput(2)    ' SITUACA
                X28 = LineInput(2)   'confronta
                X29 = LineInput(2)   'face-escala

                ' The boundary-neighbour text can span several lines. Lines are appended with a
                ' space until one starting with "29-" appears. If no such line exists, LineInput
                ' eventually reaches the end of the file and throws.
                While (Mid(X29, 1, 3) <> "29-")
                    X28 = X28 & " " & X29
                    X29 = LineInput(2)
                End While

                X30 = LineInput(2)
                X31 = LineInput(2)
                X32 = LineInput(2)
                X33 = LineInput(2)
                X34 = LineInput(2)

                X35 = LineInput(2)
                X36 = LineInput(2)
                X37 = LineInput(2)
                X38 = LineInput(2)

                X39 = LineInput(2)
                X40 = LineInput(2)
                X41 = LineInput(2)

                X42 = LineInput(2)
                X43 = LineInput(2)
                X44 = LineInput(2)
                X45 = LineInput(2)
                X46 = LineInput(2)
                X47 = LineInput(2)

                X48 = LineInput(2)
                X49 = LineInput(2)

                X50 = LineInput(2)
                XVERTICE(I) = Mid(X21, 4)
                XPONTO(I) = Mid(X22, 4)
                ' X23 is fixed-width: characters 1–3 are the prefix, 4–20 the distance (17
                ' characters), 21–40 the radius and 41 onward the remaining value.
                XDISTANCIA(I) = Mid(X23, 4, 17)  ' FIXED STRING 20 CHAR
                XRAIO(I) = Mid(X23, 21, 20)  ' FIXED STRING 20 CHAR
                XCOMP(I) = Mid(X23, 41)  ' FIXED STRING 20 CHAR
                XAZIMUTE(I) = Mid(X24, 4)
                XCOORDX(I) = Mid(X25, 4)
                XCOORDY(I) = Mid(X26, 4)
                XSITUACAO(I) = Mid(X27, 4)
                ' Only the first line's prefix is dropped here. Continuation lines joined above
                ' keep all their characters.
                XCONFRONTA(I) = Mid(X28, 4)
                XFESCALA(I) = Mid(X29, 4)
                XLATITUDE(I) = Mid(X30, 4)
                XLONGITUDE(I) = Mid(X31, 4)
                XLATDEC(I) = Mid(X32, 4)
                XLONDEC(I) = Mid(X33, 4)
                XCOORDZ(I) = Mid(X34, 4)


                XSGX(I) = Mid(X35, 4)
                XSGY(I) = Mid(X36, 4)
                XSGZ(I) = Mid(X37, 4)

                XCOORDTLX(I) = Mid(X40, 4)
                XCOORDTLY(I) = Mid(X41, 4)
                XCOORDTLZ(I) = Mid(X42, 4)
                XDISTUTM(I) = Mid(X43, 4)
                XDISTTL(I) = Mid(X44, 4)
                XAZMUTM(I) = Mid(X45, 4)
                XAZMTL(I) = Mid(X46, 4)

                XMETPOS(I) = Mid(X47, 4)
                XTIPLIM(I) = Mid(X48, 4)
                XCNS(I) = Mid(X49, 4)
                XMATR(I) = Mid(X50, 4)
            Next

            ' Any error while refreshing the point list is discarded so the trailer below is still
            ' read.
            Try
                LBPONTOS_ATUALIZA()
            Catch
            End Try
        End If

        ' The trailer is read whether or not any vertex blocks were present.
        X51 = LineInput(2) ' ponto inicial
        X52 = LineInput(2)  ' LONGITUDE
        X53 = LineInput(2)   'latitude

        X54 = LineInput(2)
        X55 = LineInput(2)
        X56 = LineInput(2)
        X57 = LineInput(2)
        X58 = LineInput(2)
        X59 = LineInput(2)
        X60 = LineInput(2)
        X61 = LineInput(2)
        X62 = LineInput(2)
        X63 = LineInput(2)
        X64 = LineInput(2)
        X65 = LineInput(2)
        X66 = LineInput(2)
        X67 = LineInput(2)
        X68 = LineInput(2)
        X69 = LineInput(2)
        X70 = LineInput(2)
        X71 = LineInput(2)
        X72 = LineInput(2)

        X73 = LineInput(2)
        X74 = LineInput(2)
        X75 = LineInput(2)

        X76 = LineInput(2)
        X77 = LineInput(2)
        X78 = LineInput(2)
        X79 = LineInput(2)
        X80 = LineInput(2)

        X81 = LineInput(2)
        X82 = LineInput(2)
        X83 = LineInput(2)
        X84 = LineInput(2)
        X85 = LineInput(2)
        X86 = LineInput(2)
        X87 = LineInput(2)
        X88 = LineInput(2)
        X89 = LineInput(2)
        X90 = LineInput(2)

        ' Only some of the trailer lines read above are copied into variables or controls.
        XDATA = Mid(X81, 4)
        XAREAM2 = Mid(X82, 4)
        XAREAHA = Mid(X83, 4)
        XPERIMETRO = Mid(X84, 4)
        XAREALOCM2 = Mid(X85, 4)
        XAREALOCHA = Mid(X86, 4)
        XPERILOCAL = Mid(X87, 4)

        XPONTO1 = Mid(X51, 4)
        XLONGIT = Mid(X52, 4)
        XLATITU = Mid(X53, 4)

        XFATORK = Mid(X54, 4)
        XCONVER = Mid(X55, 4)
        XDATUM = Mid(X56, 4)
        IDATUM = Mid(X57, 4)
        XFLAGC = Mid(X58, 4)
        XFLAGV = Mid(X59, 4)
        XFLAGIMP = Mid(X60, 4)

        Dim STXX As String
        ' This setting keeps two characters and defaults to "0" when blank. The next four settings
        ' keep one character and default to "2", "2", "3" and "3".
        STXX = Mid(X61, 4, 2)
        If STXX = "" Then STXX = "0"
        NCDA = STXX

        STXX = Mid(X62, 4, 1)
        If STXX = "" Then STXX = "2"
        NCDD = STXX

        STXX = Mid(X63, 4, 1)
        If STXX = "" Then STXX = "2"
        NCDC = STXX


        STXX = Mid(X64, 4, 1)
        If STXX = "" Then STXX = "3"
        NCDG = STXX
        STXX = Mid(X65, 4, 1)
        If STXX = "" Then STXX = "3"
        NCDS = STXX

        TXTRESPONSAVEL.Text = Mid(X71, 4)
        TXTTITULO.Text = Mid(X72, 4)
        TXTCREA.Text = Mid(X73, 4)
        TXTART.Text = Mid(X74, 4)


        ' IDATUM is used as an index into XLDATUM. XDATUM, read from the file a few lines up, is
        ' replaced by the list entry it selects.
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)
        ' Unlike the other lists, this lookup is offset by one: a stored value of 0 selects
        ' XLNCDA(1).
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox12.Text = XLNCDD(NCDD)
        ComboBox13.Text = XLNCDC(NCDC)
        ComboBox14.Text = XLNCDG(NCDG)
        ComboBox15.Text = XLNCDS(NCDS)
    End Sub

End Class
