Imports System.IO.Ports
Imports System.IO

Partial Public Class frmSendingMfgDataToEngine
	Inherits System.Windows.Forms.Form

#Region "State Machine Related"

#Region "State Machine Data Types"

	Public Enum STATE_MACHINE
		PREP_FOR_GET_PORTS_STATE = 0
		GET_PORTS_STATE = 1
		OPEN_PORT_STATE = 2
		SEARCH_FOR_TIU_STATE = 3
		GET_PASSWORD_STATE = 4
		SCAN_DISABLE_STATE = 5
		CLEAR_CONSIST_STATE = 6
		CHECK_FOR_ENGINES_STATE = 7
		SET_WORKING_ADDRESS_STATE = 8
		SET_SCS_MODE_STATE = 9
		SET_THROTTLE_STATE = 10
		SET_VOLUME_STATE = 11
		SET_LIGHTS_STATE = 12
		SET_QUALITY_STATE = 13
		GET_ENGINE_TYPE_STATE = 14
		LONG_ADDRESS_SUPPORT_STATE = 15
		ENGINE_MEMORY_SIZE_STATE = 16
		PREP_FOR_READ_DATA_STATE = 17
		READ_DATA_STATE = 18
		FINAL_READ_DATA_STATE = 19
		MERGE_NEW_MFG_DATA_STATE = 20
		SET_FAST_PROGRAMMING_MODE_STATE = 21
		PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE = 22
		ERASE_SECTOR_STATE = 23
		BEGIN_WRITE_SECTOR_STATE = 24
		WRITE_SECTOR_DATA_STATE = 25
		CHECK_WRITE_SECTOR_RESPONSE_STATE = 26
		VERIFY_SECTOR_STATE = 27
		COMPLETE_ERASE_AND_WRITE_SECTOR_STATE = 28
		SET_NORMAL_PROGRAMMING_MODE_STATE = 29
		SET_VOLUME_HIGH_STATE = 30
		SET_HORN_OFF_STATE = 31
		SET_BELL_OFF_STATE = 32
		SET_TIU_SCAN_ENABLE_STATE = 33
		APPEND_TO_FILE_STATE = 34
		COMPLETE_STATE = 35
		CANCEL_STATE = 36
	End Enum

#End Region

	'-------------------------------------------------------------------
	' Private Method:  LinkLabel1_LinkClicked
	'
	' Description:  This procedure processes a click to the Link Label
	' for display Mfg status 
	'-------------------------------------------------------------------
	Private Sub lnkDetails_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
		' Each click toggles whether the status list is shown.
		If clbStatus.Visible Then
			clbStatus.Visible = False
		Else
			clbStatus.Visible = True
		End If
	End Sub

	'-------------------------------------------------------------------
	' Private Method:  ErrorBox
	'
	' Description:  This procedure processes an error when loading 
	'-------------------------------------------------------------------
	Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)

		'---------------------------------------------------------------------
		'  Play user alert sound 
		System.Media.SystemSounds.Asterisk.Play()
		'---------------------------------------------------------------------

		'---------------------------------------------------------------------
		'  Display Error Box with Error Message 
		If retryButton Then
			' YesNo (4) Or OkCancel (1) gives 5, which is RetryCancel. Critical (16) Or Question
			' (32) gives 48, which is the Exclamation icon. The box therefore shows Retry and
			' Cancel with an exclamation mark.
			If (MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & _
			         "" & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & Me.lblStatus.Text & vbCrLf & errorMessage, _
			         MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical)) = MsgBoxResult.Cancel Then

				m_PresentState = STATE_MACHINE.CANCEL_STATE
			Else
				m_errorMsg = ""
				m_stateRetryCount = RETRY_COUNT
			End If
		Else
			' This box has only an OK button, so it always returns Ok and always moves to
			' CANCEL_STATE.
			If (MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & _
			         "" & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & Me.lblStatus.Text & vbCrLf & errorMessage, _
			         MsgBoxStyle.Exclamation)) = MsgBoxResult.Ok Then

				m_PresentState = STATE_MACHINE.CANCEL_STATE
			End If
		End If
	End Sub

#End Region


#Region "Customer Data Entry"

	Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDataEntry.Click
		Me.Close()
	End Sub

	Private Sub btnOKDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKDataEntry.Click

		Dim errormessage As String = Nothing


		'---------------------------------------------------------------------
		' Check if Customer Name is Blank
		If Me.txtCustomerName.Text.Trim = "" Then
			errormessage &= "Customer Name is required." & vbCrLf
		End If


		'----------------------------------------------------------------------------------
		' Check if Customer Full 10 digit Telephone Number Entered
		If Me.txtPhoneNumber.Text.Trim.Length <> 10 Then
			errormessage &= "Telephone Number must be full 10 digits." & vbCrLf
		End If

		'----------------------------------------------------------------------------------
		' Check if Customer Full 5 digit Zip Code Entered
		If Me.txtZip.Text.Length <> 5 Then
			errormessage &= "Zip Code must be full 5 digits." & vbCrLf
		End If

		'----------------------------------------------------------------------------------
		' Check if Customer Full 7 digit MELMEZA Product Number Entered
		If Me.txtMELMEZAProductNumber.Text.Length <> 7 Then
			errormessage &= "MELMEZA Product Number must be full 7 digits." & vbCrLf
		End If

		'=======================================
		' Check if Engine Name is Blank
		If Me.txtEngineName.Text.Trim = "" Then
			errormessage &= "Engine Name is required." & vbCrLf
		End If

		' errormessage is only ever appended to, so it stays Nothing when every check passes. In
		' VB, = treats Nothing and "" as equal.
		If errormessage = Nothing Then
			Me.pnlCustomerData.Visible = False

			Me.pnlInstructions.Visible = True
			Me.btnCancel.Visible = True
			Me.btnStartTIUSearch.Visible = True
		Else
			' When errors are found, the entry panel stays open.
			MsgBox("Errors within the required fields." & vbCrLf & vbCrLf & errormessage, MsgBoxStyle.Exclamation)
		End If


		'==========================================================================
		' Save MFG Customer Data to Settings
		'=====================================
		My.Settings.MfgDataCustomerName = txtCustomerName.Text
		My.Settings.MfgDataAddress1 = txtAddress1.Text
		My.Settings.MfgDataAddress2 = txtAddress2.Text
		My.Settings.MfgDataCity = txtCity.Text
		My.Settings.MfgDataState = txtState.Text
		My.Settings.MfgDataZip = txtZip.Text
		My.Settings.MfgDataEmail = txtEmail.Text
		My.Settings.MfgDataTelephone = txtPhoneNumber.Text

		'==========================================================================
		' Save MFG Engine Data to Settings
		'=====================================
		My.Settings.MfgDataCabNumber = txtEngineCabNumber.Text
		My.Settings.MfgDataRoadName = txtEngineRoadName.Text
		My.Settings.MfgDataEngineName = txtEngineName.Text
		My.Settings.MfgDataMELMEZAProductNumber = txtMELMEZAProductNumber.Text
		My.Settings.MfgDataPCBRevisionData = txtPCBRevData.Text
		My.Settings.MfgDataSoundFilename = txtSoundFilename.Text
		My.Settings.MfgDataDspCodeFilename = txtDSPFilename.Text

	End Sub
#End Region


#Region "Merge Manufacturing  Data with Engine Read Data_after write file"

	Private Sub MergeMfgData()

		Dim strBuffer As String
		' Define buffer with the data to be written to the EEPROM
		Dim WriteData As String


		' Character to byte conversion variables
		Dim c As Byte	' One character 2 hex digits  (Most Significant and Least Significant)
		Dim nibble As Byte

		Dim destIndex As Integer		 ' Write Array Buffer Index Increment
		Dim sourceIndex As Integer

		Try
			'===========================

			' Set up Mfg Data to be written to engine; 

			WriteData = (Me.txtEngineCabNumber.Text.PadLeft(32, " "))
			WriteData &= (Me.txtEngineRoadName.Text.PadLeft(32, " "))
			WriteData &= (Me.txtEngineName.Text.PadLeft(32, " "))

			' This serial block is the dealer number (6), yymmdd (6), the product number (7) and
			' the next serial number, padded left to 32. For example, dealer "123", product "42"
			' and last serial "99" give "   123" + yymmdd + "0000042" + "100", which is 22
			' characters before padding.
			strBuffer = My.Settings.DealerNumber.PadLeft(6, " ")
			' Mid from position 3 takes the last two digits of the four-digit year.
			strBuffer &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
			strBuffer &= Now.Month.ToString.PadLeft(2, "0")
			strBuffer &= Now.Day.ToString.PadLeft(2, "0")
			strBuffer &= Me.txtMELMEZAProductNumber.Text.PadLeft(7, "0")

			'  ==========================================  NEW serial number format starting 1/23/2014
			strBuffer &= Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim  ' Add to end of serial number
			'  ======================================================================================

			WriteData &= strBuffer.PadLeft(32, " ")

			' Load current day date
			WriteData &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
			WriteData &= Now.Month.ToString.PadLeft(2, "0")
			WriteData &= Now.Day.ToString.PadLeft(2, "0")

			WriteData &= Me.txtDSPFilename.Text.PadLeft(32, " ")

			WriteData &= Me.txtPCBRevData.Text.PadLeft(32, " ")

			WriteData &= Me.txtSoundFilename.Text.PadLeft(32, " ")

			' Title = 32 Char; Zero pad product number, Telephone number with first 15 chars of customer name
			strBuffer = Me.txtMELMEZAProductNumber.Text.PadLeft(7, "0")
			strBuffer &= Me.txtPhoneNumber.Text.PadLeft(10, "0")
			' PadRight(32) followed by Substring(0, 15) always gives exactly 15 characters. Short
			' names are space-filled and long ones are cut, so 7 + 10 + 15 fills the 32-character
			' title.
			strBuffer &= Me.txtCustomerName.Text.Trim.PadRight(32, " ").Substring(0, 15)
			WriteData &= strBuffer.PadLeft(32, " ")

			'-------------------------------------------------------------------------------------------
			'  Translate ASCII data to bytes
			'-------------------------------------------------------------------------------------------


			' The hex text starts at index 15268. With every field at or under its width, the
			' record is 262 characters, so it fills indexes 15268 through 15791.
			destIndex = 15268

			For sourceIndex = 0 To (WriteData.Length - 1)

				' Each character becomes two bytes: the ASCII codes of its high and low hex
				' digits, in that order. For example, 'A' (0x41) is written as 52 ('4') then 49
				' ('1'). A character whose code is above 255 makes Convert.ToByte throw, and the
				' Catch below rewraps that error.
				c = Convert.ToByte(Val("&H" & Hex(AscW(WriteData.Chars(sourceIndex))).Trim))  ' Ascii character in hex format

				nibble = (c And &HF0) >> 4
				' Digit values 10 to 15 become 'A' to 'F' (+55), and 0 to 9 become '0' to '9'
				' (+48). m_byteCharArray must hold at least 15268 + 2 × WriteData.Length entries.
				m_EngineSerialPortAccess.m_byteCharArray(destIndex) = IIf(nibble >= 10, nibble + 55, nibble + 48)
				destIndex += 1
				nibble = c And &HFS
				m_EngineSerialPortAccess.m_byteCharArray(destIndex) = IIf(nibble >= 10, nibble + 55, nibble + 48)
				destIndex += 1
			Next


		Catch ex As Exception
			Throw New ApplicationException("System Error #1" + vbCrLf + ex.Message)
		End Try

	End Sub

#End Region

#Region "Write Manufacturing Data to File"
	Private Sub WriteMfgData()

		Dim strWriteFile, strData As String

		Try

			'======================================================
			' Append to end of text file 
			'------------------------------
			strData = Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab ' Mfg Serial Number (Line Count)
			strData &= My.Settings.DealerNumber & vbTab ' Mfg Dealer Number  (MELMEZA Data File # increments for each Dealer)
			strData &= Me.txtMELMEZAProductNumber.Text & vbTab 	 ' Mfg MELMEZA Product Number 
			' The dealer number, yymmdd, product number and serial are joined here with no tabs or
			' padding. The product number is not zero-padded here, unlike in the engine record.
			strData &= My.Settings.DealerNumber     ' MELMEZA Serial Number (Start processing here)
			strData &= Mid(Now.Year.ToString, 3, 2)
			strData &= Now.Month.ToString.PadLeft(2, "0")
			strData &= Now.Day.ToString.PadLeft(2, "0")
			strData &= Me.txtMELMEZAProductNumber.Text
		
			strData &= Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab ' MELMEZA Serial Number (End of Processing here)

			strData &= Me.txtEngineCabNumber.Text.Trim & vbTab 		 ' Mfg Cab Number
			strData &= Me.txtEngineRoadName.Text.Trim & vbTab   ' Mfg Road name
			strData &= Me.txtEngineName.Text.Trim & vbTab 	   ' Mfg Locomotive Name
			strData &= Me.txtPCBRevData.Text.Trim & vbTab 	   ' Mfg PCB Revision Code (like 010a)
			strData &= Me.txtSoundFilename.Text.Trim & vbTab 	 ' Mfg Engine Quality Filename:
			strData &= Str(Now.Year).Trim & "/" & Str(Now.Month).Trim.PadLeft(2, "0") & "/" & Str(Now.Day).Trim.PadLeft(2, "0") & vbTab


			strData &= Me.txtDSPFilename.Text.Trim & vbTab    	 ' Mfg Codename (DSP Filename)

			'  ==========================================================================================
			'  Dealer Customer Data 
			strData &= Me.txtCustomerName.Text.Trim & vbTab 	 ' Consumer Name
			strData &= Me.txtAddress1.Text.Trim & vbTab  ' Street Address Line 1
			strData &= Me.txtAddress2.Text.Trim & vbTab ' Street Address Line 2
			strData &= Me.txtCity.Text.Trim & vbTab   	' City
			strData &= Me.txtState.Text.Trim & vbTab   	' State
			strData &= Me.txtZip.Text.Trim & vbTab   	' Zip
			strData &= Me.txtPhoneNumber.Text.Trim & vbTab  ' Telephone Number
			strData &= Me.txtEmail.Text.Trim & vbCrLf      	' end with carriage return/line feed


			' There is one log per dealer, kept in the application folder. With append set to
			' True, WriteAllText creates the file if it is missing and otherwise adds to its end.
			strWriteFile = Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"

			My.Computer.FileSystem.WriteAllText(strWriteFile, strData, True)

			'  ==========================================  NEW serial number format starting 1/23/2014
			My.Settings.LastSerialNumber = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
			'  ========================================================================================

		Catch ex As Exception
			Throw New ApplicationException("System Error #1" + vbCrLf + ex.Message)
		End Try

	End Sub
#End Region

#Region "Link Customer Data to Mfg Data and Send Data to the Engine"
	Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click

		'-------------------------------------------------------------------------------------------------------------
		'  Start State Machine to identify TIU 
		'-------------------------------------------------------------------------------------------------------------

		m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
		Me.tmrStateMachine.Enabled = True
	End Sub

#End Region

#Region "Initialize - Prep for Data Entry"
	Private Sub frmSendingMfgDataToEngine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'----------------------------------------------------------------
		' Enables user to review previously entered Dealer Data 
		Me.txtCustomerName.Text = My.Settings.MfgDataCustomerName
		Me.txtAddress1.Text = My.Settings.MfgDataAddress1
		Me.txtAddress2.Text = My.Settings.MfgDataAddress2
		Me.txtCity.Text = My.Settings.MfgDataCity
		Me.txtState.Text = My.Settings.MfgDataState
		Me.txtZip.Text = My.Settings.MfgDataZip
		Me.txtEmail.Text = My.Settings.MfgDataEmail
		Me.txtPhoneNumber.Text = My.Settings.MfgDataTelephone

		Me.txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
		Me.txtEngineRoadName.Text = My.Settings.MfgDataRoadName
		Me.txtEngineName.Text = My.Settings.MfgDataEngineName
		Me.txtMELMEZAProductNumber.Text = My.Settings.MfgDataMELMEZAProductNumber
		Me.txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
		Me.txtSoundFilename.Text = My.Settings.MfgDataSoundFilename
		Me.txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename

	End Sub

#End Region

End Class
