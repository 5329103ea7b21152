''' <summary>
''' Reads a binary sound file, classifies its engine type and trolley flag from header bits, and
''' expands every byte into two uppercase ASCII hex characters in a character buffer. The
''' constructor fills the buffer with ASCII 'F', so space a file does not reach reads as FF.
''' ConvertFile then writes from address 0 and sets a size label and character address by size
''' class.
''' </summary>
Public Class class_MELMEZASoundFile
    Public m_fileEngineType As String
    Public m_fileTrolley As Boolean
    Public m_startCharAddress As Integer = 0
    Public m_maxCharAddress As Integer = 4194303
    ''' <summary>
    ''' VB runs field initializers in order, so this holds 4194304 characters, two per byte of a 2
    ''' MB file.
    ''' </summary>
    Public m_dataCharSet(m_maxCharAddress) As Byte
    Public m_fileMemorySize As String = Nothing

    Public Sub New()
        Dim i As Integer
        m_startCharAddress = 0
        For i = 0 To m_dataCharSet.Length - 1
            m_dataCharSet(i) = &H46
        Next i
    End Sub

    Public Sub ConvertFile(ByVal FileName As String)
        Dim fileData() As Byte = My.Computer.FileSystem.ReadAllBytes(FileName)
        ' This minimum also keeps offsets &H22 and &H1917 in range, and the maximum is the 2 MB
        ' that m_dataCharSet holds.
        If fileData.Length < &H8000I OrElse fileData.Length * 2 > m_dataCharSet.Length Then
            'File too small or too big, not a sound file: Throw a error and abort further execution'
            Throw New ApplicationException("File size incorrect")
        End If

        ' The HO bit wins even when the 3V bit is also set.
        If (fileData(&H1917I) And 4) <> 0 Then
            m_fileEngineType = ("HO")
        ElseIf (fileData(&H22I) And &H20I) <> 0 Then
            m_fileEngineType = ("3V")
        Else
            m_fileEngineType = ("5V")
        End If

        m_fileTrolley = (fileData(&H22I) And 4) <> 0

        Dim addr As Integer = 0
        Dim j As Integer
        Dim nibble As Byte
        For j = 0 To fileData.Length - 1
            ' Byte &H3C gives nibble 3, which becomes 48+3, the character '3', then nibble 12,
            ' which becomes 12+55, the character 'C'.
            nibble = CByte((CInt(fileData(j)) And &HF0I) >> 4)
            m_dataCharSet(addr) = CByte(IIf(nibble >= 10I, nibble + 55I, nibble + 48I))
            addr += 1
            nibble = CByte(fileData(j) And &HF)
            m_dataCharSet(addr) = CByte(IIf(nibble >= 10I, nibble + 55I, nibble + 48I))
            addr += 1
        Next

        ' A file of exactly 1048576 bytes still counts as 1 MB.
        If (fileData.Length > 1048576I) Then
            m_maxCharAddress = 4194302I
            m_fileMemorySize = "2 MB"
        Else
            m_maxCharAddress = 2097150I
            m_fileMemorySize = "1 MB"
        End If
    End Sub
End Class
