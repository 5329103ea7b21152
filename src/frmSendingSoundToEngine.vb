Public Class frmSendingSoundToEngine
    Inherits System.Windows.Forms.Form
End Class
