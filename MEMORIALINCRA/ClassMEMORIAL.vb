Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.ApplicationServices.Application

Imports System.Runtime.InteropServices


Public Class ClassMEMORIAL

    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

    Private Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize

    End Sub

    Private Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate

    End Sub


    ''' <summary>
    ''' Typing MEMORIALINCRA at the command line runs this, building a new form each time.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("MEMORIALINCRA")> _
    Public Sub CMDMEMORIALINCRA()

        Dim Ofrm As FormMEMORIAL

        Ofrm = New FormMEMORIAL
        ' AutoCAD's own modal call parents the form to its main window and holds the command until
        ' the dialog closes; a closed modal form still holds its window resources until disposed.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Ofrm)
        Ofrm.Dispose()

    End Sub

End Class
