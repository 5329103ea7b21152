''' <summary>
''' Talks to the TIU and the engine on its track over m_comPort. Every command is a line ended by
''' a carriage return; the TIU echoes the line, then sends its answer line. Engine memory is kept
''' in m_byteCharArray as two upper-case hex characters per byte (byte a at 2a and 2a + 1).
''' </summary>
Public Class class_EngineSerialPort
    Public m_comPort As New System.IO.Ports.SerialPort With {.ReadTimeout = 1000, .WriteTimeout = 1000}
    Public m_engineType As String
    Public m_engineMemorySize As String
    Public m_TIUSupportsLongAddress As Boolean
    Public m_maxCharAddress As Integer
    Public m_byteCharArray(4194303) As Byte
    ''' <summary>Each sector's first byte address in hex; the last entry is the end of memory.</summary>
    Public m_sectorArray1MB() As String = {"0", "4000", "6000", "8000", "10000", "20000", "30000", "40000", "50000", "60000", "70000", "80000", "90000", "A0000", "B0000", "C0000", "D0000", "E0000", "F0000", "100000"}
    Public m_sectorArray2MB() As String = {"0", "2000", "4000", "6000", "8000", "10000", "20000", "30000", "40000", "50000", "60000", "70000", "80000", "90000", "A0000", "B0000", "C0000", "D0000", "E0000", "F0000", _
                                           "100000", "110000", "120000", "130000", "140000", "150000", "160000", "170000", "180000", "190000", "1A0000", "1B0000", "1C0000", "1D0000", "1E0000", "1F0000", "200000"}
    Public m_lastSectorIn1MB As Integer = 18
    Public m_lastSectorIn2MB As Integer = 35

    Private Const TIU_PASSWORD As String = "7391"
    ' Byte addresses in sector 0, clear of the serial-number record (bytes 7634-7895).
    Private Const MFG_DATA_ADDRESS As Integer = 7634
    Private Const MFG_DATA_SIZE As Integer = 262
    Private Const ODOMETER_ADDRESS As Integer = &H1F00
    Private Const ODOMETER_SIZE As Integer = 16
    Private Const CHRONO_ADDRESS As Integer = &H1F10
    Private Const CHRONO_SIZE As Integer = 16
    Private Const LOADER_DATA_ADDRESS As Integer = &H1F20
    ''' <summary>Two bytes (high first) per 64 KB super sector, summed without this area.</summary>
    Private Const CHECKSUM_ADDRESS As Integer = &H1F40
    Private Const SUPER_SECTOR_SIZE As Integer = &H10000
    Private Const VERIFY_BLOCK_SIZE As Integer = 4096

    Private m_pending As New System.Text.StringBuilder
    Private m_writeCommand As String

    Public Function SendAndResponseLine(ByVal command As String, ByVal expected As String) As String
        Dim answer As String = Ask(command)
        If answer <> expected Then
            Throw New ApplicationException(command & " answered """ & answer & """, expected """ & expected & """")
        End If
        Return answer
    End Function

    Public Function CheckForY1EchoAndResponse() As String
        Dim echo As String = "Y1" & vbCr
        Dim answer As String
        Try
            StartCommand("Y1")
            For i As Integer = 0 To echo.Length - 1
                Dim b As Integer = m_comPort.ReadByte()
                If b <> AscW(echo.Chars(i)) Then
                    Throw New ApplicationException("Y1 echo differs at byte " & i & " (" & b & ")")
                End If
            Next
            answer = ReadLine()
        Catch ex As TimeoutException
            Throw New ApplicationException("No TIU answers Y1 on " & m_comPort.PortName, ex)
        End Try
        If answer = " okay" Then Return "Success"
        If answer = " password" Then Return "Need Password"
        Return answer
    End Function

    Public Sub UnlockTIUWithPassword()
        SendAndResponseLine("PW" & TIU_PASSWORD, " okay")
    End Sub

    Public Function CheckForExistingEngines(ByRef address As String) As Integer
        Dim found() As String = Ask("EI").Trim.Split(" "c)
        If found.Length > 1 Then address = found(1)
        Return CInt(found(0))
    End Function

    Public Sub SetSCSMode()
        SendAndResponseLine("SCS1", " okay")
    End Sub

    Public Function CheckQuality() As Integer
        Return CInt(Ask("EQ"))
    End Function

    Public Sub GetEngineType()
        Dim answer As String = Ask("ET").Trim
        If answer <> "HO" And answer <> "3V" And answer <> "5V" Then
            Throw New ApplicationException("ET answered """ & answer & """")
        End If
        m_engineType = answer
    End Sub

    Public Sub TIULongAddressSupport()
        m_TIUSupportsLongAddress = (Ask("TA") = " long")
    End Sub

    Public Sub EngineMemorySize()
        Select Case Ask("EM")
            Case " 1"
                m_engineMemorySize = "1 MB"
                m_maxCharAddress = 2097150
            Case " 2"
                m_engineMemorySize = "2 MB"
                m_maxCharAddress = 4194302
            Case Else
                Throw New ApplicationException("EM gave no memory size")
        End Select
    End Sub

    ''' <summary>Reads count bytes from byte address into m_byteCharArray.</summary>
    Public Sub ReadDataBlock(ByVal address As Integer, ByVal count As Integer)
        Array.Copy(ReadChars(address, count), 0, m_byteCharArray, address * 2, count * 2)
    End Sub

    ''' <summary>Writes the engine memory held in m_byteCharArray to fileName as bytes.</summary>
    Public Sub SaveDataToFile(ByVal fileName As String)
        Dim data((m_maxCharAddress + 2) \ 2 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = Convert.ToByte(Chr(m_byteCharArray(i * 2)) & Chr(m_byteCharArray(i * 2 + 1)), 16)
        Next
        My.Computer.FileSystem.WriteAllBytes(fileName, data, False)
    End Sub

    Public Sub GetHOEngineEEParameters(ByVal index As Integer)
        Dim value As String = Ask("EER " & Hex(index).PadLeft(2, "0"c)).Trim
        Convert.ToByte(value, 16)
        Dim charAddress As Integer = IIf(index > &H7F, &HC000, &H8000) + (index And &H7F) * 2
        m_byteCharArray(charAddress) = AscW(value.Chars(0))
        m_byteCharArray(charAddress + 1) = AscW(value.Chars(1))
    End Sub

    Public Sub WriteHOEngineEEParameters(ByVal index As Integer, ByVal chars As String)
        SendAndResponseLine("EEW " & Hex(index).PadLeft(2, "0"c) & " " & chars, " okay")
    End Sub

    Public Sub EraseAndVerifySector(ByVal sector As Integer)
        Dim start As Integer = SectorStart(sector)
        Dim length As Integer = SectorStart(sector + 1) - start
        SendAndResponseLine("ERS " & Hex6(start), " okay")
        For a As Integer = start To start + length - 1 Step VERIFY_BLOCK_SIZE
            Dim chars() As Byte = ReadChars(a, Math.Min(VERIFY_BLOCK_SIZE, start + length - a))
            If Array.Exists(chars, Function(c) c <> AscW("F"c)) Then
                Throw New ApplicationException("Sector " & sector & " is not blank after erase near " & Hex(a))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets start and length to sector's range in characters. Returns "Skipped" when data holds
    ''' only "F" there, else sends WRS and returns "Success" once the TIU is ready for the data.
    ''' </summary>
    Public Function SendWriteSectorCommand(ByVal sector As Integer, ByVal data() As Byte, ByRef start As Integer, ByRef length As Integer) As String
        start = SectorStart(sector) * 2
        length = (SectorStart(sector + 1) - SectorStart(sector)) * 2
        Dim blank As Boolean = True
        For i As Integer = start To start + length - 1
            If data(i) <> AscW("F"c) Then
                blank = False
                Exit For
            End If
        Next
        If blank Then Return "Skipped"
        m_writeCommand = "WRS " & Hex6(start \ 2) & " " & Hex6(length \ 2)
        SendAndResponseLine(m_writeCommand, " ready")
        Return "Success"
    End Function

    ''' <summary>After the sector's data: the TIU echoes the WRS line again and answers okay.</summary>
    Public Sub CheckWriteSectorResponse()
        Dim echo As String = ReadLine()
        Dim answer As String = ReadLine()
        If echo <> m_writeCommand Or answer <> " okay" Then
            Throw New ApplicationException(m_writeCommand & " ended with """ & echo & """ """ & answer & """")
        End If
    End Sub

    Public Sub VerifyWriteSector(ByVal sector As Integer, ByVal data() As Byte)
        Dim start As Integer = SectorStart(sector)
        Dim finish As Integer = SectorStart(sector + 1)
        For a As Integer = start To finish - 1 Step VERIFY_BLOCK_SIZE
            Dim chars() As Byte = ReadChars(a, Math.Min(VERIFY_BLOCK_SIZE, finish - a))
            For i As Integer = 0 To chars.Length - 1
                If chars(i) <> data(a * 2 + i) Then
                    Throw New ApplicationException("Sector " & sector & " differs at byte " & Hex(a + i \ 2))
                End If
            Next
        Next
    End Sub

    Public Sub TransferMfgData(ByVal data() As Byte)
        TransferEngineData(data, MFG_DATA_ADDRESS, MFG_DATA_SIZE)
    End Sub

    Public Sub TransferOdometerData(ByVal data() As Byte)
        TransferEngineData(data, ODOMETER_ADDRESS, ODOMETER_SIZE)
    End Sub

    Public Sub TransferChronoData(ByVal data() As Byte)
        TransferEngineData(data, CHRONO_ADDRESS, CHRONO_SIZE)
    End Sub

    ''' <summary>The dealer number (6) and today's yymmdd, as text, at the loader-data place.</summary>
    Public Sub InsertLoaderData(ByVal data() As Byte)
        Dim loader As String = My.Settings.DealerNumber.PadLeft(6, " "c) & Now.ToString("yyMMdd")
        For i As Integer = 0 To loader.Length - 1
            PutByte(data, LOADER_DATA_ADDRESS + i, AscW(loader.Chars(i)) And &HFF)
        Next
    End Sub

    Public Sub CalculateChecksumData(ByVal data() As Byte)
        Dim superSectors As Integer = ((m_maxCharAddress + 2) \ 2) \ SUPER_SECTOR_SIZE
        Dim sum(superSectors - 1) As Integer
        For s As Integer = 0 To superSectors - 1
            For a As Integer = s * SUPER_SECTOR_SIZE To (s + 1) * SUPER_SECTOR_SIZE - 1
                If a < CHECKSUM_ADDRESS Or a >= CHECKSUM_ADDRESS + superSectors * 2 Then
                    sum(s) = (sum(s) + Convert.ToInt32(Chr(data(a * 2)) & Chr(data(a * 2 + 1)), 16)) And &HFFFF
                End If
            Next
        Next
        For s As Integer = 0 To superSectors - 1
            PutByte(data, CHECKSUM_ADDRESS + s * 2, sum(s) >> 8)
            PutByte(data, CHECKSUM_ADDRESS + s * 2 + 1, sum(s) And &HFF)
        Next
    End Sub

    Private Sub TransferEngineData(ByVal data() As Byte, ByVal address As Integer, ByVal count As Integer)
        Array.Copy(ReadChars(address, count), 0, data, address * 2, count * 2)
    End Sub

    Private Sub PutByte(ByVal data() As Byte, ByVal address As Integer, ByVal value As Integer)
        Dim chars As String = Hex(value).PadLeft(2, "0"c)
        data(address * 2) = AscW(chars.Chars(0))
        data(address * 2 + 1) = AscW(chars.Chars(1))
    End Sub

    ''' <summary>The first byte address of sector, from the sector table of the engine's memory size.</summary>
    Public Function SectorStart(ByVal sector As Integer) As Integer
        Return Convert.ToInt32(IIf(m_engineMemorySize = "2 MB", m_sectorArray2MB, m_sectorArray1MB)(sector), 16)
    End Function

    Private Function Hex6(ByVal value As Integer) As String
        Return Hex(value).PadLeft(6, "0"c)
    End Function

    ''' <summary>RD: the engine's bytes from address as 2 * count hex characters.</summary>
    Private Function ReadChars(ByVal address As Integer, ByVal count As Integer) As Byte()
        Dim answer As String = Ask("RD " & Hex6(address) & " " & Hex(count).PadLeft(4, "0"c))
        If answer.Length <> count * 2 OrElse Not System.Text.RegularExpressions.Regex.IsMatch(answer, "^[0-9A-F]*$") Then
            Throw New ApplicationException("RD " & Hex(address) & " answered """ & Left(answer, 20) & """")
        End If
        Return System.Text.Encoding.ASCII.GetBytes(answer)
    End Function

    ''' <summary>Sends command, checks the TIU's echo of it and returns its answer line.</summary>
    Private Function Ask(ByVal command As String) As String
        Try
            StartCommand(command)
            Dim echo As String = ReadLine()
            If echo <> command Then
                Throw New ApplicationException(command & " was echoed as """ & echo & """")
            End If
            Return ReadLine()
        Catch ex As TimeoutException
            Throw New ApplicationException(command & " got no answer from the TIU", ex)
        End Try
    End Function

    Private Sub StartCommand(ByVal command As String)
        m_comPort.DiscardInBuffer()
        m_pending.Length = 0
        m_comPort.Write(command & vbCr)
    End Sub

    Private Function ReadLine() As String
        Dim buffer(4095) As Byte
        Dim text As String = m_pending.ToString
        While text.IndexOf(vbCr) < 0
            Dim n As Integer = m_comPort.Read(buffer, 0, buffer.Length)
            If n = 0 Then Throw New System.IO.IOException("The TIU's port was closed")
            m_pending.Append(System.Text.Encoding.ASCII.GetString(buffer, 0, n))
            text = m_pending.ToString
        End While
        Dim i As Integer = text.IndexOf(vbCr)
        m_pending.Remove(0, i + 1)
        Return text.Substring(0, i).Trim(ControlChars.Lf)
    End Function

    ''' <summary>CL: the TIU gets ready to take new code of its own.</summary>
    Public Sub StartTIUCodeLoad()
        SendAndResponseLine("CL", " okay")
    End Sub

    ''' <summary>
    ''' CB: count bytes of code from address, with the low byte of their sum; throws when the TIU
    ''' refuses the block (it came in bad), so the caller sends it again.
    ''' </summary>
    Public Sub SendTIUCodeBlock(ByVal code() As Byte, ByVal address As Integer, ByVal count As Integer)
        If Ask("CB " & Hex6(address) & " " & Hex(ByteSum(code, address, count) And &HFF).PadLeft(2, "0"c) & " " & BitConverter.ToString(code, address, count).Replace("-", "")) <> " okay" Then
            Throw New ApplicationException("The TIU refused the code block at " & Hex(address))
        End If
    End Sub

    ''' <summary>CE: the TIU checks the length and the 16-bit sum of all the code it got.</summary>
    Public Sub EndTIUCodeLoad(ByVal code() As Byte)
        SendAndResponseLine("CE " & Hex6(code.Length) & " " & Hex(ByteSum(code, 0, code.Length) And &HFFFF).PadLeft(4, "0"c), " okay")
    End Sub

    ''' <summary>The sum of count bytes of code from address, for CB's and CE's checks.</summary>
    Private Function ByteSum(ByVal code() As Byte, ByVal address As Integer, ByVal count As Integer) As Integer
        Dim sum As Integer = 0
        For i As Integer = address To address + count - 1
            sum += code(i)
        Next
        Return sum
    End Function

    ''' <summary>CR: the TIU restarts on its new code.</summary>
    Public Sub RestartTIU()
        SendAndResponseLine("CR", " okay")
    End Sub

    ''' <summary>CV: the version of the code the TIU runs (its length and sum).</summary>
    Public Function GetTIUCodeVersion() As String
        Return Ask("CV").Trim
    End Function
End Class
