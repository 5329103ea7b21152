''' <summary>
''' The way back of frmGettingEEDataFromRemote: sends a saved 64 KB remote file to the remote
''' through the TIU, one 37-byte packet each after the remote's ack. frmSendingCodeToRemote
''' inherits it with its own titles, instructions and file filter.
''' </summary>
Public Class frmSendingEEDataToRemote
    Private Const START_ADDRESS As Integer = 0
    Private Const END_ADDRESS As Integer = 65535
    Private Const RETRY_COUNT As Integer = 3

    Dim m_errorMsg As String = ""
    Dim m_stateRetryCount As Integer = RETRY_COUNT

    Enum STATE_MACHINE
        SELECT_FILE_STATE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        CHECK_FOR_DOWNLOAD_STATE
        PREP_FOR_SEND_DATA_STATE
        SEND_DATA_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE
    Dim m_TIURemoteEEDataSerialPortAccess As New class_TIURemoteEEDataSerialPort

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSendingEEDataToRemote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            If MsgBox("Are you sure you want to stop" & vbCrLf & lblTitle.Text & "?", vbQuestion + vbYesNo + vbDefaultButton2) = vbNo Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        If (m_TIURemoteEEDataSerialPortAccess.m_comPort.IsOpen = True) Then
            m_TIURemoteEEDataSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)
        tmrStateMachine.Enabled = False
    End Sub

    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static currentSendAddress As Integer = 0
        Static portIndex As Integer = -1
        Static dotCount As Integer = 0

        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    dlgOpenEEDataFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"
                    If dlgOpenEEDataFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        m_TIURemoteEEDataSerialPortAccess.LoadDataFromFile(dlgOpenEEDataFile.FileName)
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
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", vbCritical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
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
                If My.Settings.ComPort = "Auto" Then
                    portName = My.Computer.Ports.SerialPortNames.Item(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If

                Try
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
                    If MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", vbCritical + vbOKCancel + vbQuestion) = vbOK Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                lblStatus.Text = "Searching for TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & " ".PadRight(dotCount, "."c)
                dotCount = dotCount + 1
                If dotCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", vbExclamation)
                    dotCount = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_TIURemoteEEDataSerialPortAccess.CheckForTIUReady()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_DOWNLOAD_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.CHECK_FOR_DOWNLOAD_STATE
                lblStatus.Text = "Waiting for download command from Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_TIURemoteEEDataSerialPortAccess.CheckForDownloadRequest()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_SEND_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_SEND_DATA_STATE
                tmrStateMachine.Interval = 10
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblFileName.Text = dlgOpenEEDataFile.FileName
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                currentSendAddress = START_ADDRESS
                pbSendData.Minimum = 0
                pbSendData.Maximum = END_ADDRESS
                pbSendDataTotal.Minimum = 0
                pbSendDataTotal.Maximum = END_ADDRESS

                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                m_PresentState = STATE_MACHINE.SEND_DATA_STATE

            Case STATE_MACHINE.SEND_DATA_STATE
                lblStatus.Text = "Sending the file to the Remote using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName & "  (" & Hex(currentSendAddress).PadLeft(4, "0"c) & ")"
                Me.Update()
                Try
                    m_TIURemoteEEDataSerialPortAccess.SendDataBlock(currentSendAddress)
                    pbSendDataTotal.Value = currentSendAddress
                    pbSendData.Value = ((currentSendAddress * 16) Mod END_ADDRESS)
                    lblProgress.Text = CInt(currentSendAddress / END_ADDRESS * 100).ToString & "% Complete"
                    currentSendAddress = currentSendAddress + 16
                    If currentSendAddress > END_ADDRESS Then
                        m_PresentState = STATE_MACHINE.COMPLETE_STATE
                    End If
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    ' The state stays, so the refused or unanswered packet is sent again on the next tick.
                    m_stateRetryCount = m_stateRetryCount - 1
                    m_errorMsg = m_errorMsg & vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                pbSendDataTotal.Value = pbSendDataTotal.Maximum
                pbSendData.Value = pbSendData.Maximum
                lblProgress.Text = "100% Complete"
                lblStatus.Text = "Completed " & lblTitle.Text & " using TIU on " & m_TIURemoteEEDataSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Media.SystemSounds.Exclamation.Play()
                MsgBox(lblTitle.Text & " Complete!", vbInformation)
                m_PresentState = STATE_MACHINE.CANCEL_STATE

            Case STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub

        End Select
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        clbStatus.Visible = Not clbStatus.Visible
    End Sub

    Private Sub ErrorBox(ByVal errorMessage As String)
        Media.SystemSounds.Asterisk.Play()
        If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, vbCritical + vbOKCancel + vbQuestion) = vbCancel Then
            m_PresentState = STATE_MACHINE.CANCEL_STATE
        Else
            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
        End If
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        If MsgBox("Make sure the Remote tether cable is plugged into the TIU Remote Jack." & vbCrLf & "Plugging the Remote tether cable into the AIU jack will cause damage to the TIU/Remote.", vbCritical + vbOKCancel + vbQuestion, "WARNING") = vbOK Then
            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
            tmrStateMachine.Enabled = True
        End If
    End Sub
End Class
