' Collects customer and engine details for a manufacturing-data upload, keeps them in application
' settings between sessions, and builds the record written to the engine and logged to a
' per-dealer file. The load handler refills the entry fields from settings. The OK button
' validates the fields, saves them back, and shows the button that starts the timer-driven state
' machine at its file-selection state. MergeMfgData encodes a fixed-layout record as hex ASCII
' into the sound-file access object's character buffer. WriteMfgData appends a tab-separated line
' and advances the stored serial number, and ErrorBox sends the state machine to the cancel state
' or resets the retry counter.
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

#Region " Variables Etc"

    ''' <summary>
    ''' ErrorBox shows the present state through ToString, so renaming a member changes the text of
    ''' error messages as well as the state name.
    ''' </summary>
    Public Enum STATE_MACHINE
        SELECT_FILE_STATE = 0
        LOAD_FILE_STATE = 1
        PREP_FOR_GET_PORTS_STATE = 2
        GET_PORTS_STATE = 3
        OPEN_PORT_STATE = 4
        SEARCH_FOR_TIU_STATE = 5
        GET_PASSWORD_STATE = 6
        SCAN_DISABLE_STATE = 7
        CLEAR_CONSIST_STATE = 8
        CHECK_FOR_ENGINES_STATE = 9
        SET_WORKING_ADDRESS_STATE = 10
        SET_SCS_MODE_STATE = 11
        SET_THROTTLE_STATE = 12
        SET_VOLUME_STATE = 13
        SET_LIGHTS_STATE = 14
        SET_QUALITY_STATE = 15
        GET_ENGINE_TYPE_STATE = 16
        LONG_ADDRESS_SUPPORT_STATE = 17
        ENGINE_MEMORY_SIZE_STATE = 18
        TRANSFER_MFG_DATA_STATE = 19
        DEALER_INSERT_LOADER_INFO_STATE = 20
        TRANSFER_ODOMETER_DATA_STATE = 21
        TRANSFER_CHRONOMETER_DATA_STATE = 22
        MERGE_NEW_MFG_DATA_STATE = 23
        CALCULATE_CHECKSUM_STATE = 24
        SET_FAST_PROGRAMMING_MODE_STATE = 25
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE = 26
        ERASE_SECTOR_STATE = 27
        BEGIN_WRITE_SECTOR_STATE = 28
        WRITE_SECTOR_DATA_STATE = 29
        CHECK_WRITE_SECTOR_RESPONSE_STATE = 30
        VERIFY_SECTOR_STATE = 31
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE = 32
        WRITE_HO_EE_PARAM_STATE = 33
        SET_NORMAL_PROGRAMMING_MODE_STATE = 34
        ERASE_PARAMETER_SECTORS_STATE = 35
        FACTORY_RESET_STATE = 36
        SET_WORKING_ADDRESS_AGAIN_STATE = 37
        SET_SCS_MODE_AGAIN_STATE = 38
        SET_VOLUME_LOW_STATE = 39
        SET_VOLUME_HIGH_STATE = 40
        SET_DIRECTION_FWD_STATE = 41
        SET_DIRECTION_REV_STATE = 42
        SET_DIRECTION_FWD_AGAIN_STATE = 43
        SET_VOLUME_HIGH_AGAIN_STATE = 44
        SET_HORN_OFF_STATE = 45
        SET_BELL_OFF_STATE = 46
        SET_TIU_SCAN_ENABLE_STATE = 47
        APPEND_TO_FILE_STATE = 48
        COMPLETE_STATE = 49
        CANCEL_STATE = 50
    End Enum

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Toggles the status list between shown and hidden each time the details link is clicked.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

#End Region

#Region " Error Handling "

    ''' <summary>
    ''' With retryButton True, the user can cancel, which moves the present state to the cancel
    ''' state, or retry, which clears m_errorMsg and restores m_stateRetryCount to RETRY_COUNT. With
    ''' retryButton False, an OK answer moves the present state to the cancel state.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        ' Tell the user what and where the error occured.  
        ' Give options: Cancel (setting present state to state machine cancel state) or Retry

        System.Media.SystemSounds.Asterisk.Play()

        If retryButton = True Then
            ' The style flags add up as YesNo (4) + OkCancel (1) = 5, which is RetryCancel, and
            ' Critical (16) + Question (32) = 48, which is the Exclamation icon, so the dialog
            ' shows Retry and Cancel buttons.
            If MsgBox("An Error has occured during " & vbCrLf & _
                                    lblTitle.Text & vbCrLf & vbCrLf & _
                                    "Logged as Error in" & vbCrLf & m_PresentState.ToString() & vbCrLf & _
                                    lblStatus.Text & vbCrLf & errorMessage, _
                                    MsgBoxStyle.YesNo + MsgBoxStyle.OkCancel + _
                                    MsgBoxStyle.Critical + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            If MsgBox("An Error has occured during " & vbCrLf & _
                                    lblTitle.Text & vbCrLf & vbCrLf & _
                                    "Logged as Error in" & vbCrLf & m_PresentState.ToString() & vbCrLf & _
                                    lblStatus.Text & vbCrLf & errorMessage, _
                                    MsgBoxStyle.OkOnly + _
                                    MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If

    End Sub

#End Region

#Region " Close of Form "

    Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDataEntry.Click
        Close()
    End Sub

    ''' <summary>
    ''' Only the instructions panel and the start button depend on validation; the settings below
    ''' are saved whether or not any field failed.
    ''' </summary>
    Private Sub btnOKDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKDataEntry.Click


        ' Validate the date entered
        Dim strError As String = Nothing
        ' Each failed check appends its own line, so the message box lists every problem at once.
        ' An empty strError compares equal to Nothing, so it still counts as no errors.
        If txtCustomerName.Text.Trim = "" Then strError &= "Customer Name is required." & Chr(13) & Chr(10)
        ' The phone number is trimmed before its length is checked, but the zip and product number
        ' are not, so surrounding spaces count toward their 5 and 7 characters.
        If txtPhoneNumber.Text.Trim().Length <> 10 Then strError &= "Telephone Number must be full 10 digits." & Chr(13) & Chr(10)
        If txtZip.Text.Length <> 5 Then strError &= "Zip Code must be full 5 digits." & Chr(13) & Chr(10)
        If txtMELMEZAProductNumber.Text.Length <> 7 Then strError &= "MELMEZA Product Number must be full 7 digits." & Chr(13) & Chr(10)
        If txtEngineName.Text.Trim = "" Then strError &= "Engine Name is required." & Chr(13) & Chr(10)

        If strError = Nothing Then
            pnlCustomerData.Visible = False
            pnlInstructions.Visible = True
            btnCancel.Visible = True
            btnStartTIUSearch.Visible = True
        Else
            MsgBox("Errors within the required fields." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & strError, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End If

        ' Save the data for next time
        My.Settings.MfgDataCustomerName = txtCustomerName.Text
        My.Settings.MfgDataAddress1 = txtAddress1.Text
        My.Settings.MfgDataAddress2 = txtAddress2.Text
        My.Settings.MfgDataCity = txtCity.Text
        My.Settings.MfgDataState = txtState.Text
        My.Settings.MfgDataZip = txtZip.Text
        My.Settings.MfgDataEmail = txtEmail.Text
        My.Settings.MfgDataTelephone = txtPhoneNumber.Text
        My.Settings.MfgDataCabNumber = txtEngineCabNumber.Text
        My.Settings.MfgDataRoadName = txtEngineRoadName.Text
        My.Settings.MfgDataEngineName = txtEngineName.Text
        My.Settings.MfgDataMELMEZAProductNumber = txtMELMEZAProductNumber.Text
        My.Settings.MfgDataPCBRevisionData = txtPCBRevData.Text
        My.Settings.MfgDataSoundFilename = txtSoundFilename.Text
        My.Settings.MfgDataDspCodeFilename = txtDSPFilename.Text

    End Sub

#End Region

#Region " Write Data Actions "

    ''' <summary>
    ''' Builds a record of 262 characters when no field is longer than its slot: eight 32-character
    ''' blocks plus a 6-character yymmdd date. PadLeft pads but never truncates, so a longer entry
    ''' lengthens the record and shifts every later field.
    ''' </summary>
    Private Sub MergeMfgData()

        Dim charCode As Byte
        Dim iBufferPointer As Integer
        Dim iDataPointer As Integer
        Dim mfgRecord As String
        Dim fieldBlock As String
        Dim nibble As Byte

        Try
            mfgRecord = txtEngineCabNumber.Text.PadLeft(32, " "c)
            mfgRecord += txtEngineRoadName.Text.PadLeft(32, " "c)
            mfgRecord += txtEngineName.Text.PadLeft(32, " "c)
            ' This block holds the dealer number (6), a yymmdd date (6), the product number (7)
            ' and the next serial, giving 19 characters plus the serial digits. It fills the
            ' 32-character slot only while the serial has at most 13 digits.
            fieldBlock = My.Settings.DealerNumber.PadLeft(6, " "c)
            ' Mid takes characters 3 and 4 of the four-digit year, so only its last two digits are
            ' kept.
            fieldBlock += Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0"c)
            fieldBlock += Now.Month.ToString().PadLeft(2, "0"c)
            fieldBlock += Now.Day.ToString().PadLeft(2, "0"c)
            fieldBlock += txtMELMEZAProductNumber.Text.PadLeft(7, "0"c)
            ' The serial is LastSerialNumber + 1, but only WriteMfgData stores the increment. This
            ' record and the file line therefore share a serial only if this method runs before
            ' WriteMfgData. Str adds a leading space for positive numbers, and Trim removes it, so
            ' "41" becomes "42".
            fieldBlock += Str(Val(My.Settings.LastSerialNumber.Trim()) + 1).Trim()
            mfgRecord += fieldBlock.PadLeft(32, " "c)
            mfgRecord += Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0"c)
            mfgRecord += Now.Month.ToString().PadLeft(2, "0"c)
            mfgRecord += Now.Day.ToString().PadLeft(2, "0"c)
            mfgRecord += txtDSPFilename.Text.PadLeft(32, " "c)
            mfgRecord += txtPCBRevData.Text.PadLeft(32, " "c)
            mfgRecord += txtSoundFilename.Text.PadLeft(32, " "c)

            fieldBlock = txtMELMEZAProductNumber.Text.PadLeft(7, "0"c)
            fieldBlock += txtPhoneNumber.Text.PadLeft(10, "0"c)
            ' PadRight(32) guarantees at least 15 characters, so Substring cannot fail. Names
            ' longer than 15 characters are cut, and the 7 + 10 + 15 characters fill the
            ' 32-character slot when the product number and phone are within their lengths.
            fieldBlock += txtCustomerName.Text.Trim.PadRight(32).Substring(0, 15)
            mfgRecord += fieldBlock.PadLeft(32, " "c)

            ' The encoded record starts at this fixed offset in the buffer. Each character takes
            ' two bytes, so 262 characters fill indices 15268 through 15791.
            iDataPointer = 15268
            For iBufferPointer = 0 To mfgRecord.Length - 1

                ' Get the character from the ascii string into a byte \
                charCode = Convert.ToByte(Val("&H" + Hex(AscW(mfgRecord.Chars(iBufferPointer))).Trim))


                ' Each byte is written as two ASCII hex digits, high nibble first. For example,
                ' 'A' (0x41) becomes the characters '4' and '1', which are bytes 52 and 49.
                nibble = charCode And CType(&HF0, Byte)
                nibble = nibble >> 4

                m_MELMEZASoundFileAccess.m_dataCharSet(iDataPointer) = CType(IIf(nibble >= 10, nibble + Asc("A") - 10, nibble + Asc("0")), Byte)
                iDataPointer = iDataPointer + 1

                nibble = charCode And CType(&HF, Byte)
                m_MELMEZASoundFileAccess.m_dataCharSet(iDataPointer) = CType(IIf(nibble >= 10, nibble + Asc("A") - 10, nibble + Asc("0")), Byte)
                iDataPointer = iDataPointer + 1

            Next


        Catch ex As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The line has 19 tab-separated columns. The fourth column runs dealer number, yymmdd date,
    ''' product number and serial together with no separator, and the dealer number is unpadded
    ''' here, unlike in MergeMfgData.
    ''' </summary>
    Private Sub WriteMfgData()
        ' Write the data to a file.  The data for file will be the dealer number

        Dim strLineData As String   ' The line of data to be added
        Dim strFilename As String   ' The filename to be written to

        Try
            strLineData = Str(Val(My.Settings.LastSerialNumber.Trim()) + 1).Trim & vbTab

            strLineData &= My.Settings.DealerNumber & vbTab

            strLineData &= txtMELMEZAProductNumber.Text & vbTab

            strLineData &= My.Settings.DealerNumber
            strLineData &= Mid(Now.Year.ToString, 3, 2)
            strLineData &= Now.Month.ToString().PadLeft(2, "0"c)
            strLineData &= Now.Day.ToString().PadLeft(2, "0"c)
            strLineData &= txtMELMEZAProductNumber.Text

            strLineData &= Str(Val(My.Settings.LastSerialNumber.Trim()) + 1).Trim & vbTab

            strLineData &= txtEngineCabNumber.Text.Trim & vbTab

            strLineData &= txtEngineRoadName.Text.Trim & vbTab

            strLineData &= txtEngineName.Text.Trim & vbTab

            strLineData &= txtPCBRevData.Text.Trim & vbTab

            strLineData &= txtSoundFilename.Text.Trim & vbTab

            ' Unlike the yymmdd fields, this column holds the full date as yyyy/mm/dd with a
            ' zero-padded month and day.
            strLineData &= Str(Now.Year).Trim & "/" & Str(Now.Month).Trim.PadLeft(2, "0"c) & "/" & Str(Now.Day).Trim.PadLeft(2, "0"c) & vbTab

            strLineData &= txtDSPFilename.Text.Trim & vbTab

            strLineData &= txtCustomerName.Text.Trim & vbTab

            strLineData &= txtAddress1.Text.Trim & vbTab

            strLineData &= txtAddress2.Text.Trim & vbTab

            strLineData &= txtCity.Text.Trim & vbTab

            strLineData &= txtState.Text.Trim & vbTab

            strLineData &= txtZip.Text.Trim & vbTab

            strLineData &= txtPhoneNumber.Text.Trim & vbTab

            strLineData &= txtEmail.Text.Trim

            strLineData &= vbCrLf

            ' The line is appended to a file named after the dealer number in the application
            ' folder; WriteAllText with append True creates the file when it does not exist.
            strFilename = System.Windows.Forms.Application.StartupPath & "\" & My.Settings.DealerNumber() & ".txt"
            My.Computer.FileSystem.WriteAllText(strFilename, strLineData, True)

            ' Increment Serial Number
            My.Settings.LastSerialNumber = Str(Val(My.Settings.LastSerialNumber) + 1).Trim()

        Catch ex As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try

    End Sub

#End Region

#Region " State Machine Timer "

    ''' <summary>
    ''' Sets the first state before enabling the timer, so the first tick starts at file selection.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
        tmrStateMachine.Enabled = True
    End Sub

    ''' <summary>
    ''' Restores the fields saved by the OK button, so the form reopens with the last entries.
    ''' </summary>
    Private Sub frmSendingMfgDataToEngineWithSound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtCustomerName.Text = My.Settings.MfgDataCustomerName
        txtAddress1.Text = My.Settings.MfgDataAddress1
        txtAddress2.Text = My.Settings.MfgDataAddress2
        txtCity.Text = My.Settings.MfgDataCity
        txtState.Text = My.Settings.MfgDataState
        txtZip.Text = My.Settings.MfgDataZip
        txtEmail.Text = My.Settings.MfgDataEmail
        txtPhoneNumber.Text = My.Settings.MfgDataTelephone
        txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
        txtEngineRoadName.Text = My.Settings.MfgDataRoadName
        txtEngineName.Text = My.Settings.MfgDataEngineName
        txtMELMEZAProductNumber.Text = My.Settings.MfgDataMELMEZAProductNumber
        txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
        txtSoundFilename.Text = My.Settings.MfgDataSoundFilename
        txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename

    End Sub


#End Region


End Class
