' Handles the memorial form's point list and its command buttons. Point data is kept in parallel
' arrays indexed by ILBP. Selecting a row in LBPONTOS copies that row into three text boxes, and
' each box's TextChanged handler writes back into the same arrays and rebuilds the whole list
' through LBPONTOS_ATUALIZA. The action buttons set a VIXTIPO code, call SUB_MEMORIAL_GR_VAR and
' close the form. The new, open and save buttons manage the file name in NOMEARQ, and the new
' button also rebuilds the registry key MGEREG. Opening reads a .MEM text file line by line in a
' fixed order through LER_DADOSX, which picks the reader from the first line.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Private Sub TXT06_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT06.TextChanged

        ' This only warns: the comma stays in the box and focus returns to it. The same warning
        ' also fires when LER_DADOSX_NOVO loads a value with a comma into TXT06.
        If TXT06.Text.Contains(",") Then

            TXT06.Focus()
            MsgBox("*** Use ""."" e não "",""! ***")

        End If

    End Sub
    Private Sub LBPONTOS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBPONTOS.SelectedIndexChanged

        ' The three combo lists are refilled from XLPONTO, XLSITUA and XLCONFRO on every selection
        ' change, including the changes raised while the list is being rebuilt.
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(XLPONTO)
        ComboBox2.Items.Clear()
        ComboBox2.Items.AddRange(XLSITUA)
        ComboBox33.Items.Clear()
        ComboBox33.Items.AddRange(XLCONFRO)

        ' ILBP is captured before the text boxes are filled, so their TextChanged handlers write
        ' back to the newly selected row. A list left with no selection keeps the last row.
        If LBPONTOS.SelectedIndex < 0 Then Exit Sub
        ILBP = LBPONTOS.SelectedIndex

        ' Each assignment raises that box's TextChanged when the text differs, which writes the
        ' value back to the same row and rebuilds LBPONTOS. The list can therefore be cleared and
        ' refilled up to three times here.
        TXTPONTO.Text = XPONTO(ILBP)
        TXTSITUACAO.Text = XSITUACAO(ILBP)
        TXTCONFRONTANTE.Text = XCONFRONTA(ILBP)

        ' The rebuilds clear the list, so the row is selected again. The text boxes already hold
        ' this row's values, so the repeated selection event assigns equal text and the chain
        ' stops.
        LBPONTOS.SelectedIndex = ILBP

    End Sub
    ''' <summary>
    ''' Rebuilds LBPONTOS from the point arrays, one fixed-width row per point from 0 to XNPT - 1.
    ''' The columns run in this order: vertex, point, distance, azimuth, X, Y and XCONFRONTA.
    ''' </summary>
    Private Sub LBPONTOS_ATUALIZA()

        Dim A As Integer
        Dim B As String
        Dim C As String
        Dim D As String
        Dim E As String
        Dim F As String
        Dim G As String
        Dim H As String
        Dim I As String
        Dim J As String

        LBPONTOS.Items.Clear()

        For A = 0 To XNPT - 1

            ' PadLeft only widens, so a vertex "7" becomes "...7 |". A value longer than its width
            ' pushes the later columns to the right.
            B = XVERTICE(A).PadLeft(4, "."c) & " |"
            C = XPONTO(A).PadLeft(12, " "c) & " |"

            ' An empty distance or coordinate is replaced by "0" in the array itself, not only in
            ' the displayed text, so a rebuild also changes the stored data.
            If XDISTANCIA(A) = "" Then XDISTANCIA(A) = "0"

            ' NCDD is passed for distances and NCDC for coordinates, so changing those settings
            ' changes these columns on the next rebuild.
            D = CONVSTRMIL(XDISTANCIA(A), NCDD).PadLeft(8, " "c) & " |"

            If XCOORDX(A) = "" Then XCOORDX(A) = "0"

            F = CONVSTRMIL(XCOORDX(A), NCDC).PadLeft(10, " "c) & " |"

            If XCOORDY(A) = "" Then XCOORDY(A) = "0"

            G = CONVSTRMIL(XCOORDY(A), NCDC).PadLeft(10, " "c) & " |"

            ' FAZMT recomputes the azimuth for every row and the result is stored back, so a value
            ' loaded from file is replaced on each rebuild. The column width grows with NCDA; for
            ' example, NCDA 3 gives 14 characters.
            XAZIMUTE(A) = FAZMT(A)

            E = XAZIMUTE(A).PadLeft(11 + NCDA, " "c) & "| "

            H = Mid(XSITUACAO(A), 1, 31).PadRight(31, "."c) & " |"
            ' Mid keeps at most the first 31 characters and PadRight fills shorter text with dots,
            ' so this last column is 31 characters wide.
            I = Mid(XCONFRONTA(A), 1, 31).PadRight(31, "."c)

            J = B & C & D & E & F & G & I

            LBPONTOS.Items.Add(J)

        Next A

        ' Val(ILBP) is zero for row 0, so that row is not selected again after the rebuild and the
        ' list is left with no selection.
        If Val(ILBP) <> 0 Then LBPONTOS.SelectedIndex = ILBP

    End Sub
    ''' <summary>
    ''' Writes into the row that ILBP points at and redraws the whole list on every keystroke, so
    ''' ILBP must already be a valid index here.
    ''' </summary>
    Private Sub TXTPONTO_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTPONTO.TextChanged

        XPONTO(ILBP) = TXTPONTO.Text

        LBPONTOS_ATUALIZA()

    End Sub
    Private Sub TXTSITUACAO_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTSITUACAO.TextChanged

        XSITUACAO(ILBP) = TXTSITUACAO.Text

        LBPONTOS_ATUALIZA()

    End Sub
    Private Sub TXTCONFRONTANTE_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTCONFRONTANTE.TextChanged

        XCONFRONTA(ILBP) = TXTCONFRONTANTE.Text

        LBPONTOS_ATUALIZA()

    End Sub
    Private Sub CMDNOVODADOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDNOVODADOS.Click

        SUB_MEMORIAL_GR_VAR()

        ' The counter goes up by one; for example, 3 becomes 4 and gives VSXDRVT &
        ' "MEMORIALGERAL4.MEM". That name goes into both VSXMEARQT and NOMEARQ, and VSXMEARQ is
        ' emptied.
        VIXMEARQT = VIXMEARQT + 1S
        VSXMEARQT = VSXDRVT + "MEMORIALGERAL" & CStr(VIXMEARQT) & ".MEM"
        VSXMEARQ = ""
        NOMEARQ = VSXMEARQT

        ' The key is deleted with its whole subtree and then recreated, so afterwards it holds
        ' only the seven values written below. DeleteSubKeyTree throws when MGEREG does not exist,
        ' so this path needs the key to be present.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(MGEREG)
        My.Computer.Registry.CurrentUser.CreateSubKey(MGEREG)

        K_MGEREG = Registry.CurrentUser.OpenSubKey(MGEREG, RegistryKeyPermissionCheck.ReadWriteSubTree)

        K_MGEREG.SetValue("VSXMEARQ", VSXMEARQ, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXMEARQT", VSXMEARQT, RegistryValueKind.String)
        K_MGEREG.SetValue("VIXMEARQT", VIXMEARQT, RegistryValueKind.DWord)

        K_MGEREG.SetValue("VSXIDE", VSXIDE, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXIDEV", VSXIDEV, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXDRV", VSXDRV, RegistryValueKind.String)
        K_MGEREG.SetValue("VSXDRVT", VSXDRVT, RegistryValueKind.String)


        K_MGEREG.Close()

        ' SUB_MEMORIAL_LE_VAR runs only after the key has been closed with the new values in
        ' place.
        SUB_MEMORIAL_LE_VAR()

        MsgBox("NOVOS DADOS COM SUCESSO!")

    End Sub
    Private Sub CMDABRIRDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDABRIRDADOS.Click

        SUB_MEMORIAL_GR_VAR()

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ReadOnlyChecked = True
        OpenFileDialog1.Title = "Selecione Arquivo de Memorial.."
        OpenFileDialog1.FileName = NOMEARQ
        OpenFileDialog1.DefaultExt = "MEM"
        OpenFileDialog1.Filter = "Arquivo de Memorial (*.MEM) |*.MEM"

        ' The dialog result is not tested. NOMEARQ, the window title and VSXMEARQ all take
        ' whatever FileName holds when the dialog closes, and LER_DADOSX returns early if that
        ' file does not exist.
        OpenFileDialog1.ShowDialog()

        NOMEARQ = OpenFileDialog1.FileName
        Text = NOMEARQ
        VSXMEARQ = NOMEARQ

        LER_DADOSX()

    End Sub
    Private Sub CMDSELECIONARPOLILINHA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSELECIONARPOLILINHA.Click

        ' Each action button sets its VIXTIPO code (2, 6, 4, 51, 52, 8 or 9) before calling
        ' SUB_MEMORIAL_GR_VAR and closing the form, so the code is already set when that routine
        ' runs.
        VIXTIPO = 2S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDSALVARDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSALVARDADOS.Click

        SaveFileDialog1.Title = "Selecione Arquivo de Memorial..."
        SaveFileDialog1.Filter = "Arquivo de Memorial (*.MEM) |*.MEM"
        SaveFileDialog1.FileName = NOMEARQ

        SaveFileDialog1.ShowDialog()

        ' The chosen name is assigned before SUB_MEMORIAL_GR_VAR runs, so it is already in NOMEARQ
        ' and VSXMEARQ when that routine is called.
        NOMEARQ = SaveFileDialog1.FileName
        Text = NOMEARQ
        VSXMEARQ = NOMEARQ

        SUB_MEMORIAL_GR_VAR()

    End Sub
    Private Sub CMDINSERIRFORMATO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDINSERIRFORMATO.Click

        VIXTIPO = 6S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDQUADROANALITICO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQUADROANALITICO.Click

        VIXTIPO = 4S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDGERARMEMORIALDOC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDGERARMEMORIALDOC.Click

        VIXTIPO = 51S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDGERARMEMORIALRTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDGERARMEMORIALRTF.Click

        VIXTIPO = 52S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDSELECIONARLIMITES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDSELECIONARLIMITES.Click

        VIXTIPO = 8S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDEXPORTAXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        VIXTIPO = 9S

        SUB_MEMORIAL_GR_VAR()
        Me.Close()

    End Sub
    Private Sub CMDSAIR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSAIR.Click

        VIXTIPO = 0S

        ' With FLAGOK set, SUB_MEMORIAL_GR_VAR runs. Otherwise only VIXTIPO = 0 is written to
        ' MGEREG, as a DWord, through a key opened with write access.
        If FLAGOK Then

            SUB_MEMORIAL_GR_VAR()

        Else

            K_MGEREG = Registry.CurrentUser.OpenSubKey(MGEREG, RegistryKeyPermissionCheck.ReadWriteSubTree)

            K_MGEREG.SetValue("VIXTIPO", VIXTIPO, RegistryValueKind.DWord)

            K_MGEREG.Close()

        End If

        Me.Close()

    End Sub
    Private Sub LER_DADOSX()

        ' A missing file leaves all current data untouched.
        If Not File.Exists(NOMEARQ) Then Exit Sub

        ' File number 2 stays open across LER_DADOSX_NOVO and LER_DADOSX_VELHO, which both read
        ' from it, and is closed once they return, also when a short or broken file stops them.
        FileOpen(2, NOMEARQ, OpenMode.Input)
        Try

            X01 = LineInput(2)

            ' Any of the four "00**" headers selects the newer layout. "00**G" is read the same
            ' way but shows no message.
            If X01 = "00**" Or X01 = "00**I" Or X01 = "00**G" Or X01 = "00**U" Then

                If X01 = "00**" Or X01 = "00**I" Then MsgBox("ARQUIVO MEMORIAL INCRA")
                If X01 = "00**U" Then MsgBox("ARQUIVO MEMORIAL URBANO")

                LER_DADOSX_NOVO()

            Else

                ' Any other first line is treated as the older layout. Mid(X01, 4) keeps the text
                ' from the fourth character on, dropping a three-character prefix, so "abcDEF"
                ' gives "DEF".
                X01 = Mid(X01, 4)

                LER_DADOSX_VELHO()

            End If

        Finally
            FileClose(2)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the newer layout strictly in order, one LineInput per field, so each line must sit in
    ''' its fixed place: 19 header lines, a point count, 30 lines per point, then the closing
    ''' groups. Most lines carry a three-character prefix that Mid(..., 4) drops.
    ''' </summary>
    Private Sub LER_DADOSX_NOVO()

        X01 = Mid(LineInput(2), 4)
        X02 = Mid(LineInput(2), 4)
        X03 = Mid(LineInput(2), 4)
        X04 = Mid(LineInput(2), 4)
        X05 = Mid(LineInput(2), 4)
        X06 = Mid(LineInput(2), 4)
        X07 = Mid(LineInput(2), 4)
        X08 = Mid(LineInput(2), 4)
        X09 = Mid(LineInput(2), 4)
        X10 = Mid(LineInput(2), 4)
        X11 = Mid(LineInput(2), 4)
        X12 = Mid(LineInput(2), 4)
        X13 = Mid(LineInput(2), 4)
        X14 = Mid(LineInput(2), 4)
        X15 = Mid(LineInput(2), 4)
        X16 = Mid(LineInput(2), 4)
        X17 = Mid(LineInput(2), 4)
        X18 = Mid(LineInput(2), 4)
        X19 = Mid(LineInput(2), 4)

        TXT02.Text = X02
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

        ' A code that is empty, "P", "M" or "V" is shown as "GERAL"; any other value is shown as
        ' read.
        If X14 = "" Or X14 = "P" Or X14 = "M" Or X14 = "V" Then
            ComboBox10.Text = "GERAL"
        Else
            ComboBox10.Text = X14
        End If

        TXT15.Text = X15
        TXT16.Text = X16
        TXT17.Text = X17
        TXT18.Text = X18

        X20 = Mid(LineInput(2), 4)

        ' CInt throws on a non-numeric count, which ends the read, and LER_DADOSX's Finally closes
        ' the file. A count of 0 reads no point lines and leaves LBPONTOS as it was.
        XNPT = CInt(X20)

        If XNPT > 0 Then

            For I = 0S To CShort(XNPT - 1)

                ' Each point takes exactly 30 lines: the eleven kept here, plus nineteen more read
                ' into X32 to X50 only to move past them.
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
                ' This line packs three fields by position: characters 4 to 20 are the distance,
                ' 21 to 40 are XRAIO, and 41 onward is XCOMP. A shifted column moves text from one
                ' field into another.
                XDISTANCIA(I) = Mid(X23, 4, 17)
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

            Next I

            ' The list is built here, before NCDA, NCDD and NCDC are read further down, so it uses
            ' the settings already in memory until the next rebuild.
            LBPONTOS_ATUALIZA()

        End If

        X51 = Mid(LineInput(2), 4)
        X52 = Mid(LineInput(2), 4)
        X53 = Mid(LineInput(2), 4)
        X54 = Mid(LineInput(2), 4)
        X55 = Mid(LineInput(2), 4)
        X56 = Mid(LineInput(2), 4)
        X57 = Mid(LineInput(2), 4)
        X58 = Mid(LineInput(2), 4)
        X59 = Mid(LineInput(2), 4)
        X60 = Mid(LineInput(2), 4)

        XPONTOX = X51
        XLONGIT = X52
        XLATITU = X53
        XFATORK = X54

        XCONVER = X55
        XDATUM = X56
        ' IDATUM, NCDA, NCDD and NCDC are read as integers and index the lookup lists behind the
        ' combo boxes, XLNCDA one further on, as it starts at -1.
        IDATUM = CInt(X57)
        ComboBox7.Text = XLDATUM(IDATUM)
        XFLAGC = X58
        XFLAGV = X59

        X61 = Mid(LineInput(2), 4)
        X62 = Mid(LineInput(2), 4)
        X63 = Mid(LineInput(2), 4)
        X64 = Mid(LineInput(2), 4)
        X65 = Mid(LineInput(2), 4)

        NCDA = CInt(X61)

        NCDD = CInt(X62)
        NCDC = CInt(X63)

        ' For example, NCDA 2 shows XLNCDA(3), while NCDD 2 shows XLNCDD(2). A value outside these
        ' lists throws and stops the read.
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox8.Text = XLNCDD(NCDD)
        ComboBox9.Text = XLNCDC(NCDC)

        ' These five lines, like X64 and X65 above, are read only to keep the position in the
        ' file.
        X66 = LineInput(2)
        X67 = LineInput(2)
        X68 = LineInput(2)
        X69 = LineInput(2)
        X70 = LineInput(2)

        X71 = Mid(LineInput(2), 4)
        X72 = Mid(LineInput(2), 4)
        X73 = Mid(LineInput(2), 4)
        X74 = Mid(LineInput(2), 4)

        TXTRESPONSAVEL.Text = X71
        TXTTITULO.Text = X72
        TXTCREA.Text = X73
        TXT74.Text = X74

        X75 = LineInput(2)
        X76 = LineInput(2)
        X77 = LineInput(2)
        X78 = LineInput(2)

        TXT81.Text = Mid(X75, 4)
        TXT82.Text = Mid(X76, 4)
        TXT83.Text = Mid(X77, 4)
        TXT84.Text = Mid(X78, 4)

        X79 = LineInput(2)
        X80 = LineInput(2)
        X81 = LineInput(2)
        X82 = LineInput(2)
        X83 = LineInput(2)
        X84 = LineInput(2)

        ' X79 and X80 are skipped. TXT43 then shows XAREAHA, " / " and XAREAM2 in that order.
        XDATA = Mid(X81, 4)
        XAREAM2 = Mid(X82, 4)
        XAREAHA = Mid(X83, 4)

        TXT43.Text = XAREAHA & " / " & XAREAM2

        XPERIMETRO = Mid(X84, 4)

        TXT44.Text = XPERIMETRO

        ' The six closing lines are read but not used. A file that ends earlier makes LineInput
        ' throw at end of file, and the fields already read stay in place.
        X85 = LineInput(2)
        X86 = LineInput(2)
        X87 = LineInput(2)
        X88 = LineInput(2)
        X89 = LineInput(2)
        X90 = LineInput(2)

    End Sub
End Class
