' Stand-in for the MOM200+ meter: plays the meter on its end of the serial line. It answers the
' well-formed request frames that ConnMOM200 sends with replies computed from meter-data.txt.
' Usage: MeterStandIn PORT DATAFILE

Module MeterStandIn
    Const Header As Byte = 201, Terminator As Byte = 204, PcID As Byte = 254, Meter As Byte = 1

    Dim Version As Byte
    ReadOnly Values As New List(Of Byte())
    ReadOnly Curves As New List(Of Byte())

    Sub Main(args As String())
        For Each line In File.ReadAllLines(args(1))
            Dim f = line.Split("|"c)
            Select Case f(0)
                Case "version" : Version = CByte(f(1))
                Case "value" : Values.Add(Record(f, False))
                Case "curve" : Curves.Add(Record(f, True))
            End Select
        Next

        Dim port As New SerialPort(args(0))
        port.Open()
        Dim pending As New List(Of Byte)
        Dim buffer(255) As Byte
        Do
            Dim n = port.Read(buffer, 0, buffer.Length)
            pending.AddRange(buffer.Take(n))
            Do While pending.Count >= 9
                Dim length = pending(2) + pending(3) * 256
                If pending(0) <> Header OrElse length < 9 OrElse length > 64 Then
                    pending.RemoveAt(0)
                    Continue Do
                End If
                If pending.Count < length Then Exit Do
                Dim request = pending.Take(length).ToArray()
                If IsWellFormed(request) Then
                    Dim reply = Answer(request)
                    If reply IsNot Nothing Then port.Write(reply, 0, reply.Length)
                    pending.RemoveRange(0, length)
                Else
                    pending.RemoveAt(0)
                End If
            Loop
        Loop
    End Sub

    ''' <summary>XOR of the bytes from the command (index 5) to index last.</summary>
    Function Checksum(frame As IList(Of Byte), last As Integer) As Byte
        Dim sum As Byte = 0
        For i = 5 To last
            sum = sum Xor frame(i)
        Next
        Return sum
    End Function

    Function IsWellFormed(request As Byte()) As Boolean
        Return request(1) = Meter AndAlso request(4) = PcID AndAlso
            request(request.Length - 2) = Checksum(request, request.Length - 3) AndAlso request(request.Length - 1) = Terminator
    End Function

    ''' <summary>The reply to a well-formed request, or Nothing for a command the meter does not know.</summary>
    Function Answer(request As Byte()) As Byte()
        Dim command = request(5)
        Select Case command
            Case 20 : Return Frame(command, Word(Values.Count))
            Case 40 : Return Frame(command, Word(Curves.Count))
            Case 50 : Return Frame(command, {Version})
            Case 10, 30
                If request.Length <> 13 Then Return Nothing
                Dim records = If(command = 10, Values, Curves)
                Dim first = request(7) * 256 + request(8), last = request(9) * 256 + request(10)
                If records.Count = 0 Then Return Frame(command, {201})
                If first < 1 OrElse last > records.Count OrElse first > last Then Return Frame(command, {200})
                Return Frame(command, records.Skip(first - 1).Take(last - first + 1).SelectMany(Function(r) r).ToArray())
        End Select
        Return Nothing
    End Function

    ''' <summary>Header, PC, length low and high, meter, command, packet 0, payload, XOR of command to payload, terminator.</summary>
    Function Frame(command As Byte, payload As Byte()) As Byte()
        Dim f As New List(Of Byte) From {Header, PcID, 0, 0, Meter, command, 0}
        f.AddRange(payload)
        f.Add(Checksum(f, f.Count - 1))
        f.Add(Terminator)
        f(2) = CByte(f.Count Mod 256)
        f(3) = CByte(f.Count \ 256)
        Return f.ToArray()
    End Function

    Function Word(value As Integer) As Byte()
        Return {CByte(value \ 256), CByte(value Mod 256)}
    End Function

    ''' <summary>
    ''' A value record (56 bytes) or a curve record (59 bytes and two a sample). Both start with the
    ''' name, the time as seconds, minutes, hours, the date as day, month, year and the scale byte;
    ''' a curve record has its sample duration at 9, which moves the five readings one byte on, and
    ''' its length field at 22, which moves site, serial number and row three bytes on.
    ''' </summary>
    Function Record(f As String(), curve As Boolean) As Byte()
        Dim samples = If(curve, f(14).Split(" "c), New String() {})
        Dim shift = If(curve, 1, 0)
        Dim r(55 + 3 * shift + 2 * samples.Length) As Byte
        r(0) = AscW(f(1))
        Dim time = f(2).Split(":"c), day = f(3).Split("/"c)
        For k = 0 To 2
            r(3 - k) = CByte(time(k))
            r(4 + k) = CByte(day(k))
        Next
        r(7) = CByte(f(4))
        If curve Then r(9) = CByte(f(5))
        For k = 0 To 4
            Word(CInt(f(5 + shift + k))).CopyTo(r, 9 + shift + 2 * k)
        Next
        If curve Then Word(58 + 2 * samples.Length).CopyTo(r, 22)
        Dim text = f(10 + shift).PadRight(20).Substring(0, 20) & " " & f(11 + shift).PadRight(10).Substring(0, 10)
        For k = 0 To text.Length - 1
            r(21 + 3 * shift + k) = AscW(text(k))
        Next
        Word(CInt(f(12 + shift))).CopyTo(r, 54 + 3 * shift)
        For k = 0 To samples.Length - 1
            Word(CInt(samples(k))).CopyTo(r, 59 + 2 * k)
        Next
        Return r
    End Function
End Module
