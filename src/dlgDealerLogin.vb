''' <summary>
''' Checks the dealer number, finds its log file beside the executable, and stores the dealer number
''' and last serial in settings.
''' </summary>
Public Class dlgDealerLogin

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' This compares text, not numbers: empty or "919999" fails, "930000" passes.
        If mtxtLoginNumber.Text.Trim < "920000" Then
            MsgBox("Invalid Dealer Number.", MsgBoxStyle.Exclamation)
            mtxtLoginNumber.Text = ""
            mtxtLoginNumber.Focus()
        Else
            Try

                'Does this Dealer's log file exist? 
                'Note: The file format is "dealernumer.txt".
                Dim dlrLogFile As String = System.Windows.Forms.Application.StartupPath & "\" & mtxtLoginNumber.Text.Trim & ".txt"
                If Not My.Computer.FileSystem.FileExists(dlrLogFile) Then
                    Dim fileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
                    Dim fName As String
                    'File not found, checking it an old file is available to copy
                    fileList = My.Computer.FileSystem.FindInFiles(System.Windows.Forms.Application.StartupPath & "\", "", True, FileIO.SearchOption.SearchTopLevelOnly, "*.txt")
                    ' A nonzero count converts to True.
                    If fileList.Count Then
                        'At least one Dealer log file was found, see if the right one was found.
                        For Each fileFound As String In fileList
                            'Strip the Drive and path information from the found files.
                            fName = fileFound.Remove(0, fileFound.LastIndexOf("\"c) + 1)
                            'Strip the file's extension information from the found files.
                            fName = fName.Replace(".txt", "").Trim
                            ' Any log file in the folder named in the 920000 to 999999 range
                            ' rejects this number, so a new file is offered only when the folder
                            ' holds none. The comparison is by text.
                            If fName <= "999999" And fName >= "920000" Then
                                MsgBox("Unregistered Dealer Number.")
                                mtxtLoginNumber.Text = ""
                                mtxtLoginNumber.Focus()
                                Exit Sub
                            End If
                        Next
                    End If
                    'No log file, see if we can find one
                    dlgDealerInit.m_newFileName = dlrLogFile
                    dlgDealerInit.m_newDealerNumber = mtxtLoginNumber.Text.Trim
                    ' No settings are stored on this path, and the clean-up below clears the
                    ' field, so the user must enter the number again.
                    dlgDealerInit.ShowDialog()
                Else
                    'Getting Here means the file does exist.
                    'Read the Dealer Files First Log File Entry To Check This Dealer's Info
                    Dim lastLineFields As String() = Nothing
                    Using logReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(dlrLogFile)
                        logReader.SetDelimiters(New String() {ControlChars.Tab})
                        ' Only the fields of the last line are kept.
                        While Not logReader.EndOfData
                            lastLineFields = logReader.ReadFields()
                            'Just reading to the end of the file for the time being. Should be a single line in the log.
                        End While
                    End Using
                    ' An empty file, such as one just created by dlgDealerInit, gives no fields.
                    If lastLineFields Is Nothing Then
                        'No Log Data, let's not roll the numbers.
                        My.Settings.DealerNumber = mtxtLoginNumber.Text.Trim
                        My.Settings.LastSerialNumber = "70000"
                        Me.Close()
                    Else
                        'Security issue + sanity check. Does this dealer whose info we found respect 
                        'the 70000 - 79999 numbering scheme?
                        If Strings.Right(lastLineFields(3), 5) < "70000" Or Strings.Right(lastLineFields(3), 5) > "79999" Then
                            MsgBox("That Dealer Number File Format is Invalid." + ControlChars.NewLine + ControlChars.NewLine + "Try again or call for Technical Assistance.", MsgBoxStyle.Critical)
                        Else
                            My.Settings.DealerNumber = mtxtLoginNumber.Text.Trim
                            My.Settings.LastSerialNumber = Strings.Right(lastLineFields(3), 5)
                            Me.Close()
                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox("That Dealer Number is Invalid." + ControlChars.NewLine + ex.Message + ControlChars.NewLine + ControlChars.NewLine + "Try again or call for Technical Assistance", MsgBoxStyle.Exclamation)
                mtxtLoginNumber.Text = ""
                mtxtLoginNumber.Focus()
            End Try
        End If

        'Clean-up Code Here

        mtxtLoginNumber.Text = ""
        mtxtLoginNumber.Focus()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub dlgDealerLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
