' Stand-in for the AutoCAD host (not AutoCAD): only the Autodesk.AutoCAD members that the
' MEMORIALGERAL and MEMORIALINCRA add-ins call.

Namespace Runtime

    ' AutoCAD calls Initialize when it loads an add-in and Terminate when it unloads it.
    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    ' Names the command, typed at the Command: prompt, that runs the marked method.
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(ByVal globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

End Namespace

Namespace EditorInput

    ' The command line of the drawing: here the console.
    Public Class Editor
        Public Sub WriteMessage(ByVal message As String)
            Console.Write(message)
        End Sub
    End Class

End Namespace

Namespace ApplicationServices

    Public Class Document
        Public ReadOnly Property Editor As New EditorInput.Editor
    End Class

    Public Class DocumentCollection
        Public ReadOnly Property MdiActiveDocument As New Document
    End Class

    Public NotInheritable Class Application

        Public Shared ReadOnly Property DocumentManager As New DocumentCollection

        ' Shows the form modally; the command goes on when it closes, once the pending messages
        ' have taken the closed window off the screen.
        Public Shared Function ShowModalDialog(ByVal formToShow As Form) As DialogResult
            ShowModalDialog = formToShow.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        End Function

    End Class

End Namespace
