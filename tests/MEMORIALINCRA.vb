Imports MEMORIALINCRA

''' <summary>The MEMORIALINCRA command, run as the host runs it, on data of the test's own.</summary>
Public Class MEMORIALINCRATests

    Private Const Key As String = "Software\Valnero\MEMORIALINCRA"

    Public Sub New()
        Dialog.Install()
    End Sub

    Private Shared Function Command() As Action
        Return Sub() Call New ClassMEMORIAL().NewCmd1()
    End Function

    Private Shared Function Stored(ByVal name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
            Return k.GetValue(name)
        End Using
    End Function

    Private Shared Sub Store(ByVal ParamArray pairs As Object())
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            For i As Integer = 0 To pairs.Length - 1 Step 2
                k.SetValue(pairs(i), pairs(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A square of 100 m sides, closed on its first point, in the packed layout (X00 "*"): one
    ''' value a vertex, its 32 fields split by ";".
    ''' </summary>
    Private Shared Sub StoreSquare(Optional ByVal east As Integer = 500000)
        Store("X00", "*", "X02", "Fazenda Santa Rita", "X03", "Ana Souza", "X04", "Goiania", "X05", "GO", "X06", "Gleba 1", "X07", "1234", "X11", "51")
        Dim xs = {east, east + 100, east + 100, east, east}
        Dim ys = {8200000, 8200000, 8200100, 8200100, 8200000}
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, True)
            k.SetValue("X20", 5, RegistryValueKind.DWord)
            For i As Integer = 0 To 4
                Dim fields(32) As String
                For f As Integer = 0 To 31
                    fields(f) = ""
                Next
                fields(0) = CStr(i + 1)
                fields(1) = "ABCDM-00" & If(i = 4, 1, i + 1)
                fields(2) = If(i = 0, "0", "100")
                fields(6) = CStr(xs(i))
                fields(7) = CStr(ys(i))
                fields(9) = "Vizinho " & i
                fields(15) = "800"
                fields(32) = "*"
                k.SetValue("X20" & i, String.Join(";", fields))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub I1_OpensWithListsFilledAndThePackedStateRead()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dialog.Run(Command(), Sub(f) form = f)
        Assert.Equal({8, 2, 20, 8, 4, 6, 5, 7, 7, 5}, {form.ComboBox4, form.ComboBox3, form.ComboBox5, form.ComboBox6, form.ComboBox7, form.ComboBox11, form.ComboBox12, form.ComboBox13, form.ComboBox14, form.ComboBox15}.Select(Function(c) c.Items.Count))
        Assert.Equal({"Fazenda Santa Rita", "Gleba 1", "51", "SIRGAS2000"}, {form.TXTIMOVEL.Text, form.TXTCOMARCA.Text, form.ComboBox4.Text, form.ComboBox7.Text})
        Assert.Equal(5, form.LBPONTOS.Items.Count)
        Assert.Contains("Vizinho 3", form.LBPONTOS.Items(3).ToString())
    End Sub

End Class
