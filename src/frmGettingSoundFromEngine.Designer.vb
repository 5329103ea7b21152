<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGettingSoundFromEngine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGettingSoundFromEngine))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpStatusBox = New System.Windows.Forms.GroupBox()
        Me.lblEngineMemory = New System.Windows.Forms.Label()
        Me.lblEngineAddress = New System.Windows.Forms.Label()
        Me.lblEngineType = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblEngineState = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pbSendDataTotal = New System.Windows.Forms.ProgressBar()
        Me.pnlProgramming = New System.Windows.Forms.Panel()
        Me.pbSendData = New System.Windows.Forms.ProgressBar()
        Me.lblLoadTime = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.dlgSaveSoundFile = New System.Windows.Forms.SaveFileDialog()
        Me.clbStatus = New System.Windows.Forms.CheckedListBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.lnkDetails = New System.Windows.Forms.LinkLabel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblTIUFound = New System.Windows.Forms.Label()
        Me.btnStartTIUSearch = New System.Windows.Forms.Button()
        Me.grpStatusBox.SuspendLayout()
        Me.pnlInstructions.SuspendLayout()
        Me.pnlProgramming.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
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
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(509, 370)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(131, 66)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(157, 9)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(336, 20)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Getting the Sound File from the Engine"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(7, 58)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        Me.lblStatus.TabIndex = 0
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
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 118)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(436, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "3) Place the Engine you wish to get the Sound file from on the track."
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
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblEngineMemory)
        Me.grpStatusBox.Controls.Add(Me.lblEngineAddress)
        Me.grpStatusBox.Controls.Add(Me.lblEngineType)
        Me.grpStatusBox.Controls.Add(Me.Label15)
        Me.grpStatusBox.Controls.Add(Me.Label14)
        Me.grpStatusBox.Controls.Add(Me.Label13)
        Me.grpStatusBox.Controls.Add(Me.lblEngineState)
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(14, 353)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Size = New System.Drawing.Size(470, 94)
        Me.grpStatusBox.TabIndex = 11
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(401, 34)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.Size = New System.Drawing.Size(55, 17)
        Me.lblEngineMemory.TabIndex = 8
        Me.lblEngineMemory.Text = "15 Meg"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(213, 34)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.Size = New System.Drawing.Size(24, 17)
        Me.lblEngineAddress.TabIndex = 7
        Me.lblEngineAddress.Text = "??"
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.Location = New System.Drawing.Point(309, 34)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.Size = New System.Drawing.Size(24, 17)
        Me.lblEngineType.TabIndex = 6
        Me.lblEngineType.Text = "??"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(365, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 17)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Memory:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(149, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 17)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Address:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(279, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 17)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Type:"
        '
        'lblEngineState
        '
        Me.lblEngineState.AutoSize = True
        Me.lblEngineState.Location = New System.Drawing.Point(55, 34)
        Me.lblEngineState.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEngineState.Name = "lblEngineState"
        Me.lblEngineState.Size = New System.Drawing.Size(84, 17)
        Me.lblEngineState.TabIndex = 2
        Me.lblEngineState.Text = "Searching..."
        Me.lblEngineState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 17)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 17)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Engine:"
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
        Me.pnlInstructions.Location = New System.Drawing.Point(0, 47)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(655, 283)
        Me.pnlInstructions.TabIndex = 2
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
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(249, 132)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(99, 17)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "00% Complete"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbSendDataTotal
        '
        Me.pbSendDataTotal.Location = New System.Drawing.Point(5, 80)
        Me.pbSendDataTotal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendDataTotal.Name = "pbSendDataTotal"
        Me.pbSendDataTotal.Size = New System.Drawing.Size(589, 30)
        Me.pbSendDataTotal.TabIndex = 0
        '
        'pnlProgramming
        '
        Me.pnlProgramming.Controls.Add(Me.pbSendData)
        Me.pnlProgramming.Controls.Add(Me.lblLoadTime)
        Me.pnlProgramming.Controls.Add(Me.Label17)
        Me.pnlProgramming.Controls.Add(Me.Label16)
        Me.pnlProgramming.Controls.Add(Me.Label10)
        Me.pnlProgramming.Controls.Add(Me.lblStartTime)
        Me.pnlProgramming.Controls.Add(Me.lblFileName)
        Me.pnlProgramming.Controls.Add(Me.Label9)
        Me.pnlProgramming.Controls.Add(Me.pbSendDataTotal)
        Me.pnlProgramming.Controls.Add(Me.lblProgress)
        Me.pnlProgramming.Location = New System.Drawing.Point(29, 32)
        Me.pnlProgramming.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlProgramming.Name = "pnlProgramming"
        Me.pnlProgramming.Size = New System.Drawing.Size(596, 316)
        Me.pnlProgramming.TabIndex = 12
        Me.pnlProgramming.Visible = False
        '
        'pbSendData
        '
        Me.pbSendData.Location = New System.Drawing.Point(5, 105)
        Me.pbSendData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendData.Name = "pbSendData"
        Me.pbSendData.Size = New System.Drawing.Size(589, 14)
        Me.pbSendData.TabIndex = 19
        '
        'lblLoadTime
        '
        Me.lblLoadTime.AutoSize = True
        Me.lblLoadTime.Location = New System.Drawing.Point(372, 199)
        Me.lblLoadTime.Name = "lblLoadTime"
        Me.lblLoadTime.Size = New System.Drawing.Size(74, 17)
        Me.lblLoadTime.TabIndex = 18
        Me.lblLoadTime.Text = "2 HOURS."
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
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(229, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(137, 20)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "PLEASE WAIT!"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 231)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(463, 34)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "IF THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY A" & _
            "GAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(231, 150)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(138, 17)
        Me.lblStartTime.TabIndex = 15
        Me.lblStartTime.Text = "Started at: 12:00 PM"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(107, 59)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(59, 17)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "Label10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 59)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 17)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Saving to File: "
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'dlgSaveSoundFile
        '
        Me.dlgSaveSoundFile.DefaultExt = "melmeza"
        Me.dlgSaveSoundFile.Filter = "Engine Sound files (*.melmeza)|*.melmeza"
        Me.dlgSaveSoundFile.InitialDirectory = """C:\Downloads"""
        Me.dlgSaveSoundFile.Title = "Save Engine Sound File to"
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
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(67, 82)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(463, 68)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "ESTABLISHING COMMUNICATIONS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IF THE PROCESS STA" & _
            "LLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lnkDetails)
        Me.pnlStatus.Controls.Add(Me.clbStatus)
        Me.pnlStatus.Controls.Add(Me.Label19)
        Me.pnlStatus.Controls.Add(Me.Label18)
        Me.pnlStatus.Controls.Add(Me.lblTIUFound)
        Me.pnlStatus.Location = New System.Drawing.Point(27, 34)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(596, 283)
        Me.pnlStatus.TabIndex = 15
        Me.pnlStatus.Visible = False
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
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(229, 18)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(137, 20)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "PLEASE WAIT!"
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
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnStartTIUSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStartTIUSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(14, 370)
        Me.btnStartTIUSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(131, 66)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        Me.btnStartTIUSearch.UseVisualStyleBackColor = False
        '
        'frmGettingSoundFromEngine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 459)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.pnlProgramming)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGettingSoundFromEngine"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Getting the Sound File from the Engine"
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.pnlProgramming.ResumeLayout(False)
        Me.pnlProgramming.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dlgSaveSoundFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents lblLoadTime As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
End Class
