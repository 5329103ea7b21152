Partial Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendingMfgDataToEngineWithSound))
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblEngineType = New System.Windows.Forms.Label
        Me.lblEngineAddress = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lnkDetails = New System.Windows.Forms.LinkLabel
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.clbStatus = New System.Windows.Forms.CheckedListBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblTIUFound = New System.Windows.Forms.Label
        Me.lblEngineState = New System.Windows.Forms.Label
        Me.lblPowerWarning = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMELMEZAProductNumber = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dlgOpenSoundFile = New System.Windows.Forms.OpenFileDialog
        Me.pnlInstructions = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.grpStatusBox = New System.Windows.Forms.GroupBox
        Me.lblFileType = New System.Windows.Forms.Label
        Me.lblFileMemory = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.lblFileLoaded = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.lblEngineMemory = New System.Windows.Forms.Label
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.lblProgress = New System.Windows.Forms.Label
        Me.pbSendDataTotal = New System.Windows.Forms.ProgressBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblLoadTime = New System.Windows.Forms.Label
        Me.pbSendData = New System.Windows.Forms.ProgressBar
        Me.lblRetryRate = New System.Windows.Forms.Label
        Me.pnlProgramming = New System.Windows.Forms.Panel
        Me.lblFileName = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtMELMEZAProductNumber = New System.Windows.Forms.MaskedTextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.txtEngineName = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtDSPFilename = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtSoundFilename = New System.Windows.Forms.TextBox
        Me.txtEngineCabNumber = New System.Windows.Forms.TextBox
        Me.txtPCBRevData = New System.Windows.Forms.TextBox
        Me.txtEngineRoadName = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.pnlCustomerData = New System.Windows.Forms.Panel
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnOKDataEntry = New System.Windows.Forms.Button
        Me.btnCancelDataEntry = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtPhoneNumber = New System.Windows.Forms.MaskedTextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtZip = New System.Windows.Forms.MaskedTextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.btnStartTIUSearch = New System.Windows.Forms.Button
        Me.pnlStatus.SuspendLayout()
        Me.pnlInstructions.SuspendLayout()
        Me.grpStatusBox.SuspendLayout()
        Me.pnlProgramming.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlCustomerData.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(57, 9)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(548, 20)
        Me.lblTitle.TabIndex = 19
        Me.lblTitle.Text = "Sending the Serial Number Data to the Engine with a Sound File"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(363, 107)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 17)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Memory:"
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.Location = New System.Drawing.Point(307, 124)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.Size = New System.Drawing.Size(24, 17)
        Me.lblEngineType.TabIndex = 6
        Me.lblEngineType.Text = "??"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(211, 124)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.Size = New System.Drawing.Size(24, 17)
        Me.lblEngineAddress.TabIndex = 7
        Me.lblEngineAddress.Text = "??"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(147, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 17)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Address:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(276, 107)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 17)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Type:"
        '
        'lnkDetails
        '
        Me.lnkDetails.AutoSize = True
        Me.lnkDetails.Location = New System.Drawing.Point(273, 151)
        Me.lnkDetails.Name = "lnkDetails"
        Me.lnkDetails.Size = New System.Drawing.Size(51, 17)
        Me.lnkDetails.TabIndex = 7
        Me.lnkDetails.TabStop = True
        Me.lnkDetails.Text = "Details"
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lnkDetails)
        Me.pnlStatus.Controls.Add(Me.clbStatus)
        Me.pnlStatus.Controls.Add(Me.Label22)
        Me.pnlStatus.Controls.Add(Me.Label21)
        Me.pnlStatus.Controls.Add(Me.lblTIUFound)
        Me.pnlStatus.Location = New System.Drawing.Point(27, 41)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(596, 283)
        Me.pnlStatus.TabIndex = 23
        Me.pnlStatus.Visible = False
        '
        'clbStatus
        '
        Me.clbStatus.FormattingEnabled = True
        Me.clbStatus.Location = New System.Drawing.Point(75, 171)
        Me.clbStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.clbStatus.Name = "clbStatus"
        Me.clbStatus.Size = New System.Drawing.Size(455, 89)
        Me.clbStatus.TabIndex = 6
        Me.clbStatus.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(229, 18)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(137, 20)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "PLEASE WAIT!"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(67, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(463, 68)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "ESTABLISHING COMMUNICATIONS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IF THE PROCESS STALL" & _
            "S FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTIUFound
        '
        Me.lblTIUFound.AutoSize = True
        Me.lblTIUFound.Location = New System.Drawing.Point(223, 52)
        Me.lblTIUFound.Name = "lblTIUFound"
        Me.lblTIUFound.Size = New System.Drawing.Size(151, 17)
        Me.lblTIUFound.TabIndex = 2
        Me.lblTIUFound.Text = "TIU FOUND ON COM1"
        '
        'lblEngineState
        '
        Me.lblEngineState.AutoSize = True
        Me.lblEngineState.Location = New System.Drawing.Point(52, 124)
        Me.lblEngineState.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEngineState.Name = "lblEngineState"
        Me.lblEngineState.Size = New System.Drawing.Size(84, 17)
        Me.lblEngineState.TabIndex = 2
        Me.lblEngineState.Text = "Searching..."
        Me.lblEngineState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPowerWarning
        '
        Me.lblPowerWarning.AutoSize = True
        Me.lblPowerWarning.BackColor = System.Drawing.Color.Red
        Me.lblPowerWarning.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPowerWarning.Location = New System.Drawing.Point(47, 326)
        Me.lblPowerWarning.Name = "lblPowerWarning"
        Me.lblPowerWarning.Size = New System.Drawing.Size(567, 17)
        Me.lblPowerWarning.TabIndex = 20
        Me.lblPowerWarning.Text = " WARNING:  DO NOT REMOVE ENGINE OR POWER FROM TRACK DURING LOADING "
        Me.lblPowerWarning.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 107)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 17)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Engine:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(4, 148)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(20, 17)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "   "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(211, 55)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(81, 17)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Serial Num:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(334, 55)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 17)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Product Num:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 118)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(431, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "3) Place the Engine you wish to send the Sound file to on the track."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 34)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and press START when ready." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMELMEZAProductNumber
        '
        Me.lblMELMEZAProductNumber.AutoSize = True
        Me.lblMELMEZAProductNumber.Location = New System.Drawing.Point(370, 71)
        Me.lblMELMEZAProductNumber.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMELMEZAProductNumber.Name = "lblMELMEZAProductNumber"
        Me.lblMELMEZAProductNumber.Size = New System.Drawing.Size(24, 17)
        Me.lblMELMEZAProductNumber.TabIndex = 13
        Me.lblMELMEZAProductNumber.Text = "??"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 217)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(457, 17)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "6)  Connect the TIU 9 pin serial connector Between the PC and the TIU."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 52)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(316, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "1)  Close ALL other programs running on the PC."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 185)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(258, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "5) Connect the TIU Output to the Track."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 85)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(273, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "2)  Disconnect All Power to the TIU Inputs."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 151)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(306, 17)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "4) Remove all the other Engines from the track."
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(510, 411)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(131, 66)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.Visible = False
        '
        'dlgOpenSoundFile
        '
        Me.dlgOpenSoundFile.Filter = "Engine Sound files (*.melmeza)|*.melmeza"
        Me.dlgOpenSoundFile.Title = "Select an Engine Sound File"
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.Label12)
        Me.pnlInstructions.Controls.Add(Me.Label5)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label8)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Controls.Add(Me.Label6)
        Me.pnlInstructions.Location = New System.Drawing.Point(2, 47)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(655, 283)
        Me.pnlInstructions.TabIndex = 18
        Me.pnlInstructions.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 250)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(212, 17)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "7)  Apply Power to the TIU Input."
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Location = New System.Drawing.Point(246, 71)
        Me.lblSerialNumber.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(24, 17)
        Me.lblSerialNumber.TabIndex = 14
        Me.lblSerialNumber.Text = "??"
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblFileType)
        Me.grpStatusBox.Controls.Add(Me.lblFileMemory)
        Me.grpStatusBox.Controls.Add(Me.Label18)
        Me.grpStatusBox.Controls.Add(Me.Label44)
        Me.grpStatusBox.Controls.Add(Me.lblFileLoaded)
        Me.grpStatusBox.Controls.Add(Me.Label45)
        Me.grpStatusBox.Controls.Add(Me.lblSerialNumber)
        Me.grpStatusBox.Controls.Add(Me.lblMELMEZAProductNumber)
        Me.grpStatusBox.Controls.Add(Me.Label20)
        Me.grpStatusBox.Controls.Add(Me.Label19)
        Me.grpStatusBox.Controls.Add(Me.lblEngineMemory)
        Me.grpStatusBox.Controls.Add(Me.lblEngineAddress)
        Me.grpStatusBox.Controls.Add(Me.lblEngineType)
        Me.grpStatusBox.Controls.Add(Me.Label15)
        Me.grpStatusBox.Controls.Add(Me.Label14)
        Me.grpStatusBox.Controls.Add(Me.Label13)
        Me.grpStatusBox.Controls.Add(Me.lblEngineState)
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(16, 354)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Size = New System.Drawing.Size(470, 177)
        Me.grpStatusBox.TabIndex = 22
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'lblFileType
        '
        Me.lblFileType.AutoSize = True
        Me.lblFileType.Location = New System.Drawing.Point(48, 71)
        Me.lblFileType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(24, 17)
        Me.lblFileType.TabIndex = 20
        Me.lblFileType.Text = "??"
        '
        'lblFileMemory
        '
        Me.lblFileMemory.AutoSize = True
        Me.lblFileMemory.Location = New System.Drawing.Point(150, 71)
        Me.lblFileMemory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileMemory.Name = "lblFileMemory"
        Me.lblFileMemory.Size = New System.Drawing.Size(24, 17)
        Me.lblFileMemory.TabIndex = 19
        Me.lblFileMemory.Text = "??"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(120, 55)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 17)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "File Size:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(15, 55)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(70, 17)
        Me.Label44.TabIndex = 17
        Me.Label44.Text = "File Type:"
        '
        'lblFileLoaded
        '
        Me.lblFileLoaded.AutoSize = True
        Me.lblFileLoaded.Location = New System.Drawing.Point(89, 32)
        Me.lblFileLoaded.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileLoaded.Name = "lblFileLoaded"
        Me.lblFileLoaded.Size = New System.Drawing.Size(42, 17)
        Me.lblFileLoaded.TabIndex = 16
        Me.lblFileLoaded.Text = "None"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(4, 32)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(86, 17)
        Me.Label45.TabIndex = 15
        Me.Label45.Text = "File Loaded:"
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(399, 124)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.Size = New System.Drawing.Size(24, 17)
        Me.lblEngineMemory.TabIndex = 8
        Me.lblEngineMemory.Text = "??"
        '
        'SerialPort1
        '
        Me.SerialPort1.Handshake = System.IO.Ports.Handshake.RequestToSend
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(249, 130)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(99, 17)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "00% Complete"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbSendDataTotal
        '
        Me.pbSendDataTotal.Location = New System.Drawing.Point(4, 79)
        Me.pbSendDataTotal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendDataTotal.Name = "pbSendDataTotal"
        Me.pbSendDataTotal.Size = New System.Drawing.Size(589, 30)
        Me.pbSendDataTotal.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 231)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(463, 34)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "IF THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(229, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(137, 20)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "PLEASE WAIT!"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(111, 199)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(256, 17)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "LOAD TIME IS TYPICALLY LESS THEN"
        '
        'lblLoadTime
        '
        Me.lblLoadTime.AutoSize = True
        Me.lblLoadTime.Location = New System.Drawing.Point(372, 199)
        Me.lblLoadTime.Name = "lblLoadTime"
        Me.lblLoadTime.Size = New System.Drawing.Size(93, 17)
        Me.lblLoadTime.TabIndex = 18
        Me.lblLoadTime.Text = "20 MINUTES."
        '
        'pbSendData
        '
        Me.pbSendData.Location = New System.Drawing.Point(4, 103)
        Me.pbSendData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendData.Name = "pbSendData"
        Me.pbSendData.Size = New System.Drawing.Size(589, 14)
        Me.pbSendData.TabIndex = 19
        '
        'lblRetryRate
        '
        Me.lblRetryRate.AutoSize = True
        Me.lblRetryRate.BackColor = System.Drawing.Color.Yellow
        Me.lblRetryRate.Location = New System.Drawing.Point(171, 165)
        Me.lblRetryRate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRetryRate.Name = "lblRetryRate"
        Me.lblRetryRate.Size = New System.Drawing.Size(0, 17)
        Me.lblRetryRate.TabIndex = 20
        '
        'pnlProgramming
        '
        Me.pnlProgramming.Controls.Add(Me.lblFileName)
        Me.pnlProgramming.Controls.Add(Me.lblStartTime)
        Me.pnlProgramming.Controls.Add(Me.Label9)
        Me.pnlProgramming.Controls.Add(Me.lblRetryRate)
        Me.pnlProgramming.Controls.Add(Me.pbSendData)
        Me.pnlProgramming.Controls.Add(Me.lblLoadTime)
        Me.pnlProgramming.Controls.Add(Me.Label17)
        Me.pnlProgramming.Controls.Add(Me.Label16)
        Me.pnlProgramming.Controls.Add(Me.Label10)
        Me.pnlProgramming.Controls.Add(Me.pbSendDataTotal)
        Me.pnlProgramming.Controls.Add(Me.lblProgress)
        Me.pnlProgramming.Location = New System.Drawing.Point(30, 33)
        Me.pnlProgramming.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlProgramming.Name = "pnlProgramming"
        Me.pnlProgramming.Size = New System.Drawing.Size(596, 281)
        Me.pnlProgramming.TabIndex = 21
        Me.pnlProgramming.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(114, 55)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(59, 17)
        Me.lblFileName.TabIndex = 22
        Me.lblFileName.Text = "Label10"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(229, 146)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(138, 17)
        Me.lblStartTime.TabIndex = 23
        Me.lblStartTime.Text = "Started at: 12:00 PM"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 17)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Sending the File: "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtMELMEZAProductNumber)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.txtEngineName)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.txtDSPFilename)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.txtSoundFilename)
        Me.GroupBox2.Controls.Add(Me.txtEngineCabNumber)
        Me.GroupBox2.Controls.Add(Me.txtPCBRevData)
        Me.GroupBox2.Controls.Add(Me.txtEngineRoadName)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 198)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(646, 247)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Engine"
        '
        'txtMELMEZAProductNumber
        '
        Me.txtMELMEZAProductNumber.Location = New System.Drawing.Point(26, 139)
        Me.txtMELMEZAProductNumber.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtMELMEZAProductNumber.Mask = "0000000"
        Me.txtMELMEZAProductNumber.Name = "txtMELMEZAProductNumber"
        Me.txtMELMEZAProductNumber.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMELMEZAProductNumber.Size = New System.Drawing.Size(80, 22)
        Me.txtMELMEZAProductNumber.TabIndex = 2
        Me.txtMELMEZAProductNumber.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(23, 221)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(553, 17)
        Me.Label42.TabIndex = 61
        Me.Label42.Text = "NOTE: The first 16 spaces/characters in this field will be displayed on the DCS R" & _
            "emote"
        '
        'txtEngineName
        '
        Me.txtEngineName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineName.Location = New System.Drawing.Point(28, 195)
        Me.txtEngineName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtEngineName.MaxLength = 32
        Me.txtEngineName.Name = "txtEngineName"
        Me.txtEngineName.Size = New System.Drawing.Size(255, 22)
        Me.txtEngineName.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(25, 178)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(93, 17)
        Me.Label34.TabIndex = 58
        Me.Label34.Text = "Engine Name"
        '
        'txtDSPFilename
        '
        Me.txtDSPFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSPFilename.Location = New System.Drawing.Point(371, 39)
        Me.txtDSPFilename.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtDSPFilename.MaxLength = 32
        Me.txtDSPFilename.Name = "txtDSPFilename"
        Me.txtDSPFilename.Size = New System.Drawing.Size(255, 22)
        Me.txtDSPFilename.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 17)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Road Name"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(368, 71)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(110, 17)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "Sound Filename"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(25, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 17)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Cab Number"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(368, 120)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(127, 17)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "PCB Revision Data"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(368, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(134, 17)
        Me.Label28.TabIndex = 31
        Me.Label28.Text = "DSP Code Filename"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(23, 120)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(204, 17)
        Me.Label29.TabIndex = 34
        Me.Label29.Text = "MELMEZA Product Number (7 digits)"
        '
        'txtSoundFilename
        '
        Me.txtSoundFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtSoundFilename.Location = New System.Drawing.Point(371, 91)
        Me.txtSoundFilename.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSoundFilename.MaxLength = 32
        Me.txtSoundFilename.Name = "txtSoundFilename"
        Me.txtSoundFilename.Size = New System.Drawing.Size(255, 22)
        Me.txtSoundFilename.TabIndex = 5
        '
        'txtEngineCabNumber
        '
        Me.txtEngineCabNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineCabNumber.Location = New System.Drawing.Point(28, 39)
        Me.txtEngineCabNumber.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtEngineCabNumber.MaxLength = 32
        Me.txtEngineCabNumber.Name = "txtEngineCabNumber"
        Me.txtEngineCabNumber.Size = New System.Drawing.Size(255, 22)
        Me.txtEngineCabNumber.TabIndex = 0
        '
        'txtPCBRevData
        '
        Me.txtPCBRevData.BackColor = System.Drawing.SystemColors.Window
        Me.txtPCBRevData.Location = New System.Drawing.Point(371, 139)
        Me.txtPCBRevData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtPCBRevData.MaxLength = 32
        Me.txtPCBRevData.Name = "txtPCBRevData"
        Me.txtPCBRevData.Size = New System.Drawing.Size(255, 22)
        Me.txtPCBRevData.TabIndex = 6
        '
        'txtEngineRoadName
        '
        Me.txtEngineRoadName.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineRoadName.Location = New System.Drawing.Point(28, 91)
        Me.txtEngineRoadName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtEngineRoadName.MaxLength = 32
        Me.txtEngineRoadName.Name = "txtEngineRoadName"
        Me.txtEngineRoadName.Size = New System.Drawing.Size(255, 22)
        Me.txtEngineRoadName.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Red
        Me.Label23.Location = New System.Drawing.Point(14, 195)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(23, 29)
        Me.Label23.TabIndex = 62
        Me.Label23.Text = "*"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Red
        Me.Label43.Location = New System.Drawing.Point(12, 140)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(23, 29)
        Me.Label43.TabIndex = 63
        Me.Label43.Text = "*"
        '
        'pnlCustomerData
        '
        Me.pnlCustomerData.Controls.Add(Me.Label41)
        Me.pnlCustomerData.Controls.Add(Me.Label25)
        Me.pnlCustomerData.Controls.Add(Me.btnOKDataEntry)
        Me.pnlCustomerData.Controls.Add(Me.btnCancelDataEntry)
        Me.pnlCustomerData.Controls.Add(Me.GroupBox2)
        Me.pnlCustomerData.Controls.Add(Me.GroupBox1)
        Me.pnlCustomerData.Location = New System.Drawing.Point(2, 36)
        Me.pnlCustomerData.Name = "pnlCustomerData"
        Me.pnlCustomerData.Size = New System.Drawing.Size(655, 495)
        Me.pnlCustomerData.TabIndex = 25
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Red
        Me.Label41.Location = New System.Drawing.Point(16, 466)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(194, 17)
        Me.Label41.TabIndex = 61
        Me.Label41.Text = "* Indicates required fields"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(126, 6)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(403, 17)
        Me.Label25.TabIndex = 65
        Me.Label25.Text = "Enter customer information and then press OK when complete."
        '
        'btnOKDataEntry
        '
        Me.btnOKDataEntry.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOKDataEntry.Location = New System.Drawing.Point(466, 455)
        Me.btnOKDataEntry.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOKDataEntry.Name = "btnOKDataEntry"
        Me.btnOKDataEntry.Size = New System.Drawing.Size(89, 28)
        Me.btnOKDataEntry.TabIndex = 0
        Me.btnOKDataEntry.Text = "OK"
        '
        'btnCancelDataEntry
        '
        Me.btnCancelDataEntry.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancelDataEntry.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelDataEntry.Location = New System.Drawing.Point(563, 455)
        Me.btnCancelDataEntry.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelDataEntry.Name = "btnCancelDataEntry"
        Me.btnCancelDataEntry.Size = New System.Drawing.Size(89, 28)
        Me.btnCancelDataEntry.TabIndex = 1
        Me.btnCancelDataEntry.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.txtCity)
        Me.GroupBox1.Controls.Add(Me.txtAddress2)
        Me.GroupBox1.Controls.Add(Me.txtAddress1)
        Me.GroupBox1.Controls.Add(Me.txtState)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.txtCustomerName)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.txtPhoneNumber)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.txtZip)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 26)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(645, 166)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer Information"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(479, 138)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEmail.MaxLength = 32
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(140, 22)
        Me.txtEmail.TabIndex = 7
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(364, 43)
        Me.txtCity.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCity.MaxLength = 32
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(255, 22)
        Me.txtCity.TabIndex = 3
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(28, 122)
        Me.txtAddress2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAddress2.MaxLength = 32
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(255, 22)
        Me.txtAddress2.TabIndex = 2
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(28, 92)
        Me.txtAddress1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAddress1.MaxLength = 32
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(255, 22)
        Me.txtAddress1.TabIndex = 1
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(364, 93)
        Me.txtState.MaxLength = 32
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(80, 22)
        Me.txtState.TabIndex = 4
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(25, 21)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(45, 17)
        Me.Label30.TabIndex = 35
        Me.Label30.Text = "Name"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Location = New System.Drawing.Point(28, 43)
        Me.txtCustomerName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCustomerName.MaxLength = 32
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(255, 22)
        Me.txtCustomerName.TabIndex = 0
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(25, 72)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(60, 17)
        Me.Label31.TabIndex = 36
        Me.Label31.Text = "Address"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(361, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(31, 17)
        Me.Label32.TabIndex = 37
        Me.Label32.Text = "City"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(361, 73)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(41, 17)
        Me.Label33.TabIndex = 38
        Me.Label33.Text = "State"
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.Location = New System.Drawing.Point(479, 93)
        Me.txtPhoneNumber.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtPhoneNumber.Mask = "(999) 000-0000"
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtPhoneNumber.Size = New System.Drawing.Size(140, 22)
        Me.txtPhoneNumber.TabIndex = 6
        Me.txtPhoneNumber.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(476, 73)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(143, 17)
        Me.Label36.TabIndex = 40
        Me.Label36.Text = "Telephone (10 digits)"
        '
        'txtZip
        '
        Me.txtZip.AllowPromptAsInput = False
        Me.txtZip.Location = New System.Drawing.Point(364, 138)
        Me.txtZip.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtZip.Mask = "00000"
        Me.txtZip.Name = "txtZip"
        Me.txtZip.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtZip.Size = New System.Drawing.Size(80, 22)
        Me.txtZip.TabIndex = 5
        Me.txtZip.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txtZip.ValidatingType = GetType(Integer)
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(476, 119)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(42, 17)
        Me.Label37.TabIndex = 41
        Me.Label37.Text = "Email"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Red
        Me.Label38.Location = New System.Drawing.Point(342, 133)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(23, 29)
        Me.Label38.TabIndex = 55
        Me.Label38.Text = "*"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(464, 93)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(23, 29)
        Me.Label39.TabIndex = 53
        Me.Label39.Text = "*"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Red
        Me.Label40.Location = New System.Drawing.Point(12, 43)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(23, 29)
        Me.Label40.TabIndex = 52
        Me.Label40.Text = "*"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(364, 119)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(87, 17)
        Me.Label35.TabIndex = 39
        Me.Label35.Text = "Zip (5 digits)"
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnStartTIUSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStartTIUSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(16, 409)
        Me.btnStartTIUSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(131, 66)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        Me.btnStartTIUSearch.UseVisualStyleBackColor = False
        Me.btnStartTIUSearch.Visible = False
        '
        'frmSendingMfgDataToEngineWithSound
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 535)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblPowerWarning)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.pnlProgramming)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlInstructions)
        Me.Controls.Add(Me.pnlCustomerData)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSendingMfgDataToEngineWithSound"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send the Serial Number Data to the Engine with a Sound File"
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.pnlProgramming.ResumeLayout(False)
        Me.pnlProgramming.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlCustomerData.ResumeLayout(False)
        Me.pnlCustomerData.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
