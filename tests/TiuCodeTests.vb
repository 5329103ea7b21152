''' <summary>Send Code to the TIU.</summary>
Public Class TiuCodeTests

    <Fact>
    Public Sub TheTIUHoldsAndRunsTheFileAndARefusedBlockIsSentAgain()
        Dim code(4999) As Byte
        For i As Integer = 0 To code.Length - 1
            code(i) = CByte((i * 13 + i \ 256) And &HFF)
        Next
        Dim sum As Integer = code.Sum(Function(b) CInt(b)) And &HFFFF
        Dim codeFile As String = Path.GetTempFileName
        File.WriteAllBytes(codeFile, code)
        Using tiu As New StandIn("--locked --code-bad-block 000400")
            Ui.Run(Sub()
                       Try
                           Ui.Settings.ComPort = StandIn.Link
                           Ui.Main.mnSendCodeToTIU.PerformClick()
                           Dim form As frmSendingCodeToTIU = Ui.Child(Of frmSendingCodeToTIU)()
                           StandIn.ChooseFile(codeFile)
                           Ui.Answer("OK")
                           form.btnStartTIUSearch.PerformClick()
                           Ui.PumpUntil(Function() form.IsDisposed, 60)
                           Assert.Equal({"Sending the Code to the TIU is Complete!" & vbNewLine & "TIU code version: 001388 " & sum.ToString("X4")}, Ui.Messages.ToArray())
                           Assert.True(Ui.Main.MenuStrip.Enabled)
                       Finally
                           Ui.Settings.ComPort = "Auto"
                       End Try
                   End Sub)
            Assert.Equal(code, File.ReadAllBytes(tiu.Dir & "/mem.bin.tiu-code"))
            Dim blocks() As String = tiu.Commands.Where(Function(c) c.StartsWith("CB ")).Select(Function(c) c.Substring(3, 6)).ToArray()
            Assert.Equal(Enumerable.Range(0, 20).Select(Function(b) (b * 256).ToString("X6")).Concat({"000400"}).OrderBy(Function(a) a), blocks.OrderBy(Function(a) a))
            Assert.Equal({"CE 001388 " & sum.ToString("X4"), "CR", "CV", "H9"}, tiu.Commands.Skip(tiu.Commands.Length - 4))
        End Using
        File.Delete(codeFile)
    End Sub
End Class
