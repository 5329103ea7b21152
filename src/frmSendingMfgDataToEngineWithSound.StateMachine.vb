Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timer-driven state machine. Each tick runs one state from m_PresentState and sets the next
    ''' one. A state that fails leaves m_PresentState unchanged, so the next tick repeats it.
    ''' m_stateRetryCount, set back to 3 on each success, limits those repeats before ErrorBox is
    ''' called, and m_errorMsg collects one line per failed attempt.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick

        ' These Static locals keep their values from tick to tick for as long as this form
        ' instance exists. Only some of them are reset, by PREP_FOR_GET_PORTS_STATE or
        ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE. portIndex starts at -1 to mean no port has been
        ' tried yet. sectorAttemptsLeft counts the whole-sector erase-and-write attempts left for the
        ' current sector.
        Static sectorCharIndex As Integer = 0
        Static sectorCharEnd As Integer = 0
        Static portIndex As Integer = -1
        Static sectorAttemptsLeft As Integer = 3
        Static sectorIndex As Integer = 0
        Static numberOfSectors As Integer = 0
        Static dotCount As Integer = 0
        Static paramBlockIndex As Integer = 0

        ' The timer is switched off for the whole tick because the serial calls below can block,
        ' and a MsgBox keeps pumping messages while it is shown. Without this, a second Tick could
        ' start and run a state while this one is still in progress. The timer is switched back on
        ' at the end of the tick, except after COMPLETE_STATE and CANCEL_STATE, which exit early.
        tmrStateMachine.Enabled = False

        ' AppStarting is shown for the length of the tick; states that block for longer switch to
        ' WaitCursor.
        Me.Cursor = Cursors.AppStarting
        Select Case m_PresentState

            Case STATE_MACHINE.SELECT_FILE_STATE
                ' Display dialog box to select file
                Try
                    dlgOpenSoundFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    ' Start the user in the "My MELMEZA Files" directory
                    If dlgOpenSoundFile.ShowDialog() = DialogResult.OK Then
                        ' User file type to select a Sound file, Click on open
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    Else
                        ' User clicked to Cancel the file select
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                Catch ex As Exception
                    ' If there is an error in opening the .melmeza file

                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE
                Try
                    m_MELMEZASoundFileAccess.ConvertFile(dlgOpenSoundFile.FileName)

                    ' A path of exactly 47 characters already takes the Else branch. For example,
                    ' a 60-character path is shown as "..." plus its last 47 characters, 50
                    ' characters in all.
                    If dlgOpenSoundFile.FileName.Length < 47 Then
                        lblFileLoaded.Text = dlgOpenSoundFile.FileName
                    Else
                        ' Display file name with max of 47 chars
                        lblFileLoaded.Text = "..." & Strings.Right(dlgOpenSoundFile.FileName, 47)
                    End If
                    lblFileType.Text = m_MELMEZASoundFileAccess.m_fileEngineType
                    lblFileMemory.Text = m_MELMEZASoundFileAccess.m_fileMemorySize

                    ' Set Status Panel to Visisble 
                    pnlInstructions.Visible = True
                    grpStatusBox.Visible = True
                    btnStartTIUSearch.Visible = False
                    btnCancel.Visible = True

                    ' Setup the ports and look for the TIU
                    m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                Catch ex As Exception
                    ' If there is an error in opening the Sound file

                    MsgBox("Sound File Error.   Try again or call for support." & vbCrLf & vbCrLf & _
                           dlgOpenSoundFile.FileName & vbCrLf & _
                           ex.Message, MsgBoxStyle.Critical, "MELMEZA File Error")

                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                ' Set Instructions Panel and Status box to visible 
                pnlCustomerData.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True

                btnCancel.Visible = True

                ' These counters are Static, so each new pass starts the sector write positions
                ' from 0 again.
                sectorCharIndex = 0
                sectorCharEnd = 0

                ' Cleared so no address from an earlier pass is left in it.
                m_engineAddress = Nothing

                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False

                ' Increament the Serial Number by 1 for every engine.

                lblSerialNumber.Text = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
                lblMELMEZAProductNumber.Text = txtMELMEZAProductNumber.Text

                ' Reset the TIU search counter.
                dotCount = 0

                ' Get the COM ports numbers
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                ' Go through all the COM ports in siquence search for the TIU

                If My.Computer.Ports.SerialPortNames.Count = 0 Then

                    MsgBox("Critical Error. Unable to continue." & vbCrLf &
                           "No serial ports are detected on this computer.", MsgBoxStyle.Critical)

                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Ports are tried from the last name in SerialPortNames down to the first,
                    ' then the walk wraps back to the last. With three ports the indexes go 2, 1,
                    ' 0, 2, and so on. Because portIndex is Static, a later search continues from
                    ' where the previous one stopped instead of starting over.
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

                ' Set up the serial ports and open the one with the TIU
                ' Either the port # is in the settings files as a Static COM port or we are searching
                ' If more than one TIU is on the computer then search all ports until
                ' the current TIU has not been found
                If My.Settings.ComPort = "Auto" Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If

                Try
                    ' Close the current TIU port if already open
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    ' Set up the new serial port values

                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    ' The TIU is only looked for at 57600 baud; no other rate is tried.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600

                    ' Open thee COM port on the current computer
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK goes on to the next port in the list; Cancel ends the whole run.
                    If MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf &
                              ex.Message & vbCrLf & vbCrLf &
                              "Another running program may be using this port.",
                              MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton1) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' Find the TIU looking forit on EVERY combination of COM port, locking at 57600 Baud, Pin states.
                ' Look for the acknowledge from the Y1 command
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)

                dotCount = dotCount + 1

                ' The count covers every attempt in this search across all ports. After 51
                ' attempts the user is warned and the count starts again from 0, but the search
                ' itself keeps going.
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf &
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If

                ' Newer status lines are inserted at the top of the list. The tick runs on the UI
                ' thread and the next call can block on the port, so Me.Update repaints first to
                ' show the status.
                clbStatus.Items.Insert(0, lblStatus.Text)

                'Update the status box 
                Me.Update()

                Try
                    ' This function uses para 3.4 of the programmers guide byte-by-byte compare
                    ' to get through the password of the TIU
                    Dim checkTIUStatus As String
                    checkTIUStatus = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()

                    ' Any other reply leaves the state unchanged, so the same port is asked again
                    ' on the next tick. Only an exception moves the search to the next port.
                    If checkTIUStatus = "Success" Then
                        ' Found TIU and unlocked
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf checkTIUStatus = "Need Password" Then
                        ' Found TIU and needs to be unlocked
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If

                Catch ex As Exception
                    ' Failure to read or write to TIU on this COM.
                    ' Look for TIU on the next serial port

                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE

                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                ' Go unlock the TIU with the password
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)

                ' Update the status box 
                Me.Update()
                Try
                    ' A failed unlock is treated like a missing TIU, and the search moves on to
                    ' the next port.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE


                ' Hide the instructions panel and display the status panel
                pnlInstructions.Visible = False
                pnlStatus.Visible = True

                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName

                ' Storing the found port means ComPort is no longer "Auto". Later passes through
                ' OPEN_PORT_STATE, including the restart after a low quality reading, reopen this
                ' port instead of walking the port list.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName

                ' Send the Scan disable command, X0
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)

                ' Update the status box 
                Me.Update()

                Try
                    ' X0 keeps TIU scanning off for the rest of the run. SET_TIU_SCAN_ENABLE_STATE
                    ' sends X1 at the end to turn it back on.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.CLEAR_CONSIST_STATE
                ' Clear the the Consist via TIU
                lblStatus.Text = "Clear Consist for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Ux", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                ' Check for engines on the track
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim numberOfEnginesFound As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)

                    ' Exactly one engine must answer. Finding none or several both end the run,
                    ' since the later commands use the single address found here.
                    If numberOfEnginesFound = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf &
                               "No Engine was found on the track." & vbCrLf &
                               "Place one engine on the track and retry." & vbCrLf & vbCrLf &
                               "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    ElseIf numberOfEnginesFound > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf &
                               "Multiple Engines (" & numberOfEnginesFound.ToString & ") were found on the track." & vbCrLf &
                               "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    Else

                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' Addresses above 1 are shown one lower than the value kept in
                        ' m_engineAddress; 1 and below are shown unchanged. For example, a stored
                        ' "12" is displayed as "11". The y commands send m_engineAddress itself,
                        ' not this display value. CInt fails on a non-numeric address, and that
                        ' counts as a failed attempt here.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If

                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                ' Set the working engine address
                lblStatus.Text = "Setting working engine address " &
                    m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_SCS_MODE_STATE
                ' Set the TIU to SCS mode
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SetSCSMode()

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                ' Set the throttle to Zero
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                ' Set the engine volume to zero
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                ' Set the engine lights to off
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_QUALITY_STATE
                'Determine the quality of the tack the TIU is reading
                'tiuQuality -- if less than 95% warn user the TIU connection is 
                ' bad or the engine is not on the track the TIU can read or BONT SUPPORT THE TIU.

                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Dim tiuQuality As Integer = m_EngineSerialPortAccess.CheckQuality()

                    ' 95 is the lowest accepted reading. A lower reading is not retried in place:
                    ' the run goes back to PREP_FOR_GET_PORTS_STATE, which resets the engine
                    ' labels and starts the search again.
                    If tiuQuality >= 95 Then

                        ' Reset the error message.
                        ' Setup the retry for the next state
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf &
                               "Track Interface Quality level is too low. (" & tiuQuality.ToString & ")" & vbCrLf &
                               "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)

                        ' Reset the error message.
                        ' Setup the retry for the next state
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        ' Look for the other TIUs
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                ' Get the Engine type
                lblStatus.Text = "Getting Engine type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    m_EngineSerialPortAccess.GetEngineType()

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' This is the only type mismatch the user can accept. Yes jumps past the type
                    ' check below. No falls through to it, where "HO" differs from "3V" or "5V"
                    ' and the run returns to file selection.
                    If m_MELMEZASoundFileAccess.m_fileEngineType = "HO" And
                        (m_EngineSerialPortAccess.m_engineType = "3V" Or
                         m_EngineSerialPortAccess.m_engineType = "5V") Then
                        ' Fix the bad data in older code HO code that is compatable with 3v/5v/Std code
                        If MsgBox("NOTE:  The selected Sound File type is HO." & vbCrLf &
                                  "The Engine type is 5v/3v/Std." & vbCrLf & vbCrLf &
                                  "Do you wish to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                            m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                            Exit Select
                        End If

                    End If

                    ' File type and engine type must match exactly as strings. On a mismatch the
                    ' file labels are cleared and the run returns to SELECT_FILE_STATE. The port
                    ' stays open until OPEN_PORT_STATE closes and reopens it on the next pass.
                    If m_MELMEZASoundFileAccess.m_fileEngineType <> m_EngineSerialPortAccess.m_engineType Then
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf &
                               "The selected Sound File type (" & m_MELMEZASoundFileAccess.m_fileEngineType & ") is not" & vbCrLf &
                               "compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." & vbCrLf & vbCrLf &
                               "Select a different File or Engine and try again.", MsgBoxStyle.Critical)

                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    End If

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                ' Determine long address support of the TIU
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    m_EngineSerialPortAccess.TIULongAddressSupport()

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    ' A "2 MB" file needs the TIU to support long addresses, or the run ends. Any
                    ' other file size goes on whether or not the TIU supports them.
                    If m_MELMEZASoundFileAccess.m_fileMemorySize = "2 MB" And m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False Then
                        ' Warn the user that the TIU code does not support long address for dual processor engines.
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf &
                           "This version of the TIU code does not support long addressing," & vbCrLf &
                           "which is required for the selected Sound File size (" &
                           m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbCrLf & vbCrLf &
                           "Download the latest TIU code version and try again.", MsgBoxStyle.Critical)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        ' Get the Engine memory size
                        m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                    End If

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                ' Get the Engine memory size
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize


                    ' This is a string compare: if the file size string is greater than the engine memory size string
                    ' then the file does not fit in the engine memory.
                    If m_MELMEZASoundFileAccess.m_fileMemorySize > m_EngineSerialPortAccess.m_engineMemorySize Then
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf &
                            "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize &
                            ") is not compatable " & vbCrLf &
                            "with the Engine memory size (" &
                            m_EngineSerialPortAccess.m_engineMemorySize & ")." & vbCrLf & vbCrLf &
                            "Select a different File or Engine and try again.", MsgBoxStyle.Critical)

                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    Else
                        m_PresentState = STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                    End If

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                ' Transfer the current Mfg data from the engine for preservation,
                ' Then load in the new SN data
                lblStatus.Text = "Transfer SN Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    Me.Cursor = Cursors.WaitCursor
                    ' Each transfer state passes m_dataCharSet, the same buffer the sector write
                    ' states send to the engine later.
                    m_EngineSerialPortAccess.TransferMfgData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' The loader data step runs only in the dealer version, between the
                    ' manufacturing data and odometer transfers.
                    If My.Settings.DealerVersion = True Then
                        m_PresentState = STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                    Else
                        m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                    End If

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                ' Add the Loader data to the Engine to mark the file loaded and the dealer that loaded the file.

                lblStatus.Text = "Sending Loader Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    m_EngineSerialPortAccess.InsertLoaderData(m_MELMEZASoundFileAccess.m_dataCharSet)


                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE


                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE

                ' Transfer the current Odometer data from Engine for preservation, 
                ' Then load in the new SN data
                lblStatus.Text = "Transfer Odometer Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Go transfer the current Engine odometer data to a local store.

                    m_EngineSerialPortAccess.TransferOdometerData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE

                ' Transfer the current Chronometer data from Engine for preservation, 
                ' Then load in the new SN data
                lblStatus.Text = "Transfer Chrono Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Go transfer the current Engine chronometer data to a local store.
                    m_EngineSerialPortAccess.TransferChronoData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    m_PresentState = If(m_sendMfgData, STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE, STATE_MACHINE.CALCULATE_CHECKSUM_STATE)

                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            ' The merge runs after the three transfer states and before CALCULATE_CHECKSUM_STATE.
            ' That way the checksum is taken over the buffer as it stands with the new serial
            ' number data in place.
            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                ' The SN data, the odometer, and chronometer data for the engines are now in byte array
                ' 'm_MELMEZASoundFileAccess.m_dataCharSet'.  SO change the values of the SN data in that byte array
                ' so when the SN data is saved the Odometer and Chronometer data is still good

                ' sets up all the customer data in the m_dataCharSet record
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    MergeMfgData()

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.CALCULATE_CHECKSUM_STATE
                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.CALCULATE_CHECKSUM_STATE
                ' Do the checksum of all the super sectors to ensure the data is good
                lblStatus.Text = "Calculate Checksum Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try


                    m_EngineSerialPortAccess.CalculateChecksumData(m_MELMEZASoundFileAccess.m_dataCharSet)

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                ' Set FAST programming mode for the all engines.
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()


                Try
                    ' Lf covers only the sector writes. SET_NORMAL_PROGRAMMING_MODE_STATE sends Lc
                    ' once all sectors, and for HO engines the EE parameters, are written.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")

                    ' Reset the error message.
                    ' Setup the retry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    ' Add to the error message.
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' Run at 1 ms per state machine call, on erase and write to engine

                tmrStateMachine.Interval = 1
                lblStatus.Text = "Sending the Sound File to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                ' Set the filename display on the progress panel

                If dlgOpenSoundFile.FileName.Length < 65 Then
                    lblFileName.Text = dlgOpenSoundFile.FileName
                Else
                    ' Display the last 65 chars of the file name
                    lblFileName.Text = "..." & Strings.Right(dlgOpenSoundFile.FileName, 65)
                End If


                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True

                lblLoadTime.Text = IIf(m_EngineSerialPortAccess.m_engineMemorySize = "1 MB", "20 MINUTES.", "40 MINUTES.").ToString

                ' Set the loop params to zero
                ' Set the number of sectors for the type of engine and file so
                ' don't erase more sectors then the File Memory size

                numberOfSectors = CInt(IIf(m_EngineSerialPortAccess.m_engineMemorySize = "1 MB", m_EngineSerialPortAccess.m_lastSectorIn1MB, m_EngineSerialPortAccess.m_lastSectorIn2MB))
                sectorIndex = 0

                pbSendDataTotal.Minimum = 0
                'Max char address for the file, counted in bytes.
                pbSendDataTotal.Maximum = m_EngineSerialPortAccess.m_maxCharAddress + 2

                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                ' sectorAttemptsLeft is the number of erase-and-write attempts a sector gets when its reply
                ' check or verify keeps failing.
                sectorAttemptsLeft = 3
                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE

                lblStatus.Text = "Erasing Sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Every sector is erased before it is written. A retry after a failed check or
                    ' verify also comes back here, so the sector is erased again.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorIndex)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Go to the next state
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                ' Add in slow writes to prevent errors with write sectors at high speed.
                lblStatus.Text = "Writing Sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " to Engine using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "    (" & Hex(sectorCharIndex / 2).Trim.PadLeft(5, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)

                ' Update the status box 
                Me.Update()

                Try

                    Dim statusReturn As String

                    ' Sends the write sector command to the SCS Engine
                    statusReturn = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorIndex, m_MELMEZASoundFileAccess.m_dataCharSet, sectorCharIndex, sectorCharEnd)

                    ' After a "Success" or "Skipped" reply, sectorCharEnd is advanced by
                    ' sectorCharIndex and is used from then on as the end index for this sector.
                    ' The block writes stop at it, and pbSendData runs from sectorCharIndex to it.
                    ' Any other reply leaves the state unchanged, so the command is sent again on
                    ' the next tick without counting as a failure.
                    If statusReturn = "Success" Then
                        sectorCharEnd = sectorCharEnd + sectorCharIndex
                        pbSendData.Minimum = sectorCharIndex
                        pbSendData.Maximum = sectorCharEnd

                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    ElseIf statusReturn = "Skipped" Then
                        ' "Skipped" sends no data and has no verify. sectorCharIndex jumps
                        ' straight to the sector's end, and the sector is counted as done.
                        sectorCharEnd = sectorCharEnd + sectorCharIndex

                        pbSendData.Minimum = sectorCharIndex
                        pbSendData.Maximum = sectorCharEnd
                        sectorCharIndex = sectorCharEnd

                        pbSendDataTotal.Value = sectorCharIndex
                        pbSendData.Value = sectorCharIndex

                        ' This is the percentage of the whole buffer. With sectorCharIndex 524288,
                        ' minimum 0 and maximum 1048576, the label reads "50% Complete". The
                        ' division is floating point and CInt rounds the result.
                        lblProgress.Text = Convert.ToString(CInt(((sectorCharIndex - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)) & "% Complete"

                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End If
                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                ' Add in slow writes to prevent errors with write sectors at high speed.
                ' For the length of each sector put the contents of each sector into frame sized data blocks
                ' and serial write to the engine

                lblStatus.Text = "Writing Sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " to Engine using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "    (" & Hex(sectorCharIndex / 2).Trim.PadLeft(5, "0"c) & ")"

                Try
                    ' One block of BLOCK_SIZE characters is written per tick, starting at
                    ' sectorCharIndex, so the form keeps handling messages between blocks.
                    m_EngineSerialPortAccess.m_comPort.Write(m_MELMEZASoundFileAccess.m_dataCharSet, sectorCharIndex, BLOCK_SIZE)
                Catch ex As Exception
                    ' The block is sent again after Retry, so the index does not move.
                    ErrorBox(ex.Message, True)
                    Exit Select
                End Try

                sectorCharIndex = sectorCharIndex + BLOCK_SIZE

                pbSendDataTotal.Value = sectorCharIndex
                pbSendData.Value = sectorCharIndex

                lblProgress.Text = Convert.ToString(CInt(((sectorCharIndex - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)) & "% Complete"

                ' The last block can run past sectorCharEnd when the sector length is not a whole
                ' number of blocks, so the test is >= rather than =.
                If sectorCharIndex >= sectorCharEnd Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE

                Try

                    Me.Cursor = Cursors.WaitCursor
                    ' The engine's reply is read only after every block of the sector has been
                    ' sent.
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE


                    lblStatus.Text = "Verifing Sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    'Update the status box 
                    Me.Update()
                Catch ex As Exception

                    Me.UseWaitCursor = False

                    ' Each failed reply check uses one of the three retries of the check alone;
                    ' the next tick reads the reply again. When those run out, one sectorAttemptsLeft
                    ' attempt is used. With attempts left, the sector is erased and written again
                    ' at a slower tick: 150 ms while sectorAttemptsLeft is 2 and 250 ms when it is 1. When
                    ' sectorAttemptsLeft reaches 0, ErrorBox is called. This catch adds nothing to
                    ' m_errorMsg.
                    m_stateRetryCount -= 1
                    If m_stateRetryCount <= 0 Then

                        sectorAttemptsLeft -= 1

                        If sectorAttemptsLeft = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT

                            'Slow down on the programming
                            If sectorAttemptsLeft > 1 Then
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " at slower rate."
                            Else
                                tmrStateMachine.Interval = 250
                                lblRetryRate.Text = "Retrying sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " at slowest rate."
                            End If

                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

                        End If
                    End If

                End Try

            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                ' Verify the sector just written
                tmrStateMachine.Interval = 1
                lblRetryRate.Text = ""


                lblStatus.Text = "Verifing Sector " & sectorIndex.ToString & " of " & numberOfSectors.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.VerifyWriteSector(sectorIndex, m_MELMEZASoundFileAccess.m_dataCharSet)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Go to the next state
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    ' A failed verify shares the same sectorAttemptsLeft budget as the reply check. The
                    ' sector is then erased and written again at the 1 ms interval set above,
                    ' without slowing down.
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        sectorAttemptsLeft -= 1

                        If sectorAttemptsLeft = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                sectorIndex += 1

                ' Testing greater-than makes numberOfSectors itself the last sector written.
                If sectorIndex > numberOfSectors Then
                    ' HO engines also get their 256 EE parameters written, one per tick, before
                    ' normal programming mode is set. Other engine types go straight to normal
                    ' mode.
                    If m_EngineSerialPortAccess.m_engineType = "HO" Then
                        pbSendData.Minimum = 0
                        pbSendData.Maximum = 255
                        m_PresentState = STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                    Else
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    End If
                Else
                    ' Each new sector starts with a full sectorAttemptsLeft budget of 3.
                    sectorAttemptsLeft = 3
                    'Go back for more data
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                End If

            Case STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                Dim paramChars As String

                ' Chnage the EE Param locations in 3/5v/std to the HO locations
                tmrStateMachine.Interval = 1

                lblStatus.Text = "Sending HO Engine EE data using TIU on " & _
                                m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(paramBlockIndex).Trim.PadLeft(2, "0"c) & ")"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    ' The is HO then the Param block in memory is at that top sector
                    Dim paramBlockAddr As Integer = &H8000

                    ' Parameters 0 to 127 are read from the block at &H8000 and 128 to 255 from
                    ' the block at &HC000. Each takes two bytes, at base + (index And &H7F) * 2.
                    ' For example, index 5 reads &H800A and &H800B, and index 130 reads &HC004 and
                    ' &HC005.
                    If paramBlockIndex > &H7F Then
                        ' If the index is higher than 127 -- second set of block data
                        paramBlockAddr = &HC000
                    End If

                    ' Get the high data byte and the low data byte
                    paramChars = Chr(m_MELMEZASoundFileAccess.m_dataCharSet(paramBlockAddr + ((paramBlockIndex And &H7F) * 2))) & _
                          Chr(m_MELMEZASoundFileAccess.m_dataCharSet(paramBlockAddr + ((paramBlockIndex And &H7F) * 2) + 1))

                    m_EngineSerialPortAccess.WriteHOEngineEEParameters(paramBlockIndex, paramChars)

                    pbSendData.Value = paramBlockIndex
                    ' paramBlockIndex advances only after a successful write, so a failed write
                    ' retries the same parameter on the next tick. Because it is Static, it goes
                    ' back to 0 only after parameter &HFF is done.
                    paramBlockIndex += 1

                    If paramBlockIndex > &HFF Then
                        paramBlockIndex = 0
                        ' Setup the restry for the next state
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If

                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then

                        ErrorBox(m_errorMsg, True)

                    End If

                End Try
            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE

                ' Change the Engine to Normal programming  mode now.
                tmrStateMachine.Interval = 250
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then

                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                ' Erase the factory reset sectors.
                lblStatus.Text = "Erase Parameter Sectors from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Erase the factory reset sectors.

                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Then
                        m_EngineSerialPortAccess.EraseAndVerifySector(1)
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                    Else
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                        m_EngineSerialPortAccess.EraseAndVerifySector(3)
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.FACTORY_RESET_STATE
                Catch ex As Exception


                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.FACTORY_RESET_STATE

                lblStatus.Text = "Reseting Factory defaults on Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' This is needed for the slow response the the F1/F0 commands
                Me.Cursor = Cursors.WaitCursor
                ' This 2500 ms read timeout is not set back in any later state, so it applies to
                ' every command that follows in this run.
                m_EngineSerialPortAccess.m_comPort.ReadTimeout = 2500

                Try
                    'Factory Read the sace parameter.
                    If m_MELMEZASoundFileAccess.m_fileTrolley Then
                        ' Fill for "Trolley" size engine from Table 6 of the programmers guide
                        m_EngineSerialPortAccess.SendAndResponseLine("F1", " okay")
                    Else
                        ' Standard based engine type
                        m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    End If

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_AGAIN_STATE
                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then

                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_AGAIN_STATE
                ' Set the working engine address again
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try

                    ' y & Address
                    ' Set the working address to the engine for funcitonal testing
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_AGAIN_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_AGAIN_STATE
                ' Set the TIU to SCS mode again
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SetSCSMode()

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_VOLUME_LOW_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message

                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then

                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_LOW_STATE
                ' Set the engine volume low
                lblStatus.Text = "Setting volume low (10) using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_VOLUME_HIGH_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_HIGH_STATE
                ' Increase volume to hight for testing sound
                lblStatus.Text = "Setting volume high (70) using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0070", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_DIRECTION_FWD_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            ' The run sends forward, then reverse, then forward again, so it always leaves the
            ' engine set to forward with d0.
            Case STATE_MACHINE.SET_DIRECTION_FWD_STATE
                ' Set the engine direction to forward
                lblStatus.Text = "Setting direction forward using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("d0", " okay")
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_DIRECTION_REV_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_DIRECTION_REV_STATE
                ' Set the engine direction to reverse
                lblStatus.Text = "Setting direction reverse using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("d1", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_DIRECTION_FWD_AGAIN_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_DIRECTION_FWD_AGAIN_STATE
                ' Set the engine direction to forward
                lblStatus.Text = "Setting direction foward using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("d0", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_HORN_OFF_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try


            Case STATE_MACHINE.SET_HORN_OFF_STATE
                ' Turn the horn off.
                lblStatus.Text = "Setting horn off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("bFFD", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_BELL_OFF_STATE

                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_BELL_OFF_STATE
                ' Turn the bell off.
                lblStatus.Text = "Setting bell off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("bFFB", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                ' Send the Scan enable command, X1
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' X1 undoes the X0 sent in SCAN_DISABLE_STATE.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")

                    ' Reset the error message.
                    ' Setup the restry for the next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = If(m_sendMfgData, STATE_MACHINE.APPEND_TO_FILE_STATE, STATE_MACHINE.COMPLETE_STATE)
                Catch ex As Exception
                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.APPEND_TO_FILE_STATE
                ' Appending to end of factory Property file the current Engine property data.
                lblStatus.Text = "Appending SN Data to Dealer Number log file"

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                lblPowerWarning.Visible = False
                ' COMPLETE_STATE is set only once WriteMfgData has written the log line. A failure
                ' is recorded and counted, and the next tick writes it again.
                Try
                    WriteMfgData()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE

                Catch ex As Exception

                    m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount -= 1

                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                ' Tell the user the file has been loaded
                lblStatus.Text = "Completed Sending Sound file to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                System.Media.SystemSounds.Exclamation.Play()

                MsgBox(If(m_sendMfgData, "Sending the Serial Number Data and the" & vbCrLf &
                       "Sound File to the Engine", lblTitle.Text) & " is Complete!", vbOKOnly + vbInformation)

                m_PresentState = STATE_MACHINE.CANCEL_STATE

                Me.Close()
                ' Exiting here skips re-enabling tmrStateMachine, so no further tick runs after
                ' Close.
                Exit Sub

            Case STATE_MACHINE.CANCEL_STATE
                ' Done with this TIU, close it out and go back to the previous menue
                Me.Close()
                Exit Sub

        End Select

        ' Because the timer is re-enabled only here, a state that shows a MsgBox or blocks on the
        ' port delays the next tick until it returns.
        tmrStateMachine.Enabled = True
        ' The cursor returns to default at the end of every tick, so WaitCursor lasts only as long
        ' as the blocking call that set it.
        Me.Cursor = Cursors.Default

    End Sub


End Class
