''' <summary>
''' Talks over m_comPort (9600 baud) through the TIU to the remote whose tether is on the TIU's
''' remote jack, and keeps the remote's 64 KB image in m_remoteData. Commands are lines ended by
''' a carriage return, echoed by the TIU before its answer line. Data moves in 37-byte packets:
''' 4 hex address characters, 16 bytes as 32 hex characters, and a checksum byte, the low byte of
''' the sum of the 36 characters.
''' </summary>
Public Class class_TIURemoteEEDataSerialPort
    Public m_comPort As New System.IO.Ports.SerialPort With {.ReadTimeout = 1000}
    Private m_remoteData(65535) As Byte

    Public Sub CheckForTIUReady()
        m_comPort.DiscardInBuffer()
        Expect("R1", " okay")
    End Sub

    ''' <summary>Waits for the remote to start its upload; its first packet follows the answer.</summary>
    Public Sub CheckForUploadResponse()
        Expect("RU", " upload")
    End Sub

    ''' <summary>Reads one packet, keeps its 16 bytes and returns its last address.</summary>
    Public Function ReadDataBlock(ByVal address As Integer, ByVal count As Integer) As Integer
        Dim packet(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            got += m_comPort.Read(packet, got, count - got)
        End While
        If packet(count - 1) <> Checksum(packet, count - 1) Then
            ' The remote sends the same packet again.
            m_comPort.Write("RN" & vbCr)
            Throw New ApplicationException("Bad checksum in the packet after address " & Hex(address))
        End If
        Dim start As Integer = Convert.ToInt32(Text.Encoding.ASCII.GetString(packet, 0, 4), 16)
        For i As Integer = 0 To 15
            m_remoteData(start + i) = Convert.ToByte(Text.Encoding.ASCII.GetString(packet, 4 + i * 2, 2), 16)
        Next
        Return start + 15
    End Function

    Public Sub SendAck()
        m_comPort.Write("RA" & vbCr)
    End Sub

    Public Sub SaveDataToFile(ByVal fileName As String)
        IO.File.WriteAllBytes(fileName, m_remoteData)
    End Sub

    Public Sub LoadDataFromFile(ByVal fileName As String)
        Dim data() As Byte = IO.File.ReadAllBytes(fileName)
        If data.Length <> m_remoteData.Length Then
            Throw New ApplicationException(fileName & " is not a 64 KB remote file.")
        End If
        m_remoteData = data
    End Sub

    ''' <summary>Waits for the remote to ask for the download.</summary>
    Public Sub CheckForDownloadRequest()
        Expect("RB", " download")
    End Sub

    ''' <summary>Sends the packet of the 16 bytes at address; throws unless the remote acks it.</summary>
    Public Sub SendDataBlock(ByVal address As Integer)
        Dim packet() As Byte = Text.Encoding.ASCII.GetBytes(address.ToString("X4") & BitConverter.ToString(m_remoteData, address, 16).Replace("-", "") & " ")
        packet(36) = Checksum(packet, 36)
        m_comPort.Write(packet, 0, 37)
        Dim answer As String = ReadLine()
        If answer <> " ack" Then
            Throw New ApplicationException("The remote refused the packet at address " & address.ToString("X4") & " (" & answer & ")")
        End If
    End Sub

    Private Function Checksum(ByVal packet() As Byte, ByVal count As Integer) As Byte
        Dim sum As Integer = 0
        For i As Integer = 0 To count - 1
            sum += packet(i)
        Next
        Return CByte(sum And &HFF)
    End Function

    ''' <summary>Sends command and reads the answer after its echo; throws unless it is expected.</summary>
    Private Sub Expect(ByVal command As String, ByVal expected As String)
        m_comPort.Write(command & vbCr)
        Dim answer As String = ReadLine()
        If answer = command Then answer = ReadLine()
        If answer <> expected Then
            Throw New ApplicationException(command & " answered """ & answer & """, expected """ & expected & """")
        End If
    End Sub

    ''' <summary>Reads up to a carriage return a byte at a time, so no packet byte after it is taken.</summary>
    Private Function ReadLine() As String
        Dim line As New Text.StringBuilder
        Dim b As Integer = m_comPort.ReadByte()
        While b <> 13
            If b < 0 Then Throw New IO.EndOfStreamException("The port on " & m_comPort.PortName & " has closed.")
            line.Append(ChrW(b))
            b = m_comPort.ReadByte()
        End While
        Return line.ToString
    End Function
End Class
