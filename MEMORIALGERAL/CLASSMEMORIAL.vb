Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Public Class ClassMEMORIAL
    Implements IExtensionApplication


    Public Sub New()

    End Sub

    Private Sub Initialize() Implements IExtensionApplication.Initialize
    End Sub

    Private Sub Terminate() Implements IExtensionApplication.Terminate
    End Sub

    <CommandMethod("MEMORIALGERAL")> _
    Public Sub CMDMEMORIALGERAL()

        Dim FORMPRINCIPAL As New FormMEMORIAL
        ' ShowModalDialog parents the form to AutoCAD's main window and blocks this command until
        ' the form closes; a closed modal form still holds its window resources until disposed.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(FORMPRINCIPAL)
        FORMPRINCIPAL.Dispose()

    End Sub


End Class
