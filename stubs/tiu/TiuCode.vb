' TIU stand-in: the TIU's own code. It takes new code in blocks (CL, CB, CE), keeps it once its
' length and sum check out, runs it after CR, and reports the code it runs (CV: its length and
' sum) as its version. See stubs/README.md (The TIU's code).
Module TiuCode
    Private received As New List(Of Byte)
    Private kept() As Byte = {}
    Private running() As Byte = {}
    Private badBlock As Integer = If(Opt("code-bad-block", "") = "", -1, Convert.ToInt32(Opt("code-bad-block", ""), 16))

    Public Function Handle(ByVal line As String) As Boolean
        Dim arg() As String = line.Split(" "c)
        If line = "CL" Then
            received.Clear()
            Reply(line, " okay")
        ElseIf arg(0) = "CB" AndAlso arg.Length = 4 Then
            ' CB aaaaaa ss data: the block's address, the low byte of its sum, its bytes in hex.
            Dim a As Integer = Convert.ToInt32(arg(1), 16)
            Dim block(arg(3).Length \ 2 - 1) As Byte
            For i As Integer = 0 To block.Length - 1
                block(i) = Convert.ToByte(arg(3).Substring(i * 2, 2), 16)
            Next
            If a = badBlock Then
                ' The block --code-bad-block names arrives spoiled, once.
                badBlock = -1
                block(0) = block(0) Xor CByte(1)
            End If
            If a > received.Count OrElse (Sum(block) And &HFF) <> Convert.ToInt32(arg(2), 16) Then
                Reply(line, " error")
            Else
                For i As Integer = 0 To block.Length - 1
                    If a + i < received.Count Then received(a + i) = block(i) Else received.Add(block(i))
                Next
                Reply(line, " okay")
            End If
        ElseIf arg(0) = "CE" AndAlso arg.Length = 3 Then
            If received.Count = Convert.ToInt32(arg(1), 16) AndAlso (Sum(received) And &HFFFF) = Convert.ToInt32(arg(2), 16) Then
                kept = received.ToArray
                If Opt("dump", "") <> "" Then File.WriteAllBytes(Opt("dump", "") & ".tiu-code", kept)
                Reply(line, " okay")
            Else
                Reply(line, " error")
            End If
        ElseIf line = "CR" Then
            running = kept
            Reply(line, " okay")
        ElseIf line = "CV" Then
            Reply(line, " " & running.Length.ToString("X6") & " " & (Sum(running) And &HFFFF).ToString("X4"))
        Else
            Return False
        End If
        Return True
    End Function

    Public Function Sum(ByVal data As IEnumerable(Of Byte)) As Integer
        Dim total As Integer = 0
        For Each b As Byte In data
            total += b
        Next
        Return total
    End Function
End Module
