''' <summary>
''' Stand-in for the UM400 logger, a device that is not attached here. It keeps the five data
''' tables in memory and answers the STX...ETX frames of the line on its standard input and
''' output; socat joins it to a pseudo-terminal that the program opens as its serial port.
''' "DR" + kind + record number is answered with the record's words in hex, "DW" + kind + record
''' number + "," + words stores them and is answered with the command itself, and anything else
''' is answered with "NG".
''' </summary>
Module Um400Logger

    ' Per kind, the last record number and the hex width of each word of a record.
    Private ReadOnly RecordMax As New Dictionary(Of Char, Integer) From {
        {"C"c, 128}, {"K"c, 48}, {"H"c, 128}, {"P"c, 3008}, {"T"c, 5008}}
    Private ReadOnly MeasWidths As Integer() = {2, 2, 2, 2, 2, 2, 4, 4, 4, 4, 4}
    Private ReadOnly Widths As New Dictionary(Of Char, Integer()) From {
        {"C"c, {4}}, {"K"c, {4, 2, 2, 2, 2, 2, 2, 4, 4, 4, 4}},
        {"H"c, MeasWidths}, {"P"c, MeasWidths}, {"T"c, MeasWidths}}
    ' Words written so far, keyed by kind and record number such as "C0001".
    Private ReadOnly Records As New Dictionary(Of String, String)

    Sub Main()
        Dim Input = Console.OpenStandardInput()
        Dim Output = Console.OpenStandardOutput()
        Dim Frame As New StringBuilder
        Dim InFrame As Boolean = False
        Do
            Dim Data As Integer = Input.ReadByte()
            If Data < 0 Then
                Exit Do
            ElseIf Data = 2 Then
                Frame.Clear()
                InFrame = True
            ElseIf Data = 3 And InFrame Then
                Dim Reply As Byte() = Encoding.ASCII.GetBytes(ChrW(2) & Answer(Frame.ToString()) & ChrW(3))
                Output.Write(Reply, 0, Reply.Length)
                Output.Flush()
                InFrame = False
            ElseIf InFrame Then
                Frame.Append(ChrW(Data))
            End If
        Loop
    End Sub

    Private Function Answer(ByVal Command As String) As String
        Dim RecordNo As Integer
        If Command.Length < 7 OrElse Not RecordMax.ContainsKey(Command(2)) OrElse
           Not Integer.TryParse(Command.Substring(3, 4), RecordNo) OrElse
           RecordNo < 1 OrElse RecordNo > RecordMax(Command(2)) Then
            Return "NG"
        End If
        Dim Key As String = Command.Substring(2, 5)
        Dim Layout As Integer() = Widths(Command(2))
        If Command.StartsWith("DR") And Command.Length = 7 Then
            Dim Words As String = Nothing
            If Not Records.TryGetValue(Key, Words) Then
                Words = String.Join(",", Layout.Select(Function(Width) New String("0"c, Width)))
            End If
            Return Command & "," & Words
        ElseIf Command.StartsWith("DW") And Command.Length > 8 AndAlso Command(7) = ","c Then
            Dim Words As String() = Command.Substring(8).Split(","c)
            If Words.Length <> Layout.Length Then
                Return "NG"
            End If
            For I As Integer = 0 To Words.Length - 1
                Dim Value As Integer
                If Words(I).Length <> Layout(I) OrElse
                   Not Integer.TryParse(Words(I), Globalization.NumberStyles.AllowHexSpecifier, Nothing, Value) Then
                    Return "NG"
                End If
            Next
            Records(Key) = String.Join(",", Words).ToUpperInvariant()
            Return Command
        End If
        Return "NG"
    End Function

End Module
