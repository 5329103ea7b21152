''' <summary>
''' A Windows Forms dialog that pulls a block of EE data from a Remote through a TIU on a serial
''' port and saves it to a file the user picks, all driven by a timer that runs one step of a state
''' machine per tick. Confirming the cable warning on the start button sets the file-selection state
''' and enables the timer; each tick then acts on m_PresentState and usually moves it forward: save
''' dialog, port choice, open at 9600 baud, TIU probe, upload wait, packet reads with
''' acknowledgements, file save, completion. The retry counter and the error text collected so far
''' are shared by every state; a success resets both, and when retries run out ErrorBox lets the
''' user retry or cancel. Reaching the cancel state closes the form, and closing releases the port,
''' stops the timer and calls the parent's EnableChoices(True).
''' </summary>
Public Class frmGettingEEDataFromRemote
    ''' <summary>
    ''' Together these three sizes make one 37-byte packet (4 + 32 + 1), which is both the
    ''' buffered-byte threshold before a read and the length passed to ReadDataBlock.
    ''' </summary>
    Public Const ADDRESS_SIZE As Integer = 4
    Public Const DATA_SIZE As Integer = 32
    Public Const CHECKSUM_SIZE As Integer = 1

    ''' <summary>
    ''' END_ADDRESS is the progress-bar maximum, the divisor for the inner bar and the 16-bit mask
    ''' that decides when the last packet has arrived.
    ''' </summary>
    Private Const START_ADDRESS As Integer = 0
    Private Const END_ADDRESS As Integer = 65535

    ''' <summary>
    ''' A state gets this many failed attempts before ErrorBox is shown; each success restores it.
    ''' </summary>
    Private Const RETRY_COUNT As Integer = 3

    ''' <summary>
    ''' Error messages pile up here across retries so that ErrorBox can show the whole history at
    ''' once.
    ''' </summary>
    Dim m_errorMsg As String = ""
    Dim m_stateRetryCount As Integer = RETRY_COUNT

    Enum STATE_MACHINE
        SELECT_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        CHECK_FOR_UPLOAD_STATE
        PREP_FOR_READ_DATA_STATE
        READ_DATA_STATE
        WRITE_DATA_TO_FILE_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum
    ''' <summary>
    ''' Starting at file selection means the first tick after the start button opens the save
    ''' dialog.
    ''' </summary>
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    Dim m_TIURemoteEEDataSerialPortAccess As New class_TIURemoteEEDataSerialPort

    ''' <summary>
    ''' Closing raises FormClosing, so the user is asked to confirm before the transfer stops.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmGettingEEDataFromRemote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started by the state machine itself skips the prompt; any other close can be
        ' vetoed with No.
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            If MsgBox("Are you sure you want to stop" & vbCrLf & "Getting the EE Data from the Remote?", vbQuestion + vbYesNo + vbDefaultButton2) = vbNo Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        If (m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen = True) Then
            m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)

        ' Stopping the timer here keeps further ticks from running the state machine on a closing
        ' form.
        tmrStateMachine.Enabled = False
    End Sub

    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        ' These Static locals keep their values between ticks and between runs started with the
        ' start button, because they belong to the form instance and not to a single call.
        Static currentReadAddress As Integer = 0
        Static portIndex As Integer = -1
        Static timeoutTicksLeft As Integer = 50
        Static dotCount As Integer = 0

        ' The timer stays off while a step runs, so a modal dialog or message box inside a step
        ' cannot let another tick re-enter; it is turned back on at the end.
        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    dlgSaveEEDataFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    If dlgSaveEEDataFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & ex.Message, vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try


            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                btnStartTIUSearch.Visible = False

                dotCount = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no serial ports at all there is nothing to probe, so the run is cancelled.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Ports are tried from last to first, wrapping around. With three ports the
                    ' order is index 2, 1, 0, 2, and so on; the range check also copes with a port
                    ' list that shrank between ticks.
                    If portIndex = -1 Then
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex = portIndex - 1
                        If portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count Then
                            portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String
                ' Any setting other than "Auto" pins a fixed port, so a retry reopens that same
                ' port even though the index still steps.
                If My.Settings.ComPort = "Auto" Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If

                Try
                    ' The port is closed before it is renamed, because SerialPort refuses a
                    ' PortName change while the port is open.
                    If m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen = True Then
                        m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
                    End If
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName = portName
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.BaudRate = 9600
                    m_TIURemoteEEDataSerialPortAccess.m_comPort.Open()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK moves on to the next port in the cycle; Cancel ends the run.
                    If MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", vbCritical + vbOKCancel + vbQuestion) = vbOK Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' PadRight on a single space adds dotCount minus one dots once dotCount is above
                ' one, so the line grows by one dot on each attempt.
                lblStatus.Text = "Searching for TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount = dotCount + 1
                ' After 51 unsuccessful probes the user gets a hint to check the wiring, and the
                ' dot count starts over.
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", vbExclamation)
                    dotCount = 0
                End If
                ' Inserting at index 0 keeps the newest status at the top of the details list.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Any failure here is treated as "no TIU on this port" and sends the machine
                    ' back to choose the next port, not to retry the same one.
                    m_TIURemoteEEDataSerialPortAccess.CheckForTIUReady()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_UPLOAD_STATE
                Catch ex As Exception
                    'Going to ignore any errors at this point
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.CHECK_FOR_UPLOAD_STATE
                lblStatus.Text = "Waiting for upload command from Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' On failure the state stays the same, so the next tick asks again; after
                    ' three failures in a row ErrorBox decides.
                    m_TIURemoteEEDataSerialPortAccess.CheckForUploadResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                ' A 10 ms interval makes the timer poll the buffer quickly during the transfer;
                ' the 250-tick timeout below counts these faster ticks.
                tmrStateMachine.Interval = 10
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblFileName.Text = dlgSaveEEDataFile.FileName
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                ' Progress bars are set up only when a fresh read starts at address zero.
                If currentReadAddress = START_ADDRESS Then
                    currentReadAddress = START_ADDRESS
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = END_ADDRESS
                    pbSendDataTotal.Minimum = 0
                    pbSendDataTotal.Maximum = END_ADDRESS
                    lblStatus.Text = "Getting the EE Data from the Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & "  (" & Hex(currentReadAddress).Trim.PadLeft(4, "0"c) & ")"
                End If
                ' The timeout counter is reset only here and after a packet is handled or fails to
                ' parse; it is not reset on every tick.
                timeoutTicksLeft = 250

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE
                lblStatus.Text = "Getting the EE Data from the Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & "  (" & Hex(currentReadAddress).Trim.PadLeft(4, "0"c) & ")"
                Me.Update()
                Dim bytes_to_read As Integer
                bytes_to_read = m_TIURemoteEEDataSerialPortAccess.m_comPort.BytesToRead
                ' The packet is read only once all 37 bytes are buffered; otherwise this tick
                ' counts down toward a timeout.
                If bytes_to_read >= ADDRESS_SIZE + DATA_SIZE + CHECKSUM_SIZE Then
                    Try
                        Dim lastPacketAddress As Integer
                        ' The returned address of the packet just read decides whether more
                        ' packets follow.
                        lastPacketAddress = m_TIURemoteEEDataSerialPortAccess.ReadDataBlock(currentReadAddress, ADDRESS_SIZE + DATA_SIZE + CHECKSUM_SIZE)
                        pbSendDataTotal.Value = currentReadAddress
                        ' The inner bar cycles faster than the total bar: at address 4096 the
                        ' value is 65536 Mod 65535 = 1, so it wraps roughly every 4096 addresses.
                        pbSendData.Value = ((currentReadAddress * 16) Mod END_ADDRESS)
                        ' The percentage is the position within the bar's range: at address 32768
                        ' it is 32768 / 65535 * 100, shown as 50%.
                        lblProgress.Text = CInt(((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString & "% Complete"
                        currentReadAddress = currentReadAddress + 16
                        ' Only the low 16 bits are compared, so the transfer ends when a packet
                        ' reports 65535 (for example 0x1FFFF masked to 0xFFFF). The read address
                        ' is reset for the next run before the file is written.
                        If (lastPacketAddress And END_ADDRESS) >= END_ADDRESS Then
                            currentReadAddress = START_ADDRESS  'Reset for Next Time we Read this Data
                            m_PresentState = STATE_MACHINE.WRITE_DATA_TO_FILE_STATE
                        Else
                            ' The Remote gets an acknowledgement for every packet except the last;
                            ' no acknowledgement is sent after the final one.
                            m_TIURemoteEEDataSerialPortAccess.SendAck()
                        End If
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        timeoutTicksLeft = 250
                    Catch ex As Exception
                        ' A failed read leaves the state and read address unchanged, so the next
                        ' tick tries the same address again.
                        m_stateRetryCount = m_stateRetryCount - 1
                        timeoutTicksLeft = 250
                        m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                        If m_stateRetryCount <= 0 Then
                            ErrorBox(m_errorMsg)
                        End If
                    End Try
                Else
                    ' With no complete packet, each tick uses up one of 250; when the count
                    ' reaches zero it costs one retry and starts a new countdown.
                    timeoutTicksLeft = timeoutTicksLeft - 1
                    If timeoutTicksLeft <= 0 Then
                        timeoutTicksLeft = 250
                        m_stateRetryCount = m_stateRetryCount - 1
                        If m_stateRetryCount <= 0 Then
                            ErrorBox("Timeout waiting for packet length, Expected : " & (ADDRESS_SIZE + DATA_SIZE + CHECKSUM_SIZE).ToString & " Got : " & bytes_to_read.ToString)
                        End If
                    End If

                End If

            Case STATE_MACHINE.WRITE_DATA_TO_FILE_STATE
                ' Both bars are forced to full, so the display shows 100% however far the inner
                ' bar had cycled.
                pbSendDataTotal.Value = pbSendDataTotal.Maximum
                pbSendData.Value = pbSendData.Maximum
                lblProgress.Text = CInt(((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString & "% Complete"
                Try
                    ' The data gathered during the reads is written to the path chosen in the save
                    ' dialog; a failure retries the save on later ticks.
                    m_TIURemoteEEDataSerialPortAccess.SaveDataToFile(dlgSaveEEDataFile.FileName)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed Getting EE Data from Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Media.SystemSounds.Exclamation.Play()
                MsgBox("Getting EE Data from Remote Complete!", vbInformation)
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE
                ' Close runs FormClosing, which skips its prompt because the state is already
                ' CANCEL_STATE.
                Me.Close()
                Exit Sub

        End Select
        ' Re-enabling the timer here schedules the next step; the cancel branch exits above and
        ' never reaches this.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shows or hides the running status log.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If (clbStatus.Visible) Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' vbYesNo (4) plus vbOKCancel (1) adds up to the Retry/Cancel button set. Cancel sets the
    ''' cancel state; Retry clears the error text and restores the retry count, leaving the state
    ''' unchanged so that step runs again.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        Media.SystemSounds.Asterisk.Play()
        If retryButton = True Then
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, vbCritical + vbYesNo + vbOKCancel + vbQuestion) = vbCancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            ' The box has only an OK button, so confirming it ends the run.
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, vbExclamation) = vbOK Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        ' Nothing starts unless the user confirms the cable warning; OK restarts the machine at
        ' file selection.
        If MsgBox("Make sure the Remote tether cable is plugged into the TIU Remote Jack." & vbCrLf & "Plugging the Remote tether cable into the AIU jack will cause damage to the TIU/Remote.", vbCritical + vbOKCancel + vbQuestion, "WARNING") = vbOK Then
            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
            tmrStateMachine.Enabled = True
        End If
    End Sub
End Class
