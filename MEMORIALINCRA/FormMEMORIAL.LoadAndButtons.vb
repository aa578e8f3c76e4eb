' Sets up the memorial data entry form. On load it fills the fixed choice lists and combo boxes
' with defaults, then restores saved state through LE_VAR_REGX, then records every control's
' geometry so the form can be resized in proportion. Most command buttons work the same way:
' several first run VERIFICADADOSX and stop while XFLAGVERIFICA stays True, then each stores an
' action code in XTIPO, saves state with GR_VAR_REGX and closes the form. The point editor shares
' ILBP, the selected row, across the list, the point-type combo and the text boxes. Edits to the
' point name, its type and its Z value write into the per-point arrays before LBPONTOS_ATUALIZA
' rebuilds the list. When started with XTIPO 101, the form only converts an RTF file to text and
' closes.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents Label7 As Label
    Public WithEvents Label36 As Label
    Public WithEvents TXTART As TextBox
    Public WithEvents TXTESTADO As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents TXTCERTIFICA As TextBox
    Public WithEvents TXTCOMARCA As TextBox
    Public WithEvents Label8 As Label
    Public WithEvents TXTCREA As TextBox
    Public WithEvents TXTRESPONSAVEL As TextBox
    Public WithEvents Label28 As Label
    Public WithEvents Label29 As Label
    Public WithEvents Label30 As Label
    Public WithEvents TXTCINCRA As TextBox
    Public WithEvents TXTTITULO As TextBox
    Public WithEvents TXTMATRICULA As TextBox
    Public WithEvents TXTCNS As TextBox
    Public WithEvents TXTPROPRIETARIO As TextBox
    Public WithEvents Label4 As Label
    Public WithEvents Label2 As Label
    Public WithEvents TXTCODIGO As TextBox
    Public WithEvents Label1 As Label
    Public WithEvents TXTIMOVEL As TextBox
    Public WithEvents TXTCPFCNPJ As TextBox
    Public WithEvents Label33 As Label
    Public WithEvents Label3 As Label
#End Region

#Region "COMANDOS DO FORMULÁRIO"

    ''' <summary>
    ''' Defaults go into the lookup arrays and combo boxes before the saved state is read. The
    ''' control snapshot is taken last, after any restore has run.
    ''' </summary>
    Private Sub FormMEMORIAL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' True means not yet verified; the action buttons that call VERIFICADADOSX stop while it
        ' stays True.
        XFLAGVERIFICA = True

        ' ComboBox1_SelectedIndexChanged writes the first letter of each entry into the point
        ' name, and it reads the entry by the combo index, so the order here matters.
        XLPONTO(0) = "M-Marco"
        XLPONTO(1) = "P-Ponto"
        XLPONTO(2) = "V-Vertice"
        XLPONTO(3) = "O-Paralelo"
        XLPONTO(4) = "R-Registro"
        ComboBox1.Items.AddRange(XLPONTO)
        ComboBox1.Text = XLPONTO(0)

        ' XLSITUA(i) pairs with the phrase template XLSITUAX(i). Neither array is bound to a combo
        ' in this method.
        XLSITUA(0) = "Estrada"                   '0
        XLSITUA(1) = "Corrego"                   '1
        XLSITUA(2) = "Fazenda"                   '2
        XLSITUA(3) = "Propriedade"               '3
        XLSITUA(4) = "Propriedade e Propriedade" '4
        XLSITUA(5) = "Outros"                    '5

        XLSITUAX(0) = " no limite da faixa de domínio da Estrada XXXX, que liga XXXX e YYYYY "
        XLSITUAX(1) = " na margem esquerda do Córrego XXXX "
        XLSITUAX(2) = " na divisa da Fazenda XXXX, código do imovel ZZZ "
        XLSITUAX(3) = " nos limites da propriedade de FULANOXXXX  "
        XLSITUAX(4) = " nos limites da propriedade de FULANOXXXX e nos limites da propriedade de CICRANOYYYY "
        XLSITUAX(5) = " na XXXXXXX "

        ' XLCONFRO(i) pairs with the phrase XLCONFROX(i) in the same way, with five entries rather
        ' than six.
        XLCONFRO(0) = "Estrada"     '0
        XLCONFRO(1) = "Corrego"     '1
        XLCONFRO(2) = "Fazenda"     '2
        XLCONFRO(3) = "Propriedade" '3
        XLCONFRO(4) = "Outros"      '4

        XLCONFROX(0) = " pelo limite da faixa de domínio da Estrada XXXX "
        XLCONFROX(1) = " pelo referido córrego a montante "
        XLCONFROX(2) = " confrontando com a Fazenda XXXX "
        XLCONFROX(3) = " confrontando com a propriedade de FULANOXXX "
        XLCONFROX(4) = " confrontando com XXXXXXX "

        ' Eight values from 33 to 75 in steps of 6; the combo starts on "51".
        XLMC(0) = "33"        '0
        XLMC(1) = "39"        '1
        XLMC(2) = "45"        '2
        XLMC(3) = "51"        '3
        XLMC(4) = "57"        '4
        XLMC(5) = "63"        '5
        XLMC(6) = "69"        '6
        XLMC(7) = "75"        '7

        ComboBox4.Items.AddRange(XLMC)
        ComboBox4.Text = "51"

        XLHE(0) = "N"        '0
        XLHE(1) = "S"        '1
        ComboBox3.Items.AddRange(XLHE)
        ComboBox3.Text = "S"

        XLESC(0) = "100"     '0
        XLESC(1) = "125"     '1
        XLESC(2) = "200"     '2
        XLESC(3) = "250"     '3
        XLESC(4) = "500"     '4
        XLESC(5) = "750"     '5
        XLESC(6) = "1000"    '6
        XLESC(7) = "1250"    '7
        XLESC(8) = "2000"    '8
        XLESC(9) = "2500"    '9
        XLESC(10) = "5000"   '10
        XLESC(11) = "7500"   '11
        XLESC(12) = "10000"  '12
        XLESC(13) = "12500"  '13
        XLESC(14) = "15000"  '14
        XLESC(15) = "20000"  '15
        XLESC(16) = "25000"  '16
        XLESC(17) = "50000"  '17
        XLESC(18) = "75000"  '18
        XLESC(19) = "100000" '19
        ComboBox5.Items.AddRange(XLESC)
        ComboBox5.Text = "2000"

        XLFOR(0) = "A0"      '0
        XLFOR(1) = "A1"      '1
        XLFOR(2) = "A2"      '2
        XLFOR(3) = "A2-MT"   '3
        XLFOR(4) = "A3"      '4
        XLFOR(5) = "A4H"     '5
        XLFOR(6) = "A4V"     '6
        XLFOR(7) = "A4V-GO"  '7
        ComboBox6.Items.AddRange(XLFOR)
        ComboBox6.Text = "A0"

        XLDATUM(0) = "SAD-69"          '0
        XLDATUM(1) = "Córrego Alegre"  '1
        XLDATUM(2) = "WGS-84"          '2
        XLDATUM(3) = "SIRGAS2000"      '3
        ' Index 3 picks SIRGAS2000 as the starting datum. IDATUM and XDATUM are kept in step, as
        ' ComboBox7_SelectedIndexChanged does later.
        IDATUM = 3
        ComboBox7.Items.AddRange(XLDATUM)
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)

        ' This list starts at "-1", so a combo index is one above its value, and
        ' ComboBox11_SelectedIndexChanged subtracts 1 to get NCDA. The other digit lists start at
        ' "0", so their index equals their value.
        XLNCDA(0) = "-1"       '0
        XLNCDA(1) = "0"        '1
        XLNCDA(2) = "1"        '2
        XLNCDA(3) = "2"        '3
        XLNCDA(4) = "3"        '4
        XLNCDA(5) = "4"        '5
        ComboBox11.Items.AddRange(XLNCDA)
        ComboBox11.Text = "0"

        XLNCDD(0) = "0"        '0
        XLNCDD(1) = "1"        '1
        XLNCDD(2) = "2"        '2
        XLNCDD(3) = "3"        '3
        XLNCDD(4) = "4"        '4
        ComboBox12.Items.AddRange(XLNCDD)
        ComboBox12.Text = "2"

        XLNCDC(0) = "0"        '0
        XLNCDC(1) = "1"        '1
        XLNCDC(2) = "2"        '2
        XLNCDC(3) = "3"        '3
        XLNCDC(4) = "4"        '4
        XLNCDC(5) = "5"        '5
        XLNCDC(6) = "6"        '6
        ComboBox13.Items.AddRange(XLNCDC)
        ComboBox13.Text = "3"

        XLNCDG(0) = "0"        '0
        XLNCDG(1) = "1"        '1
        XLNCDG(2) = "2"        '2
        XLNCDG(3) = "3"        '3
        XLNCDG(4) = "4"        '4
        XLNCDG(5) = "5"        '5
        XLNCDG(6) = "6"        '6
        ComboBox14.Items.AddRange(XLNCDG)
        ComboBox14.Text = "3"

        XLNCDS(0) = "0"        '0
        XLNCDS(1) = "1"        '1
        XLNCDS(2) = "2"        '2
        XLNCDS(3) = "3"        '3
        XLNCDS(4) = "4"        '4
        ComboBox15.Items.AddRange(XLNCDS)
        ComboBox15.Text = "2"

        Try
            Call LE_VAR_REGX()
            ' FLAGOK records whether the saved state was read without error.
            FLAGOK = True
        Catch
            ' Any failure while reading the saved state deletes the whole MEMORIALINCRA subtree,
            ' so the next run starts from defaults; a key already missing is no second failure.
            Dim regKey As RegistryKey
            ' CreateSubKey opens the parent key, creating it if needed, so the deletion below
            ' always has a key to work from.
            regKey = Registry.CurrentUser.CreateSubKey("Software\Valnero")
            regKey.DeleteSubKeyTree("MEMORIALINCRA", False)
            regKey.Close()
            FLAGOK = False
            MsgBox("*** ERRO NA LEITURA/GRAVAÇÃO DE DADOS DO REGISTRO! *** CLIQUE EM SAIR E EXECUTE O MEMORIAL NOVAMENTE.", MsgBoxStyle.Exclamation)
        End Try

        ' In this mode the form takes no user input: it writes the converted file, saves state and
        ' closes. Close does not leave this method, so RESIZEFORM still runs.
        If XTIPO = 101 Then 'CRIAR ARQUIVO TXT NA TEXTBOX FAZ A LEITURA DO ARQUIVO RTF
            Call CRTFTXT2()
            Call GR_VAR_REGX()
            Me.Close()
        End If

        Call RESIZEFORM()
    End Sub

    ''' <summary>
    ''' Each control is scaled by the ratio of the current form size to the size stored in the last
    ''' CtrlPos slot. For example, a form captured at 800 wide and now 1200 wide gives 1.5, so a
    ''' control at Left 100, Width 200 moves to 150 and widens to 300. Errors are skipped and the
    ''' next statement runs.
    ''' </summary>
    Private Sub FormMEMORIAL_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next

        Dim REZHMENU, REZVMENU As Single
        REZHMENU = ((Me.Width) / (CtrlPos(UBound(CtrlPos)).Width))
        REZVMENU = ((Me.Height) / (CtrlPos(UBound(CtrlPos)).Height))

        ' The loop stops one short of UBound because that last slot holds the form, not a control.
        For Scont As Integer = 0 To UBound(CtrlPos) - 1
            ' CInt rounds to the nearest whole pixel, and halves go to the even number.
            CtrlPos(Scont).Contrl.Left = CInt(CtrlPos(Scont).Left * REZHMENU)
            CtrlPos(Scont).Contrl.Top = CInt(CtrlPos(Scont).Top * REZVMENU)
            CtrlPos(Scont).Contrl.Width = CInt(CtrlPos(Scont).Width * REZHMENU)
            CtrlPos(Scont).Contrl.Height = CInt(CtrlPos(Scont).Height * REZVMENU)
        Next

    End Sub

    Sub RESIZEFORM()
        Dim ctlForm As Control
        Dim Scount As Integer

        ' ReDim to Count gives Count + 1 slots: one per control at 0 to Count - 1 and a final one
        ' for the form itself. Me.Controls holds only the form's direct children, so controls
        ' inside a container move with it but are not scaled themselves.
        ReDim CtrlPos(Me.Controls.Count)
        For Each ctlForm In Me.Controls
            CtrlPos(Scount).Contrl = ctlForm
            CtrlPos(Scount).Left = ctlForm.Left
            CtrlPos(Scount).Top = ctlForm.Top
            CtrlPos(Scount).Width = ctlForm.Width
            CtrlPos(Scount).Height = ctlForm.Height
            Scount = Scount + 1
        Next

        ' The form's own size stored here is the baseline that FormMEMORIAL_Resize divides by.
        CtrlPos(UBound(CtrlPos)).Left = Me.Left
        CtrlPos(UBound(CtrlPos)).Top = Me.Top
        CtrlPos(UBound(CtrlPos)).Width = Me.Width
        CtrlPos(UBound(CtrlPos)).Height = Me.Height

    End Sub

    ''' <summary>
    ''' Reads the RTF file named by XARQRTF and writes its plain text to XARQTXT. Only a written
    ''' file sets XTIPO to 102; after a failure, told in its message, the request 101 stays.
    ''' </summary>
    Private Sub CRTFTXT2()

        ' The RichTextBox is never shown; it serves only to parse the RTF and expose its plain
        ' text.
        Dim rtBox As System.Windows.Forms.RichTextBox
        rtBox = New System.Windows.Forms.RichTextBox()

        Dim sBuild As StringBuilder
        sBuild = New StringBuilder

        ' Open the given file as a RichTextBox object

        rtBox.LoadFile(XARQRTF, RichTextBoxStreamType.RichText)
        ' Append returns the same builder, so Replace changes its content in place, and each LF
        ' becomes CR LF in the written file.
        sBuild.Append(rtBox.Text).Replace(vbLf, vbCrLf)

        Try
            ' Close flushes the text to disk before XTIPO is changed.
            Dim objWriter As New IO.StreamWriter(XARQTXT)
            objWriter.Write(sBuild.ToString())
            objWriter.Close()
            sBuild = Nothing
            XTIPO = 102
        Catch Exp As System.Exception
            MessageBox.Show(Exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Once a file is chosen, XTIPO and the registry state are saved before the YHH values are
    ''' cleared. LER_DADOSX then reads the chosen file into a key that has no YHH values. A cancelled
    ''' choice changes nothing.
    ''' </summary>
    Private Sub CMDABRIRDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDABRIRDADOS.Click
        With OpenFileDialog1
            .CheckFileExists = True
            .ReadOnlyChecked = True
            .Title = "Selecione Arquivo de Memorial INCRA.."
            .FileName = XARQM
            .DefaultExt = "MEM"
            .Filter = "Arquivo de Memorial INCRA (*.MEM) |*.MEM"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        XTIPO = 1
        Call GR_VAR_REGX()
        ' Write access is needed for DeleteValue below.
        K_MEMREG = Registry.CurrentUser.OpenSubKey(MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)

        Dim lnomes As String()
        Dim lvalue As String

        ' GetValueNames returns an array of names, so deleting values inside the loop does not
        ' disturb the iteration.
        lnomes = K_MEMREG.GetValueNames()
        For Each lvalue In lnomes
            ' The match is on the first three characters only, so any name starting with YHH is
            ' removed, whatever follows.
            If Mid(lvalue, 1, 3) = "YHH" Then
                K_MEMREG.DeleteValue(lvalue)
            End If
        Next

        K_MEMREG.Close()

        XARQM = OpenFileDialog1.FileName
        ' The title shows the chosen path.
        Me.Text = "MEMORIAL INCRA * " & XARQM

        Call LER_DADOSX()

    End Sub

    ''' <summary>
    ''' Actions 2, 20, 21, 30, 31 and 33 are saved without calling VERIFICADADOSX.
    ''' </summary>
    Private Sub CMDNOVOSDADOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDNOVOSDADOS.Click
        XTIPO = 2
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDSELECIONARPOLILINHA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSELECIONARPOLILINHA.Click
        ' An empty point-type text is reset to the first type, so ComboBox1 is not left empty when
        ' the state is saved.
        If Len(ComboBox1.Text) < 1 Then
            ComboBox1.Text = XLPONTO(0)
        End If
        XTIPO = 20
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDIMPORTARPONTOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDIMPORTARPONTOS.Click
        XTIPO = 21
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDVERTCONFR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        XTIPO = 30
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDEXPORTAXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDEXPORTAXLS.Click
        XTIPO = 31
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDCONFRONTANTES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDCONFRONTANTES.Click
        XTIPO = 33
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDSALVARDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSALVARDADOS.Click
        With SaveFileDialog1
            .Title = "Selecione Arquivo de Memorial..."
            .Filter = "Arquivo de Memorial (*.MEM) |*.MEM"
            .FileName = XARQM
            ' A cancelled choice writes nothing.
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        XARQM = SaveFileDialog1.FileName
        Text = "MEMORIAL INCRA * " & XARQM

        Call GRAVAR_DADOSX()

    End Sub

    Private Sub CMDQUADROANALITICO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQUADROANALITICO.Click
        ' VERIFICADADOSX decides through XFLAGVERIFICA: while it stays True, nothing is saved and
        ' the form stays open. The same guard comes before actions 5, 55, 6, 7, 91 and 92.
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 4
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDGERARMEMORIALDOCLSP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDGERARMEMORIALDOCLSP.Click
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 5
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDGERARMEMORIALRTFLSP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDGERARMEMORIALRTFLSP.Click
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 55
        Call GR_VAR_REGX()
        Me.Close()
    End Sub


    Private Sub CMDINSERIRFORMATO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDINSERIRFORMATO.Click
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 6
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDIAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDIAG.Click
        ' Only Yes goes on to verification and action 7; No leaves everything as it was.
        Select Case MsgBox("Estas altitudes são apenas para estudo!" & vbNewLine & "Importa altitudes do Google Earth?", MsgBoxStyle.YesNo)
            Case MsgBoxResult.Yes
                Call VERIFICADADOSX()
                If XFLAGVERIFICA = True Then Exit Sub
                XTIPO = 7
                Call GR_VAR_REGX()
                Me.Close()
            Case MsgBoxResult.No
                Exit Sub
        End Select
    End Sub

    Private Sub CMDPLANILHAODS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDPLANILHAODS.Click
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 91
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    Private Sub CMDPLANILHAXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDPLANILHAXLS.Click
        Call VERIFICADADOSX()
        If XFLAGVERIFICA = True Then Exit Sub
        XTIPO = 92
        Call GR_VAR_REGX()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The fifth character of the point name is replaced by the first letter of the chosen type.
    ''' For example, "ABC-P0012" with "M-Marco" chosen becomes "ABC-M0012".
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        'BLOCK IMPEDE ERRO QUANDO LIMPO O TEXTO DE DISTANCIA
        If TXTPONTO.Text = "" Then Exit Sub

        Dim [IF] As Integer
        Dim XSTRTPONTO As String

        [IF] = ComboBox1.SelectedIndex
        If [IF] > 4 Then MsgBox([IF])

        XSTRTPONTO = Mid(XLPONTO([IF]), 1, 1)

        TXTPONTO.Text = Mid(TXTPONTO.Text, 1, 4) & XSTRTPONTO & Mid(TXTPONTO.Text, 6)
        ' When the text changes, setting TXTPONTO.Text has already raised TXTPONTO_TextChanged,
        ' which stores the text and rebuilds the list. This line stores it for the current row
        ' either way.
        XPONTO(ILBP) = TXTPONTO.Text

        ' The first and last rows are kept identical: editing either one copies the value to the
        ' other.
        If ILBP = 0 Then XPONTO(XNPT - 1) = XPONTO(ILBP)

        If ILBP = XNPT - 1 Then XPONTO(0) = XPONTO(ILBP)

        Call LBPONTOS_ATUALIZA()

    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        ' SelectedIndex is -1 when no list item is selected, so XDATUM is only updated for a real
        ' item.
        IDATUM = ComboBox7.SelectedIndex
        If IDATUM >= 0 Then XDATUM = XLDATUM(IDATUM)
    End Sub

    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        ' Index 0 ("-1") gives NCDA -1, which narrows the azimuth column in LBPONTOS_ATUALIZA to
        ' 10 characters.
        NCDA = ComboBox11.SelectedIndex - 1
        Call LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox12_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox12.SelectedIndexChanged
        ' NCDD also feeds SUB_PERIMETRO, so the perimeter is recalculated as well as the list.
        NCDD = ComboBox12.SelectedIndex
        Call LBPONTOS_ATUALIZA()
        Call SUB_PERIMETRO()
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        NCDC = ComboBox13.SelectedIndex
        Call LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox14_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox14.SelectedIndexChanged
        NCDG = ComboBox14.SelectedIndex
        Call LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox15_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox15.SelectedIndexChanged
        NCDS = ComboBox15.SelectedIndex
        Call LBPONTOS_ATUALIZA()
    End Sub

#End Region

#Region "FUNÇÕES DO FORMULÁRIO"

    Private Sub LBPONTOS_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBPONTOS.SelectedIndexChanged
        ' The type list is rebuilt on every row change.
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(XLPONTO)

        ' A list left with no selection keeps the last row.
        If LBPONTOS.SelectedIndex < 0 Then Exit Sub
        ' ILBP is set before the text boxes are filled, because their TextChanged handlers write
        ' back into the row that ILBP names.
        ILBP = LBPONTOS.SelectedIndex

        TXTPONTO.Text = XPONTO(ILBP)
        TXTCONFRONTANTE.Text = XCONFRONTA(ILBP)
        TXTCOORDZ.Text = XCOORDZ(ILBP)

        ' When filling TXTPONTO changes its text, its handler rebuilds the list, which clears the
        ' selection. LBPONTOS_ATUALIZA restores the selection only for rows above 0, so this line
        ' also covers row 0.
        LBPONTOS.SelectedIndex = ILBP

    End Sub

    ''' <summary>
    ''' Rebuilds every row of LBPONTOS as fixed-width columns from the per-point arrays. It also
    ''' recomputes XAZIMUTE(I) through FAZMT along the way, so the stored azimuths are refreshed
    ''' each time the list is drawn.
    ''' </summary>
    Private Sub LBPONTOS_ATUALIZA()

        LBPONTOS.Items.Clear()

        Dim XAUX1, XAUX2, XAUX3, XAUX4, XAUX5, XAUX6, XAUX7, XAUX8, XAUX9, XAUX10 As String
        Dim XAUX11, XAUX12, XAUX13, XAUX14, XAUX15, XAUX16 As String
        Dim XSTR As String

        ' The loop draws XNPT rows, 0 to XNPT - 1, so every per-point array must hold at least
        ' that many entries.
        For I = 0 To XNPT - 1

            ' PadLeft only pads: a value longer than the width is kept whole and pushes later
            ' columns right. For example, vertex "12" becomes "...12 |".
            XAUX1 = XVERTICE(I).PadLeft(5, ".") & " |"
            XAUX2 = XPONTO(I).PadLeft(12, " ") & " |"

            XAUX8 = CONVSTRMIL(XDISTANCIA(I), NCDD)

            XAUX14 = XAUX8.PadLeft(8, " ") & " |"

            XAZIMUTE(I) = FAZMT(I)

            ' The column width follows NCDA: -1 gives 10 characters and 4 gives 15.
            XAUX9 = XAZIMUTE(I).PadLeft(11 + NCDA, " ") & "| "

            ' X and Y are formatted with NCDC, in columns of 10 and 13 characters.
            XAUX3 = CONVSTRMIL(XCOORDX(I), NCDC).PadLeft(10, " ") & " |"
            XAUX4 = CONVSTRMIL(XCOORDY(I), NCDC).PadLeft(13, " ") & " |"

            ' The XCONFRONTA text is cut or padded with dots to exactly 50 characters and placed
            ' last in the row.
            XAUX5 = Mid(XCONFRONTA(I), 1, 50).PadRight(50, ".")

            ' An empty Z or XSG value is shown as a single space instead of being formatted, so
            ' blank entries never reach CONVSTRMIL.
            If XCOORDZ(I) = "" Then
                XAUX8 = " "
            Else
                XAUX8 = CONVSTRMIL(XCOORDZ(I), NCDD)
            End If
            XAUX6 = XAUX8.PadLeft(8, " ") & " |"

            If XSGX(I) = "" Then
                XAUX8 = " "
            Else
                XAUX8 = CONVSTRMIL(XSGX(I), NCDS)
            End If
            XAUX11 = XAUX8.PadLeft(6, " ") & " |"

            If XSGY(I) = "" Then
                XAUX8 = " "
            Else
                XAUX8 = CONVSTRMIL(XSGY(I), NCDS)
            End If
            XAUX12 = XAUX8.PadLeft(6, " ") & " |"

            If XSGZ(I) = "" Then
                XAUX8 = " "
            Else
                XAUX8 = CONVSTRMIL(XSGZ(I), NCDS)
            End If
            XAUX13 = XAUX8.PadLeft(6, " ") & " |"

            ' These four text fields are cut to 5 characters and padded, so their columns keep a
            ' fixed width.
            XAUX7 = Mid(XMETPOS(I), 1, 5).PadRight(5, " ") & " |"

            XAUX10 = Mid(XTIPLIM(I), 1, 5).PadRight(5, " ") & " |"

            XAUX15 = Mid(XCNS(I), 1, 5).PadRight(5, " ") & " |"

            XAUX16 = Mid(XMATR(I), 1, 5).PadRight(5, " ") & " |"

            ' The column order differs from the variable numbering: vertex, point, distance,
            ' azimuth, X, Y, Z, the three XSG values, the four short fields, then the XCONFRONTA
            ' text.
            XSTR = XAUX1 & XAUX2 & XAUX14 & XAUX9 & XAUX3 & XAUX4 & XAUX6 & XAUX11 & XAUX12 & XAUX13 & XAUX7 & XAUX10 & XAUX15 & XAUX16 & XAUX5
            LBPONTOS.Items.Add(XSTR)

        Next I

        ' Row 0 is not reselected here; LBPONTOS_SelectedIndexChanged restores it itself.
        If ILBP > 0 Then LBPONTOS.SelectedIndex = ILBP

    End Sub

    Private Sub TXTPONTO_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTPONTO.TextChanged
        ' The text is stored as typed into the row that ILBP names, and LBPONTOS_ATUALIZA then
        ' formats it.
        XPONTO(ILBP) = TXTPONTO.Text
        Call LBPONTOS_ATUALIZA()
    End Sub

    Private Sub TXTCOORDZ_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTCOORDZ.TextChanged
        ' Z is stored as typed, so an empty box leaves a blank Z cell in the list.
        XCOORDZ(ILBP) = TXTCOORDZ.Text
        Call LBPONTOS_ATUALIZA()
    End Sub

#End Region

End Class
