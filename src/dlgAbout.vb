''' <summary>
''' Help > About: the program's title, version, copyright, company and description.
''' </summary>
Public Class dlgAbout

    Private Sub dlgAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Me.Text = "About " & .Title
            lblInfo.Text = .Title & vbNewLine & "Version " & .Version.ToString & vbNewLine & .Copyright & vbNewLine & _
                           .CompanyName & vbNewLine & vbNewLine & .Description
        End With
    End Sub
End Class
