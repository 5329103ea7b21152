''' <summary>
''' Engine > Send the Sound File to the Engine: the run of frmSendingMfgDataToEngineWithSound
''' without its serial-number half. It opens on the instructions and START (no customer entry),
''' keeps the engine's own serial-number, odometer and chronometer data, and writes no new
''' serial-number data, no dealer log line and no new serial number.
''' </summary>
Public Class frmSendingSoundToEngine
    Inherits frmSendingMfgDataToEngineWithSound

    Public Sub New()
        m_sendMfgData = False
        Text = "Sending the Sound File to the Engine"
        lblTitle.Text = "Sending the Sound File to the Engine"
        pnlCustomerData.Visible = False
        pnlInstructions.Visible = True
        btnStartTIUSearch.Visible = True
        btnCancel.Visible = True
        ' No serial number or product number belongs to this run.
        Label19.Visible = False
        lblSerialNumber.Visible = False
        Label20.Visible = False
        lblMELMEZAProductNumber.Visible = False
    End Sub

End Class
