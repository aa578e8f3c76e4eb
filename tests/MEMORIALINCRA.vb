Imports MEMORIALINCRA

''' <summary>The MEMORIALINCRA command, run as the host runs it, on data of the test's own.</summary>
Public Class MEMORIALINCRATests

    ''' <summary>
    ''' Every value the command reads or writes in these tests sits under this current-user registry
    ''' key. Stored reads values from it by name and Store writes them.
    ''' </summary>
    Private Const Key As String = "Software\Valnero\MEMORIALINCRA"

    ''' <summary>
    ''' xUnit builds a new instance of the class for every Fact, so Dialog.Install runs before each
    ''' test and each test starts from the state Install sets up.
    ''' </summary>
    Public Sub New()
        Dialog.Install()
    End Sub

    Private Shared Function Command() As Action
        ' Each call builds a new ClassMEMORIAL, so instance state from one run does not reach the
        ' next. Only the registry and files carry over.
        Return Sub() Call New ClassMEMORIAL().CMDMEMORIALINCRA()
    End Function

    Private Shared Function Stored(ByVal name As String) As Object
        Return Dialog.Stored(Key, name)
    End Function

    Private Shared Sub Store(ByVal ParamArray pairs As Object())
        ' OpenSubKey with True opens the key for writing and returns Nothing when the key is
        ' absent, so Store needs the key to exist already. The pairs are name then value, in
        ' order.
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            For i As Integer = 0 To pairs.Length - 1 Step 2
                k.SetValue(pairs(i), pairs(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A square of 100 m sides, listed clockwise and closed on its first point, in the packed layout (X00 "*"): one
    ''' value a vertex, its 32 fields split by ";".
    ''' </summary>
    Private Shared Sub StoreSquare(Optional ByVal east As Integer = 500000, Optional ByVal north As Integer = 8200000)
        ' X00 "*" selects the packed layout. The other header values fill the form's text boxes,
        ' and X11 fills ComboBox4.
        Store("X00", "*", "X02", "Fazenda Santa Rita", "X03", "Ana Souza", "X04", "Goiania", "X05", "GO", "X06", "Gleba 1", "X07", "1234", "X11", "51")
        ' The five vertices are (500000, 8200000), (500000, 8200100), (500100, 8200100), (500100,
        ' 8200000) and back to the start. With east as x and north as y, they run clockwise.
        Dim xs = {east, east, east + 100, east + 100, east}
        Dim ys = {north, north + 100, north + 100, north, north}
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            ' X20 holds the vertex count as a DWord. It is 5 because the closing vertex repeats
            ' the first.
            k.SetValue("X20", 5, RegistryValueKind.DWord)
            For i As Integer = 0 To 4
                ' A VB array is sized by its upper bound, so fields(32) has 33 slots. Indexes 0 to
                ' 31 are the 32 fields and index 32 holds the "*" that ends each packed value, so
                ' the joined string splits into 33 parts.
                Dim fields(32) As String
                For f As Integer = 0 To 31
                    fields(f) = ""
                Next
                fields(0) = CStr(i + 1)
                ' The fifth vertex reuses ABCDM-001, so the closing point carries the first
                ' point's name.
                fields(1) = "ABCDM-00" & If(i = 4, 1, i + 1)
                ' Field 2 is "0" on the first vertex and "100" on the others, the length of each
                ' side.
                fields(2) = If(i = 0, "0", "100")
                fields(6) = CStr(xs(i))
                fields(7) = CStr(ys(i))
                fields(9) = "Vizinho " & i
                ' Index 15 is the value the form shows in TXTCOORDZ.
                fields(15) = "800"
                fields(32) = "*"
                k.SetValue("X20" & i, String.Join(";", fields))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpensWithListsFilledAndThePackedStateRead()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f) form = f)
        Assert.Equal({8, 2, 20, 8, 4, 6, 5, 7, 7, 5}, {form.ComboBox4, form.ComboBox3, form.ComboBox5, form.ComboBox6, form.ComboBox7, form.ComboBox11, form.ComboBox12, form.ComboBox13, form.ComboBox14, form.ComboBox15}.Select(Function(c) c.Items.Count))
        ' TXTCOMARCA shows X06 and ComboBox4 shows X11. ComboBox7 shows SIRGAS2000 although
        ' StoreSquare stores no datum value.
        Assert.Equal({"Fazenda Santa Rita", "Gleba 1", "51", "SIRGAS2000"}, {form.TXTIMOVEL.Text, form.TXTCOMARCA.Text, form.ComboBox4.Text, form.ComboBox7.Text})
        Assert.Equal(5, form.LBPONTOS.Items.Count)
        ' Items(3) is the fourth vertex, whose field 9 is "Vizinho 3".
        Assert.Contains("Vizinho 3", form.LBPONTOS.Items(3).ToString())
    End Sub

    ''' <summary>The packed fields of a vertex as the registry holds them.</summary>
    Private Shared Function Vertex(ByVal i As Integer) As String()
        ' Splitting gives indexes 0 to 32 in the order StoreSquare writes them. Index f follows
        ' the .MEM tag order 21, 22, 23, 23A, 23B, 24, 25 … 34, so index 6 is tag 25 and index 15
        ' is tag 34.
        Return Stored("X20" & i).ToString().Split(";"c)
    End Function

    Private Shared Function Click(ByVal button As String) As Action(Of Form)
        ' Controls.Find with True also searches nested containers. The first match is cast to
        ' Button and clicked, and a name with no match throws on the (0) index.
        Return Sub(f) CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Function

    <Fact>
    Public Sub ReadsTheOneValueAFieldLayout()
        ' Without X00, each field has a value of its own, named X plus the field's two-digit tag
        ' plus the vertex index. So X220 is tag 22 of vertex 0 and X341 is tag 34 of vertex 1, the
        ' same tags a .MEM line uses.
        Store("X02", "Sitio Alegre", "X20", 2, "X210", "1", "X220", "ABCDM-001", "X250", "500000", "X260", "8200000", "X280", "Rio Azul", "X211", "2", "X221", "ABCDM-002", "X251", "500030", "X261", "8200040", "X341", "812.5")
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f) form = f)
        Assert.Equal("Sitio Alegre", form.TXTIMOVEL.Text)
        Assert.Equal(2, form.LBPONTOS.Items.Count)
        Assert.Contains("Rio Azul", form.LBPONTOS.Items(0).ToString())
        ' From (500000, 8200000) to (500030, 8200040) the side is 50 m. Its azimuth is atan(30/40)
        ' = 36.8699°, which is 36°52'11.6" and is listed rounded to 36°52'12".
        Assert.Contains("36°52'12""", form.LBPONTOS.Items(1).ToString())
        ' The value 812.5 from X341 is listed with two decimals and a comma as the decimal mark.
        Assert.Contains("812,50", form.LBPONTOS.Items(1).ToString())
    End Sub

    <Fact>
    Public Sub ABrokenStateResetsTheKeyWithItsMessage_AndSairThenStoresOnlyTheCode()
        ' X00 "*" asks for the packed layout, but X200 has only three parts, far fewer than the 33
        ' of a packed vertex.
        Store("X02", "Perdido", "X00", "*", "X20", 1, "X200", "1;ABCDM-001;*")
        Dim run = Dialog.Run(Command(), Click("CMDSAIR"))
        Assert.Equal({"*** ERRO NA LEITURA/GRAVAÇÃO DE DADOS DO REGISTRO! *** CLIQUE EM SAIR E EXECUTE O MEMORIAL NOVAMENTE."}, run.Messages)
        Assert.True(run.ClosedItself)
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
            ' After the message, the command has cleared the key down to VXTIPO alone.
            Assert.Equal({"VXTIPO"}, k.GetValueNames())
        End Using
        ' With the key deleted outright, the same message follows and VXTIPO is written as 0.
        Registry.CurrentUser.DeleteSubKeyTree(Key)
        run = Dialog.Run(Command(), Click("CMDSAIR"))
        Assert.Equal({"*** ERRO NA LEITURA/GRAVAÇÃO DE DADOS DO REGISTRO! *** CLIQUE EM SAIR E EXECUTE O MEMORIAL NOVAMENTE."}, run.Messages)
        Assert.Equal(0, Stored("VXTIPO"))
    End Sub

    <Fact>
    Public Sub Code101ConvertsTheRtfToTextStores102AndCloses()
        Dim rtf As String = Dialog.Folder & "memorial.rtf", txt As String = Dialog.Folder & "memorial.txt"
        ' The RTF holds a font table and a bold group. The test expects only their visible text,
        ' one line per paragraph.
        File.WriteAllText(rtf, "{\rtf1\ansi{\fonttbl\f0\fswiss Helvetica;}\f0\pard MEMORIAL DESCRITIVO\par Imovel: Fazenda {\b Boa} Vista\par}")
        ' VXTIPO 101 on entry asks for the conversion. The two paths are read from VXARQRTF and
        ' VXARQTXT.
        Store("VXTIPO", 101, "VXARQRTF", rtf, "VXARQTXT", txt)
        Dim run = Dialog.Run(Command())
        Assert.True(run.ClosedItself)
        Assert.Equal(102, Stored("VXTIPO"))
        ' Splitting on CRLF with RemoveEmptyEntries makes the check ignore blank lines and a
        ' trailing line break.
        Assert.Equal({"MEMORIAL DESCRITIVO", "Imovel: Fazenda Boa Vista"}, File.ReadAllText(txt).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ''' <summary>A .MEM of the 00-* layout: one line a vertex, its fields tagged.</summary>
    Private Shared Function IncraLayout() As String()
        ' The header lines run from 00 to 20. "20-2" gives the vertex count, which matches the two
        ' vertex lines built below.
        Dim lines As New List(Of String) From {"00-*", "01-9501234", "02-Fazenda Rio Verde", "03-Jose Lima", "04-Rio Verde", "05-GO", "06-Gleba 7", "07-555", "08-", "09-123.456.789-00", "10-", "11-51", "12-5000", "13-A2", "14-V", "15-S", "16-", "17-CNS1", "18-INC1", "19-2", "20-2"}
        For i As Integer = 0 To 1
            ' A vertex line starts with "20" and the vertex index, followed by tagged fields 21 to
            ' 28, including 23A and 23B.
            Dim fields As New List(Of String) From {"20" & i, "21-" & (i + 1), "22-ABCDV-00" & (i + 1), "23-" & (i * 50), "23A-", "23B-", "24-", "25-" & (500000 + i * 30), "26-" & (8200000 + i * 40), "27-", "28-Vizinho " & i}
            ' Enumerable.Range(29, 22) yields tags 29 through 50. Only tag 34 gets a value, 790,
            ' which the list shows as "790,0".
            fields.AddRange(Enumerable.Range(29, 22).Select(Function(n) n & "-" & If(n = 34, "790", "")))
            fields.Add("*")
            lines.Add(String.Join(";", fields))
        Next
        lines.AddRange({"51-", "52-", "53-", "54-", "55-", "56-SAD-69", "57-0", "58-", "59-", "60-", "61--1", "62-1", "63-2", "64-4", "65-1"})
        ' Range(66, 25) yields tags 66 through 90. Tag 71 fills TXTRESPONSAVEL.
        lines.AddRange(Enumerable.Range(66, 25).Select(Function(n) n & "-" & If(n = 71, "Carlos", If(n = 84, "50.00", ""))))
        Return lines.ToArray()
    End Function

    ''' <summary>Opens the lines as a .MEM with ABRIR DADOS, then checks the form while it is still open.</summary>
    Private Shared Sub Open(ByVal lines As String(), ByVal check As Action(Of FormMEMORIAL))
        Dim name As String = Dialog.Folder & "aberto.MEM"
        File.WriteAllLines(name, lines)
        Dim run As New Dialog
        ' The queued path is what the next file prompt returns. When the queue is empty, the
        ' prompt is cancelled and logged as "[file] cancel".
        run.Files.Enqueue(name)
        ' The steps run in order on the open form: the click reads the file, then check inspects
        ' the form before it closes.
        run.Start(Command(), Click("CMDABRIRDADOS"), Sub(f) check(f))
    End Sub

    <Fact>
    Public Sub AbrirReadsThe00StarLayout()
        Open(IncraLayout(), Sub(form)
                                Assert.Equal({"9501234", "Fazenda Rio Verde", "Gleba 7", "123.456.789-00", "CNS1", "INC1", "Carlos"}, {form.TXTCODIGO.Text, form.TXTIMOVEL.Text, form.TXTCOMARCA.Text, form.TXTCPFCNPJ.Text, form.TXTCNS.Text, form.TXTCINCRA.Text, form.TXTRESPONSAVEL.Text})
                                Assert.Equal({"51", "5000", "A2", "V", "S", "SAD-69"}, {form.ComboBox4.Text, form.ComboBox5.Text, form.ComboBox6.Text, form.ComboBox1.Text, form.ComboBox3.Text, form.ComboBox7.Text})
                                Assert.Equal({"-1", "1", "2", "4", "1"}, {form.ComboBox11.Text, form.ComboBox12.Text, form.ComboBox13.Text, form.ComboBox14.Text, form.ComboBox15.Text})
                                Assert.Equal(2, Dialog.PrivateField(form, "XSGL"))
                                Assert.Equal(2, form.LBPONTOS.Items.Count)
                                Assert.Contains("Vizinho 1", form.LBPONTOS.Items(1).ToString())
                                Assert.Contains("790,0", form.LBPONTOS.Items(1).ToString())
                                ' A cancelled Abrir keeps the edits and the drawing's YHH values.
                                Store("YHH0", "1A2B")
                                form.TXTIMOVEL.Text = "Fazenda Editada"
                                ' The first click used the queue's only path, so this prompt gets
                                ' none and is cancelled.
                                form.CMDABRIRDADOS.PerformClick()
                                Assert.Equal({"Fazenda Editada", "1A2B"}, {form.TXTIMOVEL.Text, Stored("YHH0")})
                            End Sub)
    End Sub

    <Fact>
    Public Sub AbrirReadsThe00StarStarLayoutOfMemorialGeral()
        ' "00**G" starts the layout in which each vertex field is a line of its own, rather than
        ' one packed line per vertex.
        Dim lines As New List(Of String) From {"00**G", "01-", "02-Sitio Novo", "03-Maria", "04-Campinas", "05-SP", "06-", "07-", "08-", "09-", "10-", "11-45", "12-1000", "13-A3", "14-", "15-", "16-", "17-", "18-", "19-", "20-2"}
        For i As Integer = 0 To 1
            ' After "23-", tag 23 holds three fixed-width columns: 250.5 padded to 17 characters,
            ' 3 padded to 20, then 7. The columns must be split by position, and the assertion
            ' trims the padding.
            lines.AddRange({"21-" & (i + 1), "22-V-" & (i + 1), "23-" & "250.5".PadRight(17) & "3".PadRight(20) & "7", "24-", "25-" & (300000 + i * 100), "26-7000000", "27-", "28-Rio Claro " & i})
            lines.AddRange(Enumerable.Range(29, 22).Select(Function(n) n & "-"))
        Next
        lines.AddRange({"51-", "52-", "53-", "54-", "55-", "56-WGS-84", "57-2", "58-", "59-", "60-", "61-2", "62-1", "63-2", "64-", "65-"})
        lines.AddRange(Enumerable.Range(66, 25).Select(Function(n) n & "-"))
        Open(lines.ToArray(), Sub(form)
                                  Assert.Equal({"Sitio Novo", "Maria", "45", "WGS-84", "2", "1", "2", "3", "3"}, {form.TXTIMOVEL.Text, form.TXTPROPRIETARIO.Text, form.ComboBox4.Text, form.ComboBox7.Text, form.ComboBox11.Text, form.ComboBox12.Text, form.ComboBox13.Text, form.ComboBox14.Text, form.ComboBox15.Text})
                                  Assert.Equal(2, form.LBPONTOS.Items.Count)
                                  Assert.Contains("Rio Claro 1", form.LBPONTOS.Items(1).ToString())
                                  ' Index 1 of each private array is the second vertex.
                                  Assert.Equal({"250.5", "3", "7"}, {Trim(Dialog.PrivateField(form, "XDISTANCIA")(1)), Trim(Dialog.PrivateField(form, "XRAIO")(1)), Dialog.PrivateField(form, "XCOMP")(1)})
                              End Sub)
    End Sub

    <Fact>
    Public Sub AbrirReadsThe01Layout()
        ' The 01 layout has no 00 line and lists only some tags. ComboBox7 still ends as Córrego
        ' Alegre although tag 56 is empty.
        Dim lines = {"01-", "02-Chacara Velha", "03-Pedro", "04-Jatai", "05-GO", "06-Gleba 2", "07-77", "11-57", "12-10000", "13-A4H", "19-1", "20-1", "21-1", "22-ABCDM-001", "23-12.5", "24-", "25-500000", "26-8200000", "27-", "28-Vizinho", "29-", "30-", "31-", "41-01/02/2003", "42-100", "43-0.01", "44-12.5", "51-", "52-", "53-", "54-", "55-", "56-", "57-1", "58-", "59-", "60-3", "61-4 1", "71-Rita"}
        Open(lines, Sub(form)
                        Assert.Equal({"Chacara Velha", "Gleba 2", "57", "10000", "A4H", "Córrego Alegre", "Rita"}, {form.TXTIMOVEL.Text, form.TXTCOMARCA.Text, form.ComboBox4.Text, form.ComboBox5.Text, form.ComboBox6.Text, form.ComboBox7.Text, form.TXTRESPONSAVEL.Text})
                        Assert.Equal({"1", "3", "4"}, {form.ComboBox11.Text, form.ComboBox12.Text, form.ComboBox13.Text})
                        Assert.Single(form.LBPONTOS.Items)
                        Assert.Contains("Vizinho", form.LBPONTOS.Items(0).ToString())
                    End Sub)
    End Sub

    <Fact>
    Public Sub SalvarWritesThe00StarLayoutAndOpeningItGivesTheSameData()
        Dim first As String = Dialog.Folder & "um.MEM", second As String = Dialog.Folder & "dois.MEM"
        File.WriteAllLines(second, IncraLayout())
        Dim run As New Dialog
        ' The queue order follows the clicks: second answers Abrir, first answers the first
        ' Salvar, and the second Salvar finds the queue empty and is cancelled.
        run.Files.Enqueue(second)
        run.Files.Enqueue(first)
        run.Start(Command(), Click("CMDABRIRDADOS"), Click("CMDSALVARDADOS"), Click("CMDSALVARDADOS"))
        Assert.Equal({"[file] " & second, "[file] " & first, first & " GRAVADADOS COM SUCESSO!", "[file] cancel"}, run.Messages)
        Dim saved = File.ReadAllLines(first)
        Assert.Equal(IncraLayout().Take(20), saved.Take(20))
        ' Install runs again so the second pass starts from fresh state. The saved lines are then
        ' written back to first before it is opened.
        Dialog.Install()
        File.WriteAllLines(first, saved)
        run = New Dialog
        run.Files.Enqueue(first)
        run.Files.Enqueue(second)
        run.Start(Command(), Click("CMDABRIRDADOS"), Click("CMDSALVARDADOS"))
        ' Opening what Salvar wrote and saving it again must give identical lines, so for this
        ' data reading and writing the 00-* layout undo each other.
        Assert.Equal(saved, File.ReadAllLines(second))
    End Sub

    <Fact>
    Public Sub EditingPointsAndSettingsGoesBackIntoTheRows()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        ' Each lambda is a step run in turn on the open form. Selecting row 0 first loads that
        ' vertex into the edit boxes checked in the next step.
        Dialog.Run(Command(), Sub(f)
                                  form = f
                                  form.LBPONTOS.SelectedIndex = 0
                              End Sub,
                   Sub(f)
                       Assert.Equal({"ABCDM-001", "Vizinho 0", "800"}, {form.TXTPONTO.Text, form.TXTCONFRONTANTE.Text, form.TXTCOORDZ.Text})
                       form.TXTCONFRONTANTE.Text = "Estrada Municipal"
                       form.TXTCOORDZ.Text = "801.25"
                       form.ComboBox1.SelectedIndex = 2
                       form.LBPONTOS.SelectedIndex = 2
                   End Sub,
                   Sub(f)
                       form.LBPONTOS.SelectedIndex = -1
                       form.ComboBox1.SelectedIndex = 3
                       form.ComboBox11.Text = "1"
                       form.ComboBox13.Text = "1"
                       form.ComboBox7.Text = "SAD-69"
                       CType(form.Controls.Find("RB2", True)(0), RadioButton).Checked = True
                       form.CMDSAIR.PerformClick()
                   End Sub)
        ' Where with an index keeps indexes 1, 9 and 15: the name, the neighbour and the tag-34
        ' value. The value "801.25" is kept as typed, with a point.
        Assert.Equal({"ABCDV-001", "Estrada Municipal", "801.25"}, Vertex(0).Where(Function(v, i) i = 1 Or i = 9 Or i = 15))
        ' Vertex 4 carries vertex 0's name, and the assertion shows that both rows changed
        ' together.
        Assert.Equal({"ABCDV-001", "ABCDO-003"}, {Vertex(4)(1), Vertex(2)(1)})
        Assert.Contains("0°00'00,0""", form.LBPONTOS.Items(0).ToString())
        Assert.Contains("500100,0", form.LBPONTOS.Items(2).ToString().Replace(".", ""))
        Assert.Equal({1, 0, 2, 1}, {Stored("X61"), Stored("X57"), Stored("X19"), Stored("X63")})
        ' -10.99999° is 10°59'59.964". That rounds to 60", which carries into the minutes and the
        ' degrees, giving 11°00'00" S.
        Assert.Equal("11°00'00""S", form.FCDEGGMS(-10.99999, 0, "LAT"))
    End Sub

    <Fact>
    Public Sub ButtonsThatHandOffAtOnceStoreTheirCodeAndTheDataAndClose()
        StoreSquare()
        ' Each tuple pairs a button with the code it must leave in VXTIPO.
        For Each pair In {("CMDNOVOSDADOS", 2), ("CMDSELECIONARPOLILINHA", 20), ("CMDIMPORTARPONTOS", 21), ("CMDEXPORTAXLS", 31), ("CMDCONFRONTANTES", 33), ("CMDVIDEOAULA", 14)}
            ' TXTCNS is set to the button's name first. Finding that name in X17 shows that the
            ' form's data was saved as the button closed the window.
            Dim run = Dialog.Run(Command(), Sub(f) CType(f, FormMEMORIAL).TXTCNS.Text = pair.Item1, Click(pair.Item1))
            Assert.True(run.ClosedItself)
            Assert.Equal({pair.Item2, pair.Item1}, {Stored("VXTIPO"), Stored("X17")})
        Next
    End Sub

    <Fact>
    Public Sub AnEmptyRequiredFieldStopsWithItsMessage()
        StoreSquare()
        ' Each field is blanked in turn, every checking button is clicked, and the field's text is
        ' put back before the next field.
        Dim fields = {"TXTIMOVEL", "TXTPROPRIETARIO", "TXTMUNICIPIO", "TXTESTADO", "TXTCOMARCA", "TXTMATRICULA", "ComboBox4", "ComboBox3", "ComboBox5", "ComboBox6", "ComboBox7"}
        Dim run = Dialog.Run(Command(), Sub(f)
                                            For Each name In fields
                                                Dim field As Control = f.Controls.Find(name, True)(0)
                                                Dim kept As String = field.Text
                                                field.Text = ""
                                                For Each button In {"CMDQUADROANALITICO", "CMDGERARMEMORIALDOCLSP", "CMDGERARMEMORIALRTFLSP", "CMDINSERIRFORMATO", "CMDPLANILHAODS", "CMDPLANILHAXLS", "CMDIAG"}
                                                    Click(button)(f)
                                                Next
                                                field.Text = kept
                                            Next
                                        End Sub)
        ' No click closes the window, because each one meets an empty field.
        Assert.False(run.ClosedItself)
        Dim told = {"Imovel", "Proprietario", "Municipio", "Estado", "Gleba", "Matricula", "um MERIDIANO", "um HEMISFERIO", "uma ESCALA", "um FORMATO", "um DATUM"}
        Dim expected As New List(Of String)
        For Each word In told
            ' Combos get "Selecione", Gleba and Matricula get "Informe a", and the other text
            ' boxes get "Informe o". The told list follows the fields list, so TXTCOMARCA is
            ' reported as Gleba.
            Dim message = If(word.Contains(" "), "*** Selecione " & word & ". ***", If(word = "Gleba" Or word = "Matricula", "*** Informe a " & word & ". ***", "*** Informe o " & word & ". ***"))
            ' Six of the seven buttons report the field at once. CMDIAG, clicked last, first asks
            ' about altitudes and, answered Yes by default, then reports the field, which makes
            ' eight messages per field.
            expected.AddRange(Enumerable.Repeat(message, 6))
            expected.Add("Estas altitudes são apenas para estudo!" & vbNewLine & "Importa altitudes do Google Earth?")
            expected.Add(message)
        Next
        Assert.Equal(expected, run.Messages)
    End Sub

    <Fact>
    Public Sub ButtonsThatCheckFirstStoreTheirCodeAndClose_AltitudesAfterYes()
        StoreSquare()
        ' Install runs only once per test, so each run in the loop starts from the registry the
        ' previous run left.
        For Each pair In {("CMDGERARMEMORIALDOCLSP", 5), ("CMDGERARMEMORIALRTFLSP", 55), ("CMDINSERIRFORMATO", 6), ("CMDPLANILHAODS", 91), ("CMDPLANILHAXLS", 92), ("CMDIAG", 7)}
            Dim run = Dialog.Run(Command(), Click(pair.Item1))
            Assert.True(run.ClosedItself)
            Assert.Equal(pair.Item2, Stored("VXTIPO"))
        Next
        Dim refused As New Dialog With {.Answer = DialogResult.No}
        refused.Start(Command(), Click("CMDIAG"))
        Assert.False(refused.ClosedItself)
        ' The refused run leaves VXTIPO at 7, the value the loop's last run stored, so answering
        ' No stores no code.
        Assert.Equal(7, Stored("VXTIPO"))
    End Sub

    <Fact>
    Public Sub QuadroAnaliticoComputesTheGeodeticAndLocalValues()
        StoreSquare()
        Dim run = Dialog.Run(Command(), Click("CMDQUADROANALITICO"))
        Assert.True(run.ClosedItself)
        Assert.Equal(4, Stored("VXTIPO"))
        Dim first = Vertex(0)
        ' Indexes 10 to 12 are tags 29 to 31. On E 500000 the scale factor is 0.9996 and the
        ' longitude is 51° W, the value in ComboBox4, and northing 8200000 falls at 16°16'51" S.
        Assert.Equal({"0.99960000", "16°16'51,000"" S", "51°0'00,000"" W"}, first.Skip(10).Take(3))
        ' X55 holds a zero convergence on the meridian.
        Assert.Equal({"ABCDM-001", "51°0'00,000"" W", "16°16'51,000"" S", "0.99960000", "+0°0'00.000"" "}, {Stored("X51"), Stored("X52"), Stored("X53"), Stored("X54"), Stored("X55")})
        ' X84 keeps the grid perimeter of 400. X85 and X87 lie slightly above the grid area of
        ' 10000 m² and the grid perimeter of 400 m.
        Assert.InRange(CDbl(Stored("X85")), 10010.4, 10010.7)
        Assert.InRange(CDbl(Stored("X87")), 400.19, 400.23)
        Assert.Equal("400", Stored("X84"))
    End Sub

    <Fact>
    Public Sub AwayFromTheMeridianTheScaleFactorAndConvergenceGrow()
        ' An easting of 600000 puts the square 100 km east of the meridian.
        StoreSquare(600000)
        Dialog.Run(Command(), Sub(f) CType(f.Controls.Find("RB2", True)(0), RadioButton).Checked = True, Click("CMDPLANILHAXLS"))
        Dim first = Vertex(0)
        ' There the scale factor grows to about 0.99972 and the convergence to about -0°15'44",
        ' while the longitude moves to 50°3'50.6" W.
        Assert.InRange(CDbl(first(10)), 0.99972, 0.999726)
        Assert.Equal({"16°16'43,5", "50°3'50,6"}, {Left(first(11), 10), Left(first(12), 9)})
        Assert.Equal("-0°15'44.", Left(Stored("X55"), 9))
        ' With the larger scale factor, the local area comes out near 10008 instead of the 10010.5
        ' found on the meridian, and the perimeter is likewise smaller.
        Assert.InRange(CDbl(Stored("X85")), 10007.8, 10008.2)
        Assert.InRange(CDbl(Stored("X87")), 400.15, 400.17)
        ' Just south of the equator the latitudes have no whole degree (-0°27'); the local plane
        ' keeps them south, so the clockwise square keeps a positive area.
        StoreSquare(600000, 9950000)
        Dialog.Run(Command(), Sub(f) CType(f.Controls.Find("RB2", True)(0), RadioButton).Checked = True, Click("CMDPLANILHAXLS"))
        Assert.InRange(CDbl(Stored("X85")), 10000, 10020)
    End Sub

    <Fact>
    Public Sub BancoDeDadosTellsItsStateThenOpensFORMBD()
        Dim run = Dialog.Run(Command(), Click("CMDBD"))
        ' The notice comes first, then FORMBD opens, which Dialog logs as "[form] FORMBD".
        Assert.Equal({"*** MODULO EM DESENVOLVIMENTO. NÃO DISPONIVEL PARA USO! ***", "[form] FORMBD"}, run.Messages)
    End Sub

    <Fact>
    Public Sub SairSavesTheWholeStateAndCloses()
        StoreSquare()
        Dim run = Dialog.Run(Command(), Sub(f) CType(f, FormMEMORIAL).TXTMUNICIPIO.Text = "Anapolis", Click("CMDSAIR"))
        Assert.True(run.ClosedItself)
        ' VXTIPO 0 marks a plain exit. X00 "*" and X20 5 show the state was written back in the
        ' packed layout with all five vertices.
        Assert.Equal({"Anapolis", "0", "*", "5"}, {Stored("X04"), CStr(Stored("VXTIPO")), Stored("X00"), CStr(Stored("X20"))})
        Assert.Equal("Vizinho 3", Vertex(3)(9))
    End Sub

    <Fact>
    Public Sub Salvar_AfterAComputingCodeWritesEachVertexGeodeticValues()
        StoreSquare()
        ' VXTIPO 4 is the code CMDQUADROANALITICO leaves. With it set on entry, Salvar also writes
        ' the geodetic fields.
        Store("VXTIPO", 4)
        Dim name As String = Dialog.Folder & "quadro.MEM"
        Dim run As New Dialog
        run.Files.Enqueue(name)
        run.Start(Command(), Click("CMDSALVARDADOS"))
        Dim fields = File.ReadAllLines(name)(21).Split(";"c)
        Assert.Equal({"29-0.99960000", "30-16°16'51,000"" S", "31-51°0'00,000"" W"}, fields.Skip(11).Take(3))
    End Sub

End Class
