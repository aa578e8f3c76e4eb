' Rebuilds the input layout of GRBOX_GERAL and GRBOX1 whenever a template is picked in ComboBox10.
' The handler takes a template key from the start of the combo text and, except for *OUTROS*,
' first returns every child control of the two boxes to the bounds recorded in CtrlCampos on the
' first such call. One Select Case branch then relabels, moves, resizes, shows or hides fields,
' and enables or disables CMDSELECIONARLIMITES and TXT81–TXT84. Some branches also set the class
' fields IDATUM, XDATUM, NCDA, NCDD and NCDC, and mirror them into TXT06, ComboBox11, ComboBox8
' and ComboBox9. Each branch relies on the restore step having just run, so the order
' restore-then-branch must be kept.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the input layout each time a template is picked in ComboBox10. Every template but
    ''' *OUTROS* starts from the fields of the two data boxes as the designer placed them: each one
    ''' shown, at its place and size, its caption enabled. Each branch then sets only the controls
    ''' it names; captions and precision keep what the previously chosen template left.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        Dim MODELOIMOVEL As String
        ' The key is the first 12 characters of the combo text with outer spaces trimmed, so an
        ' entry can carry other text after column 12. For example "DNIT-BA     rest" gives
        ' "DNIT-BA". A text shorter than 12 characters is used whole. An empty text gives an empty
        ' key, which restores the layout and then falls to Case Else.
        MODELOIMOVEL = Trim(Mid(ComboBox10.Text, 1, 12))
        ' *OUTROS* skips the restore entirely, so the controls stay exactly as the previous
        ' template arranged them.
        If MODELOIMOVEL <> "*OUTROS*" Then
            ' The bounds are recorded once, on the first selection other than *OUTROS*, and reused
            ' on every later call. Whatever bounds the controls have at that first moment become
            ' the baseline every later branch starts from.
            If CtrlCampos Is Nothing Then
                CtrlCampos = New List(Of ControlPlaces)
                ' Only the direct children of GRBOX_GERAL and GRBOX1 are recorded. A control
                ' nested in a further container inside either box is neither restored nor reshown
                ' by the loop below.
                For Each CtrlBox As Control In {GRBOX_GERAL, GRBOX1}
                    For Each CtrlControl As Control In CtrlBox.Controls
                        ' Each entry keeps the control reference with its left, top, width and
                        ' height. Captions, text and Enabled state are not recorded, so nothing
                        ' resets them.
                        CtrlCampos.Add(New ControlPlaces With {.Contrl = CtrlControl, .Left = CtrlControl.Left, .Top = CtrlControl.Top, .Width = CtrlControl.Width, .Height = CtrlControl.Height})
                    Next
                Next
            End If
            ' Runs on every non-*OUTROS* selection so that moves, resizes and hidden fields from
            ' the previous template do not leak into the next one. For example, after SIMPLES-MG
            ' puts TXT10 at x 455 with width 25, this loop returns TXT10 to its recorded place and
            ' width before the new branch runs.
            For Each CtrlCampo As ControlPlaces In CtrlCampos
                CtrlCampo.Contrl.SetBounds(CtrlCampo.Left, CtrlCampo.Top, CtrlCampo.Width, CtrlCampo.Height)
                ' Because every recorded control is shown here, a branch that leaves a field alone
                ' still displays it. A branch must explicitly hide anything it does not want.
                CtrlCampo.Contrl.Visible = True
                ' Only labels get Enabled back. Text boxes keep whatever Enabled state the last
                ' branch gave them, so each branch that wants TXT81–TXT84 usable sets them to True
                ' itself.
                If TypeOf CtrlCampo.Contrl Is Label Then CtrlCampo.Contrl.Enabled = True
            Next
        End If
        ' Keys are compared exactly against the trimmed text. Any key that matches none of the
        ' listed cases, including one with extra characters within its first 12, gets the Case
        ' Else layout.
        Select Case MODELOIMOVEL
            Case "*OUTROS*"
                ' Only the message is shown. No field, position, IDATUM, NCDD or NCDC value
                ' changes, so the form keeps the previous template's layout.
                MsgBox("Envie o seu MODELO para ser incluido!")
            Case "SIMPLES-SP1"
                ' In the datum layout, TXT06 becomes a disabled box 70 pixels wide. It is filled
                ' from XLDATUM at index 3, and IDATUM and XDATUM keep the same index and value in
                ' the class fields.
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                ' 45 is written only into an empty TXT10, so a value already in the box survives
                ' switching among templates.
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                ' In this row each label sits 17 pixels above its box (label y 85, box y 102).
                ' TXT10's width is not set here, so it keeps the designer's.
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL09.Text = "Extensão"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 60
                TXT09.Width = 60
                ' TXT09 and its label sit to the right of TXT10 on the same row: from x 430 with
                ' width 60, the pair spans 430 to 490.
                TXT09.Location = New Point(430, 102)
                LBL09.Location = New Point(430, 85)
                LBL02.Text = "Denominação"
                TXT02.Width = 400
                LBL07.Text = "Comarca"
                ' Fields 15 to 18 are hidden here. Of all the branches, only DNIT shows all four
                ' of them.
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                ' This branch and CARTORIO-MG are the only ones that also disable LBL81–LBL84. The
                ' restore step enables those labels again on the next selection.
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False
                LBL81.Enabled = False
                LBL82.Enabled = False
                LBL83.Enabled = False
                LBL84.Enabled = False

                ' Each value is stored before its combo is set, so ComboBox8 and ComboBox9 show
                ' the XLNCDD and XLNCDC entries at the same index as NCDD and NCDC, here 4 and 4.
                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' Same as SIMPLES-SP1, except that CMDSELECIONARLIMITES and TXT81–TXT84 are enabled.
            ' LBL81–LBL84 stay usable because the restore step enabled every label.
            Case "DER-PR"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL09.Text = "Extensão"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 60
                TXT09.Width = 60
                TXT09.Location = New Point(430, 102)
                LBL09.Location = New Point(430, 85)
                LBL02.Text = "Denominação"
                TXT02.Width = 400
                LBL07.Text = "Comarca"
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' LBL10's caption is not set here, and TXT10 gets no default, so both carry over from
            ' the previous template.
            Case "CARTORIO-CE"
                ' The datum, extension and limit fields follow DER-PR. LBL10's Visible is not set
                ' here, but the restore step has already shown it.
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL09.Text = "Extensão"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 60
                TXT09.Width = 60
                TXT09.Location = New Point(430, 102)
                LBL09.Location = New Point(430, 85)
                LBL02.Text = "Denominação"
                TXT02.Width = 400
                LBL07.Text = "Comarca"
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)

            ' Identical to DER-PR except that LBL07 reads "Data Medição" and TXT10 gets no 45
            ' default, so TXT10 keeps whatever text it has.
            Case "LT-COELBA"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL09.Text = "Extensão"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 60
                TXT09.Width = 60
                TXT09.Location = New Point(430, 102)
                LBL09.Location = New Point(430, 85)
                LBL02.Text = "Denominação"
                TXT02.Width = 400
                LBL07.Text = "Data Medição"
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)

            ' An address-style layout with no datum. The top two fields shrink to 280 pixels, and
            ' the third row is rebuilt with TXT06 at x 10, TXT04 at x 300 and the "UF" box TXT05
            ' at x 437.
            Case "CARTORIO-RN"
                LBL02.Visible = True
                TXT02.Visible = True
                TXT02.Width = 280
                LBL03.Visible = True
                TXT03.Visible = True
                TXT03.Width = 280
                LBL04.Visible = True
                ' Labels in this row sit 14 pixels above their boxes (y 88 against 102), not the
                ' 17 pixels of the datum templates. TXT06 spans 10 to 290, TXT04 300 to 420 and
                ' TXT05 437 to 480, which leaves gaps of 10 and 17 pixels.
                LBL04.Location = New Point(300, 88)
                TXT04.Visible = True
                TXT04.Location = New Point(300, 102)
                TXT04.Width = 120
                LBL05.Visible = True
                LBL05.Text = "UF"
                LBL05.Location = New Point(437, 88)
                TXT05.Visible = True
                TXT05.Location = New Point(437, 102)
                TXT05.Width = 43
                LBL06.Visible = True
                LBL06.Location = New Point(10, 88)
                LBL06.Text = "Endereço"
                ' TXT06's Enabled state and text are not set here, so both stay as the previous
                ' template left them. IDATUM and XDATUM are not changed either.
                TXT06.Visible = True
                TXT06.Location = New Point(10, 102)
                TXT06.Width = 280
                LBL07.Visible = False
                TXT07.Visible = False
                LBL08.Visible = True
                TXT08.Visible = True
                LBL09.Visible = False
                TXT09.Visible = False
                LBL10.Visible = False
                TXT10.Visible = False
                LBL15.Visible = True
                ' LBL15 and TXT15 move to the top right (x 298, label at y 8, box at y 25). The
                ' box is 183 pixels wide, so it spans 298 to 481.
                LBL15.Location = New Point(298, 8)
                LBL15.Text = "Localização"
                TXT15.Visible = True
                TXT15.Location = New Point(298, 25)
                TXT15.Width = 183
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                ' The limit controls are enabled, but NCDD and NCDC are not touched, so ComboBox8
                ' and ComboBox9 keep the previous template's choice.
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

            ' This is the only branch that sets NCDA. Most captions are changed in place without
            ' moving their boxes. The exception is TXT15, which takes the same top-right spot as
            ' in CARTORIO-RN.
            Case "CARTORIO-PI"
                LBL02.Visible = True
                TXT02.Visible = True
                TXT02.Width = 280
                LBL03.Visible = True
                LBL03.Text = "Adquirinte"
                TXT03.Visible = True
                LBL04.Visible = True
                TXT04.Visible = True
                LBL05.Visible = True
                TXT05.Visible = True
                LBL06.Visible = True
                TXT06.Visible = True
                LBL07.Visible = True
                LBL07.Text = "Registro"
                TXT07.Visible = True
                LBL08.Visible = True
                LBL08.Text = "Endereço"
                TXT08.Visible = True
                LBL09.Visible = True
                LBL09.Text = "Bairro"
                TXT09.Visible = True
                TXT09.Width = 89
                LBL10.Visible = False
                TXT10.Visible = False
                LBL15.Visible = True
                LBL15.Text = "Proprietário"
                LBL15.Location = New Point(298, 8)
                TXT15.Visible = True
                TXT15.Width = 183
                TXT15.Location = New Point(298, 25)
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
                ' ComboBox11 reads XLNCDA at NCDA plus one, so the stored 0 shows entry 1.
                ' ComboBox8 and ComboBox9 use NCDD and NCDC directly, showing entries 2 and 3.
                NCDA = 0
                NCDD = 2
                NCDC = 3
                ComboBox11.Text = XLNCDA(NCDA + 1)
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' LOTE and GLEBA move up to y 72, with their labels 16 pixels above at y 56. TXT08
            ' spans 298 to 378 and TXT09 spans 392 to 472, leaving the x 380 slot on the lower row
            ' to the MC field.
            Case "CARTORIO-RO"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM

                LBL08.Text = "LOTE"
                LBL08.Visible = True
                TXT08.Visible = True
                TXT08.Location = New Point(298, 72)
                LBL08.Width = 80
                TXT08.Width = 80
                LBL08.Location = New Point(298, 56)

                LBL09.Text = "GLEBA"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 80
                TXT09.Width = 80
                TXT09.Location = New Point(392, 72)
                LBL09.Location = New Point(392, 56)

                ' LBL10 is captioned here, so a "CCIR" caption left by SIMPLES-1 or SIMPLES-2 does
                ' not carry into this template.
                LBL10.Text = "MC"
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)

                ' LBL03 and LBL07 are relabelled but not moved, so their boxes stay at the
                ' restored bounds.
                LBL03.Text = "Projeto"
                LBL07.Text = "Data Medição"
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' SIMPLES-RO repeats CARTORIO-RO line for line. A change meant for both templates has
            ' to be made in both branches.
            Case "SIMPLES-RO"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM

                LBL08.Text = "LOTE"
                LBL08.Visible = True
                TXT08.Visible = True
                TXT08.Location = New Point(298, 72)
                LBL08.Width = 80
                TXT08.Width = 80
                LBL08.Location = New Point(298, 56)

                LBL09.Text = "GLEBA"
                LBL09.Visible = True
                TXT09.Visible = True
                LBL09.Width = 80
                TXT09.Width = 80
                TXT09.Location = New Point(392, 72)
                LBL09.Location = New Point(392, 56)

                LBL10.Text = "MC"
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)

                LBL03.Text = "Projeto"
                LBL07.Text = "Data Medição"
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' TXT02 widens to 470, and fields 9, 10 and 15 to 18 are hidden. TXT06 and TXT07 take
            ' the "Processo" and "ART" captions without moving.
            Case "SIMPLES-AM1"
                LBL02.Text = "Imovel"
                TXT02.Width = 470
                LBL03.Text = "Interessado"
                TXT03.Width = 280
                LBL08.Text = "Localização"
                TXT08.Width = 183
                LBL06.Text = "Processo"
                LBL06.Visible = True
                TXT06.Visible = True
                LBL07.Text = "ART"
                LBL07.Visible = True
                TXT07.Visible = True
                LBL09.Visible = False
                TXT09.Visible = False
                LBL10.Visible = False
                TXT10.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                ' LBL82 and LBL83 are captioned only by the two AM templates, which give them
                ' opposite captions. Any template chosen afterwards keeps the last pair set.
                LBL82.Text = "SUL"
                LBL83.Text = "LESTE"
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            Case "SIMPLES-AM2"
                ' TXT02 and TXT05 are hidden rather than relabelled. The next template shows them
                ' again.
                LBL02.Visible = False
                TXT02.Visible = False
                ' Unlike SIMPLES-AM1, LBL04 becomes "Bairro", TXT07 is hidden and TXT06 is resized
                ' to 182. TXT08 keeps the 183 width.
                LBL03.Text = "Interessado"
                TXT03.Width = 280
                LBL04.Text = "Bairro"
                LBL05.Visible = False
                TXT05.Visible = False
                LBL06.Text = "Processo"
                LBL06.Visible = True
                TXT06.Visible = True
                TXT06.Width = 182
                LBL07.Visible = False
                TXT07.Visible = False
                LBL08.Text = "Localização"
                TXT08.Width = 183
                LBL09.Visible = False
                TXT09.Visible = False
                LBL10.Visible = False
                TXT10.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                LBL82.Text = "LESTE"
                LBL83.Text = "SUL"
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)

            ' A datum-and-MC layout with the limit controls enabled. LBL07's caption is left as
            ' the previous template set it. NCDD and NCDC are both 2.
            Case "CARTORIO-BA"
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                LBL03.Text = "Proprietário(a)"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                LBL09.Visible = False
                TXT09.Visible = False
                LBL10.Text = "MC"
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
                NCDD = 2
                NCDC = 2
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            ' Differs from CARTORIO-BA only in the "Comarca" caption and in disabling the limit
            ' controls together with their labels.
            Case "CARTORIO-MG"
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                LBL03.Text = "Proprietário(a)"
                LBL06.Text = "Datum"
                TXT06.Width = 70
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                LBL07.Text = "Comarca"
                LBL09.Visible = False
                TXT09.Visible = False
                LBL10.Text = "MC"
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(380, 102)
                LBL10.Location = New Point(380, 85)
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False
                LBL81.Enabled = False
                LBL82.Enabled = False
                LBL83.Enabled = False
                LBL84.Enabled = False
                NCDD = 2
                NCDC = 2
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)
            Case "DNIT-BA"
                ' LBL10 and TXT10 are not touched, so they show at the restored place with
                ' whatever caption and text the previous template left.
                LBL02.Text = "Propriedade"
                TXT02.Width = 400
                ' The next template shows TXT06 and TXT07 again.
                LBL06.Visible = False
                TXT06.Visible = False
                LBL07.Visible = False
                TXT07.Visible = False
                LBL09.Visible = False
                TXT09.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True

                NCDD = 4
                NCDC = 4
                ComboBox8.Text = XLNCDD(NCDD)
                ComboBox9.Text = XLNCDC(NCDC)

            ' This is the only branch that shows fields 15 to 18 together. They appear at their
            ' restored bounds, since no location is set for them.
            Case "DNIT"
                LBL02.Text = "Rodovia"
                ' TXT02 narrows to 103, and TXT06 takes the area caption at width 120. TXT06's
                ' Enabled state and text are left as they were.
                TXT02.Width = 103
                LBL06.Text = "Área Total(ha)"
                TXT06.Width = 120
                LBL09.Visible = False
                TXT09.Visible = False
                LBL15.Visible = True
                TXT15.Visible = True
                LBL16.Visible = True
                TXT16.Visible = True
                LBL17.Visible = True
                TXT17.Visible = True
                LBL18.Visible = True
                TXT18.Visible = True

                ' The decimal places are not set here, so they carry over.
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False

            ' The lower row is rebuilt with each label 17 pixels above its box. "Matricula" spans
            ' 295 to 370, the datum box 380 to 450, and MC 455 to 480.
            Case "SIMPLES-MG"
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                LBL07.Text = "Comarca"
                LBL07.Visible = True
                TXT07.Visible = True
                LBL09.Text = "Matricula"
                TXT09.Width = 75
                LBL09.Width = 75
                LBL09.Visible = True
                TXT09.Visible = True
                TXT09.Location = New Point(295, 102)
                LBL09.Location = New Point(295, 85)
                ' TXT08 and its label are hidden in this template only; the restore step shows
                ' them again on the next selection.
                LBL08.Visible = False
                TXT08.Visible = False
                LBL06.Text = "Datum"
                TXT06.Enabled = False
                IDATUM = 3
                XDATUM = XLDATUM(IDATUM)
                TXT06.Text = XDATUM
                TXT06.Location = New Point(380, 102)
                LBL06.Location = New Point(380, 85)
                TXT06.Width = 70
                LBL10.Text = "MC"
                If TXT10.Text = "" Then
                    TXT10.Text = "45"
                End If
                ' TXT10 is narrowed to 25 here.
                TXT10.Width = 25
                LBL10.Visible = True
                TXT10.Visible = True
                TXT10.Enabled = True
                TXT10.Location = New Point(455, 102)
                LBL10.Location = New Point(455, 85)
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                ' NCDD and NCDC are not set here. The limit controls are disabled, but their
                ' labels stay enabled from the restore step.
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False

            Case "SIMPLES-1"
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                ' Only captions, TXT09's visibility and widths change. TXT10 stays where the
                ' designer placed it, with any 45 left by an earlier template.
                LBL10.Text = "CCIR"
                TXT10.Width = 60
                LBL09.Text = "ITR"
                TXT09.Width = 60
                LBL09.Visible = True
                TXT09.Visible = True
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False
            ' SIMPLES-2 repeats SIMPLES-1 exactly.
            Case "SIMPLES-2"
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                LBL10.Text = "CCIR"
                TXT10.Width = 60
                LBL09.Text = "ITR"
                TXT09.Width = 60
                LBL09.Visible = True
                TXT09.Visible = True
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False
            ' SIMPLES-RS1 and SIMPLES-RS2 are identical. TXT06 becomes the "Comarca" field at
            ' width 120 in place, TXT09 is hidden, and the limit controls are enabled. Neither
            ' NCDD nor NCDC is set.
            Case "SIMPLES-RS1"
                LBL02.Text = "Localidade"
                TXT02.Width = 400
                LBL06.Text = "Comarca"
                TXT06.Width = 120
                LBL09.Visible = False
                TXT09.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
            Case "SIMPLES-RS2"
                LBL02.Text = "Localidade"
                TXT02.Width = 400
                LBL06.Text = "Comarca"
                TXT06.Width = 120
                LBL09.Visible = False
                TXT09.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = True
                TXT81.Enabled = True
                TXT82.Enabled = True
                TXT83.Enabled = True
                TXT84.Enabled = True
            ' Used for any key not listed above, including an empty one. It makes the same changes
            ' as SIMPLES-RS1, except that LBL02 reads "Imovel" and the limit controls are
            ' disabled.
            Case Else
                LBL02.Text = "Imovel"
                TXT02.Width = 400
                LBL06.Text = "Comarca"
                TXT06.Width = 120
                LBL09.Visible = False
                TXT09.Visible = False
                LBL15.Visible = False
                TXT15.Visible = False
                LBL16.Visible = False
                TXT16.Visible = False
                LBL17.Visible = False
                TXT17.Visible = False
                LBL18.Visible = False
                TXT18.Visible = False
                CMDSELECIONARLIMITES.Enabled = False
                TXT81.Enabled = False
                TXT82.Enabled = False
                TXT83.Enabled = False
                TXT84.Enabled = False
        End Select

    End Sub

End Class
