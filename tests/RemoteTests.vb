''' <summary>The remote's data to the PC and back, and code to the remote.</summary>
Public Class RemoteTests

    <Fact>
    Public Sub TheRemoteDataSavedIsTheRemoteImage()
        Dim imageFile As String = NewImage(13), saved As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".txt")
        Using tiu As New StandIn(Own & "--remote-image " & imageFile)
            Ui.Run(Sub()
                       RunForm(Of frmGettingEEDataFromRemote)(Ui.Main.mnGetEEDataFromTheRemote, saved)
                       Assert.Equal({Tether, "Getting EE Data from Remote Complete!"}, Ui.Messages.ToArray())
                   End Sub)
        End Using
        Assert.Equal(File.ReadAllBytes(imageFile), File.ReadAllBytes(saved))
        File.Delete(imageFile)
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub TheSearchGoesOnWhenPortsAreUnpluggedDuringIt()
        Dim imageFile As String = NewImage(17), saved As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".txt")
        Dim others() As String = {"/dev/ttyUSB81", "/dev/ttyUSB82", "/dev/ttyUSB83", "/dev/ttyUSB84"}
        Dim ln = Sub(target As String, name As String) Process.Start("ln", "-sfn " & target & " " & name).WaitForExit()
        ' The stand-in's port is plugged in only after the search has begun on four others.
        Using tiu As New StandIn("--link /tmp/remote-unplugged --remote-image " & imageFile)
            Try
                For Each name As String In others
                    ln("/dev/null", name)
                Next
                Ui.Run(Sub()
                           Ui.Main.mnGetEEDataFromTheRemote.PerformClick()
                           Dim form As frmGettingEEDataFromRemote = Ui.Child(Of frmGettingEEDataFromRemote)()
                           Ui.Answer("OK")
                           StandIn.ChooseFile(saved)
                           Ui.OnForm(Function(f) f.GetType.Name = "MessageBoxForm",
                                     Sub(f)
                                         ln("/tmp/remote-unplugged", Link)
                                         Array.ForEach(others, AddressOf File.Delete)
                                         Ui.Press(f, "OK")
                                     End Sub)
                           Ui.Answer("OK")
                           form.btnStartTIUSearch.PerformClick()
                           Ui.PumpUntil(Function() form.IsDisposed, 300)
                           Assert.StartsWith("WARNING: Unable to search for TIU on /dev/ttyUSB8", Ui.Messages(1))
                           Assert.Equal({Tether, "Getting EE Data from Remote Complete!"}, {Ui.Messages(0), Ui.Messages(2)})
                       End Sub)
            Finally
                Array.ForEach(others, AddressOf File.Delete)
                File.Delete(Link)
            End Try
        End Using
        Assert.Equal(File.ReadAllBytes(imageFile), File.ReadAllBytes(saved))
        File.Delete(imageFile)
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub ABadChecksumIsRefusedAndReadAgainAndTheUploadEndsAtFFFF()
        Dim imageFile As String = NewImage(13), saved As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".txt")
        Using tiu As New StandIn(Own & "--remote-image " & imageFile & " --remote-bad-packet 10")
            Dim remote As class_TIURemoteEEDataSerialPort = OpenRemote()
            remote.CheckForUploadResponse()
            Assert.Equal(&HF, remote.ReadDataBlock(0, 37))
            remote.SendAck()
            Assert.Throws(Of ApplicationException)(Sub() remote.ReadDataBlock(&H10, 37))
            Dim last As Integer = remote.ReadDataBlock(&H10, 37), packets As Integer = 2
            While last <> &HFFFF
                remote.SendAck()
                last = remote.ReadDataBlock(last + 1, 37)
                packets += 1
            End While
            Threading.Thread.Sleep(300)
            Assert.Equal(4096, packets)
            Assert.Equal(0, remote.m_comPort.BytesToRead)
            remote.SaveDataToFile(saved)
            remote.m_comPort.Close()
            Assert.Equal(1, tiu.Commands.Count(Function(c) c = "RN"))
        End Using
        Assert.Equal(File.ReadAllBytes(imageFile), File.ReadAllBytes(saved))
        File.Delete(imageFile)
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub TheDataSentIsKeptAndGettingItBackGivesTheSameFile()
        Dim sent As String = NewImage(29), saved As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".txt")
        Using tiu As New StandIn(Own)
            Ui.Run(Sub()
                       RunForm(Of frmSendingEEDataToRemote)(Ui.Main.mnSendEEDataToTheRemote, sent)
                       RunForm(Of frmGettingEEDataFromRemote)(Ui.Main.mnGetEEDataFromTheRemote, saved)
                       Assert.Equal({Tether, "Transferring the Remote Data from the PC Complete!", Tether, "Getting EE Data from Remote Complete!"}, Ui.Messages.ToArray())
                   End Sub)
            Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(tiu.Dir & "/mem.bin.remote-data"))
        End Using
        Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(saved))
        File.Delete(sent)
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub TheCodeSentIsKeptApartFromTheData()
        Dim sent As String = NewImage(31)
        Using tiu As New StandIn(Own & "--remote-receives code")
            Ui.Run(Sub()
                       RunForm(Of frmSendingCodeToRemote)(Ui.Main.mnSendCodeToRemote, sent)
                       Assert.Equal({Tether, "Sending the Code to the Remote Complete!"}, Ui.Messages.ToArray())
                   End Sub)
            Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(tiu.Dir & "/mem.bin.remote-code"))
            Assert.False(File.Exists(tiu.Dir & "/mem.bin.remote-data"))
        End Using
        File.Delete(sent)
    End Sub

    <Fact>
    Public Sub APacketTheRemoteRefusesIsSentAgain()
        Dim sent As String = NewImage(29)
        Using tiu As New StandIn(Own & "--remote-bad-packet 10")
            Dim remote As class_TIURemoteEEDataSerialPort = OpenRemote()
            remote.LoadDataFromFile(sent)
            remote.CheckForDownloadRequest()
            remote.SendDataBlock(0)
            Assert.Throws(Of ApplicationException)(Sub() remote.SendDataBlock(&H10))
            For address As Integer = &H10 To &HFFF0 Step 16
                remote.SendDataBlock(address)
            Next
            remote.m_comPort.Close()
            Threading.Thread.Sleep(300)
            Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(tiu.Dir & "/mem.bin.remote-data"))
        End Using
        File.Delete(sent)
    End Sub

    ''' <summary>A link of these tests' own (stubs/start takes the last --link), apart from other test runs'.</summary>
    Private Const Link As String = "/dev/ttyUSB8", Own As String = "--link " & Link & " "
    Private Const Tether As String = "Make sure the Remote tether cable is plugged into the TIU Remote Jack." & vbCrLf & "Plugging the Remote tether cable into the AIU jack will cause damage to the TIU/Remote."

    ''' <summary>A 64 KB remote image in a new file.</summary>
    Private Shared Function NewImage(ByVal seed As Integer) As String
        Dim data(&HFFFF) As Byte, name As String = Path.GetTempFileName
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte((i * seed + i \ 251) And &HFF)
        Next
        File.WriteAllBytes(name, data)
        Return name
    End Function

    ''' <summary>The class on the stand-in's port, the TIU found.</summary>
    Private Shared Function OpenRemote() As class_TIURemoteEEDataSerialPort
        Dim r As New class_TIURemoteEEDataSerialPort
        r.m_comPort.PortName = Link
        r.m_comPort.Open()
        r.CheckForTIUReady()
        Return r
    End Function

    ''' <summary>Opens the form from the main window, presses START, answers the tether warning, picks fileName and waits for the end.</summary>
    Private Shared Sub RunForm(Of T As Form)(ByVal menu As ToolStripMenuItem, ByVal fileName As String)
        Ui.Settings.ComPort = Link
        Try
            menu.PerformClick()
            Dim form As T = Ui.Child(Of T)()
            Ui.Answer("OK")
            StandIn.ChooseFile(fileName)
            Ui.Answer("OK")
            DirectCast(form.Controls("btnStartTIUSearch"), Button).PerformClick()
            Ui.PumpUntil(Function() form.IsDisposed, 300)
        Finally
            Ui.Settings.ComPort = "Auto"
        End Try
    End Sub
End Class
