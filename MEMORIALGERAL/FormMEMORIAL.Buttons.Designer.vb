Partial Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Public WithEvents CMDINSERIRFORMATO As System.Windows.Forms.Button
    Public WithEvents CMDGERARMEMORIALDOC As System.Windows.Forms.Button
    Public WithEvents CMDQUADROANALITICO As System.Windows.Forms.Button
    Public WithEvents CMDSALVARDADOS As System.Windows.Forms.Button
    Public WithEvents CMDSELECIONARPOLILINHA As System.Windows.Forms.Button
    Public WithEvents CMDABRIRDADOS As System.Windows.Forms.Button
    Public WithEvents GRBOX4 As System.Windows.Forms.GroupBox
End Class
