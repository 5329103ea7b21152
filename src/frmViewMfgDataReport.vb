''' <summary>
''' Lists the logged-in dealer's log, one row for each line WriteMfgData appended to it.
''' </summary>
Public Class frmViewMfgDataReport

    Private Sub frmViewMfgDataReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The fields in the order WriteMfgData writes them, under the names its comments give.
        For Each colName As String In New String() {"Mfg Serial Number", "Mfg Dealer Number", "Mfg MELMEZA Product Number", _
                "MELMEZA Serial Number", "Mfg Cab Number", "Mfg Road Name", "Mfg Locomotive Name", "Mfg PCB Revision Code", _
                "Mfg Engine Quality Filename", "Date", "Mfg Codename (DSP Filename)", "Consumer Name", "Street Address Line 1", _
                "Street Address Line 2", "City", "State", "Zip", "Telephone Number", "Email"}
            dgvReport.Columns.Add(colName, colName)
        Next

        Dim logFile As String = Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"
        If My.Computer.FileSystem.FileExists(logFile) Then
            For Each line As String In IO.File.ReadAllLines(logFile)
                If line <> "" Then dgvReport.Rows.Add(Split(line, vbTab))
            Next
        End If

        If dgvReport.Rows.Count = 0 Then
            lblStatus.Text = "There is no serial number data: the dealer log is missing or empty."
        Else
            lblStatus.Text = dgvReport.Rows.Count & " engine(s) in the dealer log."
        End If

    End Sub

    Private Sub frmViewMfgDataReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        mdiLoaderParent.EnableChoices(True)
    End Sub
End Class
