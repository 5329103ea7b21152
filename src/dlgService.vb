Public Class dlgService
    Inherits System.Windows.Forms.Form
End Class
