' Reads a saved memorial record from file number 2, which must already be open for sequential
' input, and fills the form's text boxes, combo boxes and shared fields of the class. Lines are
' consumed strictly in order. First comes a header block. Then a point count is followed by that
' many semicolon-separated point records. Four blocks of ten lines follow, holding reference data,
' precision counts and responsible-professional data. Each value has a leading tag stripped with
' Mid(..., 4), and the point arrays are filled before LBPONTOS_ATUALIZA runs.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form



    'FORMATAÇÃO


    Private Sub LER_DADOSX00() ' LER DADOS

        ' All ten header lines are read before any is assigned; X10 is read only to keep the file
        ' position aligned and is not used below.
        X01 = LineInput(2)
        X02 = LineInput(2)
        X03 = LineInput(2)
        X04 = LineInput(2)
        X05 = LineInput(2)
        X06 = LineInput(2)
        X07 = LineInput(2)
        X08 = LineInput(2)
        X09 = LineInput(2)
        X10 = LineInput(2)

        ' Mid(s, 4) drops the first three characters, and a line shorter than four characters
        ' yields an empty string rather than an error.
        TXTCODIGO.Text = Mid(X01, 4)
        TXTIMOVEL.Text = Mid(X02, 4)
        TXTPROPRIETARIO.Text = Mid(X03, 4)
        TXTMUNICIPIO.Text = Mid(X04, 4)
        TXTESTADO.Text = Mid(X05, 4)
        TXTCOMARCA.Text = Mid(X06, 4)
        TXTMATRICULA.Text = Mid(X07, 4)
        TXTCERTIFICA.Text = Mid(X08, 4)
        TXTCPFCNPJ.Text = Mid(X09, 4)

        X11 = LineInput(2)
        X12 = LineInput(2)
        X13 = LineInput(2)
        X14 = LineInput(2)
        X15 = LineInput(2)
        X16 = LineInput(2)

        ' Lines are read in file order but mapped out of order: X15 goes to ComboBox3 and X11 to
        ' X13 to ComboBox4 to ComboBox6, while X16 is read and not displayed.
        ComboBox3.Text = Mid(X15, 4)
        ComboBox4.Text = Mid(X11, 4)
        ComboBox5.Text = Mid(X12, 4)
        ComboBox6.Text = Mid(X13, 4)

        ' An empty line falls back to the first entry of XLPONTO instead of leaving the combo
        ' blank.
        If X14 = "" Then
            ComboBox1.Text = XLPONTO(0)
        Else
            ComboBox1.Text = Mid(X14, 4)
        End If

        X17 = LineInput(2)
        X18 = LineInput(2)
        TXTCNS.Text = Mid(X17, 4)
        TXTCINCRA.Text = Mid(X18, 4)

        X19 = LineInput(2)

        ' If assigning the stripped text to XSGL throws, XSGL becomes 1.
        Try
            XSGL = Mid(X19, 4)
        Catch
            XSGL = 1
        End Try

        X20 = LineInput(2)
        XNPT = Mid(X20, 4)

        ' XNPT decides how many point lines follow; with zero or less both the loop and the list
        ' refresh are skipped, so the next line read goes to X51.
        If XNPT > 0 Then
            Dim R As String
            For I = 0 To XNPT - 1

                R = LineInput(2)
                ' Element 0 of the split is ignored and elements 1 to 32 are taken, so a point
                ' line with fewer than 33 fields raises IndexOutOfRangeException; each element
                ' still carries its own tag, stripped below.
                Dim PALAVRAS() As String = R.Split(";")

                X21 = PALAVRAS(1)
                X22 = PALAVRAS(2)
                X23 = PALAVRAS(3)
                X23A = PALAVRAS(4)
                X23B = PALAVRAS(5)
                X24 = PALAVRAS(6)
                X25 = PALAVRAS(7)
                X26 = PALAVRAS(8)
                X27 = PALAVRAS(9)
                X28 = PALAVRAS(10)
                X29 = PALAVRAS(11)
                X30 = PALAVRAS(12)
                X31 = PALAVRAS(13)
                X32 = PALAVRAS(14)
                X33 = PALAVRAS(15)
                X34 = PALAVRAS(16)
                X35 = PALAVRAS(17)
                X36 = PALAVRAS(18)
                X37 = PALAVRAS(19)
                X38 = PALAVRAS(20)
                '-------------------------- NOVOS CAMPOS
                X39 = PALAVRAS(21)
                X40 = PALAVRAS(22)
                X41 = PALAVRAS(23)
                X42 = PALAVRAS(24)
                X43 = PALAVRAS(25)
                X44 = PALAVRAS(26)
                X45 = PALAVRAS(27)
                X46 = PALAVRAS(28)
                X47 = PALAVRAS(29)
                X48 = PALAVRAS(30)
                X49 = PALAVRAS(31)
                X50 = PALAVRAS(32)


                ' Every point array is indexed from 0 to XNPT - 1 and must hold at least XNPT
                ' entries.
                XVERTICE(I) = Mid(X21, 4)
                XPONTO(I) = Mid(X22, 4)
                XDISTANCIA(I) = Mid(X23, 4)
                ' Radius and length are cut from position 5, so their tags are one character
                ' longer than the others.
                XRAIO(I) = Mid(X23A, 5)
                XCOMP(I) = Mid(X23B, 5)
                XAZIMUTE(I) = Mid(X24, 4)
                XCOORDX(I) = Mid(X25, 4)
                XCOORDY(I) = Mid(X26, 4)
                XSITUACAO(I) = Mid(X27, 4)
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

                '-------------------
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

            Next I


            ' A failure while refreshing the point list is swallowed, so the remaining forty lines
            ' are still read.
            Try
                LBPONTOS_ATUALIZA()
            Catch : End Try

        End If

        ' All forty lines are always read to advance the file, though only some are used below.
        X51 = LineInput(2)
        X52 = LineInput(2)
        X53 = LineInput(2)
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

        Dim XGVERIF As String
        ' NCDA takes two characters after the tag and the other counts take one; empty values
        ' default to 0, 2, 2, 3 and 3, and a non-digit makes CInt throw.
        XGVERIF = Mid(X61, 4, 2)
        If XGVERIF = "" Then XGVERIF = "0"
        NCDA = CInt(XGVERIF)

        XGVERIF = Mid(X62, 4, 1)
        If XGVERIF = "" Then XGVERIF = "2"
        NCDD = CInt(XGVERIF)

        XGVERIF = Mid(X63, 4, 1)
        If XGVERIF = "" Then XGVERIF = "2"
        NCDC = CInt(XGVERIF)

        XGVERIF = Mid(X64, 4, 1)
        If XGVERIF = "" Then XGVERIF = "3"
        NCDG = CInt(XGVERIF)

        XGVERIF = Mid(X65, 4, 1)
        If XGVERIF = "" Then XGVERIF = "3"
        NCDS = CInt(XGVERIF)

        '--------------------------------------------------------------

        TXTRESPONSAVEL.Text = Mid(X71, 4)
        TXTTITULO.Text = Mid(X72, 4)
        TXTCREA.Text = Mid(X73, 4)
        TXTART.Text = Mid(X74, 4)

        ' The datum name read from X56 is replaced by the list entry that IDATUM selects.
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)


        '****************************
        ComboBox11.Text = XLNCDA(CInt(NCDA) + 1)
        ComboBox12.Text = XLNCDD(CInt(NCDD))
        ComboBox13.Text = XLNCDC(CInt(NCDC))
        ComboBox14.Text = XLNCDG(CInt(NCDG))
        ComboBox15.Text = XLNCDS(CInt(NCDS))


    End Sub

End Class
