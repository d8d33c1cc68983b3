Public Class AnIsoFCalB
    Inherits System.Windows.Forms.Form
End Class
