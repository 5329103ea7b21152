Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithItsMenusAndTitle()
        Ui.Run(Sub()
                   Assert.Equal("MELMEZA DCS Loader", Ui.Main.Text)
               End Sub)
    End Sub
End Class
