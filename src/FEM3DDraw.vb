Public Class FEM3DDraw
    Inherits System.Windows.Forms.Form
End Class
