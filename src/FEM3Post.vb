Public Class FEM3Post
    Inherits System.Windows.Forms.Form
End Class
