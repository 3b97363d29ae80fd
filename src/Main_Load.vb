''' <summary>
''' The start of the program. The first argument is the serial port name (SerialPort's own
''' default "COM1" when none is given); a second argument of 2 gives the full list of operations
''' 10 to 19, anything else the reads 01 and 02.
''' </summary>
Public Module Main_Load
    Public CommName As String
    Public DebugDispKey As Integer

    Public Sub Main(ByVal Args() As String)
        CommName = If(Args.Length > 0, Args(0), "COM1")
        DebugDispKey = If(Args.Length > 1 AndAlso Args(1) = "2", 2, 1)
        Application.Run(New Debug_Ld)
    End Sub
End Module
