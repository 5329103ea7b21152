'------------------------------------------------------------------------------------------------------------------------------------------------------------
'   DCS_Engine_Special_Load.vb
'
'       implements event handlers for the form frmSendingMfgDataToEngineWithSound
'
'History:
' 06-May-2014   merge the stuff from textures with sound demo program and Merge Program into a new Special load program.
' 09-Sep-2014   program changes for sound/light support
'
'------------------------------------------------------------------------------------------------------------------------------------------------------------


Imports System.IO.Ports

Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------------------------------
    ' btnCancel_Click
    '-----------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Close raises FormClosing, so this button goes through the same confirmation and port
        ' release.
        Me.Close()

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------
    ' frmSendingMfgDataToEngine_FormClosing
    '-----------------------------------------------------------------------------------------------------------------------------------
    Private Sub frmSendingMfgDataToEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A cancelled job closes without asking.
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            ' vbDefaultButton2 makes No the default, so pressing Enter keeps the job running.
            If MsgBox("Are you sure you want to stop" & vbNewLine & _
                      If(m_sendMfgData, "Sending the Serial Number Data to the Engine", lblTitle.Text) & "?", vbQuestion + vbYesNo + vbDefaultButton2) = MsgBoxResult.No Then
                ' Cancelling the close keeps the form open. Exit Sub skips the stop command, the
                ' port release and the menu re-enable, so the port stays open and the main
                ' window's choices stay disabled.
                e.Cancel = True
                Exit Sub
            End If
        End If


        '-----------------------
        ' release the com port.
        '-----------------------
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            ' The stop command must be written before Close, because nothing can be sent once the
            ' port is closed.
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & vbCr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' This runs whether or not the port was open, so the main window's choices always come
        ' back once the close goes ahead.
        mdiLoaderParent.EnableChoices(True)
    End Sub
End Class
