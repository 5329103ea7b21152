Public Class class_EngineSerialPort
    Public m_comPort As New System.IO.Ports.SerialPort
    Public m_engineType As String
    Public m_engineMemorySize As String
    Public m_TIUSupportsLongAddress As Boolean
    Public m_maxCharAddress As Integer
    Public m_byteCharArray(4194303) As Byte
    Public m_sectorArray1MB() As String
    Public m_sectorArray2MB() As String
    Public m_numOfSectorsIn1MB As Integer
    Public m_numOfSectorsIn2MB As Integer
    Public Function SendAndResponseLine(ByVal command As String, ByVal expected As String) As String
    End Function
    Public Function CheckForY1EchoAndResponse() As String
    End Function
    Public Sub UnlockTIUWithPassword()
    End Sub
    Public Function CheckForExistingEngines(ByRef address As String) As Integer
    End Function
    Public Sub SetSCSMode()
    End Sub
    Public Function CheckQuality() As Integer
    End Function
    Public Sub GetEngineType()
    End Sub
    Public Sub TIULongAddressSupport()
    End Sub
    Public Sub EngineMemorySize()
    End Sub
    Public Sub ReadDataBlock(ByVal address As Integer, ByVal count As Integer)
    End Sub
    Public Sub SaveDataToFile(ByVal fileName As String)
    End Sub
    Public Sub GetHOEngineEEParameters(ByVal index As Integer)
    End Sub
    Public Sub WriteHOEngineEEParameters(ByVal index As Integer, ByVal chars As String)
    End Sub
    Public Sub EraseAndVerifySector(ByVal sector As Integer)
    End Sub
    Public Function SendWriteSectorCommand(ByVal sector As Integer, ByVal data() As Byte, ByRef start As Integer, ByRef length As Integer) As String
    End Function
    Public Sub CheckWriteSectorResponse()
    End Sub
    Public Sub VerifyWriteSector(ByVal sector As Integer, ByVal data() As Byte)
    End Sub
    Public Sub TransferMfgData(ByVal data() As Byte)
    End Sub
    Public Sub TransferOdometerData(ByVal data() As Byte)
    End Sub
    Public Sub TransferChronoData(ByVal data() As Byte)
    End Sub
    Public Sub InsertLoaderData(ByVal data() As Byte)
    End Sub
    Public Sub CalculateChecksumData(ByVal data() As Byte)
    End Sub
End Class
