Public Class frmViewMfgDataReport
    Inherits System.Windows.Forms.Form
End Class
