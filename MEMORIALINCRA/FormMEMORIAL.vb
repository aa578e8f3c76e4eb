' Designer-generated partial half of a Windows form that an AutoCAD add-in uses. The constructor
' builds the controls through InitializeComponent, and Dispose releases the designer's component
' container before the base form cleans up. The class also declares private form-level state:
' scalar values, large string arrays and a reference to the AutoCAD document and editor that are
' active when the form is created.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is released only on an explicit Dispose, not from the finalizer, and only
        ' if the designer created it.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own window handles are always released.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel11 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Dim at class level makes these fields Private.
    ''' </summary>
    Dim PI As Double
    Dim ILBP As Integer
    Dim X00 As String
    Dim XARQD As String
    Dim XARQM As String
    Dim XARQDOC As String
    Dim XARQRTF As String
    Dim XARQTXT As String
    Dim XTIPO As Integer
    Dim XSGL As Integer
    Dim XNPT As Integer
    Dim VUTMX As String
    Dim VUTMY As String
    Dim VUTMZ As String
    Dim VLA As String
    Dim VLO As String
    Dim VLADEC As String
    Dim VLODEC As String
    Dim VLAD As Double
    Dim VLOD As Double
    Dim VLR As String
    Dim VLACM As Double
    Dim VLOCM As Double
    Dim VCM As String
    Dim VFATORESCALA As String
    ''' <summary>
    ''' An upper bound of 99999 gives 100000 elements, indexed 0 to 99999, and each element starts
    ''' as Nothing.
    ''' </summary>
    Dim XVERTICE(99999) As String
    Dim XPONTO(99999) As String
    Dim XDISTANCIA(99999) As String
    Dim XAZIMUTE(99999) As String
    Dim XCOORDX(99999) As String
    Dim XCOORDY(99999) As String
    Dim XCOORDZ(99999) As String
    Dim XSGX(99999) As String
    Dim XSGY(99999) As String
    Dim XSGZ(99999) As String
    Dim XSITUACAO(99999) As String
    Dim XCONFRONTA(99999) As String
    Dim XFESCALA(99999) As String
    Dim XLATITUDE(99999) As String
    Dim XLONGITUDE(99999) As String
    Dim XRAIO(99999) As String
    Dim XCOMP(99999) As String
    Dim XHANDLE(99999) As String
    ''' <summary>
    ''' These arrays stop at index 9999, so any index from 10000 up throws IndexOutOfRangeException.
    ''' </summary>
    Dim XCOORDTLX(9999) As String
    Dim XCOORDTLY(9999) As String
    Dim XCOORDTLZ(9999) As String
    Dim XAREALOCM2 As String
    Dim XAREALOCHA As String
    Dim XPERILOCAL As String
    Dim XLATDEC(9999) As String
    Dim XLONDEC(9999) As String
    Dim XDISTUTM(9999) As String
    Dim XDISTTL(9999) As String
    Dim XAZMUTM(9999) As String
    Dim XAZMTL(9999) As String
    Dim XMETPOS(9999) As String
    Dim XTIPLIM(9999) As String
    Dim XCNS(9999) As String
    Dim XMATR(9999) As String
    Dim XDADOSPDF(9999) As String
    ''' <summary>
    ''' These small arrays are also inclusive, so XLPONTO(4) holds five slots, indexed 0 to 4.
    ''' </summary>
    Dim XLPONTO(4) As String
    Dim XLSITUA(5) As String
    Dim XLCONFRO(4) As String
    Dim XLSITUAX(5) As String
    Dim XLCONFROX(4) As String
    Dim XLMC(7) As String
    Dim XLHE(1) As String
    Dim XLESC(19) As String
    Dim XLFOR(7) As String
    Dim XDATA As String
    Dim XAREAM2 As String
    Dim XAREAHA As String
    Dim XPERIMETRO As String
    Dim XPONTO1 As String
    Dim XLONGIT As String
    Dim XLATITU As String
    Dim XFATORK As String
    Dim XCONVER As String
    Dim XDATUM As String
    Dim XFLAGVERIFICA As Boolean
    Dim XLDATUM(3) As String
    Dim XFLAGC As String
    Dim XFLAGV As String
    Dim XFLAGIMP As String
    Dim IDATUM As Integer
    Dim NCDA As Integer
    Dim NCDD As Integer
    Dim NCDC As Integer
    Dim NCDG As Integer
    Dim NCDS As Integer
    Dim XLNCDA(5) As String
    Dim XLNCDD(4) As String
    Dim XLNCDC(6) As String
    Dim XLNCDG(6) As String
    Dim XLNCDS(4) As String
    Dim FLAGNOVO As Boolean
    ''' <summary>
    ''' Field initializers run during construction, so doc stays fixed to that document and does not
    ''' follow a later document switch.
    ''' </summary>
    Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
    ''' <summary>
    ''' If no document is active, doc is Nothing and this line throws, which stops the form from
    ''' being constructed.
    ''' </summary>
    Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
    ''' <summary>
    ''' Declared without a size, so the array stays Nothing until it is assigned.
    ''' </summary>
    Dim CtrlPos() As ControlPlaces

End Class
