Public Class FEM3Del1
    Inherits System.Windows.Forms.Form
End Class
