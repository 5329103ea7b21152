''' <summary>
''' Help > Service: whom to ask for service, and the version to quote.
''' </summary>
Public Class dlgService

    Private Sub dlgService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            lblInfo.Text = "For service on " & .Title & ", contact " & .CompanyName & "." & vbNewLine & vbNewLine & _
                           "Please quote the version you are running: " & .Version.ToString
        End With
    End Sub
End Class
