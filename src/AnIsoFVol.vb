Public Class AnIsoFVol
    Inherits System.Windows.Forms.Form
End Class
