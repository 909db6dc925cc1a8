' Stand-in for the board (not part of the program): a console program on the far end of the
' virtual serial line. It keeps a 4 MB serial flash (erased: 0xFF) and a program memory for the
' bootloader, answers the frames that Form1 sends, and prints one line per command it handled.
Module Device

    Const ACK As Byte = &H79
    Const NACK As Byte = &H1F

    Dim input, output As FileStream
    Dim flash(4 * 1024 * 1024 - 1) As Byte
    Dim program_memory As New SortedDictionary(Of Long, Byte)

    Sub Main(ByVal args() As String)
        ' Reading and writing use a stream each, so that no read-ahead is ever written back.
        input = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        output = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        erase_flash(0, flash.Length)
        Console.WriteLine("device ready on " & args(0))
        Do
            Select Case read_byte()
                Case &H68
                    frame()
                Case &H7F
                    log("BOOT sync")
                    answer(ACK)
                Case &H44
                    boot_erase()
                Case &H31
                    boot_write()
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' A frame is the command byte and six bytes; commands 1 to 3 carry their data after it.
    ''' </summary>
    Sub frame()
        Dim command As Byte = read_byte()
        Dim b() As Byte = read_bytes(6)
        Dim start As Long = (CLng(b(0)) << 16) + (CLng(b(1)) << 8) + b(2)
        Dim last As Long = (CLng(b(3)) << 16) + (CLng(b(4)) << 8) + b(5)
        Select Case command
            Case &HFF
                log("CONNECT")
                answer(ACK)
            Case 0
                log("STOP")
                answer(ACK)
            Case 1, 2, 3
                Dim data() As Byte = read_bytes(CInt(last - start + 1))
                Array.Copy(data, 0, flash, start, data.Length)
                log("WRITE " & command & " " & range(start, last) & " " & data.Length & " bytes:" & first_bytes(data))
                answer(ACK)
            Case 4
                erase_flash(0, flash.Length)
                log("ERASE bulk " & range(0, flash.Length - 1))
                answer(ACK)
            Case 5
                erase_flash(CLng(b(0)) << 16, &H10000)
                log("ERASE sector " & range(CLng(b(0)) << 16, (CLng(b(0)) << 16) + &HFFFF))
                answer(ACK)
            Case 6
                erase_flash((CLng(b(0)) << 16) + (CLng(b(1)) << 8), &H1000)
                log("ERASE subsector " & range((CLng(b(0)) << 16) + (CLng(b(1)) << 8), (CLng(b(0)) << 16) + (CLng(b(1)) << 8) + &HFFF))
                answer(ACK)
            Case 7
                Dim data(CInt(last - start)) As Byte
                Array.Copy(flash, start, data, 0, data.Length)
                log("READ " & range(start, last) & " " & data.Length & " bytes:" & first_bytes(data))
                output.Write(data, 0, data.Length)
                output.Flush()
            Case Else
                log("UNKNOWN command " & command)
        End Select
    End Sub

    ''' <summary>
    ''' 0x44 0xBB, then 0xFF 0xFF 0x00: erase all program memory.
    ''' </summary>
    Sub boot_erase()
        If read_byte() <> &HBB Then log("BOOT erase: bad complement") : answer(NACK) : Exit Sub
        answer(ACK)
        Dim b() As Byte = read_bytes(3)
        If b(0) <> &HFF Or b(1) <> &HFF Or b(2) <> 0 Then log("BOOT erase: bad request") : answer(NACK) : Exit Sub
        program_memory.Clear()
        log("BOOT erase")
        answer(ACK)
    End Sub

    ''' <summary>
    ''' 0x31 0xCE, four address bytes and their XOR, then count - 1, the data and the XOR of both.
    ''' </summary>
    Sub boot_write()
        If read_byte() <> &HCE Then log("BOOT write: bad complement") : answer(NACK) : Exit Sub
        answer(ACK)
        Dim a() As Byte = read_bytes(5)
        If (a(0) Xor a(1) Xor a(2) Xor a(3)) <> a(4) Then log("BOOT write: bad address checksum") : answer(NACK) : Exit Sub
        Dim address As Long = (CLng(a(0)) << 24) + (CLng(a(1)) << 16) + (CLng(a(2)) << 8) + a(3)
        answer(ACK)
        Dim count As Byte = read_byte()
        Dim data() As Byte = read_bytes(count + 1)
        Dim checksum As Byte = count
        For Each value As Byte In data
            checksum = checksum Xor value
        Next
        If checksum <> read_byte() Then log("BOOT write: bad data checksum") : answer(NACK) : Exit Sub
        For i As Integer = 0 To data.Length - 1
            program_memory(address + i) = data(i)
        Next
        log("BOOT write 0x" & Hex(address) & " " & data.Length & " bytes:" & first_bytes(data))
        answer(ACK)
    End Sub

    Sub erase_flash(ByVal start As Long, ByVal length As Long)
        For i As Long = start To start + length - 1
            flash(i) = &HFF
        Next
    End Sub

    Function read_byte() As Byte
        Dim value As Integer = input.ReadByte()
        If value < 0 Then Throw New EndOfStreamException()
        Return CByte(value)
    End Function

    Function read_bytes(ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = input.Read(data, done, count - done)
            If n <= 0 Then Throw New EndOfStreamException()
            done += n
        End While
        Return data
    End Function

    Sub answer(ByVal value As Byte)
        output.WriteByte(value)
        output.Flush()
    End Sub

    Function range(ByVal start As Long, ByVal last As Long) As String
        Return "0x" & Hex(start) & " ~ 0x" & Hex(last)
    End Function

    Function first_bytes(ByVal data() As Byte) As String
        Dim text As String = ""
        For i As Integer = 0 To Math.Min(data.Length, 16) - 1
            text &= " " & Right("0" & Hex(data(i)), 2)
        Next
        Return text
    End Function

    Sub log(ByVal text As String)
        Console.WriteLine(text)
    End Sub

End Module
