' Holds the designer-generated half of a Windows Forms dialog that runs inside AutoCAD, together
' with the form-level state that the class's other partial code reads and writes. The constructor
' builds the controls through InitializeComponent, and Dispose releases the components container
' before handing off to the base form. Thirteen string arrays share the bound 0 to 99999, and
' smaller fixed arrays, scalars and flags sit beside them as fields. A user32 import exposes
' SetForegroundWindow so the code can bring a window to the front by handle.
Option Strict Off
Option Explicit On
Imports System
Imports System.Math

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports System.String

Imports acad = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The base Form must be constructed before InitializeComponent creates and attaches the
		' child controls.
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so the container is released only
		' then and not during finalization.
		If Disposing Then
			' The container stays Nothing when the designer created no component that needs it, so
			' it is checked before use.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base dispose runs on both paths, whatever Disposing holds.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Declared without WithEvents, so no Handles clause can bind to ToolTip1's events.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents LBL02 As System.Windows.Forms.Label
    Public WithEvents TXT02 As System.Windows.Forms.TextBox
    Public WithEvents TXT03 As System.Windows.Forms.TextBox
	Public WithEvents LBL03 As System.Windows.Forms.Label
    Public WithEvents TXT04 As System.Windows.Forms.TextBox
    Public WithEvents LBL04 As System.Windows.Forms.Label
    Public WithEvents TXT05 As System.Windows.Forms.TextBox
	Public WithEvents LBL05 As System.Windows.Forms.Label
    Public WithEvents TXT07 As System.Windows.Forms.TextBox
	Public WithEvents LBL07 As System.Windows.Forms.Label
    Public WithEvents GRBOX_GERAL As System.Windows.Forms.GroupBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox6 As System.Windows.Forms.ComboBox
	Public WithEvents GRBOX2 As System.Windows.Forms.GroupBox
    Public WithEvents LBPONTOS As System.Windows.Forms.ListBox
    Public WithEvents TXTPONTO As System.Windows.Forms.TextBox
    Public WithEvents TXTCONFRONTANTE As System.Windows.Forms.TextBox
    Public WithEvents TXTSITUACAO As System.Windows.Forms.TextBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
	Public WithEvents ComboBox33 As System.Windows.Forms.ComboBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents GRBOX3 As System.Windows.Forms.GroupBox
    Public WithEvents CMDSAIR As System.Windows.Forms.Button
    Public WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Public WithEvents LBLVSXIDELIC As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' Inside this class, an unqualified PI names this field rather than Math.PI, and it holds 0
    ''' until code assigns it.
    ''' </summary>
    Dim PI As Double
    Dim ILBP As Integer
    Dim XARQD As String
    Dim XARQM As String
    Dim XARQDOC As String
    Dim VIXTIPO As Short
    Dim XNPT As Integer
    ''' <summary>
    ''' The Win32 call takes a window handle and returns nonzero when that window was brought to the
    ''' foreground.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer
    ''' <summary>
    ''' Each array has 100000 slots that start as Nothing, and an index above 99999 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim XVERTICE(0 To 99999) As String
    Dim XPONTO(0 To 99999) As String
    Dim XDISTANCIA(0 To 99999) As String
    Dim XAZIMUTE(0 To 99999) As String
    Dim XCOORDX(0 To 99999) As String
    Dim XCOORDY(0 To 99999) As String
    Dim XSITUACAO(0 To 99999) As String
    Dim XCONFRONTA(0 To 99999) As String
    Dim XFESCALA(0 To 99999) As String
    Dim XLATITUDE(0 To 99999) As String
    Dim XLONGITUDE(0 To 99999) As String
    Dim XRAIO(0 To 99999) As String
    Dim XCOMP(0 To 99999) As String

    ''' <summary>
    ''' The upper bound is inclusive in Visual Basic, so this array holds 5 entries, and XLMODMEM
    ''' below holds 34.
    ''' </summary>
    Dim XLPONTO(0 To 4) As String
    Dim XLSITUA(0 To 5) As String
    Dim XLCONFRO(0 To 4) As String
    Dim XLSITUAX(0 To 5) As String
    Dim XLCONFROX(0 To 4) As String
    Dim XLMC(0 To 7) As String
    Dim XLESC(0 To 19) As String
    Dim XLHE(0 To 1) As String
    Dim XLFOR(0 To 5) As String
    Dim XLMODMEM(0 To 33) As String

    Dim XDATA As String
    Dim XAREAM2 As String
    Dim XAREAHA As String
    Dim XPERIMETRO As String
    Dim XPONTOX As String
    Dim XLONGIT As String
    Dim XLATITU As String
    Dim XFATORK As String
    Dim XCONVER As String
    Dim XDATUM As String
    ''' <summary>
    ''' A Boolean field starts False until set.
    ''' </summary>
    Dim XFLAGVERIFICA As Boolean

    Dim XLDATUM(0 To 3) As String

    ''' <summary>
    ''' One As clause types every name in the list, so both flags are String.
    ''' </summary>
    Dim XFLAGC, XFLAGV As String
    Dim VUTMX, VUTMY, VLA, VLO, VFATORESCALA As String
    ''' <summary>
    ''' These Integer fields start at 0.
    ''' </summary>
    Dim IDATUM, NCDA, NCDD, NCDC As Integer
    ''' <summary>
    ''' All three are String arrays holding 6, 5 and 7 entries.
    ''' </summary>
    Dim XLNCDA(0 To 5), XLNCDD(0 To 4), XLNCDC(0 To 6) As String
    Dim VLACM, VLOCM As Double
    Dim VCM As String
    Dim XMC As String

    ''' <summary>
    ''' Declared with no size, so it stays Nothing until it is assigned or sized with ReDim.
    ''' </summary>
    Dim CtrlPos() As ControlPlaces
    ''' <summary>
    ''' The fields of the two data boxes where the designer placed them, kept at the first template.
    ''' </summary>
    Dim CtrlCampos As List(Of ControlPlaces)
End Class
