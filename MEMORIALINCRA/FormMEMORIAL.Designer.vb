Partial Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RB2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB1 As System.Windows.Forms.RadioButton
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CMDBD As System.Windows.Forms.Button
    Public WithEvents CMDIAG As System.Windows.Forms.Button
    Public WithEvents CMDIMPORTARPONTOS As System.Windows.Forms.Button
    Public WithEvents CMDCONFRONTANTES As System.Windows.Forms.Button
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Public WithEvents CMDEXPORTAXLS As System.Windows.Forms.Button
    Public WithEvents CMDNOVOSDADOS As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents CMDABRIRDADOS As System.Windows.Forms.Button
    Public WithEvents CMDSELECIONARPOLILINHA As System.Windows.Forms.Button
    Public WithEvents CMDSALVARDADOS As System.Windows.Forms.Button
    Public WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents TXTCOORDZ As System.Windows.Forms.TextBox
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents TXTPONTO As System.Windows.Forms.TextBox
    Public WithEvents TXTCONFRONTANTE As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents LBPONTOS As System.Windows.Forms.ListBox
    Public WithEvents CMDSAIR As System.Windows.Forms.Button
    Public WithEvents CMDVIDEOAULA As System.Windows.Forms.Button
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents CMDQUADROANALITICO As System.Windows.Forms.Button
    Public WithEvents CMDINSERIRFORMATO As System.Windows.Forms.Button
    Public WithEvents CMDGERARMEMORIALDOCLSP As System.Windows.Forms.Button
    Public WithEvents CMDPLANILHAODS As System.Windows.Forms.Button
    Public WithEvents CMDGERARMEMORIALRTFLSP As System.Windows.Forms.Button
    Public WithEvents CMDPLANILHAXLS As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents TXTMUNICIPIO As System.Windows.Forms.TextBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TXTCODIGO = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXTIMOVEL = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TXTPROPRIETARIO = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TXTCPFCNPJ = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.TXTMUNICIPIO = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXTESTADO = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TXTCOMARCA = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TXTMATRICULA = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.TXTCERTIFICA = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.TXTCNS = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.TXTCINCRA = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TXTRESPONSAVEL = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.TXTTITULO = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TXTCREA = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TXTART = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.RB1 = New System.Windows.Forms.RadioButton
        Me.RB2 = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.ComboBox12 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.ComboBox14 = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.ComboBox15 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TXTPONTO = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TXTCOORDZ = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TXTCONFRONTANTE = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.LBPONTOS = New System.Windows.Forms.ListBox
        Me.CMDNOVOSDADOS = New System.Windows.Forms.Button
        Me.CMDABRIRDADOS = New System.Windows.Forms.Button
        Me.CMDSALVARDADOS = New System.Windows.Forms.Button
        Me.CMDSELECIONARPOLILINHA = New System.Windows.Forms.Button
        Me.CMDIMPORTARPONTOS = New System.Windows.Forms.Button
        Me.CMDCONFRONTANTES = New System.Windows.Forms.Button
        Me.CMDEXPORTAXLS = New System.Windows.Forms.Button
        Me.CMDBD = New System.Windows.Forms.Button
        Me.CMDVIDEOAULA = New System.Windows.Forms.Button
        Me.CMDQUADROANALITICO = New System.Windows.Forms.Button
        Me.CMDGERARMEMORIALDOCLSP = New System.Windows.Forms.Button
        Me.CMDGERARMEMORIALRTFLSP = New System.Windows.Forms.Button
        Me.CMDINSERIRFORMATO = New System.Windows.Forms.Button
        Me.CMDIAG = New System.Windows.Forms.Button
        Me.CMDPLANILHAODS = New System.Windows.Forms.Button
        Me.CMDPLANILHAXLS = New System.Windows.Forms.Button
        Me.CMDSAIR = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TXTCODIGO)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.TXTIMOVEL)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.TXTPROPRIETARIO)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.TXTCPFCNPJ)
        Me.Panel2.Controls.Add(Me.Label35)
        Me.Panel2.Controls.Add(Me.TXTMUNICIPIO)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.TXTESTADO)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.TXTCOMARCA)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.TXTMATRICULA)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Controls.Add(Me.TXTCERTIFICA)
        Me.Panel2.Controls.Add(Me.Label36)
        Me.Panel2.Controls.Add(Me.TXTCNS)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.TXTCINCRA)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.TXTRESPONSAVEL)
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.TXTTITULO)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.TXTCREA)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.TXTART)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(600, 216)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.ComboBox7)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.ComboBox4)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ComboBox6)
        Me.GroupBox1.Location = New System.Drawing.Point(616, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 114)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Projeção"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RB1)
        Me.GroupBox3.Controls.Add(Me.RB2)
        Me.GroupBox3.Location = New System.Drawing.Point(616, 126)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(376, 48)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sistema Geodésico Local"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.ComboBox11)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.ComboBox12)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.ComboBox13)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.ComboBox14)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Controls.Add(Me.ComboBox15)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(616, 178)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(376, 46)
        Me.Panel3.TabIndex = 3
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.CMDNOVOSDADOS)
        Me.Panel11.Controls.Add(Me.CMDABRIRDADOS)
        Me.Panel11.Controls.Add(Me.CMDSALVARDADOS)
        Me.Panel11.Controls.Add(Me.CMDSELECIONARPOLILINHA)
        Me.Panel11.Controls.Add(Me.CMDIMPORTARPONTOS)
        Me.Panel11.Controls.Add(Me.CMDCONFRONTANTES)
        Me.Panel11.Controls.Add(Me.CMDEXPORTAXLS)
        Me.Panel11.Controls.Add(Me.CMDBD)
        Me.Panel11.Controls.Add(Me.CMDVIDEOAULA)
        Me.Panel11.Controls.Add(Me.CMDQUADROANALITICO)
        Me.Panel11.Controls.Add(Me.CMDGERARMEMORIALDOCLSP)
        Me.Panel11.Controls.Add(Me.CMDGERARMEMORIALRTFLSP)
        Me.Panel11.Controls.Add(Me.CMDINSERIRFORMATO)
        Me.Panel11.Controls.Add(Me.CMDIAG)
        Me.Panel11.Controls.Add(Me.CMDPLANILHAODS)
        Me.Panel11.Controls.Add(Me.CMDPLANILHAXLS)
        Me.Panel11.Controls.Add(Me.CMDSAIR)
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(8, 540)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(984, 100)
        Me.Panel11.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Código do Imóvel"
        '
        'TXTCODIGO
        '
        Me.TXTCODIGO.Location = New System.Drawing.Point(6, 18)
        Me.TXTCODIGO.Name = "TXTCODIGO"
        Me.TXTCODIGO.Size = New System.Drawing.Size(140, 21)
        Me.TXTCODIGO.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(152, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(440, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Imóvel"
        '
        'TXTIMOVEL
        '
        Me.TXTIMOVEL.Location = New System.Drawing.Point(152, 18)
        Me.TXTIMOVEL.Name = "TXTIMOVEL"
        Me.TXTIMOVEL.Size = New System.Drawing.Size(440, 21)
        Me.TXTIMOVEL.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(400, 14)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Proprietário"
        '
        'TXTPROPRIETARIO
        '
        Me.TXTPROPRIETARIO.Location = New System.Drawing.Point(6, 60)
        Me.TXTPROPRIETARIO.Name = "TXTPROPRIETARIO"
        Me.TXTPROPRIETARIO.Size = New System.Drawing.Size(400, 21)
        Me.TXTPROPRIETARIO.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(412, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 14)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "CPF/CNPJ"
        '
        'TXTCPFCNPJ
        '
        Me.TXTCPFCNPJ.Location = New System.Drawing.Point(412, 60)
        Me.TXTCPFCNPJ.Name = "TXTCPFCNPJ"
        Me.TXTCPFCNPJ.Size = New System.Drawing.Size(180, 21)
        Me.TXTCPFCNPJ.TabIndex = 7
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(200, 14)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Município"
        '
        'TXTMUNICIPIO
        '
        Me.TXTMUNICIPIO.Location = New System.Drawing.Point(6, 102)
        Me.TXTMUNICIPIO.Name = "TXTMUNICIPIO"
        Me.TXTMUNICIPIO.Size = New System.Drawing.Size(200, 21)
        Me.TXTMUNICIPIO.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(212, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 14)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "UF"
        '
        'TXTESTADO
        '
        Me.TXTESTADO.Location = New System.Drawing.Point(212, 102)
        Me.TXTESTADO.Name = "TXTESTADO"
        Me.TXTESTADO.Size = New System.Drawing.Size(40, 21)
        Me.TXTESTADO.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(258, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(180, 14)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Gleba"
        '
        'TXTCOMARCA
        '
        Me.TXTCOMARCA.Location = New System.Drawing.Point(258, 102)
        Me.TXTCOMARCA.Name = "TXTCOMARCA"
        Me.TXTCOMARCA.Size = New System.Drawing.Size(180, 21)
        Me.TXTCOMARCA.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(444, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(148, 14)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Matrícula"
        '
        'TXTMATRICULA
        '
        Me.TXTMATRICULA.Location = New System.Drawing.Point(444, 102)
        Me.TXTMATRICULA.Name = "TXTMATRICULA"
        Me.TXTMATRICULA.Size = New System.Drawing.Size(148, 21)
        Me.TXTMATRICULA.TabIndex = 15
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 130)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(200, 14)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Certificação"
        '
        'TXTCERTIFICA
        '
        Me.TXTCERTIFICA.Location = New System.Drawing.Point(6, 144)
        Me.TXTCERTIFICA.Name = "TXTCERTIFICA"
        Me.TXTCERTIFICA.Size = New System.Drawing.Size(200, 21)
        Me.TXTCERTIFICA.TabIndex = 17
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(212, 130)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(120, 14)
        Me.Label36.TabIndex = 18
        Me.Label36.Text = "CNS"
        '
        'TXTCNS
        '
        Me.TXTCNS.Location = New System.Drawing.Point(212, 144)
        Me.TXTCNS.Name = "TXTCNS"
        Me.TXTCNS.Size = New System.Drawing.Size(120, 21)
        Me.TXTCNS.TabIndex = 19
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(338, 130)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(254, 14)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Credenciamento INCRA"
        '
        'TXTCINCRA
        '
        Me.TXTCINCRA.Location = New System.Drawing.Point(338, 144)
        Me.TXTCINCRA.Name = "TXTCINCRA"
        Me.TXTCINCRA.Size = New System.Drawing.Size(254, 21)
        Me.TXTCINCRA.TabIndex = 21
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(6, 172)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(220, 14)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "Responsável Técnico"
        '
        'TXTRESPONSAVEL
        '
        Me.TXTRESPONSAVEL.Location = New System.Drawing.Point(6, 186)
        Me.TXTRESPONSAVEL.Name = "TXTRESPONSAVEL"
        Me.TXTRESPONSAVEL.Size = New System.Drawing.Size(220, 21)
        Me.TXTRESPONSAVEL.TabIndex = 23
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(232, 172)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(160, 14)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "Título do Responsável"
        '
        'TXTTITULO
        '
        Me.TXTTITULO.Location = New System.Drawing.Point(232, 186)
        Me.TXTTITULO.Name = "TXTTITULO"
        Me.TXTTITULO.Size = New System.Drawing.Size(160, 21)
        Me.TXTTITULO.TabIndex = 25
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(398, 172)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(94, 14)
        Me.Label30.TabIndex = 26
        Me.Label30.Text = "CREA"
        '
        'TXTCREA
        '
        Me.TXTCREA.Location = New System.Drawing.Point(398, 186)
        Me.TXTCREA.Name = "TXTCREA"
        Me.TXTCREA.Size = New System.Drawing.Size(94, 21)
        Me.TXTCREA.TabIndex = 27
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(498, 172)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(94, 14)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "ART"
        '
        'TXTART
        '
        Me.TXTART.Location = New System.Drawing.Point(498, 186)
        Me.TXTART.Name = "TXTART"
        Me.TXTART.Size = New System.Drawing.Size(94, 21)
        Me.TXTART.TabIndex = 29
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(10, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(130, 14)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Datum"
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(10, 30)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(130, 21)
        Me.ComboBox7.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(150, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 14)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Meridiano Central"
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(150, 30)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox4.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(260, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 14)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Hemisfério"
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(260, 30)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox3.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 14)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Escala 1:"
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(10, 76)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(130, 21)
        Me.ComboBox5.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(150, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 14)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Formato"
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(150, 76)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox6.TabIndex = 9
        '
        'RB1
        '
        Me.RB1.Location = New System.Drawing.Point(10, 18)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(100, 22)
        Me.RB1.TabIndex = 0
        Me.RB1.Text = "SGL1"
        Me.RB1.UseVisualStyleBackColor = True
        '
        'RB2
        '
        Me.RB2.Location = New System.Drawing.Point(120, 18)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(100, 22)
        Me.RB2.TabIndex = 1
        Me.RB2.Text = "SGL2"
        Me.RB2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 14)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "NCD Azm"
        '
        'ComboBox11
        '
        Me.ComboBox11.Location = New System.Drawing.Point(4, 18)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox11.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(78, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 14)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "NCD Dist"
        '
        'ComboBox12
        '
        Me.ComboBox12.Location = New System.Drawing.Point(78, 18)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox12.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(152, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 14)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "NCD Coord"
        '
        'ComboBox13
        '
        Me.ComboBox13.Location = New System.Drawing.Point(152, 18)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox13.TabIndex = 5
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(226, 4)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(66, 14)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "NCD Geod"
        '
        'ComboBox14
        '
        Me.ComboBox14.Location = New System.Drawing.Point(226, 18)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox14.TabIndex = 7
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(300, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(66, 14)
        Me.Label31.TabIndex = 8
        Me.Label31.Text = "NCD Sigma"
        '
        'ComboBox15
        '
        Me.ComboBox15.Location = New System.Drawing.Point(300, 18)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox15.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 14)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Ponto"
        '
        'TXTPONTO
        '
        Me.TXTPONTO.Location = New System.Drawing.Point(8, 246)
        Me.TXTPONTO.Name = "TXTPONTO"
        Me.TXTPONTO.Size = New System.Drawing.Size(120, 21)
        Me.TXTPONTO.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(134, 232)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 14)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Tipo"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(134, 246)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(110, 21)
        Me.ComboBox1.TabIndex = 8
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(250, 232)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 14)
        Me.Label26.TabIndex = 9
        Me.Label26.Text = "Z"
        '
        'TXTCOORDZ
        '
        Me.TXTCOORDZ.Location = New System.Drawing.Point(250, 246)
        Me.TXTCOORDZ.Name = "TXTCOORDZ"
        Me.TXTCOORDZ.Size = New System.Drawing.Size(80, 21)
        Me.TXTCOORDZ.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(336, 232)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(656, 14)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "Confrontante"
        '
        'TXTCONFRONTANTE
        '
        Me.TXTCONFRONTANTE.Location = New System.Drawing.Point(336, 246)
        Me.TXTCONFRONTANTE.Name = "TXTCONFRONTANTE"
        Me.TXTCONFRONTANTE.Size = New System.Drawing.Size(656, 21)
        Me.TXTCONFRONTANTE.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 276)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 14)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Vértice"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(56, 276)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 14)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Ponto"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(149, 276)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 14)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Distância"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(215, 276)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 14)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Azimute"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(300, 276)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(78, 14)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "E=Coord X"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(380, 276)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 14)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "N=Coord Y"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(479, 276)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(513, 14)
        Me.Label22.TabIndex = 19
        Me.Label22.Text = "Z | Sigmas X, Y, Z | Método | Limite | CNS | Matrícula | Confrontante"
        '
        'LBPONTOS
        '
        Me.LBPONTOS.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 8.25!)
        Me.LBPONTOS.HorizontalScrollbar = True
        Me.LBPONTOS.IntegralHeight = False
        Me.LBPONTOS.Location = New System.Drawing.Point(8, 292)
        Me.LBPONTOS.Name = "LBPONTOS"
        Me.LBPONTOS.Size = New System.Drawing.Size(984, 240)
        Me.LBPONTOS.TabIndex = 20
        '
        'CMDNOVOSDADOS
        '
        Me.CMDNOVOSDADOS.Location = New System.Drawing.Point(4, 4)
        Me.CMDNOVOSDADOS.Name = "CMDNOVOSDADOS"
        Me.CMDNOVOSDADOS.Size = New System.Drawing.Size(104, 44)
        Me.CMDNOVOSDADOS.TabIndex = 0
        Me.CMDNOVOSDADOS.Text = "NOVOS DADOS"
        Me.CMDNOVOSDADOS.UseVisualStyleBackColor = True
        '
        'CMDABRIRDADOS
        '
        Me.CMDABRIRDADOS.Location = New System.Drawing.Point(112, 4)
        Me.CMDABRIRDADOS.Name = "CMDABRIRDADOS"
        Me.CMDABRIRDADOS.Size = New System.Drawing.Size(104, 44)
        Me.CMDABRIRDADOS.TabIndex = 1
        Me.CMDABRIRDADOS.Text = "ABRIR DADOS"
        Me.CMDABRIRDADOS.UseVisualStyleBackColor = True
        '
        'CMDSALVARDADOS
        '
        Me.CMDSALVARDADOS.Location = New System.Drawing.Point(220, 4)
        Me.CMDSALVARDADOS.Name = "CMDSALVARDADOS"
        Me.CMDSALVARDADOS.Size = New System.Drawing.Size(104, 44)
        Me.CMDSALVARDADOS.TabIndex = 2
        Me.CMDSALVARDADOS.Text = "SALVAR DADOS"
        Me.CMDSALVARDADOS.UseVisualStyleBackColor = True
        '
        'CMDSELECIONARPOLILINHA
        '
        Me.CMDSELECIONARPOLILINHA.Location = New System.Drawing.Point(328, 4)
        Me.CMDSELECIONARPOLILINHA.Name = "CMDSELECIONARPOLILINHA"
        Me.CMDSELECIONARPOLILINHA.Size = New System.Drawing.Size(104, 44)
        Me.CMDSELECIONARPOLILINHA.TabIndex = 3
        Me.CMDSELECIONARPOLILINHA.Text = "SELECIONAR POLILINHA"
        Me.CMDSELECIONARPOLILINHA.UseVisualStyleBackColor = True
        '
        'CMDIMPORTARPONTOS
        '
        Me.CMDIMPORTARPONTOS.Location = New System.Drawing.Point(436, 4)
        Me.CMDIMPORTARPONTOS.Name = "CMDIMPORTARPONTOS"
        Me.CMDIMPORTARPONTOS.Size = New System.Drawing.Size(104, 44)
        Me.CMDIMPORTARPONTOS.TabIndex = 4
        Me.CMDIMPORTARPONTOS.Text = "IMPORTAR PONTOS"
        Me.CMDIMPORTARPONTOS.UseVisualStyleBackColor = True
        '
        'CMDCONFRONTANTES
        '
        Me.CMDCONFRONTANTES.Location = New System.Drawing.Point(544, 4)
        Me.CMDCONFRONTANTES.Name = "CMDCONFRONTANTES"
        Me.CMDCONFRONTANTES.Size = New System.Drawing.Size(116, 44)
        Me.CMDCONFRONTANTES.TabIndex = 5
        Me.CMDCONFRONTANTES.Text = "CONFRONTANTES"
        Me.CMDCONFRONTANTES.UseVisualStyleBackColor = True
        '
        'CMDEXPORTAXLS
        '
        Me.CMDEXPORTAXLS.Location = New System.Drawing.Point(664, 4)
        Me.CMDEXPORTAXLS.Name = "CMDEXPORTAXLS"
        Me.CMDEXPORTAXLS.Size = New System.Drawing.Size(104, 44)
        Me.CMDEXPORTAXLS.TabIndex = 6
        Me.CMDEXPORTAXLS.Text = "EXPORTAR XLS"
        Me.CMDEXPORTAXLS.UseVisualStyleBackColor = True
        '
        'CMDBD
        '
        Me.CMDBD.Location = New System.Drawing.Point(772, 4)
        Me.CMDBD.Name = "CMDBD"
        Me.CMDBD.Size = New System.Drawing.Size(104, 44)
        Me.CMDBD.TabIndex = 7
        Me.CMDBD.Text = "BANCO DE DADOS"
        Me.CMDBD.UseVisualStyleBackColor = True
        '
        'CMDVIDEOAULA
        '
        Me.CMDVIDEOAULA.Location = New System.Drawing.Point(880, 4)
        Me.CMDVIDEOAULA.Name = "CMDVIDEOAULA"
        Me.CMDVIDEOAULA.Size = New System.Drawing.Size(104, 44)
        Me.CMDVIDEOAULA.TabIndex = 8
        Me.CMDVIDEOAULA.Text = "VIDEO AULA"
        Me.CMDVIDEOAULA.UseVisualStyleBackColor = True
        '
        'CMDQUADROANALITICO
        '
        Me.CMDQUADROANALITICO.Location = New System.Drawing.Point(4, 52)
        Me.CMDQUADROANALITICO.Name = "CMDQUADROANALITICO"
        Me.CMDQUADROANALITICO.Size = New System.Drawing.Size(104, 44)
        Me.CMDQUADROANALITICO.TabIndex = 9
        Me.CMDQUADROANALITICO.Text = "QUADRO ANALITICO"
        Me.CMDQUADROANALITICO.UseVisualStyleBackColor = True
        '
        'CMDGERARMEMORIALDOCLSP
        '
        Me.CMDGERARMEMORIALDOCLSP.Location = New System.Drawing.Point(112, 52)
        Me.CMDGERARMEMORIALDOCLSP.Name = "CMDGERARMEMORIALDOCLSP"
        Me.CMDGERARMEMORIALDOCLSP.Size = New System.Drawing.Size(104, 44)
        Me.CMDGERARMEMORIALDOCLSP.TabIndex = 10
        Me.CMDGERARMEMORIALDOCLSP.Text = "MEMORIAL DOC"
        Me.CMDGERARMEMORIALDOCLSP.UseVisualStyleBackColor = True
        '
        'CMDGERARMEMORIALRTFLSP
        '
        Me.CMDGERARMEMORIALRTFLSP.Location = New System.Drawing.Point(220, 52)
        Me.CMDGERARMEMORIALRTFLSP.Name = "CMDGERARMEMORIALRTFLSP"
        Me.CMDGERARMEMORIALRTFLSP.Size = New System.Drawing.Size(104, 44)
        Me.CMDGERARMEMORIALRTFLSP.TabIndex = 11
        Me.CMDGERARMEMORIALRTFLSP.Text = "MEMORIAL RTF"
        Me.CMDGERARMEMORIALRTFLSP.UseVisualStyleBackColor = True
        '
        'CMDINSERIRFORMATO
        '
        Me.CMDINSERIRFORMATO.Location = New System.Drawing.Point(328, 52)
        Me.CMDINSERIRFORMATO.Name = "CMDINSERIRFORMATO"
        Me.CMDINSERIRFORMATO.Size = New System.Drawing.Size(104, 44)
        Me.CMDINSERIRFORMATO.TabIndex = 12
        Me.CMDINSERIRFORMATO.Text = "INSERIR FORMATO"
        Me.CMDINSERIRFORMATO.UseVisualStyleBackColor = True
        '
        'CMDIAG
        '
        Me.CMDIAG.Location = New System.Drawing.Point(436, 52)
        Me.CMDIAG.Name = "CMDIAG"
        Me.CMDIAG.Size = New System.Drawing.Size(104, 44)
        Me.CMDIAG.TabIndex = 13
        Me.CMDIAG.Text = "ALTITUDES GOOGLE EARTH"
        Me.CMDIAG.UseVisualStyleBackColor = True
        '
        'CMDPLANILHAODS
        '
        Me.CMDPLANILHAODS.Location = New System.Drawing.Point(544, 52)
        Me.CMDPLANILHAODS.Name = "CMDPLANILHAODS"
        Me.CMDPLANILHAODS.Size = New System.Drawing.Size(104, 44)
        Me.CMDPLANILHAODS.TabIndex = 14
        Me.CMDPLANILHAODS.Text = "PLANILHA ODS"
        Me.CMDPLANILHAODS.UseVisualStyleBackColor = True
        '
        'CMDPLANILHAXLS
        '
        Me.CMDPLANILHAXLS.Location = New System.Drawing.Point(652, 52)
        Me.CMDPLANILHAXLS.Name = "CMDPLANILHAXLS"
        Me.CMDPLANILHAXLS.Size = New System.Drawing.Size(104, 44)
        Me.CMDPLANILHAXLS.TabIndex = 15
        Me.CMDPLANILHAXLS.Text = "PLANILHA XLS"
        Me.CMDPLANILHAXLS.UseVisualStyleBackColor = True
        '
        'CMDSAIR
        '
        Me.CMDSAIR.Location = New System.Drawing.Point(760, 52)
        Me.CMDSAIR.Name = "CMDSAIR"
        Me.CMDSAIR.Size = New System.Drawing.Size(104, 44)
        Me.CMDSAIR.TabIndex = 16
        Me.CMDSAIR.Text = "SAIR"
        Me.CMDSAIR.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        '
        'FormMEMORIAL
        '
        Me.ClientSize = New System.Drawing.Size(1000, 648)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TXTPONTO)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TXTCOORDZ)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TXTCONFRONTANTE)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.LBPONTOS)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "FormMEMORIAL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MEMORIAL INCRA"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
