' Loads a record of header fields, a list of points and a trailer from a tagged text file into the
' form and shared variables, and writes the current record back out. Every line starts with a
' two-digit tag and a hyphen. Both directions work by position: the reader drops the first three
' characters with Mid(...,4) and assigns fields in a fixed order, so an extra or missing line
' shifts every later field. The reader expects file number 2 to be open already, while
' GRAVAR_DADOSX opens, fills and closes file number 2 itself. XNPT sets how many point records are
' read or written.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Imports System.Windows.Forms
Imports System.Math

Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application

Imports MEMORIALINCRA.ModMEMORIAL
Imports MEMORIALINCRA.FormMEMORIAL

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Private Sub LER_DADOSXVV()

        ' X00 is not read here; the line before tag 02 must already be in it, so reading continues
        ' with the second line.
        X01 = X00
        X02 = LineInput(2)
        X03 = LineInput(2)
        X04 = LineInput(2)
        X05 = LineInput(2)
        X06 = LineInput(2)
        X07 = LineInput(2)

        ' Mid(...,4) drops the three-character tag, so "02-ABC" gives "ABC", and a line shorter
        ' than four characters gives an empty string.
        TXTIMOVEL.Text = Microsoft.VisualBasic.Mid(X02, 4)
        TXTPROPRIETARIO.Text = Microsoft.VisualBasic.Mid(X03, 4)
        TXTMUNICIPIO.Text = Microsoft.VisualBasic.Mid(X04, 4)
        TXTESTADO.Text = Microsoft.VisualBasic.Mid(X05, 4)
        TXTCOMARCA.Text = Microsoft.VisualBasic.Mid(X06, 4)
        TXTMATRICULA.Text = Microsoft.VisualBasic.Mid(X07, 4)


        X11 = LineInput(2)
        X12 = LineInput(2)
        X13 = LineInput(2)

        ComboBox4.Text = Microsoft.VisualBasic.Mid(X11, 4)
        ComboBox5.Text = Microsoft.VisualBasic.Mid(X12, 4)
        ComboBox6.Text = Microsoft.VisualBasic.Mid(X13, 4)

        X19 = LineInput(2)
        XSGL = Microsoft.VisualBasic.Mid(X19, 4)

        X20 = LineInput(2)
        XNPT = Microsoft.VisualBasic.Mid(X20, 4)


        If XNPT > 0 Then

            ' Each point takes eleven consecutive lines, tagged 21 to 31, and the arrays must hold
            ' at least XNPT entries because they are filled from index 0 to XNPT-1.
            For I = 0 To XNPT - 1
                X21 = LineInput(2)
                X22 = LineInput(2)

                X23 = LineInput(2)
                X24 = LineInput(2)
                X25 = LineInput(2)
                X26 = LineInput(2)
                X27 = LineInput(2)
                X28 = LineInput(2)
                X29 = LineInput(2)
                X30 = LineInput(2)
                X31 = LineInput(2)

                XVERTICE(I) = Microsoft.VisualBasic.Mid(X21, 4)
                XPONTO(I) = Microsoft.VisualBasic.Mid(X22, 4)

                XDISTANCIA(I) = Microsoft.VisualBasic.Strings.Mid(X23, 4, 17)
                XRAIO(I) = Microsoft.VisualBasic.Strings.Mid(X23, 21)

                XAZIMUTE(I) = Microsoft.VisualBasic.Mid(X24, 4)
                XCOORDX(I) = Microsoft.VisualBasic.Mid(X25, 4)
                XCOORDY(I) = Microsoft.VisualBasic.Mid(X26, 4)
                XSITUACAO(I) = Microsoft.VisualBasic.Mid(X27, 4)
                XCONFRONTA(I) = Microsoft.VisualBasic.Mid(X28, 4)
                XFESCALA(I) = Microsoft.VisualBasic.Mid(X29, 4)
                XLATITUDE(I) = Microsoft.VisualBasic.Mid(X30, 4)
                XLONGITUDE(I) = Microsoft.VisualBasic.Mid(X31, 4)

            Next I

            ' Any exception from refreshing the point list is discarded, so the rest of the file
            ' is still read.
            Try
                LBPONTOS_ATUALIZA()
            Catch
            End Try

        End If


        ' The four summary lines follow the last point directly.
        X41 = LineInput(2)
        X42 = LineInput(2)
        X43 = LineInput(2)
        X44 = LineInput(2)

        XDATA = Microsoft.VisualBasic.Mid(X41, 4)
        XAREAM2 = Microsoft.VisualBasic.Mid(X42, 4)
        XAREAHA = Microsoft.VisualBasic.Mid(X43, 4)
        XPERIMETRO = Microsoft.VisualBasic.Mid(X44, 4)


        If EOF(2) = False Then
            X51 = LineInput(2)
            X52 = LineInput(2)
            X53 = LineInput(2)
            X54 = LineInput(2)
            X55 = LineInput(2)
            If EOF(2) = False Then X56 = LineInput(2) Else X56 = "56-"
            If EOF(2) = False Then X57 = LineInput(2) Else X57 = "57-0"
            If EOF(2) = False Then X58 = LineInput(2) Else X58 = "58-"
            If EOF(2) = False Then X59 = LineInput(2) Else X59 = "59-"
            If EOF(2) = False Then X60 = LineInput(2) Else X60 = "60-2"
            If EOF(2) = False Then X61 = LineInput(2) Else X61 = "61-2 0"
            If EOF(2) = False Then X71 = LineInput(2) Else X71 = "71-"
            If EOF(2) = False Then X72 = LineInput(2) Else X72 = "72-"
            If EOF(2) = False Then X73 = LineInput(2) Else X73 = "73-"
            If EOF(2) = False Then X74 = LineInput(2) Else X74 = "74-"

            XPONTO1 = Microsoft.VisualBasic.Mid(X51, 4)
            XLONGIT = Microsoft.VisualBasic.Mid(X52, 4)
            XLATITU = Microsoft.VisualBasic.Mid(X53, 4)
            XFATORK = Microsoft.VisualBasic.Mid(X54, 4)
            XCONVER = Microsoft.VisualBasic.Mid(X55, 4)
            XDATUM = Microsoft.VisualBasic.Mid(X56, 4)
            IDATUM = Microsoft.VisualBasic.Mid(X57, 4)
            XFLAGC = Microsoft.VisualBasic.Mid(X58, 4)
            XFLAGV = Microsoft.VisualBasic.Mid(X59, 4)
            NCDD = Microsoft.VisualBasic.Mid(X60, 4)
            NCDC = Microsoft.VisualBasic.Mid(X61, 4, 1)

            If Microsoft.VisualBasic.Mid(X61, 6, 1) = "" Then
                NCDA = 0
            Else
                NCDA = Microsoft.VisualBasic.Mid(X61, 6, 1)
            End If


            TXTRESPONSAVEL.Text = Microsoft.VisualBasic.Mid(X71, 4)
            TXTTITULO.Text = Microsoft.VisualBasic.Mid(X72, 4)
            TXTCREA.Text = Microsoft.VisualBasic.Mid(X73, 4)
            TXTART.Text = Microsoft.VisualBasic.Mid(X74, 4)


        Else

            ' Without a trailer the fields are cleared and the precision settings take fixed
            ' defaults. NCDG and NCDS are set only here, so when a trailer is present they keep
            ' whatever value they already had.
            XPONTO1 = ""
            XLONGIT = ""
            XLATITU = ""
            XFATORK = ""
            XCONVER = ""
            XDATUM = ""
            IDATUM = 0
            NCDA = 0
            NCDD = 2
            NCDC = 3
            NCDG = 3
            NCDS = 3
            TXTRESPONSAVEL.Text = ""
            TXTTITULO.Text = ""
            TXTCREA.Text = ""
            TXTART.Text = ""

        End If


        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)

        ' XLNCDA is indexed one past NCDA, so NCDA 0 selects entry 1, while the other lists are
        ' indexed by the value itself.
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox12.Text = XLNCDD(NCDD)
        ComboBox13.Text = XLNCDC(NCDC)
        ComboBox14.Text = XLNCDG(NCDG)
        ComboBox15.Text = XLNCDS(NCDS)

    End Sub


    Private Sub GRAVAR_DADOSX()

        ' X00 is set to "*" right before the test, so the call always goes to GRAVAR_DADOSX00.
        X00 = "*"
        If X00 = "*" Then
            GRAVAR_DADOSX00()
        Else
            GRAVAR_DADOSXXX()
        End If

    End Sub


    Private Sub GRAVAR_DADOSX00()

        FileOpen(2, XARQM, OpenMode.Output, OpenAccess.Write)

        PrintLine(2, "00-*")
        PrintLine(2, "01-" & TXTCODIGO.Text)
        PrintLine(2, "02-" & TXTIMOVEL.Text)
        PrintLine(2, "03-" & TXTPROPRIETARIO.Text)
        PrintLine(2, "04-" & TXTMUNICIPIO.Text)
        PrintLine(2, "05-" & TXTESTADO.Text)
        PrintLine(2, "06-" & TXTCOMARCA.Text)
        PrintLine(2, "07-" & TXTMATRICULA.Text)


        PrintLine(2, "08-" & TXTCERTIFICA.Text)
        PrintLine(2, "09-" & TXTCPFCNPJ.Text)
        PrintLine(2, "10-")


        PrintLine(2, "11-" & ComboBox4.Text)
        PrintLine(2, "12-" & ComboBox5.Text)
        PrintLine(2, "13-" & ComboBox6.Text)
        PrintLine(2, "14-" & ComboBox1.Text)
        PrintLine(2, "15-" & ComboBox3.Text)
        PrintLine(2, "16-")
        PrintLine(2, "17-" & TXTCNS.Text)
        PrintLine(2, "18-" & TXTCINCRA.Text)
        PrintLine(2, "19-" & CStr(XSGL))
        PrintLine(2, "20-" & CStr(XNPT))

        Dim X21, X22, X23, X23A, X23B, X24, X25, X26, X27, X28, X29, X30, X31 As String
        Dim X32, X33, X34, X35, X36, X37, X38, X39, X40 As String
        Dim X41, X42, X43, X44, X45, X46, X47, X48, X49, X50 As String
        Dim XFAZ As String

        If XNPT > 0 Then

            ' Unlike the header, each point is written as a single line: "20" plus the index, then
            ' the tagged fields joined by ";", then a closing "*". Point 3 therefore starts with
            ' "203;21-".
            For I = 0 To XNPT - 1

                X21 = "21-" & XVERTICE(I)
                X22 = "22-" & XPONTO(I)
                X23 = "23-" & XDISTANCIA(I)
                X23A = "23A-" & XRAIO(I)
                X23B = "23B-" & XCOMP(I)
                X24 = "24-" & XAZIMUTE(I)
                X25 = "25-" & XCOORDX(I)
                X26 = "26-" & XCOORDY(I)
                X27 = "27-" & XSITUACAO(I)
                ' Semicolons in this text are turned into colons so the field cannot split the
                ' point line.
                X28 = "28-" & XCONFRONTA(I).Replace(";", ":")

                ' For these XTIPO values, fields 29 to 33 are recalculated from the stored UTM
                ' coordinates. The coordinates are passed in through VUTMX and VUTMY, and the
                ' results are read from the globals left after the two calls. Other types write
                ' the values already held in the arrays.
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Or XTIPO = 91 Or XTIPO = 92 Then

                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)

                    CONVERTE_UTMGEO()
                    CALCULA_CONVERGENCIA_FATORDEESCALA()

                    If I = 0 Then ''AQUI - PODE PEGAR O VALOR DA PRIMEIRA COORD AQUI, POIS SÃO CONSTANTES PARA O MEMORIAL
                        CALCULA_CONVERGENCIA_FATORDEESCALA()
                        XPONTO1 = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If

                    X29 = "29-" & VFATORESCALA
                    X30 = "30-" & VLA
                    X31 = "31-" & VLO
                    X32 = "32-" & VLADEC
                    X33 = "33-" & VLODEC

                Else

                    X29 = "29-" & XFESCALA(I)
                    X30 = "30-" & XLATITUDE(I)
                    X31 = "31-" & XLONGITUDE(I)
                    X32 = "32-" & XLATDEC(I)
                    X33 = "33-" & XLONDEC(I)

                End If


                X34 = "34-" & XCOORDZ(I)
                X35 = "35-" & XSGX(I)
                X36 = "36-" & XSGY(I)
                X37 = "37-" & XSGZ(I)
                ' Fields 38 and 39 are written empty, which keeps later fields at fixed positions.
                X38 = "38-"
                X39 = "39-"
                X40 = "40-" & XCOORDTLX(I)
                X41 = "41-" & XCOORDTLY(I)
                X42 = "42-" & XCOORDTLZ(I)
                X43 = "43-" & XDISTUTM(I)
                X44 = "44-" & XDISTTL(I)
                X45 = "45-" & XAZMUTM(I)
                X46 = "46-" & XAZMTL(I)
                X47 = "47-" & XMETPOS(I)
                X48 = "48-" & XTIPLIM(I)
                X49 = "49-" & XCNS(I)
                X50 = "50-" & XMATR(I)

                XFAZ = "20" & I & ";" & X21 & ";" & X22 & ";" & X23 & ";" & X23A & ";" & X23B & ";" & X24 & ";" & X25 & ";" & _
                X26 & ";" & X27 & ";" & X28 & ";" & X29 & ";" & X30 & ";" & _
                X31 & ";" & X32 & ";" & X33 & ";" & X34 & ";" & X35 & ";" & _
                X36 & ";" & X37 & ";" & X38 & ";" & X39 & ";" & X40 & ";" & _
                X41 & ";" & X42 & ";" & X43 & ";" & X44 & ";" & X45 & ";" & _
                X46 & ";" & X47 & ";" & X48 & ";" & X49 & ";" & X50 & ";*"

                PrintLine(2, XFAZ)

            Next I

        End If


        ' For the recalculated types these come from point 0 in the loop. Otherwise they hold
        ' whatever was loaded or set earlier.
        PrintLine(2, "51-" & XPONTO1)

        PrintLine(2, "52-" & XLONGIT)
        PrintLine(2, "53-" & XLATITU)
        PrintLine(2, "54-" & XFATORK)
        PrintLine(2, "55-" & XCONVER)
        PrintLine(2, "56-" & XDATUM)
        ' Val followed by CStr writes these settings as plain numbers; for example, "3" stays "3"
        ' and an empty value becomes "0".
        PrintLine(2, "57-" & CStr(Val(IDATUM)))
        PrintLine(2, "58-" & XFLAGC)
        PrintLine(2, "59-" & XFLAGV)

        PrintLine(2, "60-" & XFLAGIMP)
        PrintLine(2, "61-" & CStr(Val(NCDA)))
        PrintLine(2, "62-" & CStr(Val(NCDD)))
        PrintLine(2, "63-" & CStr(Val(NCDC)))
        PrintLine(2, "64-" & CStr(Val(NCDG)))
        PrintLine(2, "65-" & CStr(Val(NCDS)))

        ' Empty tags 66 to 70, 75 to 80 and 88 to 90 reserve positions so the tagged lines keep a
        ' fixed order.
        PrintLine(2, "66-")
        PrintLine(2, "67-")
        PrintLine(2, "68-")
        PrintLine(2, "69-")
        PrintLine(2, "70-")

        PrintLine(2, "71-" & TXTRESPONSAVEL.Text)
        PrintLine(2, "72-" & TXTTITULO.Text)
        PrintLine(2, "73-" & TXTCREA.Text)
        PrintLine(2, "74-" & TXTART.Text)

        PrintLine(2, "75-")
        PrintLine(2, "76-")
        PrintLine(2, "77-")
        PrintLine(2, "78-")
        PrintLine(2, "79-")
        PrintLine(2, "80-")

        PrintLine(2, "81-" & XDATA)
        PrintLine(2, "82-" & XAREAM2)
        PrintLine(2, "83-" & XAREAHA)
        PrintLine(2, "84-" & XPERIMETRO)
        PrintLine(2, "85-" & XAREALOCM2)
        PrintLine(2, "86-" & XAREALOCHA)
        PrintLine(2, "87-" & XPERILOCAL)

        PrintLine(2, "88-")
        PrintLine(2, "89-")
        PrintLine(2, "90-")

        ' The file is closed before the message box, so its contents are complete on disk while
        ' the message is shown.
        FileClose(2)

        MsgBox(XARQM & " GRAVADADOS COM SUCESSO!")

    End Sub


End Class
