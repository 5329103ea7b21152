Public Class frmSendingEEDataToRemote
    Inherits System.Windows.Forms.Form
End Class
