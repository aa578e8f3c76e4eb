''' <summary>
''' Module-level shared state for other code: a registry key with its subkey path, a pi value, two
''' integers, and UTM X/Y coordinates held both as numbers and as strings.
''' </summary>
Module ModSHPIMP
    Public K_IESREG As Microsoft.Win32.RegistryKey
    Public IESREG As String = "Software\\Valnero\\IMPEXPSHP"
    Public PI As Double = 3.14159265358979
    Public FLGSHP As Integer
    Public ITIPO As Integer
    Public UTMX As Double
    Public UTMY As Double
    Public XUTMX As String
    Public XUTMY As String
End Module
