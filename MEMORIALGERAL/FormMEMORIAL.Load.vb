' Fills the form's lookup tables (point types, boundary and neighbour phrases, datums, central
' meridians, scales, sheet formats, decimal counts and memorial models) and loads them into the
' combo boxes with their defaults. The load handler then runs the shared setup routines and takes
' a snapshot of every control's position and size. The resize handler scales each control in
' proportion to how much the form has grown or shrunk since that snapshot. The combo box handlers
' copy the user's choice into shared variables (datum, decimal counts, point type) and refresh the
' point list, and for two of them the perimeter as well.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class FormMEMORIAL
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Runs once when the form opens. Each table is filled before AddRange copies it into its combo
	''' box. FLAGOK is set only after setup has finished. RESIZEFORM runs last, so the size snapshot
	''' records the finished layout.
	''' </summary>
	Private Sub FormMEMORIAL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		XFLAGVERIFICA = True
		XLPONTO(0) = "M-Marco"
		XLPONTO(1) = "P-Ponto"
		XLPONTO(2) = "V-Vertice"
		XLPONTO(3) = "O-Paralelo"
		XLPONTO(4) = "R-Registro"
		XLSITUA(0) = "Estrada"
		XLSITUA(1) = "Corrego"
		XLSITUA(2) = "Fazenda"
		XLSITUA(3) = "Propriedade"
		XLSITUA(4) = "Propriedade e Propriedade"
		XLSITUA(5) = "Outros"
		XLSITUAX(0) = " no limite da faixa de domínio da Estrada XXXX, que liga XXXX e YYYYY "
		XLSITUAX(1) = " na margem esquerda do Córrego XXXX "
		XLSITUAX(2) = " na divisa da Fazenda XXXX, código do imovel ZZZ "
		XLSITUAX(3) = " nos limites da propriedade de FULANOXXXX  "
		XLSITUAX(4) = " nos limites da propriedade de FULANOXXXX e nos limites da propriedade de CICRANOYYYY "
		XLSITUAX(5) = " na XXXXXXX "
		XLCONFRO(0) = "Estrada"
		XLCONFRO(1) = "Corrego"
		XLCONFRO(2) = "Fazenda"
		XLCONFRO(3) = "Propriedade"
		XLCONFRO(4) = "Outros"
		XLCONFROX(0) = " pelo limite da faixa de domínio da Estrada XXXX "
		XLCONFROX(1) = " pelo referido córrego a montante "
		XLCONFROX(2) = " confrontando com a Fazenda XXXX "
		XLCONFROX(3) = " confrontando com a propriedade de FULANOXXX "
		XLCONFROX(4) = " confrontando com XXXXXXX "
		XLDATUM(0) = "SAD-69"
		XLDATUM(1) = "Córrego Alegre"
		XLDATUM(2) = "WGS-84"
		XLDATUM(3) = "SIRGAS2000"
		' Index 3 makes SIRGAS2000 the default. XDATUM is assigned here directly, so it holds the
		' default name whether or not setting the combo text raises the selection event.
		IDATUM = 3
		ComboBox7.Items.AddRange(XLDATUM)
		ComboBox7.Text = XLDATUM(IDATUM)
		XDATUM = XLDATUM(IDATUM)
		XLMC(0) = "33"
		XLMC(1) = "39"
		XLMC(2) = "45"
		XLMC(3) = "51"
		XLMC(4) = "57"
		XLMC(5) = "63"
		XLMC(6) = "69"
		XLMC(7) = "75"
		ComboBox4.Items.AddRange(XLMC)
		' "51" is the fourth entry of XLMC, so the default central meridian is one of the listed
		' values.
		ComboBox4.Text = "51"
		ComboBox3.Text = "S"
		XLESC(0) = "100"
		XLESC(1) = "125"
		XLESC(2) = "200"
		XLESC(3) = "250"
		XLESC(4) = "500"
		XLESC(5) = "750"
		XLESC(6) = "1000"
		XLESC(7) = "1250"
		XLESC(8) = "2000"
		XLESC(9) = "2500"
		XLESC(10) = "5000"
		XLESC(11) = "7500"
		XLESC(12) = "10000"
		XLESC(13) = "12500"
		XLESC(14) = "15000"
		XLESC(15) = "20000"
		XLESC(16) = "25000"
		XLESC(17) = "50000"
		XLESC(18) = "75000"
		XLESC(19) = "100000"
		ComboBox5.Items.AddRange(XLESC)
		ComboBox5.Text = "2000"
		XLFOR(0) = "A0"
		XLFOR(1) = "A1"
		XLFOR(2) = "A1-SC"
		XLFOR(3) = "A2"
		XLFOR(4) = "A3"
		XLFOR(5) = "A4"
		ComboBox6.Items.AddRange(XLFOR)
		ComboBox6.Text = "A0"
		' The list starts at "-1", so each entry's value is its index minus one. The ComboBox11
		' handler depends on this: index 1 ("0") gives NCDA = 0.
		XLNCDA(0) = "-1"
		XLNCDA(1) = "0"
		XLNCDA(2) = "1"
		XLNCDA(3) = "2"
		XLNCDA(4) = "3"
		XLNCDA(5) = "4"
		ComboBox11.Items.AddRange(XLNCDA)
		ComboBox11.Text = "0"
		' This list and XLNCDC both start at "0", so index equals value. The defaults of "3" give
		' NCDD = 3 and NCDC = 3.
		XLNCDD(0) = "0"
		XLNCDD(1) = "1"
		XLNCDD(2) = "2"
		XLNCDD(3) = "3"
		XLNCDD(4) = "4"
		ComboBox8.Items.AddRange(XLNCDD)
		ComboBox8.Text = "3"
		XLNCDC(0) = "0"
		XLNCDC(1) = "1"
		XLNCDC(2) = "2"
		XLNCDC(3) = "3"
		XLNCDC(4) = "4"
		XLNCDC(5) = "5"
		XLNCDC(6) = "6"
		ComboBox9.Items.AddRange(XLNCDC)
		ComboBox9.Text = "3"
		XLMODMEM(0) = "GERAL-1     -Confrontante/Azimute/Distancia/Ponto/UTM N,E"
		XLMODMEM(1) = "GERAL-2     -Confrontante/Azimute/Distancia/Marco"
		XLMODMEM(2) = "GERAL-3     -Confrontante/Azimute/Distancia/Ponto/UTM N,E"
		XLMODMEM(3) = "GERAL-4     -Azimute/Distancia/Quadrante/Confrontante/Vertice/UTM N,E"
		XLMODMEM(4) = "CARTORIO-BA1-Limites,Confrontante/Quadrante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(5) = "CARTORIO-BA2-Confrontante/Azimute/Distancia/Vertice/UTM:E,N"
		XLMODMEM(6) = "CARTORIO-CE -Limites,Confrontante/Azimute/Distancia/Marco/UTM:E,N"
		XLMODMEM(7) = "CARTORIO-MG -Confrontante/Quadrante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(8) = "CARTORIO-PI -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(9) = "CARTORIO-SP -Confrontante/Azimute/Distancia/Vertice/Geografica:LON,LAT"
		XLMODMEM(10) = "CARTORIO-RN -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(11) = "CARTORIO-RO -Limites,Confrontante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(12) = "DER-PR      -Rumo/Distancia/Marco/Confrontante"
		XLMODMEM(13) = "DNIT        -Confrontante/Azimute/Distancia/Vertice/UTM;N,E"
		XLMODMEM(14) = "DNIT-BA     -Limites,Confrontante/Quadrante/Azimute/Distancia/Ponto/UTM:N,E"
		XLMODMEM(15) = "LT-COELBA   -Limites,Confrontante/Azimute/Distancia/Ponto/UTM:E,N"
		XLMODMEM(16) = "SIMPLES-1   -Azimute/Distancia/Vertice/...Confrontantes"
		XLMODMEM(17) = "SIMPLES-2   -Azimute/Distancia/Vertice/...Confrontantes/...Declaração Limites"
		XLMODMEM(18) = "SIMPLES-MG  -Confrontante/Azimute/Distancia/Vertice/UTM:N,E"
		XLMODMEM(19) = "SIMPLES-SC1 -Vertice/Azimute/Angulo Interno/Distancia/Confrontante"
		XLMODMEM(20) = "SIMPLES-SC2 -Angulo Interno/Azimute/Distancia/Confrontante/Ponto/UTM:E,N"
		XLMODMEM(21) = "SIMPLES-SC3 -Angulo Interno/Azimute/Distancia/Confrontante/Ponto/UTM:E,N/...Anuências"
		XLMODMEM(22) = "SIMPLES-SE  -Deflexão/Ponto/Azimute/Distancia/Confrontante"
		XLMODMEM(23) = "SIMPLES-SP1 -Rumo/Distancia/Marco/Confrontante"
		XLMODMEM(24) = "SIMPLES-SP2 -Azimute/Distancia/Vertice/Confrontante"
		XLMODMEM(25) = "SIMPLES-RO  -Limites,Azimute/Distancia/Confrontante/Marco"
		XLMODMEM(26) = "SIMPLES-RS1 -Limites,Vertice/Confrontante/Extensão/Angulo interno"
		XLMODMEM(27) = "SIMPLES-RS2 -Deflexão/Angulo interno/Distancia/Confrontante/Ponto"
		XLMODMEM(28) = "SIMPLES-AM1 -Limites,Azimute/Distancia/Confrontante/Vertice/UTM:N,E"
		XLMODMEM(29) = "SIMPLES-AM2 -Limite/Confrontante/PontoP/RTM:N,E/Azimute/Distancia//PontoC"
		XLMODMEM(30) = "TABULAR-GEO -Vertice/Geografica:LON,LAT/Azimute/Distancia/Confrontante"
		XLMODMEM(31) = "TABULAR-UTM -Vertice/UTM:N,E/Azimute/Distancia/Confrontante"
		XLMODMEM(32) = "TABULAR-AM  -Vertices/Distancia/Azimute/MC/UTM:E,N/Confrontante"
		XLMODMEM(33) = "*OUTROS*"
		ComboBox10.Items.AddRange(XLMODMEM)
		' "GERAL" is only the start of several entries and matches none of them exactly, so it is
		' shown as text and selects no item.
		ComboBox10.Text = "GERAL"
		
		' These checks put the defaults back if any of these boxes is left empty after its text
		' was set.
		If ComboBox5.Text = "" Then
			ComboBox5.Text = "2000"
		End If
		
		If ComboBox6.Text = "" Then
			ComboBox6.Text = "A0"
		End If
		
		If ComboBox10.Text = "" Then
			ComboBox10.Text = "GERAL"
		End If
		
		' VIXTIPO is reset to 0 before the two routines run. The read routine runs before the
		' write routine.
		VIXTIPO = 0
		Call SUB_MEMORIAL_LE_VAR()
		Call SUB_MEMORIAL_GR_VAR()
		FLAGOK = True
		SetForegroundWindow(Me.Handle)
		Call RESIZEFORM()
	End Sub
    ''' <summary>
    ''' Both scale factors divide the current size by the form size saved in the last element of
    ''' CtrlPos. For example, a form first 800 wide and now 1000 wide gives a factor of 1.25, so a
    ''' control at Left 100 with Width 200 moves to 125 and becomes 250 wide. On Error Resume Next
    ''' skips errors from resize events that arrive before RESIZEFORM has filled CtrlPos.
    ''' </summary>
    Private Sub FormMEMORIAL_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        'FORMULÁRIO RESIZE AUTOMÁTICO
        On Error Resume Next
        Dim XLPROPX As Single 'razões de mudança de redimensionamento
        Dim XLPROPY As Single 'razões de mudança de redimensionamento

        XLPROPX = Me.Width / CtrlPos(UBound(CtrlPos)).Width
        XLPROPY = Me.Height / CtrlPos(UBound(CtrlPos)).Height

        Dim XLCONTA As Integer
        ' The loop stops one short of the upper bound so that the entry holding the form's own
        ' size is not treated as a control.
        For XLCONTA = 0 To UBound(CtrlPos) - 1
            CtrlPos(XLCONTA).Contrl.Left = CInt(CtrlPos(XLCONTA).Left * XLPROPX)
            CtrlPos(XLCONTA).Contrl.Top = CInt(CtrlPos(XLCONTA).Top * XLPROPY)
            CtrlPos(XLCONTA).Contrl.Width = CInt(CtrlPos(XLCONTA).Width * XLPROPX)
            CtrlPos(XLCONTA).Contrl.Height = CInt(CtrlPos(XLCONTA).Height * XLPROPY)
        Next XLCONTA
    End Sub

    ''' <summary>
    ''' ReDim with Controls.Count gives Count + 1 elements. Indexes 0 to Count - 1 hold the form's
    ''' direct child controls, and the last index holds the form itself. Controls inside containers
    ''' are not recorded; they move only with their container.
    ''' </summary>
    Public Sub RESIZEFORM()
        ReDim CtrlPos(Me.Controls.Count)
        Dim CtrlControl As Control
        Dim I As Integer
        For Each CtrlControl In Me.Controls
            CtrlPos(I).Contrl = CtrlControl
            CtrlPos(I).Left = CtrlControl.Left
            CtrlPos(I).Top = CtrlControl.Top
            CtrlPos(I).Width = CtrlControl.Width
            CtrlPos(I).Height = CtrlControl.Height
            I = I + 1
        Next CtrlControl

        CtrlPos(UBound(CtrlPos)).Left = Me.Left
        CtrlPos(UBound(CtrlPos)).Top = Me.Top
        CtrlPos(UBound(CtrlPos)).Width = Me.Width
        CtrlPos(UBound(CtrlPos)).Height = Me.Height
    End Sub
	''' <summary>
	''' Replaces the first character of the point name with the type letter of the chosen entry. For
	''' example, "P-Ponto" turns "M12" into "P12". The result is stored at the current point index
	''' ILBP.
	''' </summary>
	Private Sub ComboBox1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox1.TextChanged
		Dim X9 As Integer
		Dim XL As String
		X9 = ComboBox1.SelectedIndex
		' Typed text that matches no entry has no type letter, and the point is left as it is.
		If X9 < 0 Then Exit Sub
		XL = VB.Mid(XLPONTO(X9), 1, 1)
		TXTPONTO.Text = XL & VB.Mid(TXTPONTO.Text, 2)
		XPONTO(ILBP) = TXTPONTO.Text
		' The first and last entries of XPONTO are kept equal. Editing either one copies the new
		' name to the other before the list is redrawn.
		If ILBP = 0 Then
			XPONTO(XNPT - 1) = XPONTO(ILBP)
		End If
		If ILBP = XNPT - 1 Then
			XPONTO(0) = XPONTO(ILBP)
		End If
		Call LBPONTOS_ATUALIZA()
	End Sub

	''' <summary>
	''' Fills the boundary text with the chosen phrase template, which still contains its
	''' placeholder text.
	''' </summary>
	Private Sub ComboBox2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox2.TextChanged
		Dim X9 As Integer
		X9 = ComboBox2.SelectedIndex
		If X9 < 0 Then Exit Sub
		TXTSITUACAO.Text = XLSITUAX(X9)
	End Sub
	
	Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
		Dim X9 As Integer
		X9 = ComboBox3.SelectedIndex
	End Sub
	
	''' <summary>
	''' Sets XDATUM and IDATUM together, so the datum name and its index always match the selection.
	''' </summary>
	Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
		Dim X9 As Integer
		X9 = ComboBox7.SelectedIndex
		XDATUM = XLDATUM(X9)
		IDATUM = X9
	End Sub
	
	Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
		' NCDA is the selected index minus one, following the "-1"-based list. After the change,
		' both the point list and the perimeter are recalculated.
		NCDA = ComboBox11.SelectedIndex - 1
		Call LBPONTOS_ATUALIZA()
		Call SUB_PERIMETRO()
	End Sub
	
	Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
		' NCDD equals the selected index. As with ComboBox11, the point list and the perimeter are
		' both refreshed.
		NCDD = ComboBox8.SelectedIndex
		Call LBPONTOS_ATUALIZA()
		Call SUB_PERIMETRO()
	End Sub
	
	Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
		' NCDC equals the selected index. Unlike the other two decimal boxes, only the point list
		' is refreshed here; the perimeter is not recalculated.
		NCDC = ComboBox9.SelectedIndex
		Call LBPONTOS_ATUALIZA()
	End Sub
End Class
