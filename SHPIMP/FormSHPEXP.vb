' Lists the records of a chosen shapefile into text files and builds a polyline shapefile from a
' points file, passing state through registry values under the HKEY_CURRENT_USER key named by
' IESREG. ITIPO stores how the form was left (1 after an import, 2 after export, 9 on exit).
' Export takes two steps: CMDEXP_Click sets FLGSHP and closes, and the next Load runs
' CreateShapes. ReadShape writes a .TXT listing and a fixed-column .PTS file whose path it stores
' in ARQPTS, and CreateShapes reads that file back. CALCULA_UTM converts each vertex and returns
' the result through the shared fields XUTMX, XUTMY, UTMX and UTMY.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports ArcShapeFileDLL
Imports Microsoft.VisualBasic

Partial Public Class FormSHPEXP

    Private Sub IMPEXPSHP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Each registry access opens the key and closes it again. GetValue falls back to 0, so on
        ' a first run FLGSHP is 0 and no shapefile is built.
        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        FLGSHP = K_IESREG.GetValue("FLGSHP", 0)
        ITIPO = K_IESREG.GetValue("ITIPO", 0)
        K_IESREG.Close()
        ' These boxes only display the settings and are disabled. CALCULA_UTM hard-codes zone 23
        ' and the southern false northing and does not read them.
        CBOX0.Text = "Sirgas2000"
        CBOX1.Text = "23"
        CBOX2.Text = "S"
        CBOX3.Text = "O"
        CBOX0.Enabled = False
        CBOX1.Enabled = False
        CBOX2.Enabled = False
        CBOX3.Enabled = False
        ' CMDEXP only sets FLGSHP and closes. The shapefile is built here, when the form loads
        ' with FLGSHP = 1, and the flag is cleared, so a later start does not build it again.
        If FLGSHP = 1 Then
            CreateShapes()
            K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
            K_IESREG.SetValue("FLGSHP", 0)
            K_IESREG.Close()
        End If
    End Sub

    Private Sub CMDIMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDIMP.Click
        ReadShape()
        ' No shapefile chosen: nothing was imported, and the window stays open.
        If OpenFileDialog1.FileName = "" Then Exit Sub
        ' ITIPO 1 is stored only after a shapefile was actually chosen and listed.
        ITIPO = 1
        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        K_IESREG.SetValue("ITIPO", ITIPO)
        K_IESREG.Close()
        Me.Close()
    End Sub

    Private Sub CMDEXP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDEXP.Click
        ' No file is written here. FLGSHP = 1 makes the next Load call CreateShapes, which uses
        ' the points file named by ARQPTS.
        ITIPO = 2
        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        K_IESREG.SetValue("FLGSHP", 1)
        K_IESREG.SetValue("ITIPO", ITIPO)
        K_IESREG.Close()
        Me.Close()
    End Sub

    Private Sub CMDVIDEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDVIDEO.Click


    End Sub

    Private Sub CMDEXIT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDEXIT.Click
        ' A plain exit leaves FLGSHP unchanged.
        ITIPO = 9
        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        K_IESREG.SetValue("ITIPO", ITIPO)
        K_IESREG.Close()
        Me.Close()
    End Sub

    Public Sub ReadShape()
        Dim FIN, LLIN, LLLIN, xNOME, XFIELDVAL As String
        Dim ShpEntrada As New ArcShapeFileDLL.ShapeFiles
        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
        ' The last chosen shapefile, or an empty string when none is stored, preselects the
        ' dialog.
        LLIN = K_IESREG.GetValue("ARQSHP", "").ToString
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ReadOnlyChecked = True
        OpenFileDialog1.Title = "Selecione Arquivo de SHAPE.."
        OpenFileDialog1.FileName = LLIN
        OpenFileDialog1.DefaultExt = "SHP"
        OpenFileDialog1.Filter = "Arquivo de SHAPE (*.SHP) |*.SHP;*.shp"
        OpenFileDialog1.ShowDialog()
        LLIN = OpenFileDialog1.FileName
        ' With an empty name, no file is opened and ARQSHP and ARQPTS keep their previous values.
        If LLIN = "" Then
            K_IESREG.Close()
            Exit Sub
        End If
        K_IESREG.SetValue("ARQSHP", LLIN, RegistryValueKind.String)
        ' Dropping the last four characters strips the extension, so "RUA.shp" becomes "RUA.PTS"
        ' here and "RUA.TXT" below.
        FIN = Mid(LLIN, 1, Len(LLIN) - 4) & ".PTS"
        K_IESREG.SetValue("ARQPTS", FIN, RegistryValueKind.String)
        K_IESREG.Close()
        LLLIN = Mid(LLIN, 1, Len(LLIN) - 4) & ".TXT"
        ' Output mode overwrites any existing .TXT and .PTS files with the same name. Both are
        ' closed again also when the shapefile cannot be read.
        FileOpen(1, LLLIN, OpenMode.Output)
        FileOpen(2, FIN, OpenMode.Output)
        Try

            Dim XNOR As String
            Dim XLON, XLAT, XHEI As String
            Dim RECNO As Integer

            With ShpEntrada
                .ReadDataOnMove = -1
                .OpenShape(LLIN)
                MsgBox(.ShapeType)
                ' .ShapeFields, .Parts and .Vertices are read without a record index, and MoveNext
                ' advances at the end of each pass, so each pass depends on them showing the
                ' current record.
                For RECNO = 1 To .RecordCount
                    PrintLine(1, "* REGISTRO: " & RECNO.ToString)
                    PrintLine(2, "* REGISTRO: " & RECNO.ToString)
                    For Each xfield As ArcShapeFileDLL.ShapeField In .ShapeFields
                        xNOME = xfield.FieldName
                        If Not xfield.Value Is Nothing Then
                            XFIELDVAL = xfield.Value.ToString
                        Else
                            XFIELDVAL = "*"
                        End If
                        PrintLine(1, "** " & xNOME & " " & XFIELDVAL)
                    Next

                    Dim ipt As Integer
                    For ipt = 1 To .Parts.Count
                        Dim IPRIMEIRO As Integer
                        Dim IULTIMO As Integer
                        Dim IVERTICE As Integer
                        ' Begins and Ends are walked as an inclusive range of vertex indexes, and
                        ' each vertex is numbered by its index.
                        IPRIMEIRO = .Parts(ipt).Begins
                        IULTIMO = .Parts(ipt).Ends
                        For IVERTICE = IPRIMEIRO To IULTIMO
                            XLON = .Vertices(IVERTICE).X_Cord.ToString
                            XLAT = .Vertices(IVERTICE).Y_Cord.ToString
                            XHEI = .Vertices(IVERTICE).Z_Cord.ToString
                            If Not IsDBNull(.Vertices(IVERTICE).PartNo) Then
                                XNOR = .Vertices(IVERTICE).PartNo.ToString("00")
                            Else
                                XNOR = "00"
                            End If
                            PrintLine(1, "*** " & IVERTICE.ToString("00000") & ", " & XLON & ", " & XLAT & ", " & XHEI & ", " & XNOR)
                            ' Y is passed as latitude and X as longitude, so the vertices are
                            ' taken to be in degrees.
                            CALCULA_UTM(.Vertices(IVERTICE).Y_Cord, .Vertices(IVERTICE).X_Cord)
                            ' The five-digit index plus "....." fills columns 1-10, the easting
                            ' fills 11-30 and the northing fills 31-50. These are exactly the
                            ' ranges CreateShapes cuts with Mid. For example, vertex 7 starts with
                            ' "00007.....".
                            PrintLine(2, IVERTICE.ToString("00000") & "....." & XUTMX & XUTMY & "   " & XNOR)
                        Next
                    Next

                    .MoveNext()
                Next

            End With
        Finally
            FileClose(1)
            FileClose(2)
        End Try
        MsgBox(LLLIN & vbNewLine & "ABERTO COM => " & ShpEntrada.RecordCount & " REGISTROS")
    End Sub

    Public Sub CreateShapes()

        K_IESREG = Registry.CurrentUser.OpenSubKey(IESREG, RegistryKeyPermissionCheck.ReadWriteSubTree)

        ' ARQPTS must hold a path from an earlier import. If it is empty, Len - 4 is negative and
        ' Mid raises an error.
        Dim LLIN As String = K_IESREG.GetValue("ARQPTS", "").ToString
        K_IESREG.Close()
        ' The shapefile takes the base name of the points file, so "RUA.PTS" gives "RUA.SHP".
        Dim XSHP As String = Mid(LLIN, 1, Len(LLIN) - 4) & ".SHP"

        Dim XLINHA As String
        Dim Field As ArcShapeFileDLL.ShapeField
        Dim Vertice As ArcShapeFileDLL.Vertice
        Dim XID As String
        Dim X, Y As Double

        FileOpen(3, LLIN, OpenMode.Input)
        Dim ShpSaida As New ArcShapeFileDLL.ShapeFiles
        With ShpSaida
            .OpenShape(XSHP, 1, ArcShapeFileDLL.ShapeFiles.eShapeType.PolyLine)
            '
            ' define nome do campo, tipo, tamanho do campo, decimais
            Field = .ShapeFields.CreateField("TextField", ArcShapeFileDLL.ShapeFiles.eFieldType.Char, 10)
            Field = .ShapeFields.CreateField("NumField", ArcShapeFileDLL.ShapeFiles.eFieldType.Number, 5, 2)
            Field = .ShapeFields.CreateField("DateField", ArcShapeFileDLL.ShapeFiles.eFieldType.Date)
            '
            ' anexa definição de campos ao arquivo no disco
            .AppendFieldDefs()
            '
            ' Adiciona valores aos campos ..
            .ShapeFields(1).Value = "Texto" & Chr(189)
            .ShapeFields(2).Value = 1.23
            .ShapeFields(3).Value = Now
            '
            ' Lê os dados do arquivo de texto ..
            Do While Not EOF(3)
                XLINHA = LineInput(3)
                ' The "* REGISTRO" lines that an import writes between records hold no point.
                If Mid(XLINHA, 1, 1) = "*" Then Continue Do
                '
                ' Separação de Campos (ID_PONTO, X, Y). Val reads the "." decimal mark that the
                ' points file is written with, whatever the culture.
                XID = Mid(XLINHA, 1, 10)
                ' Val skips the spaces left by PadLeft. X is the easting and Y the northing, so
                ' the new shape is in UTM metres.
                X = Val(Mid(XLINHA, 11, 20))
                Y = Val(Mid(XLINHA, 31, 20))
                '
                ' Adiciona um vertice (X,Y).
                Vertice = .Vertices.AddVertice(X, Y)
            Loop
            '
            ' Neste ponto ainda não há dados gravados no Arquivo. este comando grava os dados no disco.
            .CreateShape()
        End With
        ' The points file is closed only after the shapefile has been written.
        FileClose(3)
        MsgBox(XSHP & vbNewLine & " CRIADO COM SUCESSO!")
    End Sub

    Private Sub CALCULA_UTM(ByVal XLAT As Double, ByVal XLON As Double)

        Dim NORTE, ESTE, ZONE As Double
        Dim TIPOMAPA As Integer
        ' TIPOMAPA is fixed at 3, so only the last pair of axis lengths is ever used.
        TIPOMAPA = 3

        Dim VN10, VE11 As Double
        Dim SEMIA, SEMIB, A, C, E, E2, P2, LONX, LATY As Double
        Dim C2, L0, N, N2, J As Double
        Dim U5, U6, XLF, XLC, XV, XI, XCC, XCLAMDA, XM As Double
        If TIPOMAPA = 0 Then
            SEMIA = 6378160
            SEMIB = 6356774.71919531
        End If
        If TIPOMAPA = 1 Then
            SEMIA = 6378388
            SEMIB = 6356911.94612795
        End If
        If TIPOMAPA = 2 Then
            SEMIA = 6378137
            SEMIB = 6356752.31424518
        End If

        If TIPOMAPA = 3 Then
            SEMIA = 6378137
            SEMIB = 6356752.31
        End If

        ' E and E2 are the first and second eccentricities derived from the semi-axes. P2 is the
        ' square of E2, and C2 (a squared over b) is the polar radius of curvature used by the
        ' later terms.
        E = Math.Sqrt((Math.Pow(SEMIA, 2) - Math.Pow(SEMIB, 2))) / SEMIA
        E2 = Math.Sqrt((Math.Pow(SEMIA, 2) - Math.Pow(SEMIB, 2))) / SEMIB
        P2 = Math.Pow(E2, 2)
        C2 = SEMIA * SEMIA / SEMIB

        LONX = XLON * PI / 180
        LATY = XLAT * PI / 180

        'UTM ZONE
        ZONE = Fix((XLON / 6) + 31)
        ' The zone computed from the longitude is overwritten with 23, which matches CBOX1. This
        ' gives L0 = 6 × 23 − 183 = −45, the central meridian in degrees.
        ZONE = 23
        L0 = 6 * ZONE - 183

        ' A is the longitude offset from the central meridian. At longitude −45, A is 0, so C and
        ' VE11 are 0 and the easting is exactly the 500000 m false easting.
        A = LONX - L0 * PI / 180
        C = Math.Cos(LATY) * (Math.Sin(A))
        VE11 = 0.5 * (Math.Log((1 + C) / (1 - C)))
        VN10 = Math.Atan((Math.Tan(LATY)) / Math.Cos(A)) - LATY
        ' 0.9996 is the UTM scale factor on the central meridian. It is applied to N here and to
        ' the meridian-arc term of XLC.
        N = C2 / Math.Pow(((1 + (P2 * (Math.Pow(Math.Cos(LATY), 2))))), 0.5) * 0.9996
        N2 = P2 / 2 * (Math.Pow(VE11, 2)) * (Math.Pow(Math.Cos(LATY), 2))
        U5 = Math.Sin(2 * LATY)
        U6 = U5 * (Math.Pow(Math.Cos(LATY), 2))
        J = LATY + U5 / 2
        XV = (3 * J + U6) / 4
        XI = (5 * XV + U6 * (Math.Pow(Math.Cos(LATY), 2))) / 3
        XCC = (3 / 4) * P2
        XCLAMDA = (5 / 3) * (Math.Pow(XCC, 2))
        XM = (35 / 27) * (Math.Pow(XCC, 3))
        XLF = N * VE11 * (1 + (N2 / 3)) + 500000
        XLC = VN10 * N * (1 + N2) + (0.9996 * C2 * (LATY - XCC * J + XCLAMDA * XV - XM * XI))

        ' The hemisphere is fixed at "S" (CBOX2), so the northing carries the 10,000,000 m false
        ' northing of the southern UTM zones.
        NORTE = XLC + 10000000
        ESTE = XLF

        ' "###0.000" has no group separator, and Replace turns a comma decimal mark into ".", so
        ' each string has three decimals and a point in any culture. PadLeft(20) right-aligns the
        ' value in its 20-column .PTS field.
        XUTMX = ESTE.ToString("###0.000").Replace(",", ".").PadLeft(20)
        XUTMY = NORTE.ToString("###0.000").Replace(",", ".").PadLeft(20)
        ' The numeric results are also kept in UTMX and UTMY for other code.
        UTMX = ESTE
        UTMY = NORTE

    End Sub

End Class
