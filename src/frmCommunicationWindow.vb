Public Class frmCommunicationWindow
    Private Const RETRY_COUNT As Integer = 3    'In Case of Command Retries.
    Private m_errorMsg As String = ""           'Private Message for error logging and messaging windows.
    Private m_stateRetryCount As Integer = RETRY_COUNT    'Number of retries of a given state. Allows for functions to try the same statement several times to test if they will
    'work before failure is given.
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.OPEN_PORT_STATE   'Initial State of the state machine.

    Enum STATE_MACHINE As Integer
        OPEN_PORT_STATE = 0
        SEARCH_FOR_RECEIVE = 1
        CANCEL_STATE = 2
    End Enum

   

#Region "Cancel Button Near Center Bottom"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()  'Causes the Form Closing Code to execute with CloseReason=UserClosing thus ask first. If no it ignores. If yes then it resumes
    End Sub
#End Region

#Region "FormClosing Code Reason=UserClosing causes Yes/No Msgbox Prompt. "
    Private Sub frmCommunicationWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CANCEL_STATE is only reached after the user has already answered the error box, so they
        ' are not asked a second time.
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            If MsgBox("Are you sure you want to close" & vbCrLf & _
                      "the Communications Window?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True 'If the user chooses to resume then just resume running. 
                Return
            End If
        End If
        If SerialPortAccess.IsOpen Then
            ' This goes out before Close while the port is still open. WriteLine adds the port's
            ' NewLine, which is a line feed unless set elsewhere, so the line ends in CR then LF.
            Try
                SerialPortAccess.WriteLine("H9" & vbCr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            SerialPortAccess.Close()
        End If
        'Enable Main Form Access via the toolstrip...Bypasses the grayed out controls.
        mdiLoaderParent.EnableChoices(True)
    End Sub
#End Region

#Region "State Machine Module Called from Timer"
    Private Sub tmrStateMachine_Tick(sender As System.Object, e As System.EventArgs) Handles tmrStateMachine.Tick

        ' The timer is stopped for the whole tick because ErrorBox shows a modal MsgBox, which
        ' keeps pumping messages; a running timer would fire again underneath it and re-enter this
        ' handler.
        tmrStateMachine.Enabled = False    'Disable the timer until Next lap. 

        Select Case m_PresentState
            Case STATE_MACHINE.OPEN_PORT_STATE
                SerialPortAccess.PortName = My.Settings.ComPort 'Set Serial Port Parameters as Current Parameters.
                ' The rate is set here whatever the designer holds. N, 8, 1 in the status text are
                ' the SerialPort defaults, not set here.
                SerialPortAccess.BaudRate = 57600
                lblStatus.Text = "Trying to open the Serial Port " + SerialPortAccess.PortName + " at " + SerialPortAccess.BaudRate.ToString + ", N, 8, 1"
                Try
                    ' Open throws if the port is already open.
                    If SerialPortAccess.IsOpen Then SerialPortAccess.Close() 'Ensure that its closed before trying to open.
                    SerialPortAccess.Open()
                    ' The state advances only when Open succeeds. On failure it stays
                    ' OPEN_PORT_STATE, so the next tick after Retry tries again.
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_RECEIVE
                Catch ex As Exception
                    ErrorBox("Unable to open the specified serial port." + vbCrLf + ex.Message, True) 'Allow a Retry Operation.
                End Try
            Case STATE_MACHINE.SEARCH_FOR_RECEIVE
                lblStatus.Text = "Connected to Serial Port " + SerialPortAccess.PortName + " at " + SerialPortAccess.BaudRate.ToString + ", N, 8, 1"
                Me.Update()
                Try
                    ' ReadExisting returns only what is buffered, often an empty string, and is
                    ' polled every 10 ms tick. A read error is shown, and Retry opens the port again.
                    txtReceive.Text += SerialPortAccess.ReadExisting
                Catch ex As Exception
                    ErrorBox("Unable to read from the serial port." + vbCrLf + ex.Message, True)
                    If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End Try
            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                ' The timer stays off here, so no further tick runs while the form closes.
                Exit Sub            'When Exiting do not need to re-enable the Timer...So exit directly
        End Select
        tmrStateMachine.Enabled = True    'ReEnable the timer until Next lap.

    End Sub
#End Region

#Region "General User OK ErrorMessage Box Module"
    'Duplicated from the frmLoaderMain form...Do this Loader form.
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

        System.Media.SystemSounds.Asterisk.Play()        'Play a sound to denote a message popup
        ' Any answer except Cancel leaves m_PresentState as it was, so the next tick repeats the
        ' step that failed.
        If retryButton Then
            If MsgBox("An Error has occured during " + vbCrLf + lblTitle.Text + vbCrLf & vbCrLf & _
                                  "Logged as Error in" + vbCrLf + m_PresentState.ToString + vbCrLf + lblStatus.Text + vbCrLf & _
                                  errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE 'From the ErrorBox... jump to the CANCEL_STATE
            Else        'Retry from where we Failed
                m_errorMsg = ""     'Reset to nothing
                m_stateRetryCount = RETRY_COUNT
            End If
        Else  'No option TO Retry, so on Presses Ok just go to the CANCEL_STATE.
            If MsgBox("An Error has occured during " + vbCrLf + lblTitle.Text + vbCrLf & vbCrLf & _
                                  "Logged as Error in" + vbCrLf + m_PresentState.ToString + vbCrLf + lblStatus.Text + vbCrLf & _
                                  errorMessage, MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE 'From the ErrorBox... jump to the CANCEL_STATE
            End If
        End If

        'We are allowing the code to roll over to this line
        '   StateMachine will determine where to go. Retry or the CANCEL_STATE
    End Sub
#End Region

#Region "Show Help Instruction Set"
    Private Sub lnkShowInstructions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowInstructions.LinkClicked
        pnlInstructions.Visible = True
    End Sub
#End Region

#Region "Hide Help Instruction Set"
    Private Sub lnkHideInstructions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHideInstructions.LinkClicked
        pnlInstructions.Visible = False
    End Sub
#End Region

#Region "Clear Receive Textbox"
    Private Sub btnClearReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearReceive.Click
        txtReceive.Text = ""
    End Sub
#End Region

#Region "Clear Send Textbox"
    Private Sub btnClearSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSend.Click
        txtSend.Text = ""
    End Sub
#End Region

#Region "TextBox send keystrokes on chatbox"
    Private Sub txtSend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSend.KeyPress
        ' Keys typed while the port is closed still show in the textbox but are not sent.
        If SerialPortAccess.IsOpen Then
            ' Enter arrives as a carriage return, and both CR and LF go out as a CR LF pair.
            If e.KeyChar = vbCr Or e.KeyChar = vbLf Then
                SerialPortAccess.Write(vbCrLf) 'Send CrLf that user presses
            Else
                SerialPortAccess.Write(e.KeyChar.ToString)
            End If
        End If
    End Sub
#End Region

End Class
