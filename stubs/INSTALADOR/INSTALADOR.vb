' Stand-in for the product's installer (not the installer itself): before the first start it
' creates, under HKEY_CURRENT_USER\Software\Valnero, the keys that the forms open without creating,
' and MEMORIALGERAL's values that are read without defaults. What already stands is kept.
' The working folder, where the MEMORIALGERAL<n>.MEM files go, is the first argument, else
' ~/Valnero/.
Public Module INSTALADOR

    Public Sub Main(ByVal args As String())
        Dim folder As String = If(args.Length > 0, args(0), IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Valnero"))
        folder = IO.Path.GetFullPath(folder).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(folder)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Valnero\MEMORIALGERAL")
            SetIfMissing(key, "VSXIDE", "MEMORIALGERAL")
            SetIfMissing(key, "VSXIDEV", "1.0")
            SetIfMissing(key, "VSXDRV", AppDomain.CurrentDomain.BaseDirectory)
            SetIfMissing(key, "VSXDRVT", folder)
        End Using
        Registry.CurrentUser.CreateSubKey("Software\Valnero\MEMORIALINCRA").Close()
        Registry.CurrentUser.CreateSubKey("Software\Valnero\IMPEXPSHP").Close()
    End Sub

    Private Sub SetIfMissing(ByVal key As RegistryKey, ByVal name As String, ByVal value As String)
        If key.GetValue(name) Is Nothing Then key.SetValue(name, value, RegistryValueKind.String)
    End Sub

End Module
