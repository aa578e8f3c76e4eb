''' <summary>
''' The database module that CMDBD opens, still in development: an empty window.
''' </summary>
Public Class FORMBD
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "BANCO DE DADOS"
    End Sub

End Class
