' TIU stand-in: a stand-in for the TIU (track interface unit) with engines on its track, the
' device this machine lacks. It sits on one end of a pseudo-terminal pair (stubs/start makes it)
' and answers the loader's serial commands line by line. This file holds the options, the port
' and the read-command/dispatch loop; Engine.vb holds the TIU and engine commands and memory.
Imports System.IO.Ports

Module Program
    ''' <summary>A handler answers a command line it knows (through Reply) and returns True.</summary>
    Public ReadOnly Handlers As New List(Of Func(Of String, Boolean))
    Public ReadOnly Options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Port As SerialPort
    Private logFile As String

    Function Main(ByVal args() As String) As Integer
        For i As Integer = 0 To args.Length - 1
            If args(i).StartsWith("--") Then
                If i + 1 < args.Length AndAlso Not args(i + 1).StartsWith("--") Then
                    Options(args(i).Substring(2)) = args(i + 1)
                    i += 1
                Else
                    Options(args(i).Substring(2)) = "yes"
                End If
            End If
        Next
        logFile = Opt("log", "")
        Engine.Init()
        ' Each part of the device offers its commands to the dispatch loop below.
        Handlers.Add(AddressOf Engine.Handle)
        Handlers.Add(AddressOf Remote.Handle)
        Handlers.Add(AddressOf TiuCode.Handle)

        Port = New SerialPort(Opt("port", "/tmp/tiu"), CInt(Opt("baud", "57600")))
        Port.ReadTimeout = SerialPort.InfiniteTimeout
        Port.Open()
        Console.WriteLine("TIU stand-in ready on " & Port.PortName)
        While True
            Dim line As String = ReadCommand()
            If line = "" Then Continue While
            Log(line)
            Dim handled As Boolean = False
            For Each h As Func(Of String, Boolean) In Handlers
                If h(line) Then
                    handled = True
                    Exit For
                End If
            Next
            If Not handled Then Reply(line, " error")
        End While
        Return 0
    End Function

    Public Function Opt(ByVal name As String, ByVal defaultValue As String) As String
        If Options.ContainsKey(name) Then Return Options(name)
        Return defaultValue
    End Function

    ''' <summary>Reads one command line, ended by a carriage return; line feeds are dropped.</summary>
    Private Function ReadCommand() As String
        Dim sb As New Text.StringBuilder
        While True
            Dim b As Integer = Port.ReadByte()
            If b = 13 Then Return sb.ToString
            If b <> 10 Then sb.Append(ChrW(b))
        End While
        Return sb.ToString
    End Function

    ''' <summary>Echoes the command line (unless --no-echo) and sends the answer line.</summary>
    Public Sub Reply(ByVal echo As String, ByVal answer As String)
        If Opt("no-echo", "") = "" Then Send(echo)
        Send(answer)
    End Sub

    Public Sub Send(ByVal line As String)
        Port.Write(line & vbCr)
    End Sub

    ''' <summary>Reads count raw bytes, or returns Nothing when they stop coming for 3 s.</summary>
    Public Function ReadRaw(ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim got As Integer = 0
        Port.ReadTimeout = 3000
        Try
            While got < count
                got += Port.Read(data, got, count - got)
            End While
        Catch ex As TimeoutException
            data = Nothing
        Finally
            Port.ReadTimeout = SerialPort.InfiniteTimeout
        End Try
        Return data
    End Function

    Public Sub Log(ByVal line As String)
        If logFile <> "" Then File.AppendAllText(logFile, line & vbLf)
    End Sub
End Module
