Public Class ReportTests
    <Fact>
    Public Sub ReportListsTheDealerLogFieldByFieldAndSaysWhenThereIsNone()
        Dim number As String = "987654"
        Dim logFile As String = Application.StartupPath & "/" & number & ".txt"
        ' Two lines as WriteMfgData writes them: 19 tab-separated fields, CR/LF at the end.
        Dim lines() As String = {
            String.Join(vbTab, "70001", number, "1234567", number & "2601051234567" & "70001", "3001", "Union Pacific", "Big Boy",
                        "010a", "bigboy.snd", "2026/01/05", "dsp1.bin", "Ann Lee", "1 Main St", "", "Springfield", "IL", "62701", "555-0100", "ann@example.com"),
            String.Join(vbTab, "70002", number, "7654321", number & "2601067654321" & "70002", "42", "Santa Fe", "", "011b", "",
                        "2026/01/06", "dsp2.bin", "Bo Ray", "2 Elm St", "Apt 3", "Topeka", "KS", "66601", "555-0199", "")}
        Ui.Run(Sub()
                   Try
                       Ui.Settings.DealerNumber = number
                       Ui.Main.mnDealer.ShowDropDown()            ' opening the Dealer menu enables its choices when logged in
                       Ui.Main.mnDealer.HideDropDown()
                       IO.File.WriteAllText(logFile, String.Join(vbCrLf, lines) & vbCrLf)
                       Ui.Main.mnViewMfgDataReport.PerformClick()
                       Dim report As frmViewMfgDataReport = Ui.Child(Of frmViewMfgDataReport)()
                       Assert.Equal("Mfg Road Name", report.dgvReport.Columns(5).HeaderText)
                       Assert.Equal(lines, report.dgvReport.Rows.Cast(Of DataGridViewRow).Select(
                                    Function(r) String.Join(vbTab, r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))))
                       report.Close()
                       Assert.True(Ui.Main.MenuStrip.Enabled)

                       IO.File.Delete(logFile)
                       Ui.Main.mnViewMfgDataReport.PerformClick()
                       report = Ui.Child(Of frmViewMfgDataReport)()
                       Assert.Equal(0, report.dgvReport.Rows.Count)
                       Assert.Contains("missing or empty", report.lblStatus.Text)
                   Finally
                       IO.File.Delete(logFile)
                       Ui.Settings.DealerNumber = ""
                   End Try
               End Sub)
    End Sub
End Class
