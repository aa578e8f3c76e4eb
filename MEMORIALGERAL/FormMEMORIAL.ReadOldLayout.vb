' Loads a saved record file, already open as file number 2, into the form's fields and controls.
' Each line starts with a two-character tag, and its value begins at column 4. The loop stores
' each tagged value in the matching field. Record 20 also gives a point count and is followed by
' eleven untagged-by-check lines per point, which fill the per-point arrays. Once the file ends,
' the stored values are pushed into text boxes and combo boxes, and codes from records 57 and 61
' to 63 pick entries from lookup lists.
Imports Autodesk
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports _Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports System
Imports System.Math
Imports System.String
Imports System.Char
Imports System.Object
Imports Microsoft.VisualBasic

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' File number 2 must be open for input before this is called. The tags may come in any order,
    ''' but record 42 should come before 43, because 43 writes both areas into TXT43 at that moment.
    ''' </summary>
    Private Sub LER_DADOSX_VELHO()

        Dim DADO As String
        ' The first line is read before the loop so that each pass handles one line and then reads
        ' the next, until the last line has been handled.
        DADO = LineInput(2)

        Do

            Dim LIXO As String
            ' For a line such as "05 ABC", the tag is "05" and Mid(DADO, 4) gives "ABC", so column
            ' 3 is skipped as a separator. A line with an unknown tag, or shorter than two
            ' characters, falls to the Else branch and is only logged to the console.
            LIXO = Mid(DADO, 1, 2)

            If LIXO = "02" Then
                X02 = Mid(DADO, 4)
            ElseIf LIXO = "03" Then
                X03 = Mid(DADO, 4)
            ElseIf LIXO = "04" Then
                X04 = Mid(DADO, 4)
            ElseIf LIXO = "05" Then
                X05 = Mid(DADO, 4)
            ElseIf LIXO = "06" Then
                X06 = Mid(DADO, 4)
            ElseIf LIXO = "07" Then
                X07 = Mid(DADO, 4)
            ElseIf LIXO = "08" Then
                X08 = Mid(DADO, 4)
            ElseIf LIXO = "09" Then
                X09 = Mid(DADO, 4)
            ElseIf LIXO = "10" Then
                X10 = Mid(DADO, 4)
            ElseIf LIXO = "11" Then
                X11 = Mid(DADO, 4)
            ElseIf LIXO = "12" Then
                X12 = Mid(DADO, 4)
            ElseIf LIXO = "13" Then
                X13 = Mid(DADO, 4)
            ElseIf LIXO = "14" Then
                X14 = Mid(DADO, 4)
            ElseIf LIXO = "15" Then
                X15 = Mid(DADO, 4)
            ElseIf LIXO = "16" Then
                X16 = Mid(DADO, 4)
            ElseIf LIXO = "17" Then
                X17 = Mid(DADO, 4)
            ElseIf LIXO = "18" Then
                X18 = Mid(DADO, 4)
            ElseIf LIXO = "19" Then
                X19 = Mid(DADO, 4)
            ElseIf LIXO = "20" Then
                X20 = Mid(DADO, 4)
                ' The count must be numeric, or CInt fails. For "20 3", XNPT is 3 and the loop
                ' reads 33 more lines before control returns to the tag check.
                XNPT = CInt(X20)
                If XNPT > 0 Then
                    For I = 0 To XNPT - 1
                        ' The eleven lines for each point come in a fixed order. Their tags are
                        ' never compared, only cut off by Mid(..., 4). After the loop, X21 to X31
                        ' keep only the last point's raw lines.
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
                        XVERTICE(I) = Mid(X21, 4)
                        XPONTO(I) = Mid(X22, 4)
                        ' The distance line carries three fixed-column fields: distance in columns
                        ' 4 to 20, radius in 21 to 40, and arc length from column 41.
                        XDISTANCIA(I) = Mid(X23, 4, 17)
                        ' If the distance line is shorter than column 21, the radius and arc
                        ' length come out as empty strings and no error is raised.
                        XRAIO(I) = Mid(X23, 21, 20)
                        XCOMP(I) = Mid(X23, 41)
                        XAZIMUTE(I) = Mid(X24, 4)
                        XCOORDX(I) = Mid(X25, 4)
                        XCOORDY(I) = Mid(X26, 4)
                        XSITUACAO(I) = Mid(X27, 4)
                        XCONFRONTA(I) = Mid(X28, 4)
                        XFESCALA(I) = Mid(X29, 4)
                        XLATITUDE(I) = Mid(X30, 4)
                        XLONGITUDE(I) = Mid(X31, 4)
                    Next I
                    ' The point list is refreshed once, after all the points are read, and not for
                    ' each point. When the count is zero, it is not refreshed at all.
                    LBPONTOS_ATUALIZA()
                End If
            ElseIf LIXO = "41" Then
                ' Records 41 to 44 keep the whole raw line as well as the value after the tag.
                X41 = DADO
                XDATA = Mid(X41, 4)
            ElseIf LIXO = "42" Then
                X42 = DADO
                XAREAM2 = Mid(X42, 4)
            ElseIf LIXO = "43" Then
                X43 = DADO
                XAREAHA = Mid(X43, 4)
                ' XAREAM2 here is whatever record 42 last set, or the field's earlier value if
                ' record 42 has not appeared yet.
                TXT43.Text = XAREAHA + " / " + XAREAM2
            ElseIf LIXO = "44" Then
                X44 = DADO
                XPERIMETRO = Mid(X44, 4)
                TXT44.Text = XPERIMETRO
            ElseIf LIXO = "51" Then
                X51 = Mid(DADO, 4)
            ElseIf LIXO = "52" Then
                X52 = Mid(DADO, 4)
            ElseIf LIXO = "53" Then
                X53 = Mid(DADO, 4)
            ElseIf LIXO = "54" Then
                X54 = Mid(DADO, 4)
            ElseIf LIXO = "55" Then
                X55 = Mid(DADO, 4)
            ElseIf LIXO = "56" Then
                X56 = Mid(DADO, 4)
            ElseIf LIXO = "57" Then
                X57 = Mid(DADO, 4)
            ElseIf LIXO = "58" Then
                X58 = Mid(DADO, 4)
            ElseIf LIXO = "59" Then
                X59 = Mid(DADO, 4)
            ElseIf LIXO = "61" Then
                X61 = Mid(DADO, 4)
            ElseIf LIXO = "62" Then
                X62 = Mid(DADO, 4)
            ElseIf LIXO = "63" Then
                X63 = Mid(DADO, 4)
            ElseIf LIXO = "71" Then
                X71 = Mid(DADO, 4)
            ElseIf LIXO = "72" Then
                X72 = Mid(DADO, 4)
            ElseIf LIXO = "73" Then
                X73 = Mid(DADO, 4)
            ElseIf LIXO = "74" Then
                X74 = Mid(DADO, 4)
            ElseIf LIXO = "81" Then
                X81 = Mid(DADO, 4)
            ElseIf LIXO = "82" Then
                X82 = Mid(DADO, 4)
            ElseIf LIXO = "83" Then
                X83 = Mid(DADO, 4)
            ElseIf LIXO = "84" Then
                X84 = Mid(DADO, 4)
            Else : Console.WriteLine("***NADA ***")
            End If
            ' Reads the next line last, once the line just handled was not the file's last.
            If EOF(2) Then Exit Do
            DADO = LineInput(2)
        Loop

        'ATUALIZA OS COMBOBOX 
        TXT02.Text = X02
        ' A tag missing from the file leaves its field as it was before, so the control shows that
        ' leftover value.
        TXT03.Text = X03
        TXT04.Text = X04
        TXT05.Text = X05
        TXT06.Text = X06
        TXT07.Text = X07
        TXT08.Text = X08
        TXT09.Text = X09
        TXT10.Text = X10
        XMC = X11
        ComboBox4.Text = XMC

        ComboBox5.Text = X12
        ComboBox6.Text = X13
        ' The numbers from records 61 to 63 are the decimal places; XLNCDA starts at -1, so its
        ' position is one more. Each must be within its list's bounds.
        NCDA = CInt(X61)
        NCDD = CInt(X62)
        NCDC = CInt(X63)
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox8.Text = XLNCDD(NCDD)
        ComboBox9.Text = XLNCDC(NCDC)
        ' An empty record 14 shows "GERAL" in ComboBox10 instead of a blank.
        If X14 = "" Then
            ComboBox10.Text = "GERAL"
        Else : ComboBox10.Text = X14
        End If
        TXT15.Text = X15
        TXT16.Text = X16
        TXT17.Text = X17
        TXT18.Text = X18
        XPONTOX = X51
        XLONGIT = X52
        XLATITU = X53
        XFATORK = X54
        XCONVER = X55
        XDATUM = X56
        ' The datum code from record 57 is used directly as an index into XLDATUM, unlike XLNCDA,
        ' which is shifted by one.
        IDATUM = CInt(X57)
        ComboBox7.Text = XLDATUM(IDATUM)
        XFLAGC = X58
        XFLAGV = X59
        TXTRESPONSAVEL.Text = X71
        TXTTITULO.Text = X72
        TXTCREA.Text = X73
        TXT74.Text = X74
        TXT81.Text = X81
        TXT82.Text = X82
        TXT83.Text = X83
        TXT84.Text = X84

    End Sub

End Class
