Public Class EngineTests
    Private Const Dealer As String = "930001"

    <Fact>
    Public Sub AutoSearchFindsALockedTIUAndSavesItsPort()
        Using tiu As New StandIn("--locked")
            Ui.Run(Sub()
                       Ui.Settings.ComPort = "Auto"
                       Ui.Main.AutoSearchToolStripMenuItem.PerformClick()
                       Dim form As frmAutoSearchForTIU = Ui.Child(Of frmAutoSearchForTIU)()
                       Ui.Answer("OK")
                       form.btnStartTIUSearch.PerformClick()
                       Ui.PumpUntil(Function() form.IsDisposed, 60)
                       Assert.Contains("TIU Found on " & StandIn.Link, Ui.Messages.Last)
                       Assert.Equal(StandIn.Link, Ui.Settings.ComPort)
                   End Sub)
            Assert.Contains("PW7391", tiu.Commands)
        End Using
    End Sub

    <Fact>
    Public Sub GetSoundSavesTheEngineMemoryWithItsHOParameters()
        Dim image() As Byte = StandIn.SoundImage("HO", 1)
        Dim soundFile As String = Path.GetTempFileName, saved As String = soundFile & ".snd"
        File.WriteAllBytes(soundFile, image)
        Using tiu As New StandIn("--type HO --load " & soundFile)
            Ui.Run(Sub()
                       Ui.Settings.ComPort = StandIn.Link
                       Ui.Main.mnGetSoundFromEngine.PerformClick()
                       Dim form As frmGettingSoundFromEngine = Ui.Child(Of frmGettingSoundFromEngine)()
                       StandIn.ChooseFile(saved)
                       Ui.Answer("OK")
                       form.btnStartTIUSearch.PerformClick()
                       Ui.PumpUntil(Function() form.IsDisposed, 300)
                       Assert.Equal("Getting the Sound File from the Engine Complete!", Ui.Messages.Last)
                   End Sub)
            Dim expected() As Byte = tiu.Memory
            Dim ee() As Byte = File.ReadAllBytes(tiu.Dir & "/mem.bin.ee")
            For i As Integer = 0 To 255
                expected(If(i > 127, &H6000, &H4000) + (i And 127)) = ee(i)
            Next
            Assert.Equal(expected, File.ReadAllBytes(saved))
            Dim sound As New class_MELMEZASoundFile
            sound.ConvertFile(saved)
            Assert.Equal({"HO", "1 MB"}, {sound.m_fileEngineType, sound.m_fileMemorySize})
        End Using
        File.Delete(soundFile)
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub SerialNumberDataLandsInSectorZeroAfterAFailedVerifyAndIsLogged()
        Dim image() As Byte = StandIn.SoundImage("5V", 1), soundFile As String = Path.GetTempFileName
        File.WriteAllBytes(soundFile, image)
        Using tiu As New StandIn("--load " & soundFile & " --bad-writes 1")
            RunLoggedIn(Sub()
                            Ui.Main.mnSendMfgDataToEngine.PerformClick()
                            Dim form As frmSendingMfgDataToEngine = Ui.Child(Of frmSendingMfgDataToEngine)()
                            Fill(form, "627")
                            Ui.Answer("OK")
                            form.btnOKDataEntry.PerformClick()
                            Assert.Contains("Zip Code must be full 5 digits.", Ui.Messages.Last)
                            Fill(form, "62701")
                            form.btnOKDataEntry.PerformClick()
                            Ui.Answer("OK")
                            form.btnStartTIUSearch.PerformClick()
                            Ui.PumpUntil(Function() form.IsDisposed, 120)
                            Assert.Equal("Sending the Serial Number Data to the Engine is Complete!", Ui.Messages.Last)
                            Assert.Equal("70011", Ui.Settings.LastSerialNumber)
                            Assert.StartsWith("70011" & vbTab & Dealer & vbTab & "1234567" & vbTab, File.ReadAllLines(LogFile).Last)
                        End Sub)
            Dim memory() As Byte = tiu.Memory
            Assert.Contains(Dealer & Now.ToString("yyMMdd") & "123456770011", Text.Encoding.ASCII.GetString(memory, 7634, 262))
            Array.Copy(memory, 7634, image, 7634, 262)
            Assert.Equal(image, memory)
            Assert.Equal(2, tiu.Commands.Count(Function(c) c = "WRS 000000 004000"))
        End Using
        File.Delete(soundFile)
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub ALogLineThatCannotBeWrittenIsReportedAndTheSerialIsKept(ByVal withSound As Boolean)
        Dim soundFile As String = Path.GetTempFileName
        File.WriteAllBytes(soundFile, StandIn.SoundImage("5V", 1))
        Using tiu As New StandIn("--load " & soundFile)
            RunLoggedIn(Sub()
                            Directory.CreateDirectory(LogFile)
                            Try
                                If withSound Then Ui.Main.mnSendMfgDataToEngineWithSound.PerformClick() Else Ui.Main.mnSendMfgDataToEngine.PerformClick()
                                Dim form As Form = If(withSound, CType(Ui.Child(Of frmSendingMfgDataToEngineWithSound)(), Form), Ui.Child(Of frmSendingMfgDataToEngine)())
                                Dim click = Sub(name As String) DirectCast(form.Controls.Find(name, True).Single, Button).PerformClick()
                                Fill(form, "62701")
                                click("btnOKDataEntry")
                                If withSound Then StandIn.ChooseFile(soundFile)
                                Ui.Answer("Cancel")
                                click("btnStartTIUSearch")
                                Ui.PumpUntil(Function() form.IsDisposed, 300)
                                Assert.Contains("System Error #1", Ui.Messages.Last)
                                Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("Complete!"))
                                Assert.Equal("70010", Ui.Settings.LastSerialNumber)
                            Finally
                                Directory.Delete(LogFile)
                            End Try
                        End Sub)
        End Using
        File.Delete(soundFile)
    End Sub

    <Fact>
    Public Sub ClosingAfterTheLinkDroppedClosesThePortAndGivesTheChoicesBack()
        Using tiu As New StandIn("")
            RunLoggedIn(Sub()
                            Ui.Main.mnSendMfgDataToEngine.PerformClick()
                            Dim form As frmSendingMfgDataToEngine = Ui.Child(Of frmSendingMfgDataToEngine)()
                            Fill(form, "62701")
                            form.btnOKDataEntry.PerformClick()
                            form.btnStartTIUSearch.PerformClick()
                            Ui.PumpUntil(Function() tiu.Commands.Contains("X0"), 60)
                            ' Between two steps, as when the cable is pulled and then the form closed.
                            form.tmrStateMachine.Enabled = False
                            tiu.Unplug()
                            Dim port As IO.Ports.SerialPort = DirectCast(form.GetType.GetField("m_EngineSerialPortAccess", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), class_EngineSerialPort).m_comPort
                            Assert.True(port.IsOpen)
                            Ui.Answer("Yes")
                            form.Close()
                            Assert.True(form.IsDisposed)
                            Assert.False(port.IsOpen)
                            Assert.True(Ui.Main.MenuStrip.Enabled)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TheCommunicationsWindowShowsALostLink()
        Using tiu As New StandIn("")
            Ui.Run(Sub()
                       Ui.Settings.ComPort = StandIn.Link
                       Try
                           Dim form As New frmCommunicationWindow With {.MdiParent = Ui.Main}
                           ' Under Mono the window's read waits for data, so the cable is pulled from another thread.
                           Threading.Tasks.Task.Run(Sub()
                                                        Threading.Thread.Sleep(2000)
                                                        tiu.Unplug()
                                                    End Sub)
                           form.Show()
                           Ui.Answer("Cancel")
                           Ui.PumpUntil(Function() form.IsDisposed, 20)
                           Assert.Contains("Unable to read from the serial port.", Ui.Messages.Single)
                       Finally
                           Ui.Settings.ComPort = "Auto"
                       End Try
                   End Sub)
        End Using
    End Sub

    <Theory, InlineData(0, "No Engine was found"), InlineData(2, "Multiple Engines (2)")>
    Public Sub SerialNumberJobStopsUnlessOneEngineIsOnTheTrack(ByVal engines As Integer, ByVal message As String)
        Using tiu As New StandIn("--engines " & engines)
            RunLoggedIn(Sub()
                            Ui.Main.mnSendMfgDataToEngine.PerformClick()
                            Dim form As frmSendingMfgDataToEngine = Ui.Child(Of frmSendingMfgDataToEngine)()
                            Fill(form, "62701")
                            form.btnOKDataEntry.PerformClick()
                            Ui.Answer("OK")
                            form.btnStartTIUSearch.PerformClick()
                            Ui.PumpUntil(Function() form.IsDisposed, 60)
                            Assert.Contains(message, Ui.Messages.Last)
                            Assert.Equal("70010", Ui.Settings.LastSerialNumber)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SoundFileLandsWithTheNewRecordAndTheEngineKeptData()
        Dim old() As Byte = StandIn.SoundImage("5V", 1), image() As Byte = StandIn.SoundImage("5V", 1)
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
            RunLoggedIn(Sub()
                            Ui.Main.mnSendMfgDataToEngineWithSound.PerformClick()
                            Dim form As frmSendingMfgDataToEngineWithSound = Ui.Child(Of frmSendingMfgDataToEngineWithSound)()
                            Fill(form, "62701")
                            form.btnOKDataEntry.PerformClick()
                            StandIn.ChooseFile(soundFile)
                            Ui.Answer("OK")
                            form.btnStartTIUSearch.PerformClick()
                            Ui.PumpUntil(Function() form.IsDisposed, 300)
                            Assert.Contains("Complete!", Ui.Messages.Last)
                            Assert.Equal("70011", Ui.Settings.LastSerialNumber)
                            Assert.StartsWith("70011" & vbTab & Dealer & vbTab, File.ReadAllLines(LogFile).Last)
                        End Sub)
            Dim memory() As Byte = tiu.Memory
            Assert.Equal(image.Skip(&H8000), memory.Skip(&H8000))
            Assert.All(memory.Skip(&H4000).Take(&H4000), Sub(b) Assert.Equal(&HFF, b))
            Assert.Equal(old.Skip(&H1F00).Take(&H20), memory.Skip(&H1F00).Take(&H20))
            Assert.Equal(Dealer & Now.ToString("yyMMdd"), Text.Encoding.ASCII.GetString(memory, &H1F20, 12))
            Assert.Contains(Dealer & Now.ToString("yyMMdd") & "123456770011", Text.Encoding.ASCII.GetString(memory, 7634, 262))
            Dim sum As Integer = memory.Skip(&H20000).Take(&H10000).Sum(Function(b) CInt(b)) And &HFFFF
            Assert.Equal({CByte(sum >> 8), CByte(sum And &HFF)}, memory.Skip(&H1F44).Take(2))
            Dim commands() As String = tiu.Commands.Where(Function(c) Not c.StartsWith("RD")).ToArray
            Assert.Equal({"Lc", "ERS 004000", "ERS 006000", "F0", "y5", "SCS1"}, commands.Skip(Array.LastIndexOf(commands, "Lc")).Take(6))
            Assert.Equal({"bFFB", "X1", "H9"}, commands.Skip(commands.Length - 3))
        End Using
        File.Delete(engineFile)
        File.Delete(soundFile)
    End Sub

    <Theory, InlineData("3V", 1, "compatable with the Engine type (5V)"), InlineData("5V", 2, "with the Engine memory size (1 MB)")>
    Public Sub SoundFileOfAnotherTypeOrSizeIsRefused(ByVal type As String, ByVal megabytes As Integer, ByVal message As String)
        Dim soundFile As String = Path.GetTempFileName
        File.WriteAllBytes(soundFile, StandIn.SoundImage(type, megabytes))
        Using tiu As New StandIn("--type 5V --size 1")
            RunLoggedIn(Sub()
                            Ui.Main.mnSendMfgDataToEngineWithSound.PerformClick()
                            Dim form As frmSendingMfgDataToEngineWithSound = Ui.Child(Of frmSendingMfgDataToEngineWithSound)()
                            Fill(form, "62701")
                            form.btnOKDataEntry.PerformClick()
                            StandIn.ChooseFile(soundFile)
                            Ui.Answer("OK")
                            StandIn.ChooseFile(Nothing)
                            form.btnStartTIUSearch.PerformClick()
                            Ui.PumpUntil(Function() form.IsDisposed, 60)
                            Assert.Contains(message, Ui.Messages.Single)
                        End Sub)
            Assert.DoesNotContain(tiu.Commands, Function(c) c.StartsWith("ERS") Or c.StartsWith("WRS"))
        End Using
        File.Delete(soundFile)
    End Sub

    <Fact>
    Public Sub ABlankSectorIsSkippedWithItsRange()
        Dim port As New class_EngineSerialPort With {.m_engineMemorySize = "1 MB"}
        Dim start, length As Integer
        Assert.Equal("Skipped", port.SendWriteSectorCommand(5, New class_MELMEZASoundFile().m_dataCharSet, start, length))
        Assert.Equal({&H40000, &H20000}, {start, length})
    End Sub

    <Fact>
    Public Sub AMissingEchoThrowsNamingTheCommand()
        Using tiu As New StandIn("--no-echo")
            Dim port As New class_EngineSerialPort
            port.m_comPort.PortName = StandIn.Link
            port.m_comPort.Open()
            Try
                Assert.ThrowsAny(Of Exception)(Sub() port.CheckForY1EchoAndResponse())
                Assert.Contains("X0", Assert.ThrowsAny(Of Exception)(Sub() port.SendAndResponseLine("X0", " okay")).Message)
            Finally
                port.m_comPort.Close()
            End Try
        End Using
    End Sub

    Private ReadOnly Property LogFile As String
        Get
            Return Application.StartupPath & "/" & Dealer & ".txt"
        End Get
    End Property

    ''' <summary>Runs body logged in as Dealer (last serial 70010) with the stand-in's port chosen.</summary>
    Private Sub RunLoggedIn(ByVal body As Action)
        File.Delete(LogFile)
        Ui.Run(Sub()
                   Try
                       Ui.Settings.DealerNumber = Dealer
                       Ui.Settings.LastSerialNumber = "70010"
                       Ui.Settings.ComPort = StandIn.Link
                       Ui.Main.mnDealer.ShowDropDown()
                       Ui.Main.mnDealer.HideDropDown()
                       body()
                   Finally
                       Ui.Settings.DealerNumber = ""
                       Ui.Settings.LastSerialNumber = ""
                       Ui.Settings.ComPort = "Auto"
                       File.Delete(LogFile)
                   End Try
               End Sub)
    End Sub

    Private Sub Fill(ByVal form As Form, ByVal zip As String)
        For Each field In {"txtCustomerName=Ann Lee", "txtPhoneNumber=5550100123", "txtZip=" & zip, "txtMELMEZAProductNumber=1234567",
                           "txtEngineName=Big Boy", "txtEngineCabNumber=4014", "txtEngineRoadName=Union Pacific", "txtSoundFilename=bigboy.snd"}
            form.Controls.Find(field.Split("="c)(0), True).Single.Text = field.Split("="c)(1)
        Next
    End Sub
End Class
