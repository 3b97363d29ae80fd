''' <summary>
''' Values shared across the program. FullPath is the folder the TestData folders are built
''' under; RecvDataPoolCopy is the copy of the receive pool that UsbRecv keeps, sized like its
''' other 257-byte buffers.
''' </summary>
Public Module AllTypeDef
    Public FullPath As String
    Public RecvDataPoolCopy(0 To 256) As Byte
End Module
