''' <summary>
''' Sends a TIU code file to the TIU: finds the TIU (Y1, the password when it asks), sends the code
''' in blocks (a refused block is sent again), has the TIU check its length and sum, and restarts
''' the TIU on the new code.
''' </summary>
Public Class frmSendingCodeToTIU
    Const BLOCK_SIZE As Integer = 256
    Const RETRY_COUNT As Integer = 3

    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_code() As Byte
    Private m_address As Integer

    ''' <summary>ErrorBox shows the member names through m_PresentState.ToString.</summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE = 0
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        START_CODE_LOAD_STATE
        SEND_CODE_BLOCK_STATE
        CHECK_CODE_STATE
        RESTART_TIU_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSendingCodeToTIU_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            If (MsgBox("Are you sure you want to stop" & vbNewLine & "Sending the Code to the TIU?", vbYesNo + vbQuestion + vbDefaultButton2) = vbNo) Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & vbCr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        mdiLoaderParent.EnableChoices(True)
    End Sub

    Private Sub tmrStateMachine_Tick(sender As System.Object, e As System.EventArgs) Handles tmrStateMachine.Tick
        Static portIndex As Integer = -1
        Static dotCount As Integer = 0

        ' Stopped while a tick runs, so slow serial calls and message boxes cannot start another.
        tmrStateMachine.Enabled = False

        Select Case m_PresentState

            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    If (dlgOpenCodeFile.ShowDialog() = DialogResult.OK) Then
                        m_code = My.Computer.FileSystem.ReadAllBytes(dlgOpenCodeFile.FileName)
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                grpStatusBox.Visible = True
                btnStartTIUSearch.Visible = False
                m_address = 0
                pbSendData.Maximum = m_code.Length
                pbSendData.Value = 0
                dotCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                If (My.Computer.Ports.SerialPortNames.Count = 0) Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Ports are tried from the last name down to the first, then around again.
                    portIndex -= 1
                    If (portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count) Then
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String
                If (My.Settings.ComPort = "Auto") Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If
                Try
                    If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    If (MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & _
                               ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Question) = vbOK) Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount += 1
                If (dotCount > 50) Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine & _
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If
                Me.Update()
                Try
                    Dim result As String = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                    If (result = "Success") Then
                        m_PresentState = STATE_MACHINE.START_CODE_LOAD_STATE
                    ElseIf (result = "Need Password") Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.START_CODE_LOAD_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.START_CODE_LOAD_STATE
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Starting the code load using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.StartTIUCodeLoad()
                    Succeeded(STATE_MACHINE.SEND_CODE_BLOCK_STATE)
                    tmrStateMachine.Interval = 1
                Catch ex As Exception
                    Failed(ex)
                End Try

            Case STATE_MACHINE.SEND_CODE_BLOCK_STATE
                lblStatus.Text = "Sending the code to the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(m_address) & ")"
                Try
                    ' A block the TIU refuses throws, so this state runs again and sends it again.
                    Dim count As Integer = Math.Min(BLOCK_SIZE, m_code.Length - m_address)
                    m_EngineSerialPortAccess.SendTIUCodeBlock(m_code, m_address, count)
                    m_address += count
                    pbSendData.Value = m_address
                    Succeeded(If(m_address >= m_code.Length, STATE_MACHINE.CHECK_CODE_STATE, STATE_MACHINE.SEND_CODE_BLOCK_STATE))
                Catch ex As Exception
                    Failed(ex)
                End Try

            Case STATE_MACHINE.CHECK_CODE_STATE
                tmrStateMachine.Interval = 250
                lblStatus.Text = "Checking the code on the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EndTIUCodeLoad(m_code)
                    Succeeded(STATE_MACHINE.RESTART_TIU_STATE)
                Catch ex As Exception
                    Failed(ex)
                End Try

            Case STATE_MACHINE.RESTART_TIU_STATE
                lblStatus.Text = "Restarting the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                Me.Update()
                Try
                    m_EngineSerialPortAccess.RestartTIU()
                    Succeeded(STATE_MACHINE.COMPLETE_STATE)
                Catch ex As Exception
                    Failed(ex)
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                Try
                    Dim version As String = m_EngineSerialPortAccess.GetTIUCodeVersion()
                    System.Media.SystemSounds.Exclamation.Play()
                    MsgBox("Sending the Code to the TIU is Complete!" & vbNewLine & "TIU code version: " & version, MsgBoxStyle.Information)
                    ' CANCEL_STATE is also the normal finish: it closes without asking.
                    Succeeded(STATE_MACHINE.CANCEL_STATE)
                Catch ex As Exception
                    Failed(ex)
                End Try

            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
        End Select

        tmrStateMachine.Enabled = True
    End Sub

    Private Sub Succeeded(ByVal nextState As STATE_MACHINE)
        m_errorMsg = ""
        m_stateRetryCount = RETRY_COUNT
        m_PresentState = nextState
    End Sub

    ''' <summary>The state stays, so the next tick tries it again; after RETRY_COUNT failures, ErrorBox.</summary>
    Private Sub Failed(ByVal ex As Exception)
        m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
        m_stateRetryCount -= 1
        If (m_stateRetryCount <= 0) Then
            ErrorBox(m_errorMsg)
        End If
    End Sub

    Private Sub ErrorBox(ByVal errorMessage As String)
        System.Media.SystemSounds.Asterisk.Play()
        If (MsgBox("An Error has occured during " & vbNewLine & _
                   lblTitle.Text & vbNewLine & vbNewLine & _
                   "Logged as Error in" & vbNewLine & _
                   m_PresentState.ToString & vbNewLine & _
                   lblStatus.Text & vbNewLine & _
                   errorMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) = vbCancel) Then
            m_PresentState = STATE_MACHINE.CANCEL_STATE
        Else
            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub
End Class
