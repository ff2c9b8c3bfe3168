' Stand-in for the 8 Colour Wire Free Controller, which this machine lacks. It sits at the far end
' of a pseudo-terminal pair made by socat, whose near end is linked as COMn in the programmer's
' working folder, and answers what the programmer sends:
'   "$01M" CR: the identity query, answered "!04Remote 8 Colour";
'   "B00" and 3 address bytes: sets the 4096 byte sector at that address to FF;
'   "A00", 3 address bytes, an offset byte and 32 data bytes: holds them in the page buffer;
'   "C00": writes the 256 held bytes at the address of the last "A00".
' Each of the last three is answered "!04Ok". Its flash is a file, made (4 MiB of FF) if missing.
' Usage: mono Controller.exe PSEUDO-TERMINAL FLASH-FILE
Module Controller
    Private Input As FileStream
    Private Output As FileStream
    Private FlashFile As String

    Sub Main(ByVal Args As String())
        Input = New FileStream(Args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Output = New FileStream(Args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        FlashFile = Args(1)
        If Not File.Exists(FlashFile) Then WriteFlash(0, Filled(4 * 1024 * 1024))

        Dim PageBuffer(255) As Byte
        Dim PageAddress As Integer
        Do
            Dim Command As Byte() = Receive(1)
            Select Case Command(0)
                Case AscW("$"c)
                    Do Until Receive(1)(0) = 13
                    Loop
                    Reply("!04Remote 8 Colour" & vbCr)
                Case AscW("B"c)
                    WriteFlash(AddressOf3(Receive(5)), Filled(4096))
                    Reply("!04Ok")
                Case AscW("A"c)
                    Dim Packet As Byte() = Receive(38)
                    PageAddress = AddressOf3(Packet)
                    Array.Copy(Packet, 6, PageBuffer, Packet(5), 32)
                    Reply("!04Ok")
                Case AscW("C"c)
                    Receive(2)
                    WriteFlash(PageAddress, PageBuffer)
                    Reply("!04Ok")
            End Select
        Loop
    End Sub

    ''' <summary>The address of a command: the three bytes after "X00", high byte first.</summary>
    Private Function AddressOf3(ByVal Packet As Byte()) As Integer
        Return (CInt(Packet(2)) << 16) Or (CInt(Packet(3)) << 8) Or Packet(4)
    End Function

    Private Function Filled(ByVal Length As Integer) As Byte()
        Dim Bytes(Length - 1) As Byte
        For Counter As Integer = 0 To Length - 1
            Bytes(Counter) = &HFF
        Next
        Return Bytes
    End Function

    ''' <summary>Reads Count bytes from the port, waiting for them; ends the program when the port closes.</summary>
    Private Function Receive(ByVal Count As Integer) As Byte()
        Dim Bytes(Count - 1) As Byte
        Dim Have As Integer = 0
        Do While Have < Count
            Dim Got As Integer = 0
            Try
                Got = Input.Read(Bytes, Have, Count - Have)
            Catch ex As IOException
            End Try
            If Got = 0 Then Environment.Exit(0)
            Have += Got
        Loop
        Return Bytes
    End Function

    Private Sub Reply(ByVal Text As String)
        Dim Bytes As Byte() = Encoding.ASCII.GetBytes(Text)
        Output.Write(Bytes, 0, Bytes.Length)
        Output.Flush()
    End Sub

    Private Sub WriteFlash(ByVal Address As Integer, ByVal Bytes As Byte())
        Using Flash As New FileStream(FlashFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite)
            Flash.Position = Address
            Flash.Write(Bytes, 0, Bytes.Length)
        End Using
    End Sub
End Module
