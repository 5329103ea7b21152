''' <summary>
''' Sends a remote code file to the remote: the transfer of frmSendingEEDataToRemote with its own
''' titles, instructions and file filter.
''' </summary>
Public Class frmSendingCodeToRemote
    Inherits frmSendingEEDataToRemote

    Public Sub New()
        MyBase.New()
        Me.Text = "Sending the Code to the Remote"
        lblTitle.Text = "Sending the Code to the Remote"
        Label7.Text = "5)  Select : MENU-> SYSTEM->REMOTE SETUP->LOAD CODE FROM PC."
        dlgOpenEEDataFile.Filter = "Remote Code files (*.bin)|*.bin"
        dlgOpenEEDataFile.DefaultExt = "bin"
        dlgOpenEEDataFile.Title = "Send Remote Code from"
    End Sub
End Class
