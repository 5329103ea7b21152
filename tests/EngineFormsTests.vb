Imports System.Reflection
''' <summary>Send the Sound File to the Engine, Get the Serial Number Data from the Engine.</summary>
Public Class EngineFormsTests

    <Fact>
    Public Sub SoundFileLandsKeepingTheEngineDataWithoutANewSerialNumber()
        Dim old() As Byte = StandIn.SoundImage("5V", 1), image() As Byte = StandIn.SoundImage("5V", 1)
        Array.Copy(Text.Encoding.ASCII.GetBytes("the engine's own record".PadLeft(262)), 0, old, 7634, 262)
        For i As Integer = &H1F00 To &H1F1F
            old(i) = CByte(i And &H3F)
        Next
        For i As Integer = &H20000 To &H203FF
            image(i) = image(i) Xor CByte(&H55)
        Next
        Dim engineFile As String = Path.GetTempFileName, soundFile As String = Path.GetTempFileName
        File.WriteAllBytes(engineFile, old)
        File.WriteAllBytes(soundFile, image)
        Using tiu As New StandIn("--load " & engineFile)
            Ui.Run(Sub()
                       Try
                           Ui.Settings.DealerNumber = ""
                           Ui.Settings.LastSerialNumber = ""
                           Ui.Settings.ComPort = StandIn.Link
                           Ui.Main.mnSendSoundToEngine.PerformClick()
                           Dim form As frmSendingSoundToEngine = Ui.Child(Of frmSendingSoundToEngine)()
                           Assert.True(form.btnStartTIUSearch.Visible And Not form.pnlCustomerData.Visible)
                           StandIn.ChooseFile(soundFile)
                           Ui.Answer("OK")
                           form.btnStartTIUSearch.PerformClick()
                           Ui.PumpUntil(Function() form.IsDisposed, 300)
                           Assert.Equal({"Sending the Sound File to the Engine is Complete!"}, Ui.Messages.ToArray())
                           Assert.Equal("", Ui.Settings.LastSerialNumber)
                           Assert.False(File.Exists(Application.StartupPath & "/.txt"))
                       Finally
                           Ui.Settings.ComPort = "Auto"
                       End Try
                   End Sub)
            ' The file, but for the engine's record, odometer and chronometer, the loader data,
            ' the checksums and the parameter sectors erased before the factory reset.
            Dim memory() As Byte = tiu.Memory, expected() As Byte = image
            Array.Copy(old, 7634, expected, 7634, 262)
            Array.Copy(old, &H1F00, expected, &H1F00, &H20)
            Array.Copy(memory, &H1F20, expected, &H1F20, 12)
            Array.Copy(memory, &H1F40, expected, &H1F40, 32)
            For i As Integer = &H4000 To &H7FFF
                expected(i) = &HFF
            Next
            Assert.Equal(expected, memory)
        End Using
        File.Delete(engineFile)
        File.Delete(soundFile)
    End Sub

    <Fact>
    Public Sub GettingTheDataBackShowsTheFieldsThatWereSent()
        Dim log As String = Application.StartupPath & "/930001.txt"
        Using tiu As New StandIn("")
            Ui.Run(Sub()
                       Try
                           Ui.Settings.DealerNumber = "930001"
                           Ui.Settings.LastSerialNumber = "70010"
                           Ui.Settings.ComPort = StandIn.Link
                           Ui.Main.mnDealer.ShowDropDown()
                           Ui.Main.mnDealer.HideDropDown()
                           Ui.Main.mnSendMfgDataToEngine.PerformClick()
                           Dim send As frmSendingMfgDataToEngine = Ui.Child(Of frmSendingMfgDataToEngine)()
                           FillSend(send)
                           send.btnOKDataEntry.PerformClick()
                           Ui.Answer("OK")
                           send.btnStartTIUSearch.PerformClick()
                           Ui.PumpUntil(Function() send.IsDisposed, 120)

                           Ui.Main.mnGetMfgDataFromEngine.PerformClick()
                           Dim form As frmGettingMfgDataFromEngine = Ui.Child(Of frmGettingMfgDataFromEngine)()
                           Ui.Answer("OK")
                           form.btnStartTIUSearch.PerformClick()
                           Ui.PumpUntil(Function() Ui.Messages.Count = 2, 60)
                           Assert.Equal("Getting the Serial Number Data from the Engine is Complete!", Ui.Messages.Last)
                           Assert.Equal(ExpectedFields(), {form.lblCabNumber.Text, form.lblRoadName.Text, form.lblEngineName.Text,
                                        form.lblSerialNumber.Text, form.lblDate.Text, form.lblDSPFilename.Text, form.lblPCBRevData.Text,
                                        form.lblSoundFilename.Text, form.lblMfgTitle.Text})
                           form.btnCancel.PerformClick()
                           Assert.True(form.IsDisposed And Ui.Main.MenuStrip.Enabled)
                       Finally
                           Ui.Settings.DealerNumber = ""
                           Ui.Settings.LastSerialNumber = ""
                           Ui.Settings.ComPort = "Auto"
                           File.Delete(log)
                       End Try
                   End Sub)
            Assert.Equal("X1", tiu.Commands.Last(Function(c) c <> "H9"))
        End Using
    End Sub

    <Fact>
    Public Sub TheRecordShownIsTheOneMergeMfgDataEncodesAndABlankEngineHasNone()
        Ui.Run(Sub()
                   Try
                       Ui.Settings.DealerNumber = "930001"
                       Ui.Settings.LastSerialNumber = "70010"
                       Using send As New frmSendingMfgDataToEngine
                           FillSend(send)
                           Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                           GetType(frmSendingMfgDataToEngine).GetMethod("MergeMfgData", flags).Invoke(send, Nothing)
                           Dim port As class_EngineSerialPort = GetType(frmSendingMfgDataToEngine).GetField("m_EngineSerialPortAccess", flags).GetValue(send)
                           Assert.Equal(ExpectedFields(), frmGettingMfgDataFromEngine.MfgDataFields(port.m_byteCharArray))
                       End Using
                       Assert.Null(frmGettingMfgDataFromEngine.MfgDataFields(New class_MELMEZASoundFile().m_dataCharSet))
                   Finally
                       Ui.Settings.DealerNumber = ""
                       Ui.Settings.LastSerialNumber = ""
                   End Try
               End Sub)
    End Sub

    Private Shared Sub FillSend(ByVal form As frmSendingMfgDataToEngine)
        form.txtCustomerName.Text = "Ann Lee"
        form.txtPhoneNumber.Text = "5550100123"
        form.txtZip.Text = "62701"
        form.txtMELMEZAProductNumber.Text = "1234567"
        form.txtEngineCabNumber.Text = "4014"
        form.txtEngineRoadName.Text = "Union Pacific"
        form.txtEngineName.Text = "Big Boy"
        form.txtDSPFilename.Text = "dsp.bin"
        form.txtPCBRevData.Text = "010a"
        form.txtSoundFilename.Text = "bigboy.snd"
    End Sub

    ''' <summary>What FillSend's entries make of the record, field by field, on the day sent.</summary>
    Private Shared Function ExpectedFields() As String()
        Dim day As String = Now.ToString("yyMMdd")
        Return {"4014", "Union Pacific", "Big Boy", "930001" & day & "1234567" & "70011", day,
                "dsp.bin", "010a", "bigboy.snd", "1234567" & "5550100123" & "Ann Lee"}
    End Function
End Class
