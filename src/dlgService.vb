''' <summary>
''' Help > Service: whom to ask for service, and the version to quote. The same plain dialog as
''' dlgAbout, with its own text.
''' </summary>
Public Class dlgService
    Inherits dlgAbout

    Private Sub dlgService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Me.Text = "Service"
            lblInfo.Text = "For service on " & .Title & ", contact " & .CompanyName & "." & vbNewLine & vbNewLine & _
                           "Please quote the version you are running: " & .Version.ToString
        End With
    End Sub
End Class
