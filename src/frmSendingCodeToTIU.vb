Public Class frmSendingCodeToTIU
    Inherits System.Windows.Forms.Form
End Class
