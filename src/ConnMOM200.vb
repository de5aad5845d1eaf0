' Drives a form that talks to a meter over one shared SerialPort: buttons open or close the port,
' ask the device for record counts or a version byte, and download ranges of stored records. Each
' request is built as a fixed frame in Arr_Send and written out, then Wait_Receive_Bytes blocks
' until the reply stops growing. The whole reply is read into Arr_receive and checked for header,
' addresses, length, command, terminator and XOR checksum. A download first queries the record
' count and checks the typed range against it, then sends the range. curve_Value_Flag, set by the
' button, picks which parser turns Arr_receive into a timestamped text file.
Imports System.IO
Imports System.IO.Ports

Public Class ConnMOM200
#Region "variables"
    'constant values defined in ICD
    ''' <summary>
    ''' Frames both ways are: header, destination, length low and high, source, command, packet
    ''' number, payload, XOR checksum, terminator. Requests use MOM200 as destination and PcID as
    ''' source; replies swap them.
    ''' </summary>
    Const Header As Integer = 201
    Const Terminator As Integer = 204
    Const PcID As Integer = 254
    Const MOM200 As Integer = 1
    Const PacketNumber As Integer = 0

    Const command_ValueRecs As Integer = 10
    Const command_NumValueRecs As Integer = 20
    Const command_CurveRecs As Integer = 30
    Const command_NumCurveRecs As Integer = 40
    Const command_ReadVersion As Integer = 50

    ''' <summary>
    ''' Fixed byte count subtracted from a curve record's length field to get its sample bytes; a
    ''' field of 78 gives (78 - 58) / 2 = 10 samples.
    ''' </summary>
    Const ConstantPartLen As Integer = 58

    ''' <summary>
    ''' Set to 0 by BTNDataValue_Click or 1 by BTNDataCurve_Click before sendcomm_For_showRecsData
    ''' runs, which reads it only after a valid reply: 0 selects receive_ValueOHM, any other value
    ''' receive_CurveOHM.
    ''' </summary>
    Dim curve_Value_Flag As Short

    ''' <summary>
    ''' One port shared by every method; Arr_receive keeps the latest reply, and both record parsers
    ''' read it directly, so they must run only after sendcomm_For_showRecsData has filled and
    ''' checked it.
    ''' </summary>
    Dim SP As New SerialPort
    Dim Arr_receive() As Byte
    Dim Arr_Send() As Byte
#End Region

#Region "Port Error Message"
    Public Enum Error_Port
        ErrNone_SerialPort = 0
        ErrAccess_SerialPort = 50
    End Enum
#End Region
#Region "Wait for receive bytes"

    ''' <summary>
    ''' Blocks the calling thread in two phases and returns nothing; callers test SP.BytesToRead
    ''' themselves. It first polls up to FrameReceiveTime ms for 9 bytes, the shortest frame, then
    ''' keeps polling until 300 ms pass with no new bytes, so a long reply counts as complete only
    ''' after a quiet gap. The parameter is only read.
    ''' </summary>
    Private Sub Wait_Receive_Bytes(ByRef FrameReceiveTime As Integer)
        Dim ts As Double = Date.UtcNow.Ticks / TimeSpan.TicksPerMillisecond

        Do
            If SP.BytesToRead >= 9 Then Exit Do
        Loop Until Date.UtcNow.Ticks / TimeSpan.TicksPerMillisecond - ts >= FrameReceiveTime

        ' The settling phase runs only if the first phase saw 9 bytes; otherwise the method
        ' returns at once and the caller's size test fails.
        If SP.BytesToRead >= 9 Then

            ts = Date.UtcNow.Ticks / TimeSpan.TicksPerMillisecond
            Dim max_bytes As Integer = 0, bytes As Integer
            Do
                bytes = SP.BytesToRead
                'کل بایتهایی که قبلا خوانده نشده را می خواند
                If bytes > max_bytes Then
                    max_bytes = bytes
                    ts = Date.UtcNow.Ticks / TimeSpan.TicksPerMillisecond
                    'بازه زمانی لازم برای خواندن بایتها را تنظیم می کند
                End If
            Loop Until Date.UtcNow.Ticks / TimeSpan.TicksPerMillisecond - ts >= 300
        End If


    End Sub
#End Region

#Region "Sending and receiving data "
    'sending command for receving number of values or curve recs
    Private Sub Num_of_OHMRecs(ByVal command As Integer, ByRef Number_of_OHMrecs As Integer)

        ' Sends a 9-byte request with no payload and expects an 11-byte reply carrying a 16-bit
        ' count. On any failed check Number_of_OHMrecs is left as passed, and both callers pass 0.
        Dim Arr_Recv_len As Integer = 11
        Dim FrameSend_len As Integer = 9
        Dim CheckSum As Integer
        Dim count As Integer
        'setting Send array values
        ReDim Arr_Send(FrameSend_len)

        ' Arr_Send has 10 elements after the ReDim, but only the first FrameSend_len (9) are
        ' written to the port.
        Arr_Send(0) = Header
        Arr_Send(1) = MOM200
        Arr_Send(2) = FrameSend_len Mod 256
        ' Length high byte; 9 / 256 converts to 0 when stored in the Byte.
        Arr_Send(3) = FrameSend_len / 256
        Arr_Send(4) = PcID
        Arr_Send(5) = command
        Arr_Send(6) = PacketNumber
        ' The checksum is the XOR of every byte from the command up to the checksum; with
        ' PacketNumber 0 this equals the command itself.
        Arr_Send(7) = command Xor PacketNumber  'CheckSum
        Arr_Send(8) = Terminator

        'sending commad
        SP.Write(Arr_Send, 0, FrameSend_len)

        Wait_Receive_Bytes(2000)

        'check receiving data
        If SP.BytesToRead >= Arr_Recv_len Then
            'Redim arr_receive
            ReDim Arr_receive(SP.BytesToRead)
            ' The ReDim gives one element more than the bytes read, so the last element stays 0
            ' and Arr_receive.Length - 1 equals the number of bytes received.
            SP.Read(Arr_receive, 0, SP.BytesToRead)
            If Arr_receive(0) = Header And Arr_receive(1) = PcID And Arr_receive(2) = Arr_Recv_len Mod 256 And Arr_receive(3) = Int(Arr_Recv_len / 256) Then
                If Arr_receive(4) = MOM200 And Arr_receive(5) = command And Arr_receive(6) = PacketNumber And Arr_receive(10) = Terminator Then
                    CheckSum = 0
                    ' XOR covers command, packet number and the two count bytes, and must match
                    ' byte 9.
                    For count = 5 To 8
                        CheckSum = CheckSum Xor Arr_receive(count)
                    Next count 'CheckSum
                    If CheckSum = Arr_receive(9) Then
                        ' Count is big-endian: bytes 1 and 44 give 1 * 256 + 44 = 300.
                        Number_of_OHMrecs = Arr_receive(7) * 256 + Arr_receive(8)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends a 13-byte request naming a start and end record, waits up to 4 s, and trusts the reply
    ''' only if its own length field equals the bytes received. A 10-byte reply whose byte 7 is 200
    ''' or 201 is a status reply shown to the user; any other valid reply goes to a parser. Invalid
    ''' replies are dropped without any message.
    ''' </summary>
    Private Sub sendcomm_For_showRecsData(ByVal command As Short, ByVal startRec As Integer, ByVal endRec As Integer)

        Dim Arr_Recv_len As Integer = 0
        Dim FrameSend_len As Integer = 13
        Dim CheckSum As Integer
        Dim i As Integer

        'setting Send array values
        ReDim Arr_Send(FrameSend_len)

        Arr_Send(0) = Header
        Arr_Send(1) = MOM200
        Arr_Send(2) = FrameSend_len Mod 256
        Arr_Send(3) = FrameSend_len / 256
        Arr_Send(4) = PcID
        Arr_Send(5) = command
        Arr_Send(6) = PacketNumber
        ' Record numbers go big-endian: startRec 300 becomes 1 and 44.
        Arr_Send(7) = Int(startRec / 256)
        Arr_Send(8) = startRec Mod 256
        Arr_Send(9) = Int(endRec / 256)
        Arr_Send(10) = endRec Mod 256
        ' XOR of command, packet number and the four record bytes; the reply is checked the same
        ' way, from index 5 up to the byte before its checksum.
        Arr_Send(11) = command Xor PacketNumber Xor (startRec Mod 256) Xor Int(startRec / 256) Xor (endRec Mod 256) Xor Int(endRec / 256)  'CheckSum
        Arr_Send(12) = Terminator

        'sending commad
        SP.Write(Arr_Send, 0, FrameSend_len)
        Wait_Receive_Bytes(4000)
        'check receiving data
        If SP.BytesToRead >= 9 Then
            ReDim Arr_receive(SP.BytesToRead)
            SP.Read(Arr_receive, 0, SP.BytesToRead)
            ' Reply length is read low byte first, like the request, and compared with Length - 1,
            ' which is the bytes actually read because of the extra ReDim element.
            Arr_Recv_len = Arr_receive(2) + Arr_receive(3) * 256

            'check receiving data
            If Arr_receive(0) = Header And Arr_receive(1) = PcID And Arr_Recv_len = (Arr_receive.Length - 1) Then
                ' Positions follow from the declared length: terminator at length - 1, checksum at
                ' length - 2.
                If Arr_receive(4) = MOM200 And Arr_receive(5) = command And Arr_receive(6) = PacketNumber And Arr_receive(Arr_Recv_len - 1) = Terminator Then
                    CheckSum = 0
                    For i = 5 To (Arr_Recv_len - 3)
                        CheckSum = CheckSum Xor Arr_receive(i)
                    Next

                    If CheckSum = Arr_receive(Arr_Recv_len - 2) Then

                        ' A 10-byte reply has room for a single payload byte at index 7, which is
                        ' read as a status code.
                        If Arr_receive.Length - 1 = 10 Then
                            If Arr_receive(7) = 200 Then
                                MsgBox(".شماره رکورد شروع یا پایان اشکال دارد", MsgBoxStyle.OkOnly, "MOM200+")
                                Exit Sub
                            ElseIf Arr_receive(7) = 201 Then
                                MsgBox(".رکوردی برای خواندن پیدا نشد", MsgBoxStyle.OkOnly, "MOM200+")
                                Exit Sub
                            End If
                        End If
                        ' Both parsers read Arr_receive as left here and write a new file.
                        If curve_Value_Flag = 0 Then
                            receive_ValueOHM()
                        Else : receive_CurveOHM()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Read curve and values information "
    ''' <summary>
    ''' Parses Arr_receive as fixed 56-byte records after the 9 framing bytes and writes each field
    ''' as text to a file beside the executable. A 121-byte reply gives (121 - 9) / 56 = 2 records.
    ''' Multi-byte values are big-endian, and i walks forward field by field, so the layout steps
    ''' must add up to exactly 56 per record.
    ''' </summary>
    Private Sub receive_ValueOHM()
        Dim Rec_len As Integer
        Dim i As Integer, j As Integer
        Dim Row As Integer
        Dim index As Integer = 0, recValue As Integer = 0
        ' The folder comes from cutting a fixed file name's length off the executable path, so it
        ' is the executable's folder only when the file has exactly that name.
        Dim folderPath As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.Length - "MOM200PlusCommands.exe".Length)
        ' Local time down to the second is part of the name, so two reads in the same second
        ' append to one file.
        Dim fileName = folderPath & "ValueFile_" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & "_" & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & ".txt"
        'declaing and creating file
        If (Not File.Exists(fileName)) Then
            ' Closing the new file at once frees its handle before AppendText opens it again.
            File.Create(fileName).Close()
        End If
        Dim outFile As TextWriter = File.AppendText(fileName)

        'calculating number of recs received
        Rec_len = Arr_receive(2) + Arr_receive(3) * 256
        Rec_len = Rec_len - 9
        Rec_len = Rec_len / 56
        i = 7
        'writing information to the text file
        For Row = 1 To Rec_len
            outFile.Write("TO_Name= ")
            outFile.WriteLine(Chr(Arr_receive(i)))
            i = i + 1
            outFile.Write("Time= ")
            ' The three time bytes are printed in reverse of their stored order; the date below is
            ' handled the same way.
            outFile.WriteLine(Arr_receive(i + 2).ToString & ":" & Arr_receive(i + 1).ToString & ":" & Arr_receive(i).ToString)
            i = i + 3
            outFile.Write("Date= ")
            outFile.WriteLine(Arr_receive(i + 2).ToString & "/" & Arr_receive(i + 1).ToString & "/" & Arr_receive(i).ToString)
            i = i + 3

            ' index keeps the position of a mode byte. When it is 1, voltage prints with one
            ' decimal and resistance as a whole number with "u"; otherwise voltage is whole and
            ' resistance has two decimals with "m". A raw 1234 thus prints as 123.4mV in mode 1,
            ' or as 12.34m otherwise.
            index = i
            i = i + 1
            ' Steps past the mode byte and one more byte that is not printed.
            i = i + 1
            outFile.Write("curr_set= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            ' Tenths of an amp by floating division: 1005 prints as 100.5A, 1000 as 100A.
            outFile.WriteLine((recValue / 10).ToString & "A")
            i = i + 2

            outFile.Write("volt_mean= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            If Arr_receive(index) = 1 Then
                outFile.WriteLine(Int((recValue) / 10).ToString & "." & (recValue Mod 10).ToString & "mV")
            Else
                outFile.WriteLine(recValue.ToString & "mV")
            End If
            i = i + 2

            outFile.Write("curr_mean= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            outFile.WriteLine(Int((recValue) / 10).ToString & "." & (recValue Mod 10).ToString & "A")
            i = i + 2

            outFile.Write("ohm= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            If Arr_receive(index) = 1 Then
                outFile.WriteLine(recValue.ToString & "u")
            Else
                outFile.WriteLine(Int((recValue) / 100).ToString & "." & (recValue Mod 100).ToString("00") & "m")
            End If
            i = i + 2

            outFile.Write("run_time= ")
            ' Hundredths of a second rounded to whole seconds by CInt, which rounds halves to
            ' even: 1250 gives 12, 1350 gives 14.
            recValue = CInt((Arr_receive(i) * 256 + Arr_receive(i + 1)) / 100)
            outFile.WriteLine(recValue.ToString & "s")
            i = i + 2
            ' Skips two bytes that are not printed.
            i = i + 2
            outFile.Write("site= ")
            For j = i To i + 19
                outFile.Write(Chr(Arr_receive(j)))
            Next
            outFile.WriteLine()
            ' Advances past the 20 site characters and one further byte.
            i = i + 21
            outFile.Write("SN= ")
            For j = i To i + 9
                outFile.Write(Chr(Arr_receive(j)))
            Next
            outFile.WriteLine()
            ' Advances past the 10 serial characters and two further bytes, which leaves i on the
            ' 16-bit row number.
            i = i + 12
            outFile.Write("Row=")
            outFile.WriteLine(Arr_receive(i) * 256 + Arr_receive(i + 1))
            i = i + 2
            outFile.WriteLine("++++++++++++++++++++++++++")
        Next
        outFile.Close()
        MsgBox(":اطلاعات مقدار اهم خوانده شد، در مسیر" & vbCr & fileName, MsgBoxStyle.OkOnly, "MOM200+")
    End Sub

    ''' <summary>
    ''' Writes curve records of variable length to a text file, so it first counts them by walking
    ''' their length fields. Each record has 59 fixed bytes plus two per sample, and its length
    ''' field holds the record length minus one; 10 samples give a field of 78 and a 79-byte record.
    ''' Fields are decoded as in receive_ValueOHM, plus a sample duration byte, the length field,
    ''' and the sample list.
    ''' </summary>
    Private Sub receive_CurveOHM()
        Dim Rec_len As Integer, byteNum As Integer
        Dim i As Integer, j As Integer
        Dim Row As Integer = 0
        Dim recValue As Integer
        Dim index As Integer = 0
        Dim rec_lenPos As Integer = 0, sampleValue As Integer = 0
        Dim SampleCurves_len As Integer = 0
        Dim folderPath As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.Length - "MOM200PlusCommands.exe".Length)
        Dim fileName = folderPath & "CurveFile_" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & "_" & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & ".txt"
        'declaing and creating file
        If (Not File.Exists(fileName)) Then
            File.Create(fileName).Close()
        End If
        Dim outFile As TextWriter = File.AppendText(fileName)

        'calculating number of recs received
        Rec_len = Arr_receive(2) + Arr_receive(3) * 256
        ' Index 29 is where the first record's length field sits, 22 bytes after the record start
        ' at 7.
        rec_lenPos = 29
        Do While True
            If rec_lenPos <= Rec_len Then
                byteNum = Arr_receive(rec_lenPos) * 256 + Arr_receive(rec_lenPos + 1)
                ' Moving by the field value plus one lands on the next record's length field; a
                ' field of 78 at 29 moves to 108.
                rec_lenPos = rec_lenPos + byteNum + 1
                Row = Row + 1  '----زمانیکه شمارنده اچ تو از '
            Else
                Exit Do
            End If
        Loop

        i = 7
        'writing information to the text file
        For j = 1 To Row
            outFile.Write("TO_Name= ")
            outFile.WriteLine(Chr(Arr_receive(i)))
            i = i + 1
            outFile.Write("Time= ")
            outFile.WriteLine(Arr_receive(i + 2).ToString & ":" & Arr_receive(i + 1).ToString & ":" & Arr_receive(i).ToString)
            i = i + 3
            outFile.Write("Date= ")
            outFile.WriteLine(Arr_receive(i + 2).ToString & "/" & Arr_receive(i + 1).ToString & "/" & Arr_receive(i).ToString)
            i = i + 3
            index = i
            i = i + 1
            i = i + 1
            outFile.Write("SampleDuration= ")
            ' Sample duration is one byte, in whole seconds.
            recValue = Arr_receive(i)
            outFile.WriteLine(recValue.ToString & "s")
            i = i + 1

            outFile.Write("curr_set= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            outFile.WriteLine((recValue / 10).ToString & "A")
            i = i + 2

            outFile.Write("volt_mean= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            If Arr_receive(index) = 1 Then
                outFile.WriteLine(Int((recValue) / 10).ToString & "." & (recValue Mod 10).ToString & "mV")
            Else
                outFile.WriteLine(recValue.ToString & "mV")
            End If
            i = i + 2

            outFile.Write("curr_mean= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            outFile.WriteLine(Int((recValue) / 10).ToString & "." & (recValue Mod 10).ToString & "A")
            i = i + 2

            outFile.Write("ohm= ")
            recValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
            If Arr_receive(index) = 1 Then
                outFile.WriteLine(recValue.ToString & "u")
            Else
                outFile.WriteLine(Int((recValue) / 100).ToString & "." & (recValue Mod 100).ToString("00") & "m")
            End If
            i = i + 2

            outFile.Write("run_time= ")
            recValue = CInt((Arr_receive(i) * 256 + Arr_receive(i + 1)) / 100)
            outFile.WriteLine(recValue.ToString & "s")
            i = i + 2
            i = i + 2

            ' This record's length field, from which the loop below derives its sample count.
            SampleCurves_len = Arr_receive(i) * 256 + Arr_receive(i + 1)
            i = i + 2

            outFile.Write("site= ")
            For byteNum = i To i + 19
                outFile.Write(Chr(Arr_receive(byteNum)))
            Next
            outFile.WriteLine()
            i = i + 21
            outFile.Write("SN= ")
            For byteNum = i To i + 9
                outFile.Write(Chr(Arr_receive(byteNum)))
            Next
            outFile.WriteLine()
            i = i + 12
            outFile.Write("Row=")
            outFile.WriteLine(Arr_receive(i) * 256 + Arr_receive(i + 1))
            i = i + 2


            outFile.WriteLine("SampleCurves= ")
            ' Each sample is two bytes; mode 1 prints it as a whole number, otherwise with two
            ' decimals, so 1234 prints as 12.34.
            For byteNum = 1 To (SampleCurves_len - ConstantPartLen) / 2
                If Arr_receive(index) = 1 Then
                    sampleValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
                    outFile.WriteLine(sampleValue.ToString)
                    i = i + 2
                Else
                    sampleValue = Arr_receive(i) * 256 + Arr_receive(i + 1)
                    outFile.WriteLine(Int(sampleValue / 100).ToString & "." & (sampleValue Mod 100).ToString("00"))
                    i = i + 2
                End If
            Next
            outFile.WriteLine("++++++++++++++++++++++++++")
        Next
        outFile.Close()
        MsgBox(" :اطلاعات منحنی اهم خوانده شد،در مسیر" & vbCr & fileName, MsgBoxStyle.OkOnly, "MOM200+")
    End Sub
#End Region

#Region "Read Version address"

    ''' <summary>
    ''' Sends a 9-byte request and expects a 10-byte reply with one data byte at 7 and its checksum
    ''' (XOR of bytes 5 to 7) at 8. data1 changes only when every check passes. Unlike
    ''' Num_of_OHMRecs, it checks that the port is open itself.
    ''' </summary>
    Private Sub receive_1byte_data(ByVal command As Short, ByRef data1 As Short)
        Dim Arr_Recv_len As Integer = 10
        Dim FrameSend_len As Integer = 9
        Dim CheckSum As Integer
        Dim i As Integer

        'setting Send array values
        ReDim Arr_Send(FrameSend_len)
        If SP.IsOpen = True Then
            Arr_Send(0) = Header
            Arr_Send(1) = MOM200
            Arr_Send(2) = FrameSend_len Mod 256
            Arr_Send(3) = FrameSend_len / 256
            Arr_Send(4) = PcID
            Arr_Send(5) = command
            Arr_Send(6) = PacketNumber
            Arr_Send(7) = command Xor PacketNumber  'CheckSum
            Arr_Send(8) = Terminator

            'sending commad
            SP.Write(Arr_Send, 0, FrameSend_len)

            Wait_Receive_Bytes(2000)

            'check receiving data
            If SP.BytesToRead >= Arr_Recv_len Then
                'Redim arr_receive
                ReDim Arr_receive(SP.BytesToRead)
                SP.Read(Arr_receive, 0, SP.BytesToRead)

                If Arr_receive(0) = Header And Arr_receive(1) = PcID And Arr_receive(2) = Arr_Recv_len Mod 256 And _
                                Arr_receive(3) = Int(Arr_Recv_len / 256) Then
                    If Arr_receive(4) = MOM200 And Arr_receive(5) = command And Arr_receive(6) = PacketNumber And _
                                        Arr_receive(9) = Terminator Then
                        CheckSum = 0
                        For i = 5 To 7
                            CheckSum = CheckSum Xor Arr_receive(i)
                        Next 'CheckSum
                        If CheckSum = Arr_receive(8) Then
                            data1 = Arr_receive(7)
                        End If

                    End If
                End If
            End If
        Else
            MsgBox(".لطفا پورت را باز کنید", MsgBoxStyle.OkOnly, "MOM200+")
        End If
    End Sub
#End Region

#Region "Buttons Click "

    ''' <summary>
    ''' Closes any open port first so new settings can be applied, then opens "com" plus the chosen
    ''' number. Exactly one of the three labels is shown afterwards; any exception shows LBLOpen2
    ''' and leaves the port closed.
    ''' </summary>
    Private Sub BTNOpen_Click(sender As System.Object, e As System.EventArgs) Handles BTNOpen.Click
        Try

            If SP.IsOpen Then SP.Close()

            ' Val reads the leading number from the text and gives 0 when there is none.
            SP.BaudRate = Val(cmBoxBaudrate.Text)
            SP.Parity = Parity.None
            SP.PortName = "com" & Val(CmBoxPort.Text)
            SP.StopBits = StopBits.One
            SP.DataBits = 8
            SP.Open()

            LBLOpen1.Visible = True
            LBLOpen2.Visible = False
            LBLClose.Visible = False

        Catch ex As Exception
            LBLOpen1.Visible = False
            LBLOpen2.Visible = True
            LBLClose.Visible = False

            SP.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The labels change only if the port was open.
    ''' </summary>
    Private Sub BTNClose_Click(sender As System.Object, e As System.EventArgs) Handles BTNClose.Click
        If SP.IsOpen Then
            SP.Close()
            LBLClose.Visible = True
            LBLOpen1.Visible = False
            LBLOpen2.Visible = False
        End If
    End Sub

    Private Sub BTNNumValue_Click(sender As System.Object, e As System.EventArgs) Handles BTNNumValue.Click
        'reading  number of values recs from micro ohm meter
        Dim Number_of_OHMrecs As Integer = 0
        TXTNumValue.Text = ""
        ' Refresh paints the empty box before the blocking request, which can hold the form for
        ' two seconds or more; 0 is shown when no valid reply arrives.
        TXTNumValue.Refresh()
        If SP.IsOpen = True Then
            Num_of_OHMRecs(command_NumValueRecs, Number_of_OHMrecs)
            TXTNumValue.Text = Number_of_OHMrecs
        Else
            MsgBox(".لطفا پورت را باز کنید", MsgBoxStyle.OkOnly, "MOM200+")
        End If

    End Sub

    Private Sub BTNNumCurve_Click(sender As System.Object, e As System.EventArgs) Handles BTNNumCurve.Click
        'reading  number of curve recs from micro ohm meter
        Dim Number_of_OHMrecs As Integer = 0
        TXTNumCurve.Text = ""
        TXTNumCurve.Refresh()
        If SP.IsOpen = True Then
            Num_of_OHMRecs(command_NumCurveRecs, Number_of_OHMrecs)
            TXTNumCurve.Text = Number_of_OHMrecs
        Else
            MsgBox(".لطفا پورت را باز کنید", MsgBoxStyle.OkOnly, "MOM200+")
        End If
    End Sub

#End Region

#Region "Form Close "

    Private Sub ConnMOM200_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub ConnMOM200_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Any close other than an Application.Exit call ends the whole application.
        ' Application.Exit raises FormClosing again with ApplicationExitCall, so it does not
        ' recurse.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub
#End Region

    Private Sub ConnMOM200_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'adding items to combo ports
        Dim i As Integer
        ' Port numbers 1 to 256 are listed, and index 0 (port 1) is preselected.
        i = 1
        Do Until i > 256
            CmBoxPort.Items.Add(i)
            i = i + 1
        Loop
        CmBoxPort.SelectedIndex = 0

        'adding items to combo baudrate
        cmBoxBaudrate.Items.Add("19200")
        cmBoxBaudrate.Items.Add("38400")
        ' Index 1 preselects 38400 baud.
        cmBoxBaudrate.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' Queries the value record count first, so the typed range is checked against what the device
    ''' holds now; a failed query leaves the count at 0 and gives the no-records message. The flag
    ''' is set before sending so that sendcomm_For_showRecsData picks receive_ValueOHM.
    ''' </summary>
    Private Sub BTNDataValue_Click(sender As System.Object, e As System.EventArgs) Handles BTNDataValue.Click
        'reading  values recs data from micro ohm meter
        Dim Number_of_OHMrecs As Integer = 0
        Dim num_Selected As Integer = 0

        curve_Value_Flag = 0
        If SP.IsOpen = True Then
            Num_of_OHMRecs(command_NumValueRecs, Number_of_OHMrecs)
            If Number_of_OHMrecs > 0 Then
                If Val(TXTStartRecValue.Text) >= 1 And Val(TXTStartRecValue.Text) <= Number_of_OHMrecs Then
                    If Val(TXTEndRecValue.Text) >= 1 And Val(TXTEndRecValue.Text) <= Number_of_OHMrecs Then
                        ' Val returns Double, so the difference is converted when stored in the
                        ' Integer; start 3 and end 7 give 5 records.
                        num_Selected = Val(TXTEndRecValue.Text) - Val(TXTStartRecValue.Text) + 1
                        If num_Selected <= Number_of_OHMrecs Then
                            sendcomm_For_showRecsData(command_ValueRecs, Val(TXTStartRecValue.Text), Val(TXTEndRecValue.Text))
                        Else
                            MsgBox(".تعداد رکوردهای درخواستی بیشتر از رکوردهای موجود در میکرو اهم متر است", MsgBoxStyle.OkOnly, "MOM200+")
                        End If
                    Else
                        MsgBox(".شماره رکورد  پایان اشکال دارد", MsgBoxStyle.OkOnly, "MOM200+")
                    End If
                Else
                    MsgBox(".شماره رکورد شروع  اشکال دارد", MsgBoxStyle.OkOnly, "MOM200+")
                End If
            Else
                MsgBox(".رکوردی برای خواندن وجود ندارد", MsgBoxStyle.OkOnly, "MOM200+")
            End If
        Else
            MsgBox(".لطفا پورت را باز کنید", MsgBoxStyle.OkOnly, "MOM200+")
        End If
    End Sub

    ''' <summary>
    ''' Same checks as BTNDataValue_Click but against the curve record count, and the flag is set to
    ''' 1 so receive_CurveOHM parses the reply.
    ''' </summary>
    Private Sub BTNDataCurve_Click(sender As System.Object, e As System.EventArgs) Handles BTNDataCurve.Click
        'reading  curve recs data from micro ohm meter
        Dim Number_of_OHMrecs As Integer = 0
        Dim num_Selected As Integer = 0

        curve_Value_Flag = 1
        If SP.IsOpen = True Then
            Num_of_OHMRecs(command_NumCurveRecs, Number_of_OHMrecs)
            If Number_of_OHMrecs > 0 Then
                If Val(TXTStartRecCurve.Text) >= 1 And Val(TXTStartRecCurve.Text) <= Number_of_OHMrecs Then
                    If Val(TXTEndRecCurve.Text) >= 1 And Val(TXTEndRecCurve.Text) <= Number_of_OHMrecs Then
                        num_Selected = Val(TXTEndRecCurve.Text) - Val(TXTStartRecCurve.Text) + 1
                        If num_Selected <= Number_of_OHMrecs Then
                            sendcomm_For_showRecsData(command_CurveRecs, Val(TXTStartRecCurve.Text), Val(TXTEndRecCurve.Text))
                        Else
                            MsgBox(".تعداد رکوردهای درخواستی بیشتر از رکوردهای موجود در میکرو اهم متر است", MsgBoxStyle.OkOnly, "MOM200+")
                        End If
                    Else
                        MsgBox(".شماره رکورد پایان اشکال دارد", MsgBoxStyle.OkOnly, "MOM200+")
                    End If
                Else
                    MsgBox(".شماره رکورد شروع اشکال دارد", MsgBoxStyle.OkOnly, "MOM200+")
                End If
            Else
                MsgBox(".رکوردی برای خواندن وجود ندارد", MsgBoxStyle.OkOnly, "MOM200+")
            End If
        Else
            MsgBox(".لطفا پورت را باز کنید", MsgBoxStyle.OkOnly, "MOM200+")
        End If
    End Sub


    Private Sub BTNVer_Click(sender As System.Object, e As System.EventArgs) Handles BTNVer.Click
        'reading  ver from micro ohm meter
        Dim version As Short
        TXTVer.Text = ""
        TXTVer.Refresh()

        ' version starts at 0 and stays 0 when the port is closed or the reply fails a check, so 0
        ' is shown in those cases.
        Call receive_1byte_data(command_ReadVersion, version)
        TXTVer.Text = version

    End Sub
End Class
