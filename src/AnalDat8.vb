Public Class AnalDat8
    Inherits System.Windows.Forms.Form
End Class
