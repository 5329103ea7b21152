''' <summary>The start, Options > Appearance, the dealer login and closing the main window.</summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithItsMenusToolstripsTitleAndFolder()
        Ui.Run(Sub()
                   Assert.Equal("MELMEZA DCS Loader", Ui.Main.Text)
                   Assert.Equal({"Engine", "System", "ASC/Dealer", "Options", "Help"},
                                Ui.Main.MenuStrip.Items.Cast(Of ToolStripItem).Where(Function(i) i.Visible).Select(Function(i) i.Text).ToArray())
                   Assert.True(Ui.Main.EngineSystemToolStrip.Visible AndAlso Ui.Main.DealerToolStrip.Visible)
                   Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "My MELMEZA Files")))
               End Sub)
    End Sub

    <Fact>
    Public Sub IconButtonSizeChangesTheImagesAndIsKept()
        Ui.Run(Sub()
                   Ui.Main.mnSmallIconButtons.PerformClick()
                   Assert.Equal(New Size(16, 16), Ui.Main.mnSendSoundToEngine.Image.Size)
                   Assert.Equal(New Size(16, 16), Ui.Main.btSendCodeToTIU.Image.Size)
                   Assert.Equal(New Size(16, 16), Ui.Settings.IconScalingSize)
                   Ui.Main.mnLargeIconButtons.PerformClick()
                   Assert.Equal(New Size(32, 32), Ui.Main.bnViewMfgDataReport.Image.Size)
                   Assert.Equal(New Size(32, 32), Ui.Settings.IconScalingSize)
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpAboutAndServiceShowTheTitleAndVersion()
        Ui.Run(Sub()
                   Dim shown As New List(Of String)
                   Dim read As Action(Of dlgAbout) = Sub(d)
                                                         shown.Add(d.Text & "|" & d.lblInfo.Text)
                                                         d.btnOK.PerformClick()
                                                     End Sub
                   Ui.OnForm(read)
                   Ui.Main.AboutToolStripMenuItem3.PerformClick()
                   Ui.OnForm(read)
                   Ui.Main.ServiceToolStripMenuItem.PerformClick()
                   Dim info = Global.PelreVel._0_betaP.My.MyProject.Application.Info
                   Assert.Equal("MELMEZA DCS Loader", info.Title)
                   Assert.Equal(2, shown.Count)
                   Assert.StartsWith("About " & info.Title & "|" & info.Title & vbNewLine & "Version " & info.Version.ToString, shown(0))
                   Assert.StartsWith("Service|", shown(1))
                   Assert.Contains(info.Version.ToString, shown(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub SerialPortMenuListsThePortsAndKeepsTheOneClicked()
        Using tiu As New StandIn("")
            Ui.Run(Sub()
                       Ui.Main.mnSerialPort.ShowDropDown()
                       Dim items = Ui.Main.mnSerialPort.DropDownItems
                       Assert.Equal("Auto Search for TIU", items(0).Text)
                       Dim ports = items.OfType(Of ToolStripMenuItem).Skip(1).Where(Function(i) i.Visible).ToArray()
                       Assert.Equal(My.Computer.Ports.SerialPortNames.OrderBy(Function(n) n, StringComparer.Ordinal).Select(Function(n) "Use " & n & " for TIU"),
                                    ports.Select(Function(i) i.Text.Replace(" - unavailable", "")))
                       Dim usb = ports.Single(Function(i) i.Text = "Use " & StandIn.Link & " for TIU")
                       usb.PerformClick()
                       Ui.Main.mnSerialPort.HideDropDown()
                       Assert.Equal(StandIn.Link, Ui.Settings.ComPort)
                       Assert.NotNull(usb.Image)
                       Assert.Null(items(0).Image)
                       Ui.Settings.ComPort = "Auto"
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DealerLoginCreatesTheLogChecksItAndLogsOut()
        Dim log As String = Path.Combine(Application.StartupPath, "930001.txt"), old As String = Path.GetTempFileName
        Ui.Run(Sub()
                   Try
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) Login(d, "919999"))
                       Ui.Answer("OK")
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) Login(d, "930001"))
                       Ui.OnForm(Of dlgDealerInit)(Sub(d)
                                                       d.rbCreateNewFile.Checked = True
                                                       d.OK_Button.PerformClick()
                                                   End Sub)
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) d.btnCancel.PerformClick())
                       Ui.Main.mnLogin.PerformClick()
                       Assert.Equal({"Invalid Dealer Number."}, Ui.Messages.ToArray())
                       Assert.True(File.Exists(log))
                       Assert.Equal("", Ui.Settings.DealerNumber)

                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) Login(d, "930001"))
                       Ui.Main.mnLogin.PerformClick()
                       Assert.Equal("930001", Ui.Settings.DealerNumber)
                       Assert.Equal("70000", Ui.Settings.LastSerialNumber)
                       Assert.True(Ui.Main.mnSendMfgDataToEngine.Enabled AndAlso Ui.Main.bnViewMfgDataReport.Enabled)

                       Ui.Main.mnLogin.PerformClick()
                       Assert.Equal("", Ui.Settings.DealerNumber)
                       Assert.Equal("", Ui.Settings.LastSerialNumber)
                       Assert.False(Ui.Main.mnSendMfgDataToEngine.Enabled)

                       File.WriteAllText(log, "a" & vbTab & "b" & vbTab & "c" & vbTab & "930001 01/02/26 0000 69999" & vbCrLf)
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) Login(d, "930001"))
                       Ui.Answer("OK")
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) d.btnCancel.PerformClick())
                       Ui.Main.mnLogin.PerformClick()
                       Assert.StartsWith("That Dealer Number File Format is Invalid.", Ui.Messages.Last)
                       Assert.Equal("", Ui.Settings.DealerNumber)

                       ' Copy, where the older version's folder is missing: the user locates the old log.
                       File.Delete(log)
                       File.WriteAllText(old, "a" & vbTab & "b" & vbTab & "c" & vbTab & "930001 01/02/26 0000 70123" & vbCrLf)
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d)
                                                        Login(d, "930001")
                                                        d.btnCancel.PerformClick()
                                                    End Sub)
                       Ui.OnForm(Of dlgDealerInit)(Sub(d)
                                                       d.rbCopyFile.Checked = True
                                                       d.OK_Button.PerformClick()
                                                   End Sub)
                       StandIn.ChooseFile(old)
                       Ui.Main.mnLogin.PerformClick()
                       Assert.Equal(File.ReadAllText(old), File.ReadAllText(log))
                       Ui.OnForm(Of dlgDealerLogin)(Sub(d) Login(d, "930001"))
                       Ui.Main.mnLogin.PerformClick()
                       Assert.Equal("70123", Ui.Settings.LastSerialNumber)
                       Ui.Main.mnLogin.PerformClick()
                   Finally
                       File.Delete(log)
                       File.Delete(old)
                   End Try
               End Sub)
    End Sub

    Private Shared Sub Login(ByVal d As dlgDealerLogin, ByVal number As String)
        d.mtxtLoginNumber.Text = number
        d.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub ClosingAsksWhileAChildIsOpenThenLogsOutAndTheNextStartDropsAMissingPort()
        Ui.Run(Sub()
                   Ui.Settings.DealerNumber = "930002"
                   Ui.Settings.ComPort = "/dev/ttyGONE"
                   Dim child As New Form With {.MdiParent = Ui.Main}
                   child.Show()
                   Ui.Answer("No")
                   Ui.Main.Close()
                   Assert.True(Ui.Main.Visible)
                   Assert.Equal("930002", Ui.Settings.DealerNumber)
                   Ui.Answer("Yes")
                   Dim closed As mdiLoaderParent = Ui.Main
                   closed.Close()
                   Assert.True(closed.IsDisposed)
                   Assert.Equal("", Ui.Settings.DealerNumber)
                   Ui.Main.Show()
                   Assert.Equal("Auto", Ui.Settings.ComPort)
               End Sub)
    End Sub
End Class
