Public Class frmSendingCodeToRemote
    Inherits System.Windows.Forms.Form
End Class
