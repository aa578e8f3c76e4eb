Imports Autodesk.AutoCAD.Runtime

Public Class ClassMEMORIAL

    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

    Private Sub Initialize() Implements IExtensionApplication.Initialize

    End Sub

    Private Sub Terminate() Implements IExtensionApplication.Terminate

    End Sub

    ''' <summary>
    ''' This is the name typed at the AutoCAD command prompt.
    ''' </summary>
    <CommandMethod("MEMORIALGERAL")> _
    Public Sub CMDMEMORIALGERAL()
        Dim MyForm As New FormMEMORIAL
        ' AutoCAD's own modal call parents the form to the drawing window and blocks until it
        ' closes; a closed modal form still holds its window resources until disposed.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(MyForm)
        MyForm.Dispose()
    End Sub
End Class
