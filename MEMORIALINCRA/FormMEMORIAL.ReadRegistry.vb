Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the saved state from the current user's registry key named MEMREG into form fields,
    ''' module variables and the per-point arrays. It then closes the key. If the key does not
    ''' exist, OpenSubKey returns Nothing and the first GetValue call throws.
    ''' </summary>
    Private Sub LE_VAR_REGX()
        K_MEMREG = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(MEMREG)

        ' XTIPO is read without a default or ToString, so if VXTIPO is absent it receives Nothing
        ' instead of an empty string.
        XTIPO = K_MEMREG.GetValue("VXTIPO")
        XARQM = K_MEMREG.GetValue("VXARQM", "").ToString
        XDRV = K_MEMREG.GetValue("VXDRV", "").ToString
        XDRVT = K_MEMREG.GetValue("VXDRVT", "").ToString
        XARQRTF = K_MEMREG.GetValue("VXARQRTF", "").ToString
        XARQTXT = K_MEMREG.GetValue("VXARQTXT", "").ToString
        ' A stored path whose file no longer exists is cleared, so later code sees an empty XARQM
        ' rather than a missing file.
        If IO.File.Exists(XARQM) = False Then XARQM = ""
        TXTCODIGO.Text = K_MEMREG.GetValue("X01", "").ToString
        TXTIMOVEL.Text = K_MEMREG.GetValue("X02", "").ToString
        TXTPROPRIETARIO.Text = K_MEMREG.GetValue("X03", "").ToString
        TXTMUNICIPIO.Text = K_MEMREG.GetValue("X04", "").ToString
        TXTESTADO.Text = K_MEMREG.GetValue("X05", "").ToString
        TXTCOMARCA.Text = K_MEMREG.GetValue("X06", "").ToString
        TXTMATRICULA.Text = K_MEMREG.GetValue("X07", "").ToString
        TXTCERTIFICA.Text = K_MEMREG.GetValue("X08", "").ToString
        TXTCPFCNPJ.Text = K_MEMREG.GetValue("X09", "").ToString
        ' The second GetValue argument is the value shown when the entry has never been saved, for
        ' example 45, 2500 and A1 for these three combos.
        ComboBox4.Text = K_MEMREG.GetValue("X11", "45").ToString
        ComboBox5.Text = K_MEMREG.GetValue("X12", "2500").ToString
        ComboBox6.Text = K_MEMREG.GetValue("X13", "A1").ToString
        X14 = K_MEMREG.GetValue("X14", "M").ToString
        ComboBox3.Text = K_MEMREG.GetValue("X15", "S").ToString
        ' X14 defaults to "M" when absent. Only an explicitly stored empty string makes ComboBox1
        ' fall back to the first entry of XLPONTO.
        If X14 = "" Then ComboBox1.Text = XLPONTO(0) Else ComboBox1.Text = X14
        TXTCNS.Text = K_MEMREG.GetValue("X17", "").ToString
        TXTCINCRA.Text = K_MEMREG.GetValue("X18", "").ToString
        ' XSGL selects RB1 for 1 and RB2 for 2. Any other stored value leaves both radio buttons
        ' unchanged.
        XSGL = K_MEMREG.GetValue("X19", 1)
        If XSGL = 1 Then RB1.Checked = True
        If XSGL = 2 Then RB2.Checked = True
        ' XNPT is the number of saved points. At zero, both loading loops below are skipped and
        ' the arrays keep their current contents.
        XNPT = K_MEMREG.GetValue("X20", 0)
        X00 = K_MEMREG.GetValue("X00", "").ToString
        ' X00 set to "*" marks the packed format, where each point is a single value named "X20"
        ' followed by its index ("X200" for point 0). That value holds all fields separated by
        ' semicolons.
        If XNPT > 0 And X00 = "*" Then
            Dim XSTR As String
            Dim XDEL() As String
            For I = 0 To XNPT - 1
                ' For large point sets, a one-based progress counter is written through ed for
                ' each point read.
                If XNPT > 500 Then ed.WriteMessage(vbNewLine & I + 1)
                XSTR = K_MEMREG.GetValue("X20" & I, "").ToString
                ' The packed value must split into at least 32 fields (indexes 0 to 31). A shorter
                ' string throws IndexOutOfRangeException at the first missing index.
                XDEL = XSTR.Split(";")
                X21 = XDEL(0)
                X22 = XDEL(1)
                X23 = XDEL(2)
                X23A = XDEL(3)
                X23B = XDEL(4)
                X24 = XDEL(5)
                X25 = XDEL(6)
                X26 = XDEL(7)
                X27 = XDEL(8)
                X28 = XDEL(9)
                X29 = XDEL(10)
                X30 = XDEL(11)
                X31 = XDEL(12)
                X32 = XDEL(13)
                X33 = XDEL(14)
                X34 = XDEL(15)
                X35 = XDEL(16)
                X36 = XDEL(17)
                X37 = XDEL(18)
                X38 = XDEL(19)
                X39 = XDEL(20)
                X40 = XDEL(21)
                X41 = XDEL(22)
                X42 = XDEL(23)
                X43 = XDEL(24)
                X44 = XDEL(25)
                X45 = XDEL(26)
                X46 = XDEL(27)
                X47 = XDEL(28)
                X48 = XDEL(29)
                X49 = XDEL(30)
                X50 = XDEL(31)
                ' Each target array must already have at least XNPT elements, or this indexing
                ' fails.
                XVERTICE(I) = X21
                XPONTO(I) = X22
                XDISTANCIA(I) = X23
                XRAIO(I) = X23A
                XCOMP(I) = X23B
                XAZIMUTE(I) = X24
                XCOORDX(I) = X25
                XCOORDY(I) = X26
                ' The azimuth just copied from storage is replaced by FAZMT(I), which is called
                ' only after XCOORDX(I) and XCOORDY(I) for this point have been filled.
                XAZIMUTE(I) = FAZMT(I)
                XSITUACAO(I) = X27
                XCONFRONTA(I) = X28
                XFESCALA(I) = X29
                XLATITUDE(I) = X30
                XLONGITUDE(I) = X31
                XLATDEC(I) = X32
                XLONDEC(I) = X33
                XCOORDZ(I) = X34
                XSGX(I) = X35
                XSGY(I) = X36
                XSGZ(I) = X37
                XDADOSPDF(I) = X38
                XHANDLE(I) = X39
                XCOORDTLX(I) = X40
                XCOORDTLY(I) = X41
                XCOORDTLZ(I) = X42
                XDISTUTM(I) = X43
                XDISTTL(I) = X44
                XAZMUTM(I) = X45
                XAZMTL(I) = X46
                XMETPOS(I) = X47
                XTIPLIM(I) = X48
                XCNS(I) = X49
                XMATR(I) = X50
            Next
        End If
        ' In the unpacked format, each field is its own value, named by the field prefix followed
        ' by the point index. For example, point 3's vertex is read from "X213" and its radius
        ' from "X23A3".
        If XNPT > 0 And X00 <> "*" Then
            For I = 0 To XNPT - 1
                XVERTICE(I) = K_MEMREG.GetValue("X21" & I, "").ToString
                XPONTO(I) = K_MEMREG.GetValue("X22" & I, "").ToString
                XDISTANCIA(I) = K_MEMREG.GetValue("X23" & I, "").ToString
                XRAIO(I) = K_MEMREG.GetValue("X23A" & I, "").ToString
                XCOMP(I) = K_MEMREG.GetValue("X23B" & I, "").ToString
                XAZIMUTE(I) = K_MEMREG.GetValue("X24" & I, "").ToString
                XCOORDX(I) = K_MEMREG.GetValue("X25" & I, "").ToString
                XCOORDY(I) = K_MEMREG.GetValue("X26" & I, "").ToString
                ' As in the packed branch, FAZMT(I) overwrites the stored azimuth once the
                ' coordinates for this index are set.
                XAZIMUTE(I) = FAZMT(I)
                XSITUACAO(I) = K_MEMREG.GetValue("X27" & I, "").ToString
                XCONFRONTA(I) = K_MEMREG.GetValue("X28" & I, "").ToString
                XFESCALA(I) = K_MEMREG.GetValue("X29" & I, "").ToString
                XLATITUDE(I) = K_MEMREG.GetValue("X30" & I, "").ToString
                XLONGITUDE(I) = K_MEMREG.GetValue("X31" & I, "").ToString
                XLATDEC(I) = K_MEMREG.GetValue("X32" & I, "").ToString
                XLONDEC(I) = K_MEMREG.GetValue("X33" & I, "").ToString
                XCOORDZ(I) = K_MEMREG.GetValue("X34" & I, "").ToString
                XSGX(I) = K_MEMREG.GetValue("X35" & I, "").ToString
                XSGY(I) = K_MEMREG.GetValue("X36" & I, "").ToString
                XSGZ(I) = K_MEMREG.GetValue("X37" & I, "").ToString
                XDADOSPDF(I) = K_MEMREG.GetValue("X38" & I, "").ToString
                XHANDLE(I) = K_MEMREG.GetValue("X39" & I, "").ToString
                XCOORDTLX(I) = K_MEMREG.GetValue("X40" & I, "").ToString
                XCOORDTLY(I) = K_MEMREG.GetValue("X41" & I, "").ToString
                XCOORDTLZ(I) = K_MEMREG.GetValue("X42" & I, "").ToString
                XDISTUTM(I) = K_MEMREG.GetValue("X43" & I, "").ToString
                XDISTTL(I) = K_MEMREG.GetValue("X44" & I, "").ToString
                XAZMUTM(I) = K_MEMREG.GetValue("X45" & I, "").ToString
                XAZMTL(I) = K_MEMREG.GetValue("X46" & I, "").ToString
                XMETPOS(I) = K_MEMREG.GetValue("X47" & I, "").ToString
                XTIPLIM(I) = K_MEMREG.GetValue("X48" & I, "").ToString
                XCNS(I) = K_MEMREG.GetValue("X49" & I, "").ToString
                XMATR(I) = K_MEMREG.GetValue("X50" & I, "").ToString
            Next
        End If
        ' Any exception from refreshing the point list is discarded, so the remaining settings
        ' below still load.
        Try
            LBPONTOS_ATUALIZA()
        Catch ex As Exception
        End Try
        XPONTO1 = K_MEMREG.GetValue("X51", "").ToString
        XLONGIT = K_MEMREG.GetValue("X52", "").ToString
        XLATITU = K_MEMREG.GetValue("X53", "").ToString
        XFATORK = K_MEMREG.GetValue("X54", "").ToString
        XCONVER = K_MEMREG.GetValue("X55", "").ToString
        XDATUM = K_MEMREG.GetValue("X56", "").ToString
        ' IDATUM defaults to 3 and indexes XLDATUM. The datum text read just above is then
        ' overwritten by that list entry, so only the index decides the datum.
        IDATUM = K_MEMREG.GetValue("X57", 3)
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)
        XFLAGC = K_MEMREG.GetValue("X58", "").ToString
        XFLAGV = K_MEMREG.GetValue("X59", "").ToString
        XFLAGIMP = K_MEMREG.GetValue("X60", "").ToString
        ' These numeric settings default to 0, 2, 3, 3 and 2. They are assigned to the combo texts
        ' through implicit conversion to strings.
        NCDA = K_MEMREG.GetValue("X61", 0)
        NCDD = K_MEMREG.GetValue("X62", 2)
        NCDC = K_MEMREG.GetValue("X63", 3)
        NCDG = K_MEMREG.GetValue("X64", 3)
        NCDS = K_MEMREG.GetValue("X65", 2)
        ComboBox11.Text = NCDA
        ComboBox12.Text = NCDD
        ComboBox13.Text = NCDC
        ComboBox14.Text = NCDG
        ComboBox15.Text = NCDS
        TXTRESPONSAVEL.Text = K_MEMREG.GetValue("X71", "").ToString
        TXTTITULO.Text = K_MEMREG.GetValue("X72", "").ToString
        TXTCREA.Text = K_MEMREG.GetValue("X73", "").ToString
        TXTART.Text = K_MEMREG.GetValue("X74", "").ToString
        XDATA = K_MEMREG.GetValue("X81", "").ToString
        XAREAM2 = K_MEMREG.GetValue("X82", "").ToString
        XAREAHA = K_MEMREG.GetValue("X83", "").ToString
        XPERIMETRO = K_MEMREG.GetValue("X84", "").ToString
        XAREALOCM2 = K_MEMREG.GetValue("X85", "").ToString
        XAREALOCHA = K_MEMREG.GetValue("X86", "").ToString
        XPERILOCAL = K_MEMREG.GetValue("X87", "").ToString
        ' The key is closed only after the last value is read. Every read above depends on it
        ' remaining open.
        K_MEMREG.Close()
    End Sub

End Class
