<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGettingMfgDataFromEngine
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.grpMfgData = New System.Windows.Forms.GroupBox()
        Me.LabelCabNumber = New System.Windows.Forms.Label()
        Me.lblCabNumber = New System.Windows.Forms.Label()
        Me.LabelRoadName = New System.Windows.Forms.Label()
        Me.lblRoadName = New System.Windows.Forms.Label()
        Me.LabelEngineName = New System.Windows.Forms.Label()
        Me.lblEngineName = New System.Windows.Forms.Label()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.LabelDSPFilename = New System.Windows.Forms.Label()
        Me.lblDSPFilename = New System.Windows.Forms.Label()
        Me.LabelPCBRevData = New System.Windows.Forms.Label()
        Me.lblPCBRevData = New System.Windows.Forms.Label()
        Me.LabelSoundFilename = New System.Windows.Forms.Label()
        Me.lblSoundFilename = New System.Windows.Forms.Label()
        Me.LabelMfgTitle = New System.Windows.Forms.Label()
        Me.lblMfgTitle = New System.Windows.Forms.Label()
        Me.lblNoMfgData = New System.Windows.Forms.Label()
        Me.grpStatusBox = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblEngineState = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblEngineAddress = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblEngineMemory = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnStartTIUSearch = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.pnlInstructions.SuspendLayout()
        Me.grpMfgData.SuspendLayout()
        Me.grpStatusBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(130, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "Getting the Serial Number Data from the Engine"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and press START when ready."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "1)  Close ALL other programs running on the PC."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "2)  Disconnect All Power to the TIU Inputs."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "3) Place the Engine you wish to get the Serial Number Data from on the track."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 151)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "4) Remove all the other Engines from the track."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 185)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "5) Connect the TIU Output to the Track."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 217)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "6)  Connect the TIU 9 pin serial connector Between the PC and the TIU."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 250)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "7)  Apply Power to the TIU Input."
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Controls.Add(Me.Label5)
        Me.pnlInstructions.Controls.Add(Me.Label6)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.Label8)
        Me.pnlInstructions.Controls.Add(Me.Label12)
        Me.pnlInstructions.Location = New System.Drawing.Point(0, 47)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(655, 283)
        Me.pnlInstructions.TabIndex = 2
        '
        'LabelCabNumber
        '
        Me.LabelCabNumber.AutoSize = True
        Me.LabelCabNumber.Location = New System.Drawing.Point(10, 22)
        Me.LabelCabNumber.Name = "LabelCabNumber"
        Me.LabelCabNumber.Text = "Cab Number:"
        '
        'lblCabNumber
        '
        Me.lblCabNumber.AutoSize = True
        Me.lblCabNumber.Location = New System.Drawing.Point(190, 22)
        Me.lblCabNumber.Name = "lblCabNumber"
        Me.lblCabNumber.Text = ""
        '
        'LabelRoadName
        '
        Me.LabelRoadName.AutoSize = True
        Me.LabelRoadName.Location = New System.Drawing.Point(10, 48)
        Me.LabelRoadName.Name = "LabelRoadName"
        Me.LabelRoadName.Text = "Road Name:"
        '
        'lblRoadName
        '
        Me.lblRoadName.AutoSize = True
        Me.lblRoadName.Location = New System.Drawing.Point(190, 48)
        Me.lblRoadName.Name = "lblRoadName"
        Me.lblRoadName.Text = ""
        '
        'LabelEngineName
        '
        Me.LabelEngineName.AutoSize = True
        Me.LabelEngineName.Location = New System.Drawing.Point(10, 74)
        Me.LabelEngineName.Name = "LabelEngineName"
        Me.LabelEngineName.Text = "Engine Name:"
        '
        'lblEngineName
        '
        Me.lblEngineName.AutoSize = True
        Me.lblEngineName.Location = New System.Drawing.Point(190, 74)
        Me.lblEngineName.Name = "lblEngineName"
        Me.lblEngineName.Text = ""
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.AutoSize = True
        Me.LabelSerialNumber.Location = New System.Drawing.Point(10, 100)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Text = "Serial Number:"
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Location = New System.Drawing.Point(190, 100)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Text = ""
        '
        'LabelDate
        '
        Me.LabelDate.AutoSize = True
        Me.LabelDate.Location = New System.Drawing.Point(10, 126)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Text = "Date:"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(190, 126)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Text = ""
        '
        'LabelDSPFilename
        '
        Me.LabelDSPFilename.AutoSize = True
        Me.LabelDSPFilename.Location = New System.Drawing.Point(10, 152)
        Me.LabelDSPFilename.Name = "LabelDSPFilename"
        Me.LabelDSPFilename.Text = "DSP Code Filename:"
        '
        'lblDSPFilename
        '
        Me.lblDSPFilename.AutoSize = True
        Me.lblDSPFilename.Location = New System.Drawing.Point(190, 152)
        Me.lblDSPFilename.Name = "lblDSPFilename"
        Me.lblDSPFilename.Text = ""
        '
        'LabelPCBRevData
        '
        Me.LabelPCBRevData.AutoSize = True
        Me.LabelPCBRevData.Location = New System.Drawing.Point(10, 178)
        Me.LabelPCBRevData.Name = "LabelPCBRevData"
        Me.LabelPCBRevData.Text = "PCB Revision Data:"
        '
        'lblPCBRevData
        '
        Me.lblPCBRevData.AutoSize = True
        Me.lblPCBRevData.Location = New System.Drawing.Point(190, 178)
        Me.lblPCBRevData.Name = "lblPCBRevData"
        Me.lblPCBRevData.Text = ""
        '
        'LabelSoundFilename
        '
        Me.LabelSoundFilename.AutoSize = True
        Me.LabelSoundFilename.Location = New System.Drawing.Point(10, 204)
        Me.LabelSoundFilename.Name = "LabelSoundFilename"
        Me.LabelSoundFilename.Text = "Sound Filename:"
        '
        'lblSoundFilename
        '
        Me.lblSoundFilename.AutoSize = True
        Me.lblSoundFilename.Location = New System.Drawing.Point(190, 204)
        Me.lblSoundFilename.Name = "lblSoundFilename"
        Me.lblSoundFilename.Text = ""
        '
        'LabelMfgTitle
        '
        Me.LabelMfgTitle.AutoSize = True
        Me.LabelMfgTitle.Location = New System.Drawing.Point(10, 230)
        Me.LabelMfgTitle.Name = "LabelMfgTitle"
        Me.LabelMfgTitle.Text = "Product/Telephone/Name:"
        '
        'lblMfgTitle
        '
        Me.lblMfgTitle.AutoSize = True
        Me.lblMfgTitle.Location = New System.Drawing.Point(190, 230)
        Me.lblMfgTitle.Name = "lblMfgTitle"
        Me.lblMfgTitle.Text = ""
        '
        'lblNoMfgData
        '
        Me.lblNoMfgData.AutoSize = True
        Me.lblNoMfgData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoMfgData.Location = New System.Drawing.Point(10, 262)
        Me.lblNoMfgData.Name = "lblNoMfgData"
        Me.lblNoMfgData.Text = "The Engine holds no Serial Number Data."
        Me.lblNoMfgData.Visible = False
        '
        'grpMfgData
        '
        Me.grpMfgData.Controls.Add(Me.LabelCabNumber)
        Me.grpMfgData.Controls.Add(Me.lblCabNumber)
        Me.grpMfgData.Controls.Add(Me.LabelRoadName)
        Me.grpMfgData.Controls.Add(Me.lblRoadName)
        Me.grpMfgData.Controls.Add(Me.LabelEngineName)
        Me.grpMfgData.Controls.Add(Me.lblEngineName)
        Me.grpMfgData.Controls.Add(Me.LabelSerialNumber)
        Me.grpMfgData.Controls.Add(Me.lblSerialNumber)
        Me.grpMfgData.Controls.Add(Me.LabelDate)
        Me.grpMfgData.Controls.Add(Me.lblDate)
        Me.grpMfgData.Controls.Add(Me.LabelDSPFilename)
        Me.grpMfgData.Controls.Add(Me.lblDSPFilename)
        Me.grpMfgData.Controls.Add(Me.LabelPCBRevData)
        Me.grpMfgData.Controls.Add(Me.lblPCBRevData)
        Me.grpMfgData.Controls.Add(Me.LabelSoundFilename)
        Me.grpMfgData.Controls.Add(Me.lblSoundFilename)
        Me.grpMfgData.Controls.Add(Me.LabelMfgTitle)
        Me.grpMfgData.Controls.Add(Me.lblMfgTitle)
        Me.grpMfgData.Controls.Add(Me.lblNoMfgData)
        Me.grpMfgData.Location = New System.Drawing.Point(14, 40)
        Me.grpMfgData.Name = "grpMfgData"
        Me.grpMfgData.Size = New System.Drawing.Size(625, 300)
        Me.grpMfgData.TabIndex = 3
        Me.grpMfgData.TabStop = False
        Me.grpMfgData.Text = "Serial Number Data"
        Me.grpMfgData.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Engine:"
        '
        'lblEngineState
        '
        Me.lblEngineState.AutoSize = True
        Me.lblEngineState.Location = New System.Drawing.Point(55, 34)
        Me.lblEngineState.Name = "lblEngineState"
        Me.lblEngineState.Text = "Searching..."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(149, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Address:"
        '
        'lblEngineAddress
        '
        Me.lblEngineAddress.AutoSize = True
        Me.lblEngineAddress.Location = New System.Drawing.Point(213, 34)
        Me.lblEngineAddress.Name = "lblEngineAddress"
        Me.lblEngineAddress.Text = "??"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(365, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Memory:"
        '
        'lblEngineMemory
        '
        Me.lblEngineMemory.AutoSize = True
        Me.lblEngineMemory.Location = New System.Drawing.Point(401, 34)
        Me.lblEngineMemory.Name = "lblEngineMemory"
        Me.lblEngineMemory.Text = "??"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(7, 58)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Text = ""
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblEngineState)
        Me.grpStatusBox.Controls.Add(Me.Label14)
        Me.grpStatusBox.Controls.Add(Me.lblEngineAddress)
        Me.grpStatusBox.Controls.Add(Me.Label15)
        Me.grpStatusBox.Controls.Add(Me.lblEngineMemory)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(14, 353)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Size = New System.Drawing.Size(470, 94)
        Me.grpStatusBox.TabIndex = 4
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(14, 370)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(131, 66)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(509, 370)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(131, 66)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "CANCEL"
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'frmGettingMfgDataFromEngine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 459)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.grpMfgData)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGettingMfgDataFromEngine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Getting the Serial Number Data from the Engine"
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.grpMfgData.ResumeLayout(False)
        Me.grpMfgData.PerformLayout()
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents grpMfgData As System.Windows.Forms.GroupBox
    Friend WithEvents LabelCabNumber As System.Windows.Forms.Label
    Friend WithEvents lblCabNumber As System.Windows.Forms.Label
    Friend WithEvents LabelRoadName As System.Windows.Forms.Label
    Friend WithEvents lblRoadName As System.Windows.Forms.Label
    Friend WithEvents LabelEngineName As System.Windows.Forms.Label
    Friend WithEvents lblEngineName As System.Windows.Forms.Label
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelDate As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents LabelDSPFilename As System.Windows.Forms.Label
    Friend WithEvents lblDSPFilename As System.Windows.Forms.Label
    Friend WithEvents LabelPCBRevData As System.Windows.Forms.Label
    Friend WithEvents lblPCBRevData As System.Windows.Forms.Label
    Friend WithEvents LabelSoundFilename As System.Windows.Forms.Label
    Friend WithEvents lblSoundFilename As System.Windows.Forms.Label
    Friend WithEvents LabelMfgTitle As System.Windows.Forms.Label
    Friend WithEvents lblMfgTitle As System.Windows.Forms.Label
    Friend WithEvents lblNoMfgData As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
End Class
