Public Class FEM3Dat3
    Inherits System.Windows.Forms.Form
End Class
