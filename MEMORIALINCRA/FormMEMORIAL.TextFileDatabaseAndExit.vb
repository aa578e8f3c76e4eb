#Region "IMPORTAÇÃO DE NAME SPACES"
Imports System.Drawing
Imports Microsoft.Win32
#End Region

#Region "CLASSE DA JANELA PRINCIPAL DO SOFTWARE MEMORIAL - FRMMEMORIAL.VB"
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

#Region "VARIÁVEIS DE DECLARÇÃO GLOBAL DA CLASSE FPRINCIPAL"

#End Region

#Region "CONTROLES DA JANELA"
#End Region

#Region "ALTERAÇÃO DO TEXTO DO CONFRONTANTE"
    Private Sub TXTCONFRONTANTE_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTCONFRONTANTE.TextChanged

        ' ILBP is the point currently selected. Every keystroke stores the owner for that point
        ' and refreshes the point list.
        XCONFRONTA(ILBP) = TXTCONFRONTANTE.Text
        LBPONTOS_ATUALIZA()

    End Sub
#End Region

#Region "CLICK DO BOTÃO GRAVAR LISTA DE PONTOS EM ARQUIVO NO FORMATO DE MEMORIAL NO FORMATO TXT"

    Private Sub CMDGERARMEMORIALTXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'VERIFICAÇÃO DOS DADOS INSERIDOS NO PROCEDIMENTO VERIFICADADOSX()
        'SE DADOS OK , PROCEDE COM A GERAÇÃO DO MEMORIAL, 
        'SE NÃO DADOS OK, EMITE MENSAGEM NA LINHA DE COMANDO E ENCERRA A ROTINA.

        VERIFICADADOSX()
        ' A True flag means the check failed. Leave before the registry or any file is touched.
        If XFLAGVERIFICA = True Then
            Exit Sub
        End If

        'FLAGA TIPO PARA GRAVAÇÃO DE VAR EM ARQUIVO
        XTIPO = 53
        ' Store operation type 53 in the registry before the memorial is written.
        GR_VAR_REGX()

        'DEFINE NOME DO ARQUIVO DO MEMORIAL E ABRE O ARQUIVO TXT PARA GRAVAÇÃO
        XARQDOC = _
        Mid(XARQM, 1, Len(XARQM) - 4) & "-MEMORIAL.TXT"
        ' Output mode replaces any existing file of that name. File number 3 stays open until
        ' FileClose(3) below, which also runs when writing fails.
        FileOpen(3, XARQDOC, OpenMode.Output)
        Try

            'PARA PREENCHER O MEMORIAL POR UMA SÉRIE DE VARIÁVEIS STRINGS
            Dim IC As Integer
            Dim SLINHA As String
            Dim TEXTO1 As String
            Dim TEXTO2 As String
            Dim TEXTO3 As String
            Dim TEXTO4 As String
            Dim TEXTO5 As String
            Dim TEXTO6 As String
            Dim TEXTO7 As String
            Dim XDIST As String
            Dim SRAIO As String
            Dim XCY As String
            Dim XCX As String

            'CABEÇALHO DO MEMORIAL
            SLINHA = "                                              MEMORIAL DESCRITIVO"

            PrintLine(3, SLINHA)
            PrintLine(3, " ")
            PrintLine(3, " ")
            SLINHA = "Imóvel       : " & TXTIMOVEL.Text
            PrintLine(3, SLINHA)
            SLINHA = "Gleba        : " & TXTCOMARCA.Text
            PrintLine(3, SLINHA)
            SLINHA = "Proprietário : " & TXTPROPRIETARIO.Text
            PrintLine(3, SLINHA)
            SLINHA = "Município    : " & TXTMUNICIPIO.Text & " U.F: " & TXTESTADO.Text & " - BR"
            PrintLine(3, SLINHA)
            SLINHA = "Matrícula    : " & TXTMATRICULA.Text
            PrintLine(3, SLINHA)
            SLINHA = "Código Imovel: " & TXTCODIGO.Text
            PrintLine(3, SLINHA)
            SLINHA = "Área (ha)    : " & XAREAHA
            PrintLine(3, SLINHA)
            SLINHA = "Perímetro (m): " & XPERIMETRO

            PrintLine(3, SLINHA)

            'IMPRIME LINHA DE SEPARAÇÃO NO ARQUIVO (TXT) MEMORIAL
            PrintLine(3, " ")
            SLINHA = " "

            ' Vertex arrays are indexed 0 to XNPT - 1, one entry per boundary point.
            For IC = 0 To XNPT - 1

                PrintLine(3, "")
                'ORGANIZAÇÃO DAS STRINGS
                If IC = 0 Then
                    ' Only the first vertex opens with its own coordinates and situation. Later
                    ' vertices reach them through the side that leads to them.
                    TEXTO1 = "            Inicia-se a descrição deste perímetro no vértice " & XPONTO(IC) & ", "
                    PrintLine(3, TEXTO1)

                    ' FormatNumber groups digits by the current culture. The three Replace calls swap
                    ' "." and ",", using ":" as a temporary mark, so "7,456,123.456" becomes
                    ' "7.456.123,456".
                    XCY = Replace(Replace(Replace(FormatNumber(XCOORDY(IC), NCDC, , , True), ".", ":"), ",", "."), ":", ",")
                    XCX = Replace(Replace(Replace(FormatNumber(XCOORDX(IC), NCDC, , , True), ".", ":"), ",", "."), ":", ",")
                    TEXTO2 = "de coordenadas N " & XCY & "m e E " & XCX & "m, "
                    PrintLine(3, TEXTO2)
                    TEXTO3 = "situado " & XSITUACAO(IC) & "; "
                    PrintLine(3, TEXTO3)
                End If
                ' Val gives 0 for empty or non-numeric text, so such a radius is written as a straight
                ' side with no curve phrase.
                If Val(XRAIO(IC)) <> 0 Then 'se raio <> 0 (curva circular)
                    ' The radius is written with the distance decimals (NCDD), not the coordinate
                    ' decimals (NCDC).
                    SRAIO = Replace(Replace(Replace(FormatNumber(XRAIO(IC), NCDD, , , True), ".", ":"), ",", "."), ":", ",")
                    TEXTO7 = "em curva com raio de " + SRAIO + "m"
                Else
                    TEXTO7 = ""
                End If 'raio

                ' The data for vertex IC (azimuth, distance, radius) describes the side that ends at
                ' IC. Its neighbouring owner is stored on the previous vertex, hence XCONFRONTA(IC -
                ' 1).
                If IC > 0 And IC < XNPT - 1 Then
                    TEXTO1 = "deste segue " & XCONFRONTA(IC - 1) & ", "
                    PrintLine(3, TEXTO1)

                    XDIST = Replace(Replace(Replace(FormatNumber(XDISTANCIA(IC), NCDD, , , True), ".", ":"), ",", "."), ":", ",")
                    TEXTO2 = "com azimute " & XAZIMUTE(IC) & " e distância de " & XDIST & "m " + TEXTO7 + " até o vértice " & XPONTO(IC) & ", "
                    PrintLine(3, TEXTO2)

                    XCY = Replace(Replace(Replace(FormatNumber(XCOORDY(IC), NCDC, , , True), ".", ":"), ",", "."), ":", ",")
                    XCX = Replace(Replace(Replace(FormatNumber(XCOORDX(IC), NCDC, , , True), ".", ":"), ",", "."), ":", ",")
                    TEXTO3 = "de coordenadas N " & XCY & "m e E " & XCX & "m, "
                    TEXTO4 = "situado " & XSITUACAO(IC) & "; "
                    PrintLine(3, TEXTO3)
                    PrintLine(3, TEXTO4)
                End If

                ' The last vertex gets no coordinates or situation. The text after the loop calls it
                ' the starting point, so the list is expected to close back on vertex 0. This branch
                ' reads IC - 1, so at least two points are needed.
                If IC = XNPT - 1 Then
                    TEXTO1 = "deste segue " & XCONFRONTA(IC - 1) & ", "
                    PrintLine(3, TEXTO1)

                    XDIST = Replace(Replace(Replace(FormatNumber(XDISTANCIA(IC), NCDD, , , True), ".", ":"), ",", "."), ":", ",")
                    TEXTO2 = "com azimute " & XAZIMUTE(IC) & " e distância de " & XDIST & "m " + TEXTO7 + " até o vértice " & XPONTO(IC) & ", "
                    PrintLine(3, TEXTO2)
                End If

            Next IC

            TEXTO1 = "ponto inicial da descrição deste perímetro."
            PrintLine(3, TEXTO1)
            TEXTO1 = " "
            PrintLine(3, TEXTO1)
            TEXTO1 = "Todas as coordenadas aqui descritas estão georreferenciadas ao Sistema "
            TEXTO2 = "Geodésico Brasileiro,a partir da estação ativa da RBMC de Brasília, de "
            TEXTO3 = "coordenadas E.................... e N..................., e encontram-se "
            ' The central meridian is taken from the combo box text as it stands.
            TEXTO4 = "representadas no Sistema UTM, referenciadas ao Meridiano Central nº " & ComboBox4.Text & " WGr, "
            TEXTO5 = "tendo como Datum o " & XDATUM & ". Todos os azimutes e distâncias, área e perímetro "
            TEXTO6 = "foram calculados no plano de projeção UTM."
            PrintLine(3, TEXTO1)
            PrintLine(3, TEXTO2)
            PrintLine(3, TEXTO3)
            PrintLine(3, TEXTO4)
            PrintLine(3, TEXTO5)
            PrintLine(3, TEXTO6)

            'PARA FINALIZAR SEGUNDO TEXTO
            PrintLine(3, " ")
            PrintLine(3, " ")
            TEXTO1 = "                                " & TXTMUNICIPIO.Text & " , " & XDATA
            PrintLine(3, TEXTO1)

            'PARA FINALIZAR TERCEIRO TEXTO
            PrintLine(3, " ")
            PrintLine(3, " ")
            PrintLine(3, " ")
            TEXTO1 = "                              -------------------------------"
            PrintLine(3, TEXTO1)
            TEXTO1 = "                             RT - Nome do responsável técnico"
            PrintLine(3, TEXTO1)
            TEXTO1 = "                            Eng. Agrimensor CREA XX.XXX/X - .."
            PrintLine(3, TEXTO1)
            TEXTO1 = "                           Código Credenciamento ASR - " & TXTCODIGO.Text & "......"
            PrintLine(3, TEXTO1)

        Finally
            'FECHA ARQUIVO DE MEMORIAL GRAVANDO OS DADOS NO MESMO.
            FileClose(3)
        End Try

        'EMITE MENSAGEM AO USUÁRIO
        MsgBox("*** Memorial gravado em ==> " & XARQDOC & "<==")

        'ABRE O ARQUIVO TXT CRIADO PARA VISUALIZAÇÃO
        Dim RETSHELL As Object
        ' The path is quoted so folders with spaces open. Shell returns at once and does not wait
        ' for Notepad to close.
        RETSHELL = Shell("notepad.exe """ & XARQDOC & """", AppWinStyle.MaximizedFocus)

        Exit Sub

    End Sub
#End Region

#Region "CLICK DO BOTÃO DO BANCO DE DADOS"
    Private Sub CMDBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDBD.Click

        'BANCO DE DADOS   -- EM EXPERIMENTAÇÃO NAO DISPONIVEL PQ IRIA COMPLICAR DEMAIS SOFTWARE JA ABRANGENTE
        MsgBox("*** MODULO EM DESENVOLVIMENTO. NÃO DISPONIVEL PARA USO! ***")
        Dim D As New FORMBD
        D.ShowDialog()
        Exit Sub

    End Sub
#End Region

#Region "CLICK DO BOTÃO VIDEOAULA "
    Private Sub CMDVIDEOAULA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDVIDEOAULA.Click

        'PARA GRAVAÇÃO DA FLAG DO TIPO DE OPERAÇÃO NO REGISTRO DO WINDOWS
        XTIPO = 14
        ' Operation type 14 is stored before the window closes.
        GR_VAR_REGX()

        'fECHA JANELA
        Me.Close()

        Exit Sub


    End Sub

#End Region

#Region "CLICK DO BOTÃO SAIR "
    Private Sub CMDSAIR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSAIR.Click

        ' Type 0 is stored when nothing changed.
        XTIPO = 0  ' não houve alteração para salvamento, no registro.

        'SE HOUVER QUE SALVAR /ATUAL. REGISTRO
        If FLAGOK = True Then
            ' With FLAGOK set, the full set of variables is saved.
            GR_VAR_REGX()
        Else

            'NÃO ATUALIZA NADA NO SALVAMENTO DO REGISTRO SOMENTE FECHA.
            'REGISTRO
            K_MEMREG = Registry.CurrentUser.CreateSubKey(MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' Otherwise only VXTIPO is written, as a DWORD under the current user key.
            K_MEMREG.SetValue("VXTIPO", XTIPO, RegistryValueKind.DWord)
            K_MEMREG.Close()
        End If

        'fECHA JANELA
        Me.Close()

    End Sub

#End Region

End Class
#End Region
