' TIU stand-in: the remote (handheld controller) whose tether is on the TIU's remote jack. It
' holds a 64 KB data image and, apart from it, the code it was last sent; it uploads its data to
' the PC and takes a download of data or code, in 37-byte packets: 4 hex address characters,
' 16 bytes as 32 hex characters, and a checksum byte, the low byte of the sum of the 36
' characters. See stubs/README.md (The remote).
Module Remote
    Private data(), code() As Byte
    Private badPacket As Integer = -1
    ''' <summary>The address of the packet the upload sent last (-1 before any).</summary>
    Private sent As Integer = -1

    Public Function Handle(ByVal line As String) As Boolean
        If data Is Nothing Then
            Dim image As String = Opt("remote-image", "")
            If image <> "" Then
                data = File.ReadAllBytes(image)
            Else
                data = New Byte(&HFFFF) {}
                For i As Integer = 0 To &HFFFF
                    data(i) = CByte((i * 7 + i \ 256) And &HFF)
                Next
            End If
            code = New Byte(&HFFFF) {}
            If Opt("remote-bad-packet", "") <> "" Then badPacket = Convert.ToInt32(Opt("remote-bad-packet", ""), 16)
        End If
        If line = "R1" Then
            Reply(line, " okay")
        ElseIf line = "RU" Then
            ' The user picked TRANSFER TO PC: the upload starts with the first packet.
            Reply(line, " upload")
            SendPacket(0)
        ElseIf line = "RA" Then
            If sent >= 0 AndAlso sent < &HFFF0 Then SendPacket(sent + 16)
        ElseIf line = "RN" Then
            If sent >= 0 Then SendPacket(sent)
        ElseIf line = "RB" Then
            Download()
        Else
            Return False
        End If
        Return True
    End Function

    Private Function Checksum(ByVal packet() As Byte) As Byte
        Return CByte(TiuCode.Sum(packet.Take(36)) And &HFF)
    End Function

    Private Sub SendPacket(ByVal address As Integer)
        Dim packet() As Byte = System.Text.Encoding.ASCII.GetBytes(address.ToString("X4") & BitConverter.ToString(data, address, 16).Replace("-", "") & " ")
        packet(36) = Checksum(packet)
        If address = badPacket Then
            badPacket = -1
            packet(4) = packet(4) Xor CByte(1)
        End If
        sent = address
        Port.Write(packet, 0, 37)
    End Sub

    ''' <summary>RB: the user picked the download on the remote; each good packet is kept and acked.</summary>
    Private Sub Download()
        Dim receives As String = Opt("remote-receives", "data")
        Dim target() As Byte = If(receives = "code", code, data)
        Reply("RB", " download")
        While True
            Dim packet() As Byte = ReadRaw(37)
            If packet Is Nothing Then Return
            Dim address As Integer = If(packet(36) = Checksum(packet), Convert.ToInt32(System.Text.Encoding.ASCII.GetString(packet, 0, 4), 16), -1)
            If address < 0 OrElse address = badPacket Then
                ' A bad packet, or the one --remote-bad-packet names (once), is refused.
                If address = badPacket Then badPacket = -1
                Send(" nak")
                Continue While
            End If
            For i As Integer = 0 To 15
                target(address + i) = Convert.ToByte(System.Text.Encoding.ASCII.GetString(packet, 4 + i * 2, 2), 16)
            Next
            Send(" ack")
            If address = &HFFF0 Then Exit While
        End While
        If Opt("dump", "") <> "" Then File.WriteAllBytes(Opt("dump", "") & ".remote-" & receives, target)
    End Sub
End Module
