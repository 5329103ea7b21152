''' <summary>
''' Prepares the dealer log file at m_newFileName for m_newDealerNumber, and the caller must set
''' both fields before showing the dialog. OK either creates an empty file there or copies an
''' existing "&lt;dealer&gt;.txt". For a copy, it first searches a fixed older install folder, and
''' falls back to a file picker when that search does not give exactly one match. Errors are shown
''' in a message box. The dialog still closes with OK.
''' </summary>
Public Class dlgDealerInit
    Public m_newFileName As String
    Public m_newDealerNumber As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try
            If rbCreateNewFile.Checked Then
                ' Passing False for append creates the file, or cuts an existing one down to zero
                ' length.
                My.Computer.FileSystem.WriteAllText(m_newFileName, String.Empty, False)
            ElseIf rbCopyFile.Checked Then
                Dim fileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = Nothing
                'Find the file in the "old" Directory, where there is one
                Dim oldFolder As String = "C:\Program Files\MELMEZA DCS Loader\"
                If My.Computer.FileSystem.DirectoryExists(oldFolder) Then
                    ' The search covers every subfolder and matches only the exact name, e.g.
                    ' dealer 920123 matches only 920123.txt.
                    fileList = My.Computer.FileSystem.GetFiles(oldFolder, FileIO.SearchOption.SearchAllSubDirectories, m_newDealerNumber + ".txt")
                End If
                ' Only a single match is copied directly; no folder, none or several fall through
                ' to asking the user.
                If fileList IsNot Nothing AndAlso fileList.Count = 1 Then
                    ' CopyFile without overwrite throws if m_newFileName already exists, and the
                    ' Catch below reports that.
                    My.Computer.FileSystem.CopyFile(fileList(0), m_newFileName)
                Else
                    dlgCopyFile.FileName = m_newDealerNumber + ".txt"
                    ' The filter pattern is the single file name, so the picker lists only files
                    ' named for this dealer.
                    dlgCopyFile.Filter = "Dealer Log file, " & m_newDealerNumber & ".txt|" & m_newDealerNumber & ".txt"
                    dlgCopyFile.Title = "Locate and copy file " & m_newDealerNumber & ".txt from the older version"
                    If dlgCopyFile.ShowDialog = DialogResult.OK Then
                        'Copy file to the new directory
                        If My.Computer.FileSystem.FileExists(dlgCopyFile.FileName) Then
                            My.Computer.FileSystem.CopyFile(dlgCopyFile.FileName, m_newFileName)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The error is only reported, and the dialog still closes below.
            MsgBox("Unexpected Error!" + ControlChars.NewLine + ex.Message)
        End Try
        ' OK is returned even if nothing was created or copied, or the picker was cancelled.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This reads m_newDealerNumber, so the field must be set before ShowDialog.
    ''' </summary>
    Private Sub dlgDealerInit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set the heading
        lblTitle.Text = "Inital Dealer Log file setup for " + m_newDealerNumber + "."

    End Sub
End Class
