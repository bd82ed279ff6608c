' Stand-in for the flashing utility that the ASC-Flasher starts as Flashly.exe. It checks the
' firmware file named by -P: in the working directory (Motorola S-records) and reports how
' many data bytes it would write for the -cpu given. It opens no port and writes nothing.
' Exit code 0 when every line is a well-formed S-record whose checksum holds, 1 otherwise.
Module Flashly

    ' Address bytes of record types S0 to S9; 0 marks the reserved type S4.
    ReadOnly AddressLengths() As Integer = {2, 2, 3, 4, 0, 2, 3, 4, 3, 2}

    Function Main(args As String()) As Integer
        Dim cpu As String = ""
        Dim flashFile As String = ""
        For i = 0 To args.Length - 1
            If args(i) = "-cpu" AndAlso i + 1 < args.Length Then cpu = args(i + 1)
            If args(i).StartsWith("-P:") Then flashFile = args(i).Substring(3)
        Next
        If Not IO.File.Exists(flashFile) Then
            Console.WriteLine("Flash file not found: " & flashFile)
            Return 1
        End If

        Dim dataBytes As Integer = 0
        Dim lineNumber As Integer = 0
        For Each line In IO.File.ReadAllLines(flashFile)
            lineNumber += 1
            Dim recordBytes = RecordDataBytes(line)
            If recordBytes < 0 Then
                Console.WriteLine(flashFile & " line " & lineNumber & ": no valid S-record")
                Return 1
            End If
            dataBytes += recordBytes
        Next
        Console.WriteLine(flashFile & ": " & dataBytes & " data bytes to write for " & cpu)
        Return 0
    End Function

    ' Data bytes of an S1, S2 or S3 record, 0 for the other types, -1 for a line that is no
    ' well-formed S-record or whose checksum fails.
    Function RecordDataBytes(line As String) As Integer
        If line.Length < 10 OrElse line.Length Mod 2 <> 0 OrElse line(0) <> "S"c Then Return -1
        Dim recordType = "0123456789".IndexOf(line(1))
        If recordType < 0 OrElse AddressLengths(recordType) = 0 Then Return -1

        ' Byte count, address, data and checksum
        Dim bytes((line.Length - 2) \ 2 - 1) As Integer
        Dim sum As Integer = 0
        For i = 0 To bytes.Length - 1
            If Not Integer.TryParse(line.Substring(2 + 2 * i, 2), Globalization.NumberStyles.AllowHexSpecifier, Nothing, bytes(i)) Then Return -1
            sum += bytes(i)
        Next
        Dim addressLength = AddressLengths(recordType)
        If bytes(0) <> bytes.Length - 1 OrElse bytes(0) < addressLength + 1 Then Return -1
        ' The checksum is the ones' complement of the low byte of the other bytes' sum.
        If (sum And &HFF) <> &HFF Then Return -1

        If recordType >= 1 AndAlso recordType <= 3 Then Return bytes(0) - addressLength - 1
        Return 0
    End Function
End Module
