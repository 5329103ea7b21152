' TIU stand-in (a stand-in for the TIU/engine device): the TIU's own commands and the engine on
' its track, with the engine's flash memory (1 or 2 MB, erased to FF by sector, written by
' clearing bits as flash does) and its 256 HO EE parameters. See stubs/README.md for the table.
Module Engine
    Public Const PASSWORD As String = "7391"
    Public Memory() As Byte
    Public EE(255) As Byte
    Private engineType, address, dumpFile As String
    Private engines, quality, badWrites As Integer
    Private longAddress, locked As Boolean
    ''' <summary>First byte address of each flash sector, with the end of memory last.</summary>
    Private sectors As New List(Of Integer)

    Public Sub Init()
        Dim load As String = Opt("load", "")
        Dim loaded() As Byte = If(load = "", New Byte() {}, File.ReadAllBytes(load))
        Dim size As Integer = CInt(Opt("size", If(loaded.Length > &H100000, "2", "1"))) * &H100000
        ReDim Memory(size - 1)
        For i As Integer = 0 To size - 1
            Memory(i) = If(i < loaded.Length, loaded(i), CByte(&HFF))
        Next
        For i As Integer = 0 To 255
            EE(i) = CByte(i Xor &HA5)
        Next
        If size = &H100000 Then
            sectors.AddRange({0, &H4000, &H6000, &H8000})
        Else
            sectors.AddRange({0, &H2000, &H4000, &H6000, &H8000})
        End If
        For a As Integer = &H10000 To size Step &H10000
            sectors.Add(a)
        Next
        engineType = Opt("type", "5V").ToUpper
        address = Opt("address", "5")
        engines = CInt(Opt("engines", "1"))
        quality = CInt(Opt("quality", "100"))
        badWrites = CInt(Opt("bad-writes", "0"))
        longAddress = Opt("short-address", "") = ""
        locked = Opt("locked", "") <> ""
        dumpFile = Opt("dump", "")
        Dump()
    End Sub

    Public Function Handle(ByVal line As String) As Boolean
        Dim arg() As String = line.Split(" "c)
        If line = "Y1" Then
            Reply(line, If(locked, " password", " okay"))
        ElseIf line.StartsWith("PW") Then
            If line.Substring(2) = PASSWORD Then locked = False
            Reply(line, If(locked, " error", " okay"))
        ElseIf locked Then
            Reply(line, " locked")
        ElseIf Array.IndexOf({"X0", "X1", "Ux", "s0000", "v0000", "v0070", "aa0", "bFFD", "bFFB", "d0", "d1", "Lf", "Lc", "F0", "F1", "H9", "SCS1"}, line) >= 0 Then
            Reply(line, " okay")
        ElseIf line.StartsWith("y") Then
            Reply(line, If(engines > 0 AndAlso (line.Substring(1) = address OrElse (engines > 1 AndAlso line.Substring(1) = CStr(CInt(address) + 1))), " okay", " error"))
        ElseIf line = "EI" Then
            ' Engines on the track: the count, then each address.
            Dim found As String = " " & engines
            For i As Integer = 0 To engines - 1
                found &= " " & (CInt(address) + i)
            Next
            Reply(line, found)
        ElseIf line = "EQ" Then
            Reply(line, " " & quality)
        ElseIf line = "ET" Then
            Reply(line, " " & engineType)
        ElseIf line = "EM" Then
            Reply(line, " " & (Memory.Length \ &H100000))
        ElseIf line = "TA" Then
            Reply(line, If(longAddress, " long", " short"))
        ElseIf arg(0) = "RD" AndAlso arg.Length = 3 Then
            Dim a As Integer = Convert.ToInt32(arg(1), 16), n As Integer = Convert.ToInt32(arg(2), 16)
            If Not InRange(a, n) Then
                Reply(line, " error")
            Else
                Reply(line, BitConverter.ToString(Memory, a, n).Replace("-", ""))
            End If
        ElseIf arg(0) = "ERS" AndAlso arg.Length = 2 Then
            Dim s As Integer = sectors.IndexOf(Convert.ToInt32(arg(1), 16))
            If s < 0 OrElse s = sectors.Count - 1 OrElse Not InRange(sectors(s), 1) Then
                Reply(line, " error")
            Else
                For a As Integer = sectors(s) To sectors(s + 1) - 1
                    Memory(a) = &HFF
                Next
                Dump()
                Reply(line, " okay")
            End If
        ElseIf arg(0) = "WRS" AndAlso arg.Length = 3 Then
            WriteSector(line, Convert.ToInt32(arg(1), 16), Convert.ToInt32(arg(2), 16))
        ElseIf arg(0) = "EER" AndAlso arg.Length = 2 Then
            Reply(line, " " & EE(Convert.ToInt32(arg(1), 16)).ToString("X2"))
        ElseIf arg(0) = "EEW" AndAlso arg.Length = 3 Then
            EE(Convert.ToInt32(arg(1), 16)) = Convert.ToByte(arg(2), 16)
            Dump()
            Reply(line, " okay")
        Else
            Return False
        End If
        Return True
    End Function

    Private Function InRange(ByVal a As Integer, ByVal n As Integer) As Boolean
        Return a >= 0 AndAlso n > 0 AndAlso a + n <= Memory.Length AndAlso (longAddress OrElse a + n <= &H100000)
    End Function

    ''' <summary>WRS: ready, then 2 * n hex characters of data, then the echo again and okay.</summary>
    Private Sub WriteSector(ByVal line As String, ByVal a As Integer, ByVal n As Integer)
        If Not InRange(a, n) Then
            Reply(line, " error")
            Return
        End If
        Reply(line, " ready")
        Dim chars() As Byte = ReadRaw(n * 2)
        If chars Is Nothing Then Return
        Dim hex As String = System.Text.Encoding.ASCII.GetString(chars)
        For i As Integer = 0 To n - 1
            ' Flash programming can only clear bits.
            Memory(a + i) = Memory(a + i) And Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        If badWrites > 0 Then
            badWrites -= 1
            Memory(a + n \ 2) = Memory(a + n \ 2) Xor CByte(&H10)
        End If
        Dump()
        Reply(line, " okay")
    End Sub

    Private Sub Dump()
        If dumpFile = "" Then Return
        File.WriteAllBytes(dumpFile, Memory)
        File.WriteAllBytes(dumpFile & ".ee", EE)
    End Sub
End Module
