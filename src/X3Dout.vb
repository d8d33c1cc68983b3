Public Class X3Dout
    Inherits System.Windows.Forms.Form
End Class
