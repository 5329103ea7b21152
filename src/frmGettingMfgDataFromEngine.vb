''' <summary>
''' ASC/Dealer > Get the Serial Number Data from the Engine: finds the TIU and the one engine as
''' frmSendingMfgDataToEngine does, reads sector 0 and shows the serial-number record that
''' MergeMfgData writes there, then turns the TIU scan back on.
''' </summary>
Public Class frmGettingMfgDataFromEngine

    Private Const BLOCK_SIZE As Integer = 512
    Private Const RETRY_COUNT As Integer = 3
    ' MergeMfgData writes its record as hex characters from this index on, its fields at these
    ' widths: cab number, road name, engine name, dealer/date/product/serial block, date, DSP
    ' filename, PCB revision, sound filename, product/telephone/customer title.
    Private Const MFG_DATA_CHAR_INDEX As Integer = 15268
    Private Shared ReadOnly MFG_DATA_WIDTHS() As Integer = {32, 32, 32, 32, 6, 32, 32, 32, 32}

    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_engineAddress As String = Nothing
    Private m_engineAddressDisplay As String = Nothing

    Public Enum STATE_MACHINE
        PREP_FOR_GET_PORTS_STATE = 0
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_QUALITY_STATE
        ENGINE_MEMORY_SIZE_STATE
        READ_DATA_STATE
        SET_TIU_SCAN_ENABLE_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    ''' <summary>
    ''' The record's fields, trimmed of the padding MergeMfgData adds, or Nothing when the engine
    ''' holds no record (the place reads blank, all FF).
    ''' </summary>
    Friend Shared Function MfgDataFields(ByVal data() As Byte) As String()
        Dim record As String = ""
        Dim blank As Boolean = True
        Dim i As Integer
        For i = MFG_DATA_CHAR_INDEX To MFG_DATA_CHAR_INDEX + 2 * 262 - 1 Step 2
            record &= ChrW(CInt(Val("&H" & Chr(data(i)) & Chr(data(i + 1)))))
            blank = blank And data(i) = Asc("F") And data(i + 1) = Asc("F")
        Next
        If blank Then Return Nothing

        Dim fields(MFG_DATA_WIDTHS.Length - 1) As String
        Dim start As Integer = 0
        For i = 0 To MFG_DATA_WIDTHS.Length - 1
            fields(i) = record.Substring(start, MFG_DATA_WIDTHS(i)).Trim()
            start += MFG_DATA_WIDTHS(i)
        Next
        Return fields
    End Function

    Private Sub ShowMfgData()
        Dim fields() As String = MfgDataFields(m_EngineSerialPortAccess.m_byteCharArray)
        Dim values() As Label = {lblCabNumber, lblRoadName, lblEngineName, lblSerialNumber, lblDate, _
                                 lblDSPFilename, lblPCBRevData, lblSoundFilename, lblMfgTitle}
        lblNoMfgData.Visible = fields Is Nothing
        For i As Integer = 0 To values.Length - 1
            values(i).Text = If(fields Is Nothing, "", fields(i))
        Next
    End Sub

    Private Sub ShowStatus(ByVal text As String)
        lblStatus.Text = text & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
        Me.Update()
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        tmrStateMachine.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmGettingMfgDataFromEngine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
            If MsgBox("Are you sure you want to stop" & vbNewLine & "Getting the Serial Number Data from the Engine?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        If m_EngineSerialPortAccess.m_comPort.IsOpen Then
            Try
                m_EngineSerialPortAccess.m_comPort.WriteLine("H9" & vbCr)
            Catch ex As Exception
                ' A dropped link cannot take the H9; the port is still closed below.
            End Try
            m_EngineSerialPortAccess.m_comPort.Close()
        End If
        mdiLoaderParent.EnableChoices(True)
    End Sub

    Private Sub ErrorBox(ByVal errorMessage As String)
        System.Media.SystemSounds.Asterisk.Play()
        ' Retry and Cancel buttons; only Cancel ends the run.
        If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & _
                  "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, _
                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical) = MsgBoxResult.Cancel Then
            m_PresentState = STATE_MACHINE.CANCEL_STATE
        Else
            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
        End If
    End Sub

    ''' <summary>
    ''' One state per tick; a state that fails stays put and runs again, up to RETRY_COUNT times
    ''' before ErrorBox.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static portIndex As Integer = -1
        Static searchCount As Integer = 0
        Static readAddress As Integer = 0
        Static sectorEnd As Integer = 0

        tmrStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        Try
            Select Case m_PresentState
                Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    pnlInstructions.Visible = True
                    grpMfgData.Visible = False
                    grpStatusBox.Visible = True
                    btnStartTIUSearch.Visible = False
                    m_engineAddress = Nothing
                    lblEngineAddress.Text = "??"
                    lblEngineMemory.Text = "??"
                    lblEngineState.Text = "Searching..."
                    searchCount = 0
                    readAddress = 0
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE

                Case STATE_MACHINE.GET_PORTS_STATE
                    If My.Computer.Ports.SerialPortNames.Count = 0 Then
                        MsgBox("Critical Error. Unable to continue." & vbCrLf & "No serial ports are detected on this computer.", MsgBoxStyle.Critical)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        ' Last port first, wrapping round.
                        portIndex -= 1
                        If portIndex < 0 OrElse portIndex >= My.Computer.Ports.SerialPortNames.Count Then portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                        m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                    End If

                Case STATE_MACHINE.OPEN_PORT_STATE
                    Dim portName As String = My.Settings.ComPort
                    If portName = "Auto" Then portName = My.Computer.Ports.SerialPortNames(portIndex)
                    Try
                        If m_EngineSerialPortAccess.m_comPort.IsOpen Then m_EngineSerialPortAccess.m_comPort.Close()
                        m_EngineSerialPortAccess.m_comPort.PortName = portName
                        m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                        m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                        m_EngineSerialPortAccess.m_comPort.Open()
                        m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                    Catch ex As Exception
                        If MsgBox("WARNING: Unable to search for TIU on " & portName & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Another running program may be using this port.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                        Else
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        End If
                    End Try

                Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                    ShowStatus("Searching for TIU")
                    searchCount += 1
                    If searchCount > 50 Then
                        MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbCrLf & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation)
                        searchCount = 0
                    End If
                    Try
                        Dim response As String = m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                        If response = "Success" Then
                            m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                        ElseIf response = "Need Password" Then
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                        End If
                    Catch ex As Exception
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    End Try

                Case STATE_MACHINE.GET_PASSWORD_STATE
                    ShowStatus("Unlocking the TIU")
                    Try
                        m_EngineSerialPortAccess.UnlockTIUWithPassword()
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    Catch ex As Exception
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    End Try

                Case STATE_MACHINE.SCAN_DISABLE_STATE
                    ShowStatus("Disabling Scan")
                    My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE

                Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                    ShowStatus("Checking for Engine")
                    Dim engineCount As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If engineCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "No Engine was found on the track." & vbCrLf & "Place one engine on the track and retry." & vbCrLf & vbCrLf & "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf engineCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Multiple Engines (" & engineCount.ToString & ") were found on the track." & vbCrLf & "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        lblEngineState.Text = "Found"
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    ShowStatus("Setting working engine address " & m_engineAddressDisplay)
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE

                Case STATE_MACHINE.SET_SCS_MODE_STATE
                    ShowStatus("Setting SCS mode")
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE

                Case STATE_MACHINE.SET_QUALITY_STATE
                    ShowStatus("Checking quality of connection")
                    Dim quality As Integer = m_EngineSerialPortAccess.CheckQuality()
                    If quality >= 95 Then
                        m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbCrLf & vbCrLf & "Track Interface Quality level is too low. (" & quality.ToString & ")" & vbCrLf & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation)
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                    ShowStatus("Determine Engine memory size")
                    m_EngineSerialPortAccess.EngineMemorySize()
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    ' Sector 0 ends where sector 1 starts.
                    sectorEnd = m_EngineSerialPortAccess.SectorStart(1)
                    pnlInstructions.Visible = False
                    grpMfgData.Visible = True
                    tmrStateMachine.Interval = 1
                    m_PresentState = STATE_MACHINE.READ_DATA_STATE

                Case STATE_MACHINE.READ_DATA_STATE
                    ShowStatus("Getting the Serial Number Data from the Engine (" & Hex(readAddress).PadLeft(4, "0"c) & ")")
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.ReadDataBlock(readAddress, Math.Min(BLOCK_SIZE, sectorEnd - readAddress))
                    readAddress += BLOCK_SIZE
                    If readAddress >= sectorEnd Then
                        ShowMfgData()
                        tmrStateMachine.Interval = 250
                        m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    End If

                Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                    ShowStatus("Setting TIU scan enable")
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE

                Case STATE_MACHINE.COMPLETE_STATE
                    lblStatus.Text = "Completed Getting the Serial Number Data from the Engine"
                    System.Media.SystemSounds.Exclamation.Play()
                    MsgBox("Getting the Serial Number Data from the Engine is Complete!", MsgBoxStyle.Information)
                    ' The form stays open to show the record; closing it now asks nothing.
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                    btnCancel.Text = "CLOSE"
                    Me.Cursor = Cursors.Default
                    Exit Sub

                Case STATE_MACHINE.CANCEL_STATE
                    Me.Close()
                    Exit Sub
            End Select

            m_errorMsg = ""
            m_stateRetryCount = RETRY_COUNT
        Catch ex As Exception
            m_errorMsg &= vbCrLf & "Retry count of : " & m_stateRetryCount.ToString & vbCrLf & ex.Message
            m_stateRetryCount -= 1
            If m_stateRetryCount <= 0 Then ErrorBox(m_errorMsg)
        End Try

        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

End Class
