Imports MEMORIALGERAL

''' <summary>The MEMORIALGERAL command, run as the host runs it, on data of the test's own.</summary>
Public Class MEMORIALGERALTests

    Private Const Key As String = "Software\Valnero\MEMORIALGERAL"

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so each test starts on a fresh install: the keys
    ''' are recreated and the working folder is emptied.
    ''' </summary>
    Public Sub New()
        Dialog.Install()
    End Sub

    Private Shared Function Command() As Action
        ' Each run gets a new ClassMEMORIAL, as the host creates one for a command method that is
        ' not shared. Dialog runs it on its own STA thread and works the form it shows.
        Return Sub() Call New ClassMEMORIAL().CMDMEMORIALGERAL()
    End Function

    Private Shared Function Stored(ByVal name As String) As Object
        Return Dialog.Stored(Key, name)
    End Function

    ''' <summary>A square of 100 m sides on the central meridian 45 (E 500000), closed on its first point.</summary>
    Private Shared Sub StoreSquare()
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            k.SetValue("VSXIMOVEL", "Fazenda Boa Vista")
            k.SetValue("VSXPROPRIETARIO", "Joao da Silva")
            k.SetValue("VSXMERIDIANO", "45")
            k.SetValue("VSXNPT", 5, RegistryValueKind.DWord)
            Dim xs = {500000, 500100, 500100, 500000, 500000}
            Dim ys = {7400000, 7400000, 7400100, 7400100, 7400000}
            For i As Integer = 0 To 4
                ' The square has five rows: M-1 to M-4, then M-1 again as the closing row. Each
                ' leg after the first is stored as 100.004 m although the sides are 100 m. The
                ' perimeter test rounds these back: 4 × 100.004 = 400.016, or 400 at two decimals.
                k.SetValue("VSXVERTICE" & i, CStr(i + 1))
                k.SetValue("VSXPONTO" & i, "M-" & If(i = 4, 1, i + 1))
                k.SetValue("VSXDISTANCIA" & i, If(i = 0, "0", "100.004"))
                k.SetValue("VSXCOORDX" & i, CStr(xs(i)))
                k.SetValue("VSXCOORDY" & i, CStr(ys(i)))
                k.SetValue("VSXCONFRONTA" & i, "Vizinho " & i)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpensWithListsFilledAndTheStateReadAndWrittenBack()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dim rows As New List(Of String)
        Dialog.Run(Command(), Sub(f)
                                  form = f
                                  rows.AddRange(form.LBPONTOS.Items.Cast(Of String))
                              End Sub)
        ' These are the item counts of eight lists, in this order. The fifth, ComboBox10, is the
        ' template list that EachTemplateLaysOutItsFields picks from.
        Assert.Equal({4, 8, 20, 6, 34, 6, 5, 7}, {form.ComboBox7, form.ComboBox4, form.ComboBox5, form.ComboBox6, form.ComboBox10, form.ComboBox11, form.ComboBox8, form.ComboBox9}.Select(Function(c) c.Items.Count))
        Assert.Equal("Fazenda Boa Vista", form.TXT02.Text)
        Assert.Equal("45", form.ComboBox4.Text)
        Assert.Equal(5, rows.Count)
        Assert.Contains("Vizinho 2", rows(2))
        ' Opening the command writes the stored state to MEMORIAL0.MEM in the working folder and
        ' shows that path as the form's title.
        Dim written As String = Dialog.Folder & "MEMORIAL0.MEM"
        Assert.Equal(written, form.Text)
        Dim lines = File.ReadAllLines(written)
        Assert.Equal({"00**G", "01-", "02-Fazenda Boa Vista", "03-Joao da Silva"}, lines.Take(4))
        ' The file has 21 header lines, 30 lines for each of the 5 vertices and 40 trailer lines:
        ' 21 + 150 + 40 = 211.
        Assert.Equal(21 + 5 * 30 + 40, lines.Length)
    End Sub

    ''' <summary>A .MEM of the new layout: 21 header lines, 30 a vertex, 40 trailer lines.</summary>
    Private Shared Function NewLayout(ByVal header As String) As String
        Dim lines As New List(Of String) From {header, "01-", "02-Sitio Novo", "03-Maria", "04-Campinas", "05-SP", "06-", "07-", "08-", "09-", "10-", "11-51", "12-1000", "13-A3", "14-", "15-", "16-", "17-", "18-", "19-", "20-2"}
        For i As Integer = 0 To 1
            lines.AddRange({"21-" & (i + 1), "22-V-" & (i + 1), "23-" & "250.5".PadRight(17) & "".PadRight(20) & "7", "24-", "25-" & (300000 + i * 100), "26-7000000", "27-", "28-Rio Claro " & i, "29-", "30-", "31-"})
            lines.AddRange(Enumerable.Range(32, 19).Select(Function(n) n & "-"))
        Next
        lines.AddRange({"51-", "52-", "53-", "54-", "55-", "56-SAD-69", "57-0", "58-", "59-", "60-", "61--1", "62-1", "63-2", "64-", "65-", "66-", "67-", "68-", "69-", "70-", "71-Ana", "72-Eng", "73-123", "74-Campinas", "75-Norte", "76-Sul", "77-Leste", "78-Oeste", "79-", "80-", "81-01/01/2026", "82-500.25", "83-0.05", "84-501.00"})
        ' Six empty lines, 85 to 90, bring the trailer to 40 lines: 34 + 6.
        lines.AddRange(Enumerable.Range(85, 6).Select(Function(n) n & "-"))
        Dim name As String = Dialog.Folder & "novo.MEM"
        File.WriteAllLines(name, lines)
        Return name
    End Function

    <Fact>
    Public Sub AbrirReadsTheNewLayoutAndTellsIncraAndUrbanoFiles()
        For Each header In {"00**G", "00**", "00**I", "00**U"}
            Dim name As String = NewLayout(header)
            Dim form As FormMEMORIAL = Nothing
            Dim run As New Dialog
            run.Files.Enqueue(name)
            ' The first step clicks Abrir, which takes the queued name from the file dialog. The
            ' second step only keeps the form once the read is done.
            run.Start(Command(), Sub(f) CType(f, FormMEMORIAL).CMDABRIRDADOS.PerformClick(), Sub(f) form = f)
            Dim told As New List(Of String) From {"[file] " & name}
            If header <> "00**G" Then told.Add(If(header = "00**U", "ARQUIVO MEMORIAL URBANO", "ARQUIVO MEMORIAL INCRA"))
            Assert.Equal(told, run.Messages)
            Assert.Equal({"Sitio Novo", "Maria", "51", "Oeste", "0.05 / 500.25", "501.00"}, {form.TXT02.Text, form.TXT03.Text, form.ComboBox4.Text, form.TXT84.Text, form.TXT43.Text, form.TXT44.Text})
            Assert.Equal({"SAD-69", "-1", "1", "2"}, {form.ComboBox7.Text, form.ComboBox11.Text, form.ComboBox8.Text, form.ComboBox9.Text})
            Assert.Equal(2, form.LBPONTOS.Items.Count)
            Assert.Contains("Rio Claro 1", form.LBPONTOS.Items(1).ToString())
            Assert.Equal("7", Dialog.PrivateField(form, "XCOMP")(0))
        Next
    End Sub

    <Fact>
    Public Sub AbrirReadsTheOldCodedLayoutAndLeavesTheFormForAMissingFile()
        Dim old As String = Dialog.Folder & "velho.MEM"
        File.WriteAllLines(old, {"01-", "02-Chacara", "03-Pedro", "11-45", "20-1", "21-1", "22-M-1", "23-12.5", "24-", "25-500000", "26-7400000", "27-", "28-Vizinho", "29-", "30-", "31-", "42-100", "43-0.01", "44-12.5", "57-2", "61-1", "62-2", "63-3", "99-"})
        Dim form As FormMEMORIAL = Nothing
        Dim run As New Dialog
        run.Files.Enqueue(old)
        run.Start(Command(), Sub(f) CType(f, FormMEMORIAL).CMDABRIRDADOS.PerformClick(),
                  Sub(f)
                      form = f
                      ' After the first file is read, a name that does not exist is queued and
                      ' Abrir is clicked again.
                      run.Files.Enqueue(Dialog.Folder & "nenhum.MEM")
                      form.CMDABRIRDADOS.PerformClick()
                  End Sub)
        Assert.Equal({"Chacara", "Pedro", "45", "0.01 / 100", "12.5", "WGS-84"}, {form.TXT02.Text, form.TXT03.Text, form.ComboBox4.Text, form.TXT43.Text, form.TXT44.Text, form.ComboBox7.Text})
        Assert.Equal({"1", "2", "3"}, {form.ComboBox11.Text, form.ComboBox8.Text, form.ComboBox9.Text})
        Assert.Single(form.LBPONTOS.Items)
        Assert.Contains("Vizinho", form.LBPONTOS.Items(0).ToString())
        ' Both names reach the file dialog, and the missing one leaves the form as the old file
        ' set it. The file prompt that comes after it finds the queue empty and is cancelled.
        Assert.Equal({"[file] " & old, "[file] " & Dialog.Folder & "nenhum.MEM"}, run.Messages.Take(2))
        Assert.Equal("[file] cancel", run.Messages.Last())
    End Sub

    <Fact>
    Public Sub SalvarWritesTheChosenFileAndOpeningItGivesTheSameData()
        StoreSquare()
        Dim first As String = Dialog.Folder & "um.MEM", second As String = Dialog.Folder & "dois.MEM"
        Dim run As New Dialog
        run.Files.Enqueue(first)
        run.Start(Command(), Sub(f)
                                 Dim form As FormMEMORIAL = f
                                 form.TXT81.Text = "Rio Norte"
                                 ' ComboBox11's first item is stored as VSXNCDA -1, as the last
                                 ' assert shows.
                                 form.ComboBox11.SelectedIndex = 0
                                 form.CMDSALVARDADOS.PerformClick()
                             End Sub)
        ' VSXMEARQ keeps the path chosen in the save dialog.
        Assert.Equal(first, Stored("VSXMEARQ"))
        Dim saved = File.ReadAllLines(first)
        Assert.Equal(21 + 5 * 30 + 40, saved.Length)
        ' Install deletes the working folder, so the saved lines must be written back before the
        ' second run opens them.
        Dialog.Install()
        File.WriteAllLines(first, saved)
        run = New Dialog
        run.Files.Enqueue(first)
        run.Files.Enqueue(second)
        ' The saved file is opened, then saved under a second name. Equal files, line for line,
        ' show that reading and writing agree on all 211 lines.
        run.Start(Command(), Sub(f) CType(f, FormMEMORIAL).CMDABRIRDADOS.PerformClick(), Sub(f) CType(f, FormMEMORIAL).CMDSALVARDADOS.PerformClick())
        Assert.Equal(saved, File.ReadAllLines(second))
        ' After the second run, the registry holds what the file carried: Rio Norte from TXT81 and
        ' -1 from ComboBox11.
        Assert.Equal({"Rio Norte", "-1"}, {Stored("VSX81"), CStr(Stored("VSXNCDA"))})
    End Sub

    <Fact>
    Public Sub NovosDadosSavesTheOldDataAndStartsTheNextFile()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dim run = Dialog.Run(Command(), Sub(f)
                                            form = f
                                            form.CMDNOVODADOS.PerformClick()
                                        End Sub)
        ' Novos dados leaves the old data in MEMORIAL0.MEM and counts the next file in VIXMEARQT.
        ' It also deletes stored values such as VSXIMOVEL and clears the form, whose title turns
        ' to MEMORIALGERAL1.MEM.
        Assert.Equal({"NOVOS DADOS COM SUCESSO!"}, run.Messages)
        Assert.Equal(Dialog.Folder & "MEMORIALGERAL1.MEM", form.Text)
        Assert.Equal(1, Stored("VIXMEARQT"))
        Assert.Null(Stored("VSXIMOVEL"))
        Assert.Equal("", form.TXT02.Text)
        Assert.Empty(form.LBPONTOS.Items)
        Assert.Contains("02-Fazenda Boa Vista", File.ReadAllLines(Dialog.Folder & "MEMORIAL0.MEM"))
    End Sub

    <Fact>
    Public Sub EditingPointsGoesBackIntoTheRowsAndKeepsTheEndsEqual()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f)
                                  form = f
                                  form.LBPONTOS.SelectedIndex = 0
                              End Sub,
                   Sub(f)
                       ' Selecting row 0 in the previous step put its point and neighbour into the
                       ' edit boxes.
                       Assert.Equal({"M-1", "Vizinho 0"}, {form.TXTPONTO.Text, form.TXTCONFRONTANTE.Text})
                       form.TXTCONFRONTANTE.Text = "Estrada Velha"
                       ' Picking the second item of ComboBox1 and ComboBox2 changes the point name
                       ' and the situation text. Setting both back to -1 leaves those changes in
                       ' place, as the asserts below show.
                       form.ComboBox1.SelectedIndex = 1
                       form.ComboBox2.SelectedIndex = 1
                       form.ComboBox1.SelectedIndex = -1
                       form.ComboBox2.SelectedIndex = -1
                   End Sub,
                   Sub(f) form.CMDSAIR.PerformClick())
        Assert.Equal("P-1", form.TXTPONTO.Text)
        Assert.Equal(" na margem esquerda do Córrego XXXX ", form.TXTSITUACAO.Text)
        ' The first row and the closing row are the same point, so renaming row 0 renames
        ' VSXPONTO4 too.
        Assert.Equal({"P-1", "Estrada Velha", "P-1"}, {Stored("VSXPONTO0"), Stored("VSXCONFRONTA0"), Stored("VSXPONTO4")})
        Assert.Contains("Estrada Velha", form.LBPONTOS.Items(0).ToString())
    End Sub

    <Fact>
    Public Sub EachTemplateLaysOutItsFields()
        StoreSquare()
        Dim run = Dialog.Run(Command(), Sub(f)
                                            Dim form As FormMEMORIAL = f
                                            ' Items start with the template name padded to 12
                                            ' columns, like DNIT-BA followed by five blanks and a
                                            ' dash in VSXMODMEM below. Padding makes FindString
                                            ' match only that exact name, so "DNIT" is not taken
                                            ' for a longer name that begins with it.
                                            Dim choose = Sub(name As String) form.ComboBox10.SelectedIndex = form.ComboBox10.FindString(name.PadRight(12))
                                            choose("DNIT")
                                            Assert.True(form.TXT15.Visible AndAlso form.TXT18.Visible AndAlso Not form.CMDSELECIONARLIMITES.Enabled)
                                            Assert.Equal("Rodovia", form.LBL02.Text)
                                            choose("CARTORIO-RN")
                                            Assert.Equal({"UF", "Endereço"}, {form.LBL05.Text, form.LBL06.Text})
                                            Assert.Equal(New Drawing.Point(300, 102), form.TXT04.Location)
                                            Assert.False(form.TXT07.Visible)
                                            choose("SIMPLES-SP1")
                                            ' SIMPLES-SP1 sets the datum, the meridian and both
                                            ' precisions, and disables TXT06 and LBL81.
                                            Assert.Equal({"SIRGAS2000", "45", "4", "4"}, {form.TXT06.Text, form.TXT10.Text, form.ComboBox8.Text, form.ComboBox9.Text})
                                            Assert.False(form.TXT06.Enabled OrElse form.LBL81.Enabled)
                                            choose("DER-PR")
                                            Dim datum As Drawing.Rectangle = form.TXT06.Bounds
                                            choose("SIMPLES-MG")
                                            choose("DER-PR")
                                            ' DER-PR puts TXT06 at the same bounds after
                                            ' SIMPLES-MG as it did before it.
                                            Assert.Equal(datum, form.TXT06.Bounds)
                                            choose("SIMPLES-AM2")
                                            choose("DER-PR")
                                            ' After SIMPLES-AM2, picking DER-PR shows LBL02 and
                                            ' TXT02 again.
                                            Assert.True(form.LBL02.Visible AndAlso form.TXT02.Visible)
                                            ' Every template is picked once.
                                            For i As Integer = 0 To form.ComboBox10.Items.Count - 1
                                                form.ComboBox10.SelectedIndex = i
                                            Next
                                        End Sub)
        ' Over the whole run, exactly one choice raises a message box.
        Assert.Equal({"Envie o seu MODELO para ser incluido!"}, run.Messages)
    End Sub

    <Fact>
    Public Sub PrecisionsRebuildTheListAndThePerimeterAddsRoundedDistances()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f)
                                  form = f
                                  form.ComboBox11.Text = "0"
                                  ' At two decimals, each 100.004 rounds to 100.00, and four of
                                  ' them give 400. At three decimals they give 400.016.
                                  form.ComboBox8.Text = "2"
                                  Assert.Equal("400", form.TXT44.Text)
                                  form.ComboBox8.Text = "3"
                                  Assert.Equal("400.016", form.TXT44.Text)
                                  ' Setting ComboBox9 to one decimal shows up in row 1 as
                                  ' 500.100,0.
                                  form.ComboBox9.Text = "1"
                                  form.ComboBox7.Text = "SAD-69"
                                  form.ComboBox4.Text = "51"
                                  form.CMDSAIR.PerformClick()
                              End Sub)
        Dim rows = form.LBPONTOS.Items.Cast(Of String).ToList()
        ' Row 1 is vertex 2: point M-2 and distance 100,004 at three decimals. Its azimuth is 90°,
        ' for the eastward leg from M-1. Its coordinates have one decimal, grouped with dots and a
        ' decimal comma.
        Assert.Equal("...2 |         M-2 | 100,004 |  90°00'00""|  500.100,0 |7.400.000,0 |Vizinho 1......................", rows(1))
        ' Row 3 is vertex 4, reached going west (270°). Row 4 is the closing M-1, reached going
        ' south (180°).
        Assert.Contains("270°00'00""", rows(3))
        Assert.Contains("180°00'00""", rows(4))
        ' The choices come back as VSXIDATUM 0, VSXDATUM SAD-69, VSXMERIDIANO 51 and VSXNCDA 0.
        Assert.Equal({"0", "SAD-69", "51", "0"}, {CStr(Stored("VSXIDATUM")), Stored("VSXDATUM"), Stored("VSXMERIDIANO"), CStr(Stored("VSXNCDA"))})
    End Sub

    <Fact>
    Public Sub FAZMT_GivesTheGridAzimuthOfEachLegInEveryQuadrant()
        ' Only the point count and the coordinates are stored: a diamond that goes out 10 m in
        ' each direction from (500000, 7400000) and back.
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            k.SetValue("VSXNPT", 5, RegistryValueKind.DWord)
            Dim xs = {500000, 500010, 500020, 500010, 500000}
            Dim ys = {7400000, 7400010, 7400000, 7399990, 7400000}
            For i As Integer = 0 To 4
                k.SetValue("VSXCOORDX" & i, CStr(xs(i)))
                k.SetValue("VSXCOORDY" & i, CStr(ys(i)))
            Next
        End Using
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f) form = f)
        ' FAZMT(i) is the azimuth of the leg that ends at point i, and 0 for the first point. The
        ' legs run NE 45°, SE 135°, SW 225° and NW 315°, with seconds to two decimals.
        Assert.Equal({"0°00'00,00""", "45°00'00,00""", "135°00'00,00""", "225°00'00,00""", "315°00'00,00"""}, Enumerable.Range(0, 5).Select(Function(i) form.FAZMT(i)))
        ' 10.99999° is 10°59'59.964". The seconds round to 60 and carry into 11°00'00", and the
        ' negative latitude gets S.
        Assert.Equal("11°00'00""S", form.FCDEGGMS(-10.99999, 0, "LAT"))
    End Sub

    Private Shared Sub HandOff(ByVal button As String)
        ' ClosedItself is true only when the form closed before the runner had to close it after
        ' the last step.
        Dim run = Dialog.Run(Command(), Sub(f) CType(f.Controls.Find(button, True)(0), Button).PerformClick())
        Assert.True(run.ClosedItself)
    End Sub

    <Fact>
    Public Sub HandOffButtonsStoreTheirCodeAndClose()
        StoreSquare()
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            k.SetValue("VSXMODMEM", "DNIT-BA     -Limites,Confrontante/Quadrante/Azimute/Distancia/Ponto/UTM:N,E")
        End Using
        ' Each button gets its own command run, stores its code in VIXTIPO and closes the form.
        ' The registry carries over from one run to the next, since Install runs only in the
        ' constructor.
        For Each pair In {("CMDSELECIONARPOLILINHA", 2), ("CMDGERARMEMORIALDOC", 51), ("CMDGERARMEMORIALRTF", 52), ("CMDSELECIONARLIMITES", 8), ("CMDINSERIRFORMATO", 6)}
            HandOff(pair.Item1)
            Assert.Equal(pair.Item2, Stored("VIXTIPO"))
        Next
    End Sub

    ''' <summary>The convergence that QUADRO ANALITICO stores for the square moved to a first vertex at x, y.</summary>
    Private Shared Function Convergence(ByVal x As String, ByVal y As String) As String
        ' Each call restores the square first, so only the first vertex and its closing copy move.
        StoreSquare()
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            For Each i In {0, 4}
                k.SetValue("VSXCOORDX" & i, x)
                k.SetValue("VSXCOORDY" & i, y)
            Next
        End Using
        HandOff("CMDQUADROANALITICO")
        Return Stored("VSXCONVER")
    End Function

    <Fact>
    Public Sub QuadroAnaliticoComputesEachVertexAndTheFirstConvergence()
        ' 600000 lies 100 km east of the central meridian (E 500000), and the convergence comes
        ' out negative.
        Convergence("600000", "7400000")
        Assert.Equal(4, Stored("VIXTIPO"))
        ' Vertex 3 at (500000, 7400100) lies on the central meridian 45° W, so its longitude is
        ' exact and its scale factor is 0.9996.
        Assert.Equal({"45°0'00.000"" W", "0.99960000"}, {Stored("VSXLONGITUDE3"), Stored("VSXFESCALA3")})
        Assert.Equal("23°30'33.45", Left(Stored("VSXLATITUDE3"), 11))
        ' Vertex 0, 100 km east of the meridian, has the larger scale factor 0.999723 and
        ' longitude 44°1'13.98.
        Assert.Equal({"44°1'13.98", "23°30'25.61", "0.999723"}, {Left(Stored("VSXLONGITUDE0"), 10), Left(Stored("VSXLATITUDE0"), 11), Left(Stored("VSXFESCALA0"), 8)})
        Assert.Equal("-00°23'26.5", Left(Stored("VSXCONVER"), 11))
        Dim lines = File.ReadAllLines(Dialog.Folder & "MEMORIAL0.MEM")
        Assert.Equal({"29-0.99960000", "31-45°0'00.000"" W"}, {lines(21 + 3 * 30 + 8), lines(21 + 3 * 30 + 10)})
        Assert.Equal(Stored("VSXCONVER"), Mid(lines(21 + 150 + 4), 4))
        ' On the central meridian the convergence is zero, and the .MEM is written again with that
        ' value.
        Assert.Equal("-00°00'00.00", Left(Convergence("500000", "7400000"), 12))
        Assert.Equal(Stored("VSXCONVER"), Mid(File.ReadAllLines(Dialog.Folder & "MEMORIAL0.MEM")(21 + 150 + 4), 4))
        ' 100 km west of the meridian gives the same size with the sign turned.
        Assert.Equal("+00°23'26.5", Left(Convergence("400000", "7400000"), 11))
        ' North of the equator (the fixed hemisphere S puts its northings above 10,000,000 m) the
        ' same distance gives the same size, the sign turned.
        Dim south As String = Convergence("600000", "9950000"), north As String = Convergence("600000", "10050000")
        Assert.Equal({"-", "+", Mid(south, 2)}, {Left(south, 1), Left(north, 1), Mid(north, 2)})
    End Sub

    <Fact>
    Public Sub SairSavesAndCloses()
        Dim run = Dialog.Run(Command(), Sub(f)
                                            Dim form As FormMEMORIAL = f
                                            form.TXT04.Text = "Ribeirao Preto"
                                            ' Sair stores TXT04 as VSXMUNICIPIO and VIXTIPO as 0,
                                            ' then closes the form itself.
                                            form.CMDSAIR.PerformClick()
                                        End Sub)
        Assert.True(run.ClosedItself)
        Assert.Equal({"Ribeirao Preto", "0"}, {Stored("VSXMUNICIPIO"), CStr(Stored("VIXTIPO"))})
    End Sub

    <Fact>
    Public Sub ACommaInTxt06IsWarnedAbout()
        ' A comma in TXT06 raises a single warning box.
        Dim run = Dialog.Run(Command(), Sub(f) CType(f, FormMEMORIAL).TXT06.Text = "1,5")
        Assert.Equal({"*** Use ""."" e não "",""! ***"}, run.Messages)
    End Sub

End Class
