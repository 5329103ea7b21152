Imports System.IO.Ports
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This goes through FormClosing, so Cancel gets the same confirmation and port cleanup.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSendingMfgDataToEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'If this is being called by exiting mdiparent, don't ask routine question
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            ' Answering No, or pressing Enter on the default button, cancels the close and leaves
            ' the port and the main window's choices untouched.
            If MsgBox("Are you sure you want to stop" & vbNewLine & "Sending the Serial Number Data to the Engine?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
            ' This must be written before Close, because a closed port cannot send it.
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & vbCr)        'put engine back into 'advance to maint state'
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If
        ' This runs whether or not the port was open, so the main window's choices come back even
        ' after a dropped link.
        mdiLoaderParent.EnableChoices(True)
    End Sub

End Class
