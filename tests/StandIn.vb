Imports System.Diagnostics
''' <summary>
''' Runs the TIU stand-in (stubs/start) on a pty linked as Link for one test, with its memory
''' dumped to Dump and the commands it got in Commands; Dispose stops it.
''' </summary>
Friend Class StandIn
    Implements IDisposable
    Public Const Link As String = "/dev/ttyUSB9"
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath, "tiu-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly proc As Process

    Public Sub New(ByVal options As String)
        Directory.CreateDirectory(Dir)
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(root, "stubs/start"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        End While
        proc = Process.Start(New ProcessStartInfo("bash", Path.Combine(root, "stubs/start") & " --link " & Link &
                             " --dump " & Dir & "/mem.bin --log " & Dir & "/log.txt " & options) With {
                             .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim ready = proc.StandardOutput.ReadLineAsync()
        If Not ready.Wait(60000) OrElse ready.Result Is Nothing Then Throw New Exception("The TIU stand-in did not start")
    End Sub

    Public ReadOnly Property Memory As Byte()
        Get
            Return File.ReadAllBytes(Dir & "/mem.bin")
        End Get
    End Property

    Public ReadOnly Property Commands As String()
        Get
            Return If(File.Exists(Dir & "/log.txt"), File.ReadAllLines(Dir & "/log.txt"), New String() {})
        End Get
    End Property

    ''' <summary>Stops the stand-in as a pulled cable would: a port the program holds stays open, but its link is gone.</summary>
    Public Sub Unplug()
        Process.Start("kill", "-TERM " & proc.Id).WaitForExit()
        proc.WaitForExit(10000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Unplug()
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>A sound file image: FF with a pattern in sectors 0, 3 and 5, and the type bits.</summary>
    Public Shared Function SoundImage(ByVal type As String, ByVal megabytes As Integer) As Byte()
        Dim data(megabytes * &H100000 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = If((i < &H3000) Or (i >= &H8000 And i < &H9000) Or (i >= &H20000 And i < &H20400), CByte((i * 7 + i \ 256) And &HFF), CByte(&HFF))
        Next
        data(&H1917) = If(type = "HO", CByte(4), CByte(0))
        data(&H22) = If(type = "3V", CByte(&H20), CByte(0))
        Return data
    End Function

    ''' <summary>Picks fileName (or Cancel when Nothing) in the next open or save file dialog.</summary>
    Public Shared Sub ChooseFile(ByVal fileName As String)
        Ui.OnForm(Function(f) f.GetType.Name = "DialogForm",
                  Sub(f)
                      Dim field = f.GetType.BaseType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                          Concat(f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)).
                          First(Function(x) GetType(CommonDialog).IsAssignableFrom(x.FieldType))
                      Dim dialog As FileDialog = field.GetValue(f)
                      Dim member = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                      If fileName Is Nothing Then
                          DirectCast(member("cancelButton"), Button).PerformClick()
                      Else
                          DirectCast(member("fileNameComboBox"), ComboBox).Text = fileName
                          DirectCast(member("openSaveButton"), Button).PerformClick()
                      End If
                  End Sub)
    End Sub
End Class
