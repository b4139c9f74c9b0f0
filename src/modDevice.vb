Imports System.IO
Imports System.IO.Ports

''' <summary>
''' Talks to the PIC18 bootloader over the serial port. Every command goes out as one frame
''' (STX STX data checksum ETX, with DLE before any data or checksum byte that equals STX, ETX or
''' DLE) and is sent again, up to PicBootS.MaxRetry times, until a valid answer frame arrives.
''' </summary>
Public Module modDevice

    Private Const STX As Byte = &HF
    Private Const ETX As Byte = &H4
    Private Const DLE As Byte = &H5

    Private Const CMD_READ_VERSION As Byte = 0
    Private Const CMD_READ_PM As Byte = 1
    Private Const CMD_ERASE_PM As Byte = 3
    Private Const CMD_RUN As Byte = 8

    Private Const DEVICE_ID_ADDR As Long = &H3FFFFE

    Private Port As SerialPort

    ''' <summary>
    ''' Opens the port; returns 1, or -1 when it cannot be opened.
    ''' </summary>
    Public Function OpenPIC(ByVal CommPort As String, ByVal BitRate As Integer, ByVal TimeOut As Integer) As Integer
        Try
            Port = New SerialPort(CommPort, BitRate, Parity.None, 8, StopBits.One)
            Port.Handshake = Handshake.None
            Port.ReadTimeout = TimeOut
            Port.Open()
            Return 1
        Catch
            Return -1
        End Try
    End Function

    Public Sub ClosePIC(ByVal PortHandle As Integer)
        Port.Close()
    End Sub

    ''' <summary>
    ''' Sends one command and returns the data of its answer, or Nothing when no valid answer came.
    ''' </summary>
    Private Function SendGetPacket(ByVal Data() As Byte) As Byte()
        Dim Frame As New List(Of Byte) From {STX, STX}

        For Each B As Byte In Data.Concat({CByte((256 - Data.Sum(Function(D) CInt(D)) Mod 256) Mod 256)})
            If B = STX OrElse B = ETX OrElse B = DLE Then Frame.Add(DLE)
            Frame.Add(B)
        Next
        Frame.Add(ETX)

        For Attempt As Integer = 0 To PicBootS.MaxRetry
            Try
                Port.DiscardInBuffer()
                Port.Write(Frame.ToArray(), 0, Frame.Count)
                Dim Answer() As Byte = ReceivePacket()
                If Answer IsNot Nothing Then Return Answer
            Catch
            End Try
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads one answer frame; returns its data, or Nothing when its checksum is wrong. Throws
    ''' TimeoutException when nothing arrives within the port's read timeout.
    ''' </summary>
    Private Function ReceivePacket() As Byte()
        Dim Data As List(Of Byte) = Nothing
        Dim B As Byte

        Do
            B = CByte(Port.ReadByte())
            If B = STX Then
                Data = New List(Of Byte)
            ElseIf Data Is Nothing Then
                ' Not in a frame yet
            ElseIf B = ETX Then
                Exit Do
            Else
                If B = DLE Then B = CByte(Port.ReadByte())
                Data.Add(B)
            End If
        Loop

        If Data.Count < 2 OrElse Data.Sum(Function(D) CInt(D)) Mod 256 <> 0 Then Return Nothing

        Data.RemoveAt(Data.Count - 1)
        Return Data.ToArray()
    End Function

    ''' <summary>
    ''' The command's number, a count and the address as three bytes, low first.
    ''' </summary>
    Private Function Command(ByVal Cmd As Byte, ByVal Count As Integer, ByVal Address As Long) As Byte()
        Return {Cmd, CByte(Count), CByte(Address And &HFF), CByte((Address >> 8) And &HFF), CByte((Address >> 16) And &HFF)}
    End Function

    ''' <summary>
    ''' Returns the device code (DEVID2:DEVID1 without the revision bits), or 0 when nothing answers.
    ''' </summary>
    Public Function ReadDeviceID() As Integer
        Dim Answer() As Byte = SendGetPacket(Command(CMD_READ_PM, 2, DEVICE_ID_ADDR))
        If Answer Is Nothing OrElse Answer.Length < 7 Then Return 0
        Return (Answer(6) * 256 + Answer(5)) >> 5
    End Function

    Public Function ReadVersion() As Version
        Dim Ver As New Version
        Dim Answer() As Byte = SendGetPacket({CMD_READ_VERSION, 2})

        If Answer Is Nothing OrElse Answer.Length < 6 Then Return Ver
        Ver.BootVersion = Answer(3) & "." & Answer(2)
        Ver.ApplicationVersion = Answer(5) & "." & Answer(4)
        Ver.NoAppFirmware = (Answer(4) = &HFF AndAlso Answer(5) = &HFF)
        Return Ver
    End Function

    ''' <summary>
    ''' Erases Low..High in erase blocks; returns 1, or -1 when the device does not answer.
    ''' </summary>
    Public Function EraseRangeDevMem(ByVal Low As Long, ByVal High As Long) As Short
        Dim Address As Long = Low

        Do While Address <= High
            Dim Blocks As Integer = CInt(Math.Min(255, Math.Ceiling((High - Address + 1) / PicBootS.DeviceErsBlock)))
            If SendGetPacket(Command(CMD_ERASE_PM, Blocks, Address)) Is Nothing Then Return -1
            Address += Blocks * PicBootS.DeviceErsBlock
        Loop

        Return 1
    End Function

    ''' <summary>
    ''' Writes the blocks in the temp file FileName with command Cmd, as many whole blocks to a
    ''' packet as maxpacketsize allows, and reads each packet back in readblock pieces. Returns 1,
    ''' -101 when the read-back differs, or -1 when the device does not answer.
    ''' </summary>
    Public Function WriteRangeDevMem(ByVal BlockSize As Integer, ByVal BytesPerAddr As Integer, ByVal Cmd As Byte, ByVal FileName As String) As Short
        Dim BlockBytes As Integer = BlockSize * BytesPerAddr
        Dim PacketBlocks As Integer = Math.Max(1, PicBootS.MaxPacketSize \ BlockBytes)
        Dim Lines() As String = File.ReadAllLines(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FileName)
        Dim Progress As ProgressBar = fclsFWLoader.prgStep3WriteProgress
        Dim First As Integer = 0

        Do While First < Lines.Length
            ' Take the following blocks that continue the first one, up to a packet's worth
            Dim Address As Long = CLng("&H" & Lines(First).Split(" "c)(0))
            Dim Packet As New List(Of Byte)
            Dim Count As Integer = 0
            Do While First + Count < Lines.Length AndAlso Count < PacketBlocks
                Dim Parts() As String = Lines(First + Count).Split(" "c)
                If CLng("&H" & Parts(0)) <> Address + Count * BlockBytes Then Exit Do
                For i = 0 To BlockBytes - 1
                    Packet.Add(Convert.ToByte(Parts(1).Substring(i * 2, 2), 16))
                Next
                Count += 1
            Loop

            If SendGetPacket(Command(Cmd, Count, Address \ BytesPerAddr).Concat(Packet).ToArray()) Is Nothing Then Return -1

            ' Verify
            Dim ReadBytes As Integer = PicBootS.DeviceRdBlock * BytesPerAddr
            For Offset As Integer = 0 To Packet.Count - 1 Step ReadBytes
                Dim Size As Integer = Math.Min(ReadBytes, Packet.Count - Offset)
                Dim Answer() As Byte = SendGetPacket(Command(CMD_READ_PM, Size, (Address + Offset) \ BytesPerAddr))
                If Answer Is Nothing OrElse Answer.Length < 5 + Size Then Return -1
                If Not Answer.Skip(5).Take(Size).SequenceEqual(Packet.Skip(Offset).Take(Size)) Then Return -101
            Next

            First += Count
            Progress.Value = Progress.Minimum + CInt((Progress.Maximum - Progress.Minimum) * First / Lines.Length)
            Progress.Refresh()
        Loop

        Return 1
    End Function

    Public Sub GotoRunMode()
        SendGetPacket({CMD_RUN})
    End Sub

End Module
