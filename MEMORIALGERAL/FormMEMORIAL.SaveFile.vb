' Sums the traverse distances into a perimeter, writes the memorial's fields and per-vertex data
' to a text file of coded lines, and checks that the required form fields are filled. All three
' routines work on state shared across the form: the vertex count XNPT, the parallel per-vertex
' arrays (XDISTANCIA, XCOORDX and the rest), the decimal settings NCDD/NCDA/NCDC and the output
' path NOMEARQ. SUB_PERIMETRO sets XPERIMETRO, which SUB_GRAVARDADOSX later writes as code 84.
' VERIFICADADOSX only reports problems and clears XFLAGVERIFICA when every check passes.
Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports dbg = Autodesk.AutoCAD.DatabaseServices.Group
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Runtime

Imports Autodesk.AutoCAD.Windows

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the perimeter from distances rounded one by one rather than rounding the total, so it
    ''' matches the listed distances. For example, 10.456 and 20.124 with NCDD = 2 give 10.46 +
    ''' 20.12 = 30.58.
    ''' </summary>
    Public Sub SUB_PERIMETRO()
        Dim VPERIMETRO As Double
        Dim VDISTANTEX As Double
        VPERIMETRO = 0
        ' With no vertices, XPERIMETRO and TXT44 keep their previous values.
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                VDISTANTEX = FormatNumber(XDISTANCIA(I), NCDD)
                VPERIMETRO = VPERIMETRO + VDISTANTEX
            Next
            XPERIMETRO = VPERIMETRO
            TXT44.Text = XPERIMETRO
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per field, each starting with a two-digit code and a dash: codes 00 to 20
    ''' are the header, 21 to 50 repeat once per vertex, and 51 to 90 are the trailer. Output mode
    ''' replaces any existing file at NOMEARQ.
    ''' </summary>
    Sub SUB_GRAVARDADOSX()
        Dim I As Short
        'GRAVANDO OS PARAMETROS DO MEMORIAL
        FileOpen(2, NOMEARQ, OpenMode.Output)
        '***********************
        PrintLine(2, "00**G")
        PrintLine(2, "01-")             'CODIGO DAS EP/ESTADO
        PrintLine(2, "02-" & TXT02.Text)              'CODIGO DO IMOVEL
        PrintLine(2, "03-" & TXT03.Text)              'NOME DO PROPRIETARIO
        PrintLine(2, "04-" & TXT04.Text)              'MUNICIPIO
        PrintLine(2, "05-" & TXT05.Text)              'COMARCA
        PrintLine(2, "06-" & TXT06.Text)              'CARTORIO
        PrintLine(2, "07-" & TXT07.Text)              'FLAG AREA
        PrintLine(2, "08-" & TXT08.Text)              'FLAG AREA CARTOGRAFICO
        PrintLine(2, "09-" & TXT09.Text)              'LOCALIZACAO
        PrintLine(2, "10-" & TXT10.Text)              'LOCALIZACAO
        PrintLine(2, "11-" & XMC)
        PrintLine(2, "12-" & ComboBox5.Text)            'FORMATO
        PrintLine(2, "13-" & ComboBox6.Text)            'ESCALA
        PrintLine(2, "14-" & ComboBox10.Text)           'TIPO PONTO INICIAL
        PrintLine(2, "15-" & TXT15.Text)              'NOME
        PrintLine(2, "16-" & TXT16.Text)              'CODIGO
        PrintLine(2, "17-" & TXT17.Text)              'CODIGO
        PrintLine(2, "18-" & TXT18.Text)
        PrintLine(2, "19-")
        ' The vertex count comes before the vertex blocks, so the number of 21–50 blocks that
        ' follow is known.
        PrintLine(2, "20-" & XNPT)              'NUMERO DE VERTICES
        '***********************
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                PrintLine(2, "21-" & XVERTICE(I))
                PrintLine(2, "22-" & XPONTO(I))
                ' Padding puts the fields in fixed columns: the distance starts after the
                ' 3-character prefix, the radius starts at character 21 and XCOMP starts at
                ' character 41, whatever their lengths.
                PrintLine(2, "23-" & XDISTANCIA(I).PadRight(17, " ") & XRAIO(I).PadRight(20, " ") & XCOMP(I))
                PrintLine(2, "24-" & XAZIMUTE(I))
                PrintLine(2, "25-" & XCOORDX(I))
                PrintLine(2, "26-" & XCOORDY(I))
                PrintLine(2, "27-" & XSITUACAO(I))
                PrintLine(2, "28-" & XCONFRONTA(I))
                ' For these three VIXTIPO values, the scale factor, latitude and longitude are
                ' computed from the vertex coordinates through the shared VUTMX/VUTMY inputs. For
                ' other types, the values already stored in the arrays are written.
                If VIXTIPO = 4 Or VIXTIPO = 5 Or VIXTIPO = 6 Then
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE()
                    CALCULA_FATOR_ESCALA()
                    ' Only the first vertex supplies the reference point, position, scale factor
                    ' and convergence written as codes 51–55. On the non-computing branch these
                    ' globals keep whatever values they already had.
                    If I = 0 Then
                        CALCULA_CONVERGENCIA()
                        XPONTOX = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If
                    PrintLine(2, "29-" & VFATORESCALA)
                    PrintLine(2, "30-" & VLA)
                    PrintLine(2, "31-" & VLO)
                Else
                    PrintLine(2, "29-" & XFESCALA(I))
                    PrintLine(2, "30-" & XLATITUDE(I))
                    PrintLine(2, "31-" & XLONGITUDE(I))

                End If
                ' Empty codes 32 to 50 keep every vertex block at the same 30 lines, with each
                ' code present.
                PrintLine(2, "32-")
                PrintLine(2, "33-")
                PrintLine(2, "34-")
                PrintLine(2, "35-")
                PrintLine(2, "36-")
                PrintLine(2, "37-")
                PrintLine(2, "38-")
                PrintLine(2, "39-")
                PrintLine(2, "40-")
                PrintLine(2, "41-")
                PrintLine(2, "42-")
                PrintLine(2, "43-")
                PrintLine(2, "44-")
                PrintLine(2, "45-")
                PrintLine(2, "46-")
                PrintLine(2, "47-")
                PrintLine(2, "48-")
                PrintLine(2, "49-")
                PrintLine(2, "50-")
            Next
        End If

        '***********************
        PrintLine(2, "51-" & XPONTOX)          'PONTO DO MARCO ZERO
        PrintLine(2, "52-" & XLONGIT)          'LONGITUDE
        PrintLine(2, "53-" & XLATITU)          'LATITUDE
        PrintLine(2, "54-" & XFATORK)          'FATORK
        PrintLine(2, "55-" & XCONVER)          'CONVERGENCIA
        ' Filling XDATUM here also changes the global, so later code sees the default datum name
        ' taken from XLDATUM at index IDATUM.
        If XDATUM = "" Then XDATUM = XLDATUM(IDATUM)
        PrintLine(2, "56-" & XDATUM)           'DATUM
        PrintLine(2, "57-" & IDATUM)           'TIPO DO DATUM
        PrintLine(2, "58-" & XFLAGC)
        PrintLine(2, "59-" & XFLAGV)
        PrintLine(2, "60-")
        ' Val writes the decimal counts as plain numbers, whatever text NCDA, NCDD and NCDC hold.
        PrintLine(2, "61-" & Val(NCDA))        'Nº DE CASAS DECIMAIS DE AREA
        PrintLine(2, "62-" & Val(NCDD))        'Nº DE CASAS DECIMAIS DE DISTANCIA E PERIMETRO
        PrintLine(2, "63-" & Val(NCDC))        'Nº DE CASAS DECIMAIS DE COMPONENTE
        PrintLine(2, "64-")            'FLAG CR COM BASE EM 4326
        PrintLine(2, "65-")            'FLAG R COM BASE EM 4618
        PrintLine(2, "66-")
        PrintLine(2, "67-")
        PrintLine(2, "68-")
        PrintLine(2, "69-")
        PrintLine(2, "70-")

        'INFORMACOES DE AREA E PERIMETRO


        '***********************

        PrintLine(2, "71-" & TXTRESPONSAVEL.Text)      'RESPONSAVEL TECNICO
        PrintLine(2, "72-" & TXTTITULO.Text)           'TITULO
        PrintLine(2, "73-" & TXTCREA.Text)             'CREA
        PrintLine(2, "74-" & TXT74.Text)                       'TXT
        PrintLine(2, "75-" & TXT81.Text)
        PrintLine(2, "76-" & TXT82.Text)
        PrintLine(2, "77-" & TXT83.Text)
        PrintLine(2, "78-" & TXT84.Text)
        PrintLine(2, "79-")
        PrintLine(2, "80-")
        PrintLine(2, "81-" & XDATA)             'DATA
        PrintLine(2, "82-" & XAREAM2)              'AREA (M2)
        PrintLine(2, "83-" & XAREAHA)              'AREA (HA) 
        ' Writes whatever XPERIMETRO was last set to, so SUB_PERIMETRO must run first for this
        ' value to be current.
        PrintLine(2, "84-" & XPERIMETRO)              'PERIMETRO
        PrintLine(2, "85-")
        PrintLine(2, "86-")
        PrintLine(2, "87-")
        PrintLine(2, "88-")
        PrintLine(2, "89-")
        PrintLine(2, "90-")
        ' The same file number 2 is used for opening, writing and closing, so it must not be open
        ' elsewhere when this routine runs.
        FileClose(2)              'FECHA O ARQUIVO

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, and only the first failure is reported: focus moves to the
    ''' empty control and a message is shown.
    ''' </summary>
    Sub VERIFICADADOSX()
        If String.IsNullOrEmpty(TXT02.Text) Then
            TXT02.Focus()
            MsgBox("*** Informe o Imovel. ***")
            Exit Sub
        End If

        If String.IsNullOrEmpty(TXT03.Text) Then
            TXT03.Focus()
            MsgBox("*** Informe o Proprietario. ***")
            Exit Sub
        End If

        If String.IsNullOrEmpty(TXT04.Text) Then
            TXT04.Focus()
            MsgBox("*** Informe o Municipio. ***")
            Exit Sub
        End If

        If String.IsNullOrEmpty(TXT05.Text) Then
            TXT05.Focus()
            MsgBox("*** Informe o Estado. ***")
            Exit Sub
        End If

        ' A selected polyline is required because the vertex arrays and XNPT come from it.
        If XNPT = "0" Then
            CMDSELECIONARPOLILINHA.Focus()
            MsgBox("*** Não há Pontos Selecionados. ***")
            Exit Sub
        End If

        If String.IsNullOrEmpty(ComboBox5.Text) Then
            ComboBox5.Focus()
            MsgBox("*** Selecione uma ESCALA. ***")
            Exit Sub
        End If

        If String.IsNullOrEmpty(ComboBox6.Text) Then
            ComboBox6.Focus()
            MsgBox("*** Selecione um FORMATO. ***")
            Exit Sub
        End If

        ' Reached only when every check passes. Any failed check exits with XFLAGVERIFICA
        ' unchanged.
        XFLAGVERIFICA = False
    End Sub
End Class
