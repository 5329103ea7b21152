''' <summary>
''' Searches the computer's serial ports for a TIU, one step per timer tick, so the form stays
''' responsive while each port is tried. The start button resets the state to
''' PREP_FOR_GET_PORTS_STATE and enables the timer. Each tick runs the current state and stores the
''' next one in m_PresentState. Ports are tried from the last one in the list toward the first: a
''' port that fails to open or fails the check moves the search on, while a reply that is neither
''' "Success" nor "Need Password" keeps polling the same port. A found port is saved to
''' My.Settings.ComPort, and the form closes through CANCEL_STATE, which skips the stop prompt.
''' </summary>
Public Class frmAutoSearchForTIU
    Dim m_EngineSerialPortAccess As New class_EngineSerialPort

    Private Const RETRY_COUNT As Integer = 3
    Dim m_errorMsg As String = ""
    ''' <summary>
    ''' Read and reset only by ErrorBox, together with m_errorMsg.
    ''' </summary>
    Dim m_stateRetryCount As Integer = RETRY_COUNT

    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
    Public Enum STATE_MACHINE
        PREP_FOR_GET_PORTS_STATE = 0
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmAutoSearchForTIU_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' CANCEL_STATE marks a close the state machine asked for, so it skips the question. Any
        ' other state asks first, including the starting state before a search has begun.
        If Not (m_PresentState = STATE_MACHINE.CANCEL_STATE) Then
            If MsgBox("Are you sure you want to stop" & _
                      vbCrLf & "Auto Search for TIU?", _
                       vbQuestion + vbYesNo + vbDefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                Return
            End If
        End If

        ' Send "H9" and a carriage return, which WriteLine follows with the port's line feed, while
        ' the port is still open, then release the port.
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & ControlChars.Cr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' This runs on every close that is not cancelled, whether the user confirmed or the state
        ' machine closed the form.
        mdiLoaderParent.EnableChoices(True)

    End Sub

    Private Sub tmrStateMachine_Tick(sender As Object, e As EventArgs) Handles tmrStateMachine.Tick
        ' Static locals keep their values between ticks. portIndex starts at -1, which means
        ' no port has been tried yet.
        Static portIndex As Integer = -1
        Static dotCount As Integer = 0

        Dim aComPort As String

        ' The timer stays off while a state runs, so a modal MsgBox cannot let another tick start
        ' the state machine again. It is turned back on at the end unless CANCEL_STATE exits
        ' first.
        tmrStateMachine.Enabled = False

        Select Case (m_PresentState)

            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                grpStatusBox.Visible = True
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = True
                btnCancel.Visible = True
                dotCount = 0

                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & _
                            vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    ' Loop through the com Ports
                    If portIndex = -1 Then
                        ' The first pass starts at the highest index. With three ports the order
                        ' is 2, 1, 0, 2, and so on.
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex -= 1
                        ' This wraps below zero and also catches an index left out of range after
                        ' the port list got shorter between passes.
                        If portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count Then
                            portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If
            Case STATE_MACHINE.OPEN_PORT_STATE
                aComPort = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Try

                    ' A port left open from an earlier try is closed first, because PortName is
                    ' changed before the port is opened again.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = aComPort
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    m_EngineSerialPortAccess.m_comPort.Open()
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    If MsgBox("WARNING: Unable to search for TIU on " & aComPort & vbCrLf & ex.Message & vbCrLf & vbCrLf & _
                              "Another running program may be using this port.", _
                          vbCritical + vbQuestion + vbOKCancel) = MsgBoxResult.Ok Then
                        ' Ok moves on to the next port in the list, while Cancel ends the search.
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' The trail grows by one dot per tick. With dotCount at 4 it reads " ...".
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount += 1
                ' dotCount runs from 0 through 50 on the label, so the warning comes on the 51st
                ' search tick. The count then restarts and the trail shortens.
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & _
                            "Confirm that all the connections are correct and cycle power on the TIU.", _
                          vbExclamation + vbOKOnly)
                    dotCount = 0
                End If
                ' Update repaints the label now, because the check below runs on the UI thread
                ' before the tick returns.
                Update()
                Try
                    ' Any other reply leaves the state as it is, so the next tick checks the same
                    ' port again. An exception moves the search to the next port.
                    Select Case m_EngineSerialPortAccess.CheckForY1EchoAndResponse
                        Case "Success"
                            m_PresentState = STATE_MACHINE.COMPLETE_STATE
                        Case "Need Password"
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End Select
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                Update()
                Try
                    ' If unlocking throws, the search moves on to the next port instead of
                    ' retrying this one.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblStatus.Text = "TIU Found on " & m_EngineSerialPortAccess.m_comPort.PortName
                Update()
                System.Media.SystemSounds.Exclamation.Play()
                MsgBox("Auto Search for TIU is Complete!" & vbCrLf & _
                        lblStatus.Text, vbInformation)
                ' The port name is saved before the form closes. CANCEL_STATE closes the form on
                ' the next tick.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Case STATE_MACHINE.CANCEL_STATE
                ' Exit Sub returns before the timer is enabled again at the end of the tick.
                Close()
                Exit Sub
        End Select
        tmrStateMachine.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the current state, the status text and the message. With retryButton, Cancel ends the
    ''' search, and any other answer clears m_errorMsg and restores m_stateRetryCount to
    ''' RETRY_COUNT. Without it, Ok ends the search.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

        System.Media.SystemSounds.Asterisk.Play()

        If retryButton Then
            If MsgBox("An Error has occured during " & vbCrLf & _
                      lblTitle.Text & vbCrLf & vbCrLf & _
                      "Logged as Error in" & vbCrLf & _
                      m_PresentState.ToString & vbCrLf & _
                      lblStatus.Text & vbCrLf & errorMessage, _
                      vbOKCancel + vbYesNo + vbCritical + vbQuestion) = MsgBoxResult.Cancel Then

                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            If MsgBox("An Error has occured during " & vbCrLf & _
                      lblTitle.Text & vbCrLf & vbCrLf & _
                      "Logged as Error in" & vbCrLf & _
                      m_PresentState.ToString & vbCrLf & _
                      lblStatus.Text & vbCrLf & errorMessage, _
                      MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(sender As Object, e As EventArgs) Handles btnStartTIUSearch.Click

        ' portIndex is not reset here, so a new start carries on from the last port tried.
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        ' The next tick runs PREP_FOR_GET_PORTS_STATE, which hides this button and shows the
        ' status group, the instructions and Cancel.
        tmrStateMachine.Enabled = True
    End Sub
End Class
