Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A timer-driven state machine that runs one step per tick. It finds the TIU, checks for one
    ''' engine, reads its memory, merges the data, rewrites and verifies the sector, then restores
    ''' settings and logs the result.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Dim portName As String
        Dim finalBlockSize As Integer
        Dim response As String
        Dim engineCount As Integer
        Dim quality As Integer
        Dim writeResponse As String
        ' Static locals keep their values between ticks; -1 in portIndex means no port has been
        ' picked yet.
        Static sectorMinAddress As Integer = 0
        Static sectorMaxAddress As Integer = 0
        Static portIndex As Integer = -1
        Static sectorRetriesLeft As Integer = 3
        Static sectorNumber As Integer = 0
        Static lastSectorNumber As Integer = 0
        Static readAddress As Integer = 0
        Static dotCount As Integer = 0

        'State Machine
        tmrStateMachine.Enabled = False
        ' The timer is stopped for the duration of the step so that message boxes and slow serial
        ' calls cannot start another tick. It is re-enabled at the end unless the step exits.
        Me.Cursor = Cursors.AppStarting
        Select Case m_PresentState
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlCustomerData.Visible = False
                pnlStatus.Visible = False
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = True
                pnlProgramming.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                sectorMinAddress = 0
                sectorMaxAddress = 0
                ' The address is cleared so that an address from an earlier attempt is never
                ' reused.
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                ' The next serial number is the saved last number plus one, so "1041" becomes
                ' "1042". Str puts a leading space before positive numbers, hence the Trim.
                lblSerialNumber.Text = Str(Val(My.Settings.LastSerialNumber) + 1).Trim

                ' The labels copy the text boxes once, when the search starts.
                lblMELMEZAProductNumber.Text = txtMELMEZAProductNumber.Text
                lblCustomerName.Text = txtCustomerName.Text
                lblPowerWarning.Visible = False
                dotCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE
            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no ports the state stays the same, so the error is logged again on every
                ' tick until a port appears.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    lblStatus.Text = "ERROR - No Serial Ports Available"
                    clbStatus.Items.Insert(0, lblStatus.Text)
                    Me.Update()
                Else
                    ' Ports are tried from the last name to the first, wrapping around. With 3
                    ' ports the order is 2, 1, 0, 2 and so on. portIndex is Static, so the
                    ' position survives between ticks.
                    If (portIndex = -1) Then               'First time through
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex -= 1
                        If (portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count) Then
                            portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE      'Go Search for TIU Program
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                ' While the saved ComPort is not "Auto", portIndex is ignored and the same port
                ' is retried every time. SCAN_DISABLE_STATE saves the port where the TIU was
                ' found, which turns auto scanning off for later searches.
                If (My.Settings.ComPort = "Auto") Then
                    portName = My.Computer.Ports.SerialPortNames(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If
                Try
                    ' SerialPort refuses a PortName change while open, so the port is closed
                    ' first.
                    If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then m_EngineSerialPortAccess.m_comPort.Close()
                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600                 'TIU's rate
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500

                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE  'Now, see if we have an TIU there

                Catch ex As Exception
                    ' OK moves on to the next port and Cancel ends the form.
                    If (MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton1) = MsgBoxResult.Ok) Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE          'Go Search another port for TIU Program
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' PadRight grows the single space into a row of dots, one more per attempt. At a
                ' count of 5 that is the space plus 4 dots; counts of 0 and 1 leave just the
                ' space.
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount += 1
                ' After 50 attempts the user is warned and the count restarts, and the search goes
                ' on.
                If (dotCount > 50) Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    response = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                    ' Any other reply leaves the state unchanged, so the next tick searches the
                    ' same port again. Only an exception moves on to the next port.
                    If response = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE       'Get setup, start disabling scan
                    ElseIf response = "Need Password" Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE      'Search for other COM ports...OR TIU - Needs Reset?
                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE       'Get setup, start disabling scan
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE      'Search for other COM ports...OR TIU - Needs Reset?
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Once the port is saved here, later searches go to it directly instead of
                ' scanning.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName       'Save for next attempt
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")       'Scan disable
                    m_errorMsg = ""
                    ' In every step built like this, a failure leaves the state unchanged so the
                    ' next tick repeats the step. The messages collect in m_errorMsg, and ErrorBox
                    ' gets them once m_stateRetryCount reaches 0. Success resets the count to 3
                    ' for the next step.
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.CLEAR_CONSIST_STATE
                lblStatus.Text = "Clear Consist for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Ux", " okay")       'Clear Consist
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' m_engineAddress is read after this call and used for the display and the y
                    ' command. Exactly one engine is required before any memory is touched.
                    engineCount = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If (engineCount = 0) Then     'No engines were found
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "No Engine was found on the track." & vbCrLf & "Place one engine on the track and retry." & vbCrLf & vbCrLf & "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf (engineCount > 1) Then     'Too Many engines were found
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Multiple Engines (" & engineCount.ToString & ") were found on the track." & vbCrLf & "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else                                        'We have ONE engine to work with!
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' The shown address is one less than the engine's address when that is
                        ' above 1, so 5 shows as 4 and 1 stays 1. A non-numeric address makes CInt
                        ' throw, which counts as a failed try.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The raw address is sent here, not the shown one.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE       'Engine Address has now been set, set Engine to SCS mode (no loco power)
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE       'Set throttle
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    quality = m_EngineSerialPortAccess.CheckQuality()
                    ' A low quality reading starts over from the port search instead of
                    ' cancelling.
                    If (quality >= 95) Then     'Good enough connection to trust it!
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Track Interface Quality level is too low. (" & quality.ToString & ")" & vbCrLf & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting engine type of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    ' The highest character address is twice the second entry of the sector table,
                    ' read as hex. An entry of "8000" gives 32768 * 2 = 65536. Any size text other
                    ' than "1 MB" uses the 2 MB table. IIf evaluates both arguments, so both
                    ' tables must have an element 1.
                    m_EngineSerialPortAccess.m_maxCharAddress = IIf(m_EngineSerialPortAccess.m_engineMemorySize = "1 MB", Val("&H" & m_EngineSerialPortAccess.m_sectorArray1MB(1).Trim) * 2, Val("&H" & m_EngineSerialPortAccess.m_sectorArray2MB(1).Trim) * 2)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True
                lblLoadTime.Text = "2 MINUTES."

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                ' The offset is shown in hex padded to 4 digits, so 4096 shows as "1000".
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & (Hex(readAddress).Trim.PadLeft(4, "0"c)) & ")"
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE      'Read data to memory start
                'Short Reads
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & (Hex(readAddress).Trim.PadLeft(4, "0"c)) & ")"

                ' Zero means the first block of this read, so the bars are set up only then. The
                ' total bar counts characters and the section bar counts words, half as many.
                If (readAddress = 0) Then          'We have not yet started this task, initialized 
                    readAddress = 0
                    pbSendDataTotal.Minimum = 0
                    pbSendDataTotal.Maximum = m_EngineSerialPortAccess.m_maxCharAddress         'Was: TOTAL_SECTOR_COUNT * SECTOR_SIZE
                    pbSendData.Minimum = 0
                    pbSendData.Maximum = m_EngineSerialPortAccess.m_maxCharAddress \ 2         'Was: (TOTAL_SECTOR_COUNT * SECTOR_SIZE) / 2
                End If

                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(readAddress, BLOCK_SIZE)      'Read in a single block of data

                    ' readAddress is a word offset. Reading stops at m_maxCharAddress \ 2,
                    ' while the total bar's maximum is m_maxCharAddress. The read phase therefore
                    ' ends with the total bar at half, for example 32768 of 65536 = 50%, and the
                    ' writes add to it from there.
                    readAddress += BLOCK_SIZE    'Get ready for next block of data

                    'Update values for new data
                    pbSendDataTotal.Value = readAddress
                    ' Masking to the low 16 bits keeps the value within 0 to 65535.
                    pbSendData.Value = readAddress And &HFFFF
                    lblProgress.Text = CInt((readAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100).ToString & "% Complete"

                    'Check for Done (words)
                    If (readAddress >= m_EngineSerialPortAccess.m_maxCharAddress \ 2) Then      'Was:  TOTAL_SECTOR_COUNT * (SECTOR_SIZE / 2) Then
                        ' The offset returns to 0 so that a later READ_DATA_STATE sets up the
                        ' progress bars again, since the setup only runs when it is 0.
                        readAddress = 0                                     'START IT UP AT 0
                        m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE     'We are done, lets merge data
                    Else                                                            'Need to expand reading process
                        'Check for Final Chunk after we set readAddress
                        'note we have not added to it yet...just an offset value
                        If (readAddress + BLOCK_SIZE) > (m_EngineSerialPortAccess.m_maxCharAddress \ 2) Then 'Was: TOTAL_SECTOR_COUNT * (SECTOR_SIZE / 2) Then
                            ' Once a full block would pass the end address, the rest is read in
                            ' FINAL_READ_DATA_STATE with a shorter length.
                            m_PresentState = STATE_MACHINE.FINAL_READ_DATA_STATE   'This is the LAST BLOCK SIZE
                        Else                                                        'No, keep reading
                            m_PresentState = STATE_MACHINE.READ_DATA_STATE          'Keep Reading
                        End If
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.FINAL_READ_DATA_STATE      'Read data to memory start

                'Final Read to finish data
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & (Hex(readAddress).Trim.PadLeft(4, "0"c)) & ")"

                ' The final read covers every remaining word including the end address itself,
                ' hence the +1. With m_maxCharAddress \ 2 = 32768 and an offset of 32700,
                ' finalBlockSize is 69 and the read spans 32700 through 32768.
                finalBlockSize = ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) - readAddress) + 1
                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(readAddress, finalBlockSize)
                    ' Advancing by finalBlockSize - 1 leaves the offset exactly on the end address. In
                    ' the example above it goes from 32700 to 32768.
                    readAddress += (finalBlockSize - 1)

                    'Update values for new data
                    pbSendDataTotal.Value = readAddress
                    pbSendData.Value = readAddress And &HFFFF
                    lblProgress.Text = CInt((readAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100).ToString & "% Complete"

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages on last block
                End Try

            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    MergeMfgData()    'Merge in the new mfg data     
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Fast programming mode is on from here until Lc is sent after the last
                    ' sector.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")       'Put Engine into Fast Programming Mode
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Sending the SN Data to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                ' lastSectorNumber is 0, so only sector 0 is erased, written and verified; the
                ' check at COMPLETE_ERASE_AND_WRITE_SECTOR_STATE ends the loop after that one
                ' sector.
                lastSectorNumber = 0
                sectorNumber = 0                'Start with Sector # 0, the first sector
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                ' Each sector starts with 3 rounds of retries;
                ' COMPLETE_ERASE_AND_WRITE_SECTOR_STATE resets this for the next sector.
                sectorRetriesLeft = 3
                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE  'Erase and verify if needed sector (First Pass)
                'Erase Sector
                lblStatus.Text = "Erasing Sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' The sector is erased before every write, including each retry, because every
                    ' retry path comes back to this state.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorNumber)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE       'Sector erased, verified, prep for send it up
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE  'Write sector start
                'Write Sector
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & (Hex((sectorMinAddress / 2)).Trim.PadLeft(4, "0"c)) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    writeResponse = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorNumber, m_EngineSerialPortAccess.m_byteCharArray, sectorMinAddress, sectorMaxAddress)       'Ask the TIU to write this data blob to the Engine
                    If (writeResponse = "Success") Then         'Start to send data to Engine
                        ' After Success, sectorMaxAddress is used as a length and becomes the end
                        ' offset in m_byteCharArray. For example, a start of 0 and 512 give an end
                        ' of 512, and sending stops when sectorMinAddress reaches it.
                        sectorMaxAddress += sectorMinAddress    'This becomes the high water mark for blocks sent...
                        pbSendData.Minimum = sectorMinAddress
                        pbSendData.Maximum = sectorMaxAddress
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE

                    ElseIf (writeResponse = "Skipped") Then      'Do not write this block
                        'Write Skipped
                        sectorMaxAddress += sectorMinAddress    'This becomes the high water mark for blocks sent...
                        pbSendData.Minimum = sectorMinAddress
                        pbSendData.Maximum = sectorMaxAddress
                        ' A skipped sector moves the start to the end, so no bytes are sent. It
                        ' goes straight to COMPLETE_ERASE_AND_WRITE_SECTOR_STATE without a
                        ' response check or a verify.
                        sectorMinAddress = sectorMaxAddress
                        pbSendDataTotal.Value += 256
                        pbSendData.Value = sectorMinAddress
                        lblProgress.Text = Convert.ToString(CInt((sectorMinAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100)) & "% Complete"
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE  'Write sector data
                'Write Sector
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & (Hex((sectorMinAddress / 2)).Trim.PadLeft(4, "0"c)) & ")"

                Try
                    ' Blocks go out as raw bytes, one per tick, with no reply checked until the
                    ' whole sector is sent. A failure here goes to ErrorBox at once instead of
                    ' through the 3-try count.
                    m_EngineSerialPortAccess.m_comPort.Write(m_EngineSerialPortAccess.m_byteCharArray, sectorMinAddress, BLOCK_SIZE)       'Send next block
                Catch ex As Exception
                    ErrorBox(ex.Message, True)     'Dangerous.  Lost connection with TIU
                    Exit Select                     'The block is sent again after Retry
                End Try

                sectorMinAddress += BLOCK_SIZE
                ' The total bar gains a fixed 256 per block no matter what BLOCK_SIZE is.
                pbSendDataTotal.Value = Math.Min(pbSendDataTotal.Value + 256, pbSendDataTotal.Maximum)   'Adjust for byte count, was 512
                pbSendData.Value = sectorMinAddress
                lblProgress.Text = Convert.ToString(CInt((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100)) & "% Complete"
                ' Using >= means a last step that overshoots the end still finishes the sector.
                If (sectorMinAddress >= sectorMaxAddress) Then  'We have sent the sector to the Engine, check the response
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                'Check our Response

                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()       'Check for an ok, we expect both an echo and ok at the end of a WRS command if the status is good

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE

                    lblStatus.Text = "Verifing Sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()

                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    ' Response failures escalate in rounds of 3 tries. Once a round is used up,
                    ' sectorRetriesLeft drops from 3 to 2 and the tick interval becomes 150; the next
                    ' round drops it to 1 with an interval of 250; the third round goes to
                    ' ErrorBox. That allows up to 9 failed checks per sector, and each round
                    ' starts again from the erase.
                    If (m_stateRetryCount <= 0) Then
                        sectorRetriesLeft -= 1
                        If (sectorRetriesLeft = 0) Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            If (sectorRetriesLeft > 1) Then
                                ' The slower interval stretches the gap between the blocks sent in
                                ' WRITE_SECTOR_DATA_STATE, one block per tick. VERIFY_SECTOR_STATE
                                ' sets it back to 1.
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " at slower rate."
                            Else
                                tmrStateMachine.Interval = 250
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                'Verify Our Data
                tmrStateMachine.Interval = 1

                lblRetryRate.Text = ""
                lblStatus.Text = "Verifing Sector " & sectorNumber.ToString & " of " & lastSectorNumber.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.VerifyWriteSector(sectorNumber, m_EngineSerialPortAccess.m_byteCharArray)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    ' Verify failures use the same sectorRetriesLeft as response failures for this
                    ' sector, so failures of either kind together end the sector. Unlike response
                    ' failures, they restart the erase at whatever tick rate is current.
                    If (m_stateRetryCount <= 0) Then
                        sectorRetriesLeft -= 1
                        If (sectorRetriesLeft = 0) Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                sectorNumber += 1    'Go on to the next sector

                If (sectorNumber > lastSectorNumber) Then   'Finished with last sector
                    m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE       'Put Engine back into normal programming mode
                Else                            'Erase the rest of the sectors (start next)
                    sectorRetriesLeft = 3
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                End If

            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' The interval goes back from the 1 used for data transfer to 250 for the
                ' remaining single commands.
                tmrStateMachine.Interval = 250
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' This must come after every sector is done, to leave the fast mode set before
                    ' the write.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")       'Put Engine into Normal Programming Mode
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_HIGH_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_VOLUME_HIGH_STATE
                lblStatus.Text = "Setting volume high (70) using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Volume, horn, bell and scan are restored in turn, after the volume was
                    ' zeroed and scan turned off before the write.
                    m_EngineSerialPortAccess.SendAndResponseLine("v0070", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_HORN_OFF_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_HORN_OFF_STATE
                lblStatus.Text = "Setting horn off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("bFFD", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_BELL_OFF_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_BELL_OFF_STATE
                lblStatus.Text = "Setting bell off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("bFFB", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    'Go to our next state
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE

                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' This reverses the X0 sent in SCAN_DISABLE_STATE.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE       'Scan is back on
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)  'We are here because of 3 failed messages to engine
                End Try

            Case STATE_MACHINE.APPEND_TO_FILE_STATE     'Write stream start
                lblStatus.Text = "Appending SN Data to Dealer Number log file"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                lblPowerWarning.Visible = False

                ' The state moves to COMPLETE only once the log is written. A failing WriteMfgData
                ' writes nothing, so the next tick appends again, and after three failures
                ' ErrorBox offers Retry or Cancel.
                Try
                    WriteMfgData()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then ErrorBox(m_errorMsg, True)
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "Completed Sending Serial Number Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Media.SystemSounds.Exclamation.Play()
                MsgBox("Sending the Serial Number Data to the Engine is Complete!", MsgBoxStyle.Information)
                ' Exit Sub below skips re-enabling the timer, so the state machine stops here.
                m_PresentState = STATE_MACHINE.CANCEL_STATE 'Cleanup things and exit
                Me.Close()
                Exit Sub

            Case STATE_MACHINE.CANCEL_STATE
                'This is in case we have a timeout once working AND intentionally selecting to CANCEL (QUIT)
                Me.Close()
                Exit Sub

        End Select


        ' Every state except COMPLETE and CANCEL reaches this line. Those two exit early, which
        ' leaves the timer off for good.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub


End Class
