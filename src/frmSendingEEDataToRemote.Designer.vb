<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendingEEDataToRemote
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
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlProgramming = New System.Windows.Forms.Panel()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.pbSendData = New System.Windows.Forms.ProgressBar()
        Me.pbSendDataTotal = New System.Windows.Forms.ProgressBar()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.lnkDetails = New System.Windows.Forms.LinkLabel()
        Me.clbStatus = New System.Windows.Forms.CheckedListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblTIUFound = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnStartTIUSearch = New System.Windows.Forms.Button()
        Me.grpStatusBox = New System.Windows.Forms.GroupBox()
        Me.lblFileLoaded = New System.Windows.Forms.Label()
        Me.dlgOpenEEDataFile = New System.Windows.Forms.OpenFileDialog()
        Me.pnlInstructions.SuspendLayout()
        Me.pnlProgramming.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.grpStatusBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.Label5)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Controls.Add(Me.Label6)
        Me.pnlInstructions.Location = New System.Drawing.Point(-1, 48)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(655, 283)
        Me.pnlInstructions.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 133)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(176, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "3)  Apply power to the TIU."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 34)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and press S" & _
            "TART when ready."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 52)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(419, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "1)  Connect the Remote to the TIU using the 4-wire handset cord."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 215)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(583, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "5)  Select : MENU-> SYSTEM->REMOTE SETUP->REMOTE BACKUP->LOAD FROM PC."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 94)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(461, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "2)   Connect the TIU 9 pin serial connector Between the PC and the TIU."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 174)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 17)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "4)  Turn on the Remote."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(225, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(137, 20)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "PLEASE WAIT!"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(67, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(463, 68)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "LOAD TIME IS TYPICALLY LESS THEN 15 MINUTES." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I" & _
            "F THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlProgramming
        '
        Me.pnlProgramming.Controls.Add(Me.lblStartTime)
        Me.pnlProgramming.Controls.Add(Me.pbSendData)
        Me.pnlProgramming.Controls.Add(Me.pbSendDataTotal)
        Me.pnlProgramming.Controls.Add(Me.Label12)
        Me.pnlProgramming.Controls.Add(Me.Label10)
        Me.pnlProgramming.Controls.Add(Me.lblFileName)
        Me.pnlProgramming.Controls.Add(Me.Label9)
        Me.pnlProgramming.Controls.Add(Me.lblProgress)
        Me.pnlProgramming.Location = New System.Drawing.Point(31, 48)
        Me.pnlProgramming.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlProgramming.Name = "pnlProgramming"
        Me.pnlProgramming.Size = New System.Drawing.Size(596, 268)
        Me.pnlProgramming.TabIndex = 19
        Me.pnlProgramming.Visible = False
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(225, 135)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(138, 17)
        Me.lblStartTime.TabIndex = 22
        Me.lblStartTime.Text = "Started at: 12:00 PM"
        '
        'pbSendData
        '
        Me.pbSendData.Location = New System.Drawing.Point(4, 105)
        Me.pbSendData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendData.Name = "pbSendData"
        Me.pbSendData.Size = New System.Drawing.Size(589, 14)
        Me.pbSendData.TabIndex = 21
        '
        'pbSendDataTotal
        '
        Me.pbSendDataTotal.Location = New System.Drawing.Point(4, 79)
        Me.pbSendDataTotal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pbSendDataTotal.Name = "pbSendDataTotal"
        Me.pbSendDataTotal.Size = New System.Drawing.Size(589, 30)
        Me.pbSendDataTotal.TabIndex = 20
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(105, 60)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(59, 17)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "Label10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 17)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Sending File: "
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(244, 119)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(99, 17)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "00% Complete"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Interval = 250
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lnkDetails)
        Me.pnlStatus.Controls.Add(Me.clbStatus)
        Me.pnlStatus.Controls.Add(Me.Label13)
        Me.pnlStatus.Controls.Add(Me.Label14)
        Me.pnlStatus.Controls.Add(Me.lblTIUFound)
        Me.pnlStatus.Location = New System.Drawing.Point(27, 48)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(596, 302)
        Me.pnlStatus.TabIndex = 20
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
        'clbStatus
        '
        Me.clbStatus.FormattingEnabled = True
        Me.clbStatus.Location = New System.Drawing.Point(75, 171)
        Me.clbStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.clbStatus.Name = "clbStatus"
        Me.clbStatus.Size = New System.Drawing.Size(455, 72)
        Me.clbStatus.TabIndex = 6
        Me.clbStatus.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(229, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(137, 20)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "PLEASE WAIT!"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(67, 82)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(463, 68)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "ESTABLISHING COMMUNICATIONS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I" & _
            "F THE PROCESS STALLS FOR MORE THAN 1 MINUTE AT ANY STEP," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PRESS CANCEL AND TRY AGAIN." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(508, 370)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(131, 66)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = False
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
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(139, 10)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(345, 20)
        Me.lblTitle.TabIndex = 17
        Me.lblTitle.Text = "Transferring the Remote Data from the PC"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 31)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 17)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "File Loaded:"
        Me.Label11.Visible = False
        '
        'btnStartTIUSearch
        '
        Me.btnStartTIUSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnStartTIUSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStartTIUSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTIUSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartTIUSearch.Location = New System.Drawing.Point(13, 370)
        Me.btnStartTIUSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnStartTIUSearch.Name = "btnStartTIUSearch"
        Me.btnStartTIUSearch.Size = New System.Drawing.Size(131, 66)
        Me.btnStartTIUSearch.TabIndex = 0
        Me.btnStartTIUSearch.Text = "START"
        Me.btnStartTIUSearch.UseVisualStyleBackColor = False
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblFileLoaded)
        Me.grpStatusBox.Controls.Add(Me.Label11)
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(13, 354)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpStatusBox.Size = New System.Drawing.Size(469, 94)
        Me.grpStatusBox.TabIndex = 18
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        Me.grpStatusBox.Visible = False
        '
        'lblFileLoaded
        '
        Me.lblFileLoaded.AutoSize = True
        Me.lblFileLoaded.Location = New System.Drawing.Point(97, 31)
        Me.lblFileLoaded.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileLoaded.Name = "lblFileLoaded"
        Me.lblFileLoaded.Size = New System.Drawing.Size(59, 17)
        Me.lblFileLoaded.TabIndex = 2
        Me.lblFileLoaded.Text = "Label12"
        Me.lblFileLoaded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileLoaded.Visible = False
        '
        'dlgOpenEEDataFile
        '
        Me.dlgOpenEEDataFile.DefaultExt = "txt"
        Me.dlgOpenEEDataFile.Filter = "Remote EE Data files (*.txt)|*.txt"
        Me.dlgOpenEEDataFile.Title = "Send Remote EE Data from"
        '
        'frmSendingEEDataToRemote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 459)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnStartTIUSearch)
        Me.Controls.Add(Me.pnlProgramming)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.grpStatusBox)
        Me.Controls.Add(Me.pnlInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendingEEDataToRemote"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transferring the Remote Data from the PC"
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.pnlProgramming.ResumeLayout(False)
        Me.pnlProgramming.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileLoaded As System.Windows.Forms.Label
    Friend WithEvents dlgOpenEEDataFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
End Class
