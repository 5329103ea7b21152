Public Class frmGettingMfgDataFromEngine
    Inherits System.Windows.Forms.Form
End Class
