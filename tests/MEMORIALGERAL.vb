Imports MEMORIALGERAL

''' <summary>The MEMORIALGERAL command, run as the host runs it, on data of the test's own.</summary>
Public Class MEMORIALGERALTests

    Private Const Key As String = "Software\Valnero\MEMORIALGERAL"

    Public Sub New()
        Dialog.Install()
    End Sub

    Private Shared Function Command() As Action
        Return Sub() Call New ClassMEMORIAL().NewCmd1()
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
            Dim ds = {"0", "100.004", "100.004", "100.004", "100.004"}
            For i As Integer = 0 To 4
                k.SetValue("VSXVERTICE" & i, CStr(i + 1))
                k.SetValue("VSXPONTO" & i, "M-" & If(i = 4, 1, i + 1))
                k.SetValue("VSXDISTANCIA" & i, ds(i))
                k.SetValue("VSXCOORDX" & i, CStr(xs(i)))
                k.SetValue("VSXCOORDY" & i, CStr(ys(i)))
                k.SetValue("VSXCONFRONTA" & i, "Vizinho " & i)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub G1_OpensWithListsFilledAndTheStateReadAndWrittenBack()
        StoreSquare()
        Dim form As FormMEMORIAL = Nothing
        Dim rows As New List(Of String)
        Dim run = Dialog.Run(Command(), Sub(f)
                                            form = f
                                            rows.AddRange(form.LBPONTOS.Items.Cast(Of String))
                                        End Sub)
        Assert.Equal({4, 8, 20, 6, 34, 6, 5, 7}, {form.ComboBox7, form.ComboBox4, form.ComboBox5, form.ComboBox6, form.ComboBox10, form.ComboBox11, form.ComboBox8, form.ComboBox9}.Select(Function(c) c.Items.Count))
        Assert.Equal("Fazenda Boa Vista", form.TXT02.Text)
        Assert.Equal("45", form.ComboBox4.Text)
        Assert.Equal(5, rows.Count)
        Assert.Contains("Vizinho 2", rows(2))
        Dim written As String = Dialog.Folder & "MEMORIAL0.MEM"
        Assert.Equal(written, form.Text)
        Dim lines = File.ReadAllLines(written)
        Assert.Equal({"00**G", "01-", "02-Fazenda Boa Vista", "03-Joao da Silva"}, lines.Take(4))
        Assert.Equal(21 + 5 * 30 + 40, lines.Length)
    End Sub

End Class
