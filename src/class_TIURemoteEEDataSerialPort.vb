Public Class class_TIURemoteEEDataSerialPort
    Public m_comPort As New System.IO.Ports.SerialPort
    Public Sub CheckForTIUReady()
    End Sub
    Public Sub CheckForUploadResponse()
    End Sub
    Public Function ReadDataBlock(ByVal address As Integer, ByVal count As Integer) As Integer
    End Function
    Public Sub SendAck()
    End Sub
    Public Sub SaveDataToFile(ByVal fileName As String)
    End Sub
End Class
