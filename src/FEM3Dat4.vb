Public Class FEM3Dat4
    Inherits System.Windows.Forms.Form
End Class
