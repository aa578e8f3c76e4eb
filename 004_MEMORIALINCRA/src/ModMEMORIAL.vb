' Holds public registry keys, path strings, a flag and many string fields, plus two helpers that
' format numbers with Brazilian Portuguese digit grouping.
Imports System.Math
Imports Microsoft.Win32
Imports System.Globalization

Module ModMEMORIAL

    Public K_MEMREG As RegistryKey
    Public K_MICREG As RegistryKey

    Public MICREG As String = "Software\Valnero"
    Public MEMREG As String = "Software\Valnero\MEMORIALINCRA"

    Public FLAGOK As Boolean

    Public XDRV, XDRVT As String
    Public I As Integer

    Public X01, X02, X03, X04, X05, X06, X07, X08, X09, X10, X11, X12, X13, X14, X15, X16, X17, X18, X19, X20, X21, X22, X23 As String
    Public X23A, X23B, X24, X25, X26, X27, X28, X29, X30, X31, X32, X33, X34, X35, X36, X37, X38, X39, X40, X41, X42, X43, X44, X45, X46, X47, X48, X49, X50 As String
    Public X51, X52, X53, X54, X55, X56, X57, X58, X59, X60, X61, X62, X63, X64, X65, X66, X67, X68, X69, X70, X71, X72, X73, X74, X75, X76, X77, X78, X79 As String
    Public X80, X81, X82, X83, X84, X85, X86, X87, X88, X89, X90 As String

    '+++ CONVERTE PARA FORMATO MOEDA 
    Public Function CONVNUMMIL(ByVal VV As Double, ByVal DD As Integer) As String
        ' "N" plus DD gives a format such as N2, so 1234.5 with DD 2 becomes "1.234,50".
        CONVNUMMIL = VV.ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR"))
    End Function

    '+++ CONVERTE PARA FORMATO MOEDA 
    Public Function CONVSTRMIL(ByVal VV As String, ByVal DD As Integer) As String
        ' Val only reads the leading number with a period as decimal point, so "12,5" with DD 2
        ' becomes "12,00", and text without a leading number becomes zero.
        CONVSTRMIL = Val(VV).ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR"))
    End Function

End Module
