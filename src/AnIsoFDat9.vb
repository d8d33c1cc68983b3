Public Class AnIsoFDat9
    Inherits System.Windows.Forms.Form
End Class
