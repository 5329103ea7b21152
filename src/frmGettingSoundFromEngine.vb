' Drives a one-form wizard that copies the sound data out of an engine through a TIU on a serial
' port and saves it to a file the user picks. A timer tick runs one step of a state machine at a
' time: choose the file, find and open a port that answers as a TIU, unlock it if asked, find
' exactly one engine, quiet it and check link quality, learn its type and memory size, read memory
' block by block (plus 256 EE parameters for HO engines), then save. All serial work goes through
' one class_EngineSerialPort instance. Every step shares the state, retry counter and error text
' fields. Each step either advances m_PresentState or leaves it unchanged so the next tick repeats
' it, and CANCEL_STATE closes the form.
Imports System.IO
Imports System.IO.Ports

Public Class frmGettingSoundFromEngine
    ''' <summary>
    ''' First address read. READ_DATA_STATE also treats this value as the sign that no block has
    ''' been read yet, and sets up the progress bars then.
    ''' </summary>
    Const START_ADDRESS As Integer = 0
    ''' <summary>
    ''' Size passed to ReadDataBlock for each full read; the last read of the range may be shorter,
    ''' as worked out in FINAL_READ_DATA_STATE.
    ''' </summary>
    Const READ_BLOCK_SIZE As Integer = 512

    ''' <summary>
    ''' Number of failed attempts allowed in one state before ErrorBox asks the user whether to go
    ''' on.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3

    ''' <summary>
    ''' Collects the message of each failed attempt of the current state so that ErrorBox can show
    ''' them all together; it is cleared on success or when the user chooses to retry.
    ''' </summary>
    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Counts down by one on each failed attempt, and ErrorBox is shown once it reaches zero or
    ''' below. Every success sets it back to RETRY_COUNT.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT

    ''' <summary>
    ''' The step that the next timer tick will run.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE

    ''' <summary>
    ''' Single port helper used for the whole session. Its m_comPort is reopened for each port
    ''' tried, it exposes the engine facts (type, memory size, highest address), and SaveDataToFile
    ''' writes out what the read steps gathered through it.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort

    ''' <summary>
    ''' Engine address as the engine check leaves it; it is sent unchanged after "y" to select the
    ''' working engine.
    ''' </summary>
    Private m_engineAddress As String = Nothing
    ''' <summary>
    ''' Form of the address shown to the user: one less than the raw value when the raw value is
    ''' above 1.
    ''' </summary>
    Private m_engineAddressDisplay As String = Nothing

    ''' <summary>
    ''' Closing goes through FormClosing, which asks for confirmation unless the state machine is
    ''' already in CANCEL_STATE.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from the Cancel button or from CANCEL_STATE. Outside
    ''' CANCEL_STATE the user must confirm, and answering No keeps the form open with the state
    ''' machine left as it was. When the close goes ahead, an open port is sent H9 and closed, and
    ''' the parent's choices are enabled again.
    ''' </summary>
    Private Sub frmGettingSoundFromEngine_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        ' verify the user wants to quit running this step
        '

        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            ' The default button is No, so pressing Enter keeps the form open.
            If (MsgBox("Are you sure you want to stop" & vbNewLine & "Getting the Sound File from the Engine?", vbYesNo + vbQuestion + vbDefaultButton2) = vbNo) Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        '
        'close to track if open
        '
        If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & vbCr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' Reached on every close that is not cancelled, including after a failed or abandoned run.
        mdiLoaderParent.EnableChoices(True)

    End Sub


    ''' <summary>
    ''' Steps of the tick handler. Each Case sets the next step by name, so the order here does not
    ''' drive the flow. ErrorBox shows the name of the failing step through ToString.
    ''' </summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE = 0
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CLEAR_CONSIST_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_THROTTLE_STATE
        SET_VOLUME_STATE
        SET_LIGHTS_STATE
        SET_QUALITY_STATE
        GET_ENGINE_TYPE_STATE
        READ_HO_EE_PARAM_STATE
        LONG_ADDRESS_SUPPORT_STATE
        ENGINE_MEMORY_SIZE_STATE
        PREP_FOR_READ_DATA_STATE
        READ_DATA_STATE
        FINAL_READ_DATA_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' Runs exactly one step per tick. The timer is switched off on entry and back on at the end,
    ''' so a slow serial exchange or a message box inside a step cannot let another tick start on
    ''' top of it. CANCEL_STATE returns early and leaves the timer off. A step that fails without
    ''' setting a new state simply runs again on the next tick.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(sender As System.Object, e As System.EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values between ticks and between runs of this form instance.
        ' Every one except portIndex is cleared in PREP_FOR_GET_PORTS_STATE. A retry
        ' therefore goes on scanning from the port after the last one tried.
        Static read_address_count As Integer = START_ADDRESS
        ' Index of the next of the 256 HO EE parameters, 0 through 255.
        Static HO_EE_address_count As Integer = 0
        ' Index into SerialPortNames of the port being tried; -1 means this form has not tried any
        ' port yet.
        Static portIndex As Integer = -1
        ' Number of unanswered TIU polls since the last warning; it also sets the width of the dot
        ' trail on the status line.
        Static dotCount As Integer = 0

        tmrStateMachine.Enabled = False

        ' The cursor is AppStarting while a step runs, and most serial steps switch it to
        ' WaitCursor. It returns to Default only when the tick ends normally.
        Me.Cursor = Cursors.AppStarting

        '
        'execute state machince
        '
        Select Case m_PresentState

            ' Asks where to save before any port is touched. Cancelling the dialog, or an error
            ' here, ends the run.
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    'Initialize the name of the file to save
                    dlgSaveSoundFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"

                    ' Only OK continues; closing the dialog any other way counts as a cancel.
                    If (dlgSaveSoundFile.ShowDialog() = DialogResult.OK) Then
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If

                Catch ex As Exception
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            ' Resets the panels and per-run counters, then starts the port search. A low link
            ' quality reading also sends the run back here for a fresh attempt.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlProgramming.Visible = False
                pnlStatus.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                btnStartTIUSearch.Visible = False

                ' Clearing the address and the engine labels here keeps facts from an earlier
                ' attempt off the screen when the run restarts.
                read_address_count = START_ADDRESS
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"

                HO_EE_address_count = 0
                dotCount = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE
            ' Chooses the next port to try, walking SerialPortNames from the last entry down and
            ' wrapping round. Example with three ports: the first pass picks index 2 and later
            ' passes pick 1, then 0, then 2 again. The range check also wraps when the list has
            ' shrunk since the last pass.
            Case STATE_MACHINE.GET_PORTS_STATE
                If (My.Computer.Ports.SerialPortNames.Count = 0) Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    If (portIndex = -1) Then
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex = portIndex - 1
                        If (portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count) Then
                            portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If
            ' Opens the chosen port at 57600 baud. With the ComPort setting "Auto" the name comes
            ' from portIndex; any other setting is used as the port name unchanged, so every retry
            ' opens that same port. SCAN_DISABLE_STATE stores the found port in that setting, so
            ' after one success this step uses the stored name.
            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String

                If (My.Settings.ComPort = "Auto") Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If

                Try
                    ' The same SerialPort object is reused for every port tried, so it is closed
                    ' before PortName is changed.
                    If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK moves to the next port through GET_PORTS_STATE; Cancel ends the run.
                    If (MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & _
                               ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Question) = vbOK) Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try
            ' Polls the open port for a TIU. "Success" goes on to SCAN_DISABLE_STATE and "Need
            ' Password" to GET_PASSWORD_STATE. Any other result leaves the state unchanged, so the
            ' same port is asked again on the next tick with one more dot. An exception moves on
            ' to the next port.
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                lblStatus.Text = "Searching for TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName & _
                                  " ".PadRight(dotCount, "."c)
                ' PadRight on a one-space string gives a space followed by dotCount minus one
                ' dots, so the trail grows by one on each tick.
                dotCount = dotCount + 1


                ' The count passes 50 on the 51st unanswered poll. The warning is then shown and
                ' the count restarts at 0, so the warning repeats every 51 polls while the search
                ' goes on.
                If (dotCount > 50) Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine & _
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                    dotCount = 0
                End If

                ' Inserting at index 0 keeps the newest entry at the top of the history list.
                ' Update repaints at once because the serial call below blocks the UI thread.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim result As String = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                    If (result = "Success") Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf (result = "Need Password") Then
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
            ' Unlocks the TIU and then continues as if the search had succeeded. A failure drops
            ' back to the port search, which moves on to the next port.
            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
            ' First step after a TIU is confirmed: it switches to the status panel, stores the
            ' port name in the ComPort setting, and sends X0, expecting " okay". From here on
            ' every step uses the same retry bookkeeping. Success clears the error text, resets
            ' the count and sets the next state. Failure adds to the text and lowers the count,
            ' and the state stays so the next tick tries again.
            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & _
                                    m_EngineSerialPortAccess.m_comPort.PortName

                ' Save the the TIU com port 
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName

                lblStatus.Text = "Disabling Scan using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    ' Example with RETRY_COUNT 3: the text gathers entries for counts 3, 2 and 1.
                    ' After the third failure the count is 0, so ErrorBox shows all three
                    ' messages.
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Sends Ux, expecting " okay", and on success goes on to the engine check with the
            ' retry bookkeeping reset.
            Case STATE_MACHINE.CLEAR_CONSIST_STATE
                lblStatus.Text = "Clear Consist for TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Ux", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Asks the TIU how many engines are on the track. Only a count of exactly one lets the
            ' run go on; zero or several engines end it with a message, since the later steps work
            ' on the one address found.
            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' The later CInt and the y command both read m_engineAddress after this call,
                    ' so on a count of one it must hold the engine's address as a numeric string.
                    Dim engine_count As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)

                    If (engine_count = 0) Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine _
                              & vbNewLine _
                              & "No Engine was found on the track." & vbNewLine _
                              & "Place one engine on the track and retry." & vbNewLine _
                              & vbNewLine _
                              & "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE

                    ElseIf (engine_count > 1) Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine _
                              & vbNewLine & _
                               "Multiple Engines (" & engine_count.ToString() & ") were found on the track." & vbNewLine _
                              & "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)

                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        lblEngineState.Text = "Found"
                        ' Raw addresses above 1 are shown one lower: a raw "5" is shown as 4,
                        ' while "1" is shown as 1. IIf evaluates both branches, so CInt runs on
                        ' the raw string either way.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString()
                        lblEngineAddress.Text = m_engineAddressDisplay

                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Selects the engine by its raw address, for example "y5" for raw address 5,
                    ' not by the number shown to the user.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' From here the engine is set up through a fixed run of steps, each starting only
            ' after the previous one succeeded: SCS mode, throttle, volume, lights, then link
            ' quality.
            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Throttle command with a zero value, matching the status line.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Volume command with a zero value.
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Lights command; like the others it must be answered with " okay".
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Dim quality As Integer = m_EngineSerialPortAccess.CheckQuality()
                    ' A quality of 95 or more continues. A lower value is not retried here: after
                    ' the message the run goes back to PREP_FOR_GET_PORTS_STATE and searches
                    ' again, with the retry count reset.
                    If (quality >= 95) Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine _
                           & vbNewLine _
                           & "Track Interface Quality level is too low. (" & quality.ToString() & ")" & vbNewLine _
                           & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' GetEngineType fills m_engineType, which is shown here and later decides whether the
            ' HO EE pass runs.
            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting engine type of TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' The next step reads m_TIUSupportsLongAddress, so this call must succeed before the
            ' memory size is judged.
            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' EngineMemorySize sets m_engineMemorySize, a text such as "1 MB" or "2 MB" that is
            ' compared as a string here and in PREP_FOR_READ_DATA_STATE.
            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & _
                                  m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    ' A "2 MB" engine needs long addressing, so a TIU without that support ends
                    ' the run. Any other size, or a TIU that has the support, goes on to the read.
                    If (m_EngineSerialPortAccess.m_TIUSupportsLongAddress = False And m_EngineSerialPortAccess.m_engineMemorySize = "2 MB") Then
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & vbCrLf & _
                                "This version of the TIU code does not support long addressing," & vbCrLf & _
                                "which is required for the selected Engine Memory size (" & m_EngineSerialPortAccess.m_engineMemorySize & ")." & vbCrLf & vbCrLf & _
                                "Download the latest TIU code version and try again.", MsgBoxStyle.Critical)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & _
                                  m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Switches to the progress panel and records the start time and file name; nothing is
            ' read yet.
            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True

                ' This is only the estimate shown to the user: "1 MB" shows 2 hours and every
                ' other size shows 4 hours.
                lblLoadTime.Text = IIf(m_EngineSerialPortAccess.m_engineMemorySize = "1 MB", "2 HOURS.", "4 HOURS.").ToString()

                m_errorMsg = ""
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString()
                m_stateRetryCount = RETRY_COUNT

                lblFileName.Text = dlgSaveSoundFile.FileName


                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE
                ' An interval of 1 ms makes the blocks follow each other as quickly as the timer
                ' allows.
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Getting the Sound File from the Engine using TIU on " & _
                                    m_EngineSerialPortAccess.m_comPort.PortName & _
                                    "   (" & Hex(read_address_count).Trim().PadLeft(5, "0"c) & ")"
                ' The range setup runs while the next address is still START_ADDRESS, which is the
                ' case on the first block and when that first block is retried.
                If (read_address_count = START_ADDRESS) Then
                    read_address_count = START_ADDRESS
                    pbSendDataTotal.Minimum = 0
                    ' The read covers addresses up to m_maxCharAddress \ 2, using integer
                    ' division, and that end value is the bar's maximum.
                    pbSendDataTotal.Maximum = (m_EngineSerialPortAccess.m_maxCharAddress \ 2)
                    pbSendData.Minimum = 0
                    ' The second bar tracks the position within each 64K window; it is reused for
                    ' 0 to 255 in the HO EE pass.
                    pbSendData.Maximum = 65535
                End If


                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(read_address_count, READ_BLOCK_SIZE)

                    ' The address advances only after a successful read, so a failed block is read
                    ' again from the same address on the next tick.
                    read_address_count += READ_BLOCK_SIZE
                    pbSendDataTotal.Value = read_address_count
                    ' Keeps the low 16 bits, for example 70144 And 65535 = 4608, so the bar
                    ' restarts every 65536 addresses.
                    pbSendData.Value = read_address_count And 65535
                    ' Percentage of the total range; for example, 512 of an end value of 2048
                    ' shows 25% Complete.
                    lblProgress.Text = CInt(((read_address_count - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString() & "% Complete"


                    ' Picks the next step from where the next block would end. Example with end
                    ' value 1000: after the first block the count is 512, and 512 + 512 is above
                    ' 1000, so the final partial read follows. With end value 1024, the second
                    ' full block brings the count to 1024 and the run goes straight to
                    ' COMPLETE_STATE.
                    If (read_address_count >= (m_EngineSerialPortAccess.m_maxCharAddress \ 2)) Then
                        read_address_count = START_ADDRESS
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    ElseIf (read_address_count + READ_BLOCK_SIZE > (m_EngineSerialPortAccess.m_maxCharAddress \ 2)) Then
                        m_PresentState = STATE_MACHINE.FINAL_READ_DATA_STATE
                    Else
                        m_PresentState = STATE_MACHINE.READ_DATA_STATE
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.FINAL_READ_DATA_STATE
                ' Reads what is left, up to and including the end address. Example with end value
                ' 1000 and count 512: partial_read_size is 1000 - 512 + 1 = 489, covering
                ' addresses 512 through 1000.
                tmrStateMachine.Interval = 1

                'Determine the size to read in order to get to the end of the memory
                Dim partial_read_size As Integer = ((m_EngineSerialPortAccess.m_maxCharAddress \ 2) - read_address_count) + 1

                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(read_address_count, partial_read_size)

                    ' Adding size minus one leaves the count at the end address itself, 512 + 488
                    ' = 1000, so the bars end exactly at their maximum and the percentage at 100.
                    read_address_count += (partial_read_size - 1)
                    pbSendDataTotal.Value = read_address_count
                    pbSendData.Value = read_address_count And 65535
                    lblProgress.Text = CInt(((read_address_count - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100).ToString() & "% Complete"

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' Only HO engines get the EE parameter pass, and the second bar is rescaled to
                    ' one step per parameter.
                    If (m_EngineSerialPortAccess.m_engineType = "HO") Then
                        pbSendData.Minimum = 0
                        pbSendData.Maximum = 255
                        m_PresentState = STATE_MACHINE.READ_HO_EE_PARAM_STATE
                    Else
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Reads one EE parameter per tick, addresses 0 through 255, shown as two hex digits.
            ' The index advances only after a successful read, so a failure repeats the same
            ' parameter.
            Case STATE_MACHINE.READ_HO_EE_PARAM_STATE
                tmrStateMachine.Interval = 1
                lblStatus.Text = "Getting HO Engine EE data " & _
                                 "using TIU on " & _
                                 m_EngineSerialPortAccess.m_comPort.PortName & _
                                 "   (" & Hex(HO_EE_address_count).Trim().PadLeft(2, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.GetHOEngineEEParameters(HO_EE_address_count)

                    pbSendData.Value = HO_EE_address_count

                    HO_EE_address_count += 1
                    ' After parameter 255 the index wraps back to 0 for any later run, and the
                    ' data is saved.
                    If (HO_EE_address_count > 255) Then
                        HO_EE_address_count = 0
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            ' Writes everything gathered to the file chosen at the start. A failed save is retried
            ' like any other step. After a successful save the form closes through CANCEL_STATE,
            ' which skips the close confirmation.
            Case STATE_MACHINE.COMPLETE_STATE


                lblStatus.Text = "Saving the sound data to the file."
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SaveDataToFile(dlgSaveSoundFile.FileName)

                    System.Media.SystemSounds.Exclamation.Play()

                    MsgBox("Getting the Sound File from the Engine Complete!", MsgBoxStyle.Information)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CANCEL_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            ' Closing here skips the confirmation in FormClosing because the state is already
            ' CANCEL_STATE, and Exit Sub keeps the timer off.
            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
        End Select

        ' Reached after every step except CANCEL_STATE, so the machine keeps running until it
        ' closes the form.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows or hides the step history list, which keeps the newest line first.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked

        If clbStatus.Visible Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Called by a step once its retry count reaches zero or below; the box names the failing step
    ''' and its status line. With retryButton True, Cancel ends the run. Any other answer clears the
    ''' gathered errors and restores RETRY_COUNT, so the same step gets a fresh set of attempts.
    ''' Every call in this file passes True.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

        System.Media.SystemSounds.Asterisk.Play()
        If (retryButton) Then
            If (MsgBox("An Error has occured during " & vbNewLine & _
                       lblTitle.Text & vbNewLine & vbNewLine & _
                       "Logged as Error in" & vbNewLine & _
                       m_PresentState.ToString & vbNewLine & _
                       lblStatus.Text & vbNewLine & _
                       errorMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Critical) = vbCancel) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            ' Without a retry choice, OK ends the run, and any other answer leaves the state and
            ' counters as they are.
            If (MsgBox("An Error has occured during " & vbNewLine & _
                       lblTitle.Text & vbNewLine & vbNewLine & _
                       "Logged as Error in" & vbNewLine & _
                       m_PresentState.ToString & vbNewLine & _
                       lblStatus.Text & vbNewLine & _
                       errorMessage, MsgBoxStyle.Exclamation) = vbOK) Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts the whole run, or starts it over, from the file choice by enabling the timer.
    ''' PREP_FOR_GET_PORTS_STATE hides this button once the run is under way.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub

End Class
