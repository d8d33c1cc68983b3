Public Class AnIsoFCalc
    Inherits System.Windows.Forms.Form
End Class
