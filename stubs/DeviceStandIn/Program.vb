Imports System.IO
Imports System.IO.Ports

''' <summary>
''' Stand-in for the testing machine: a PIC18F452 in its serial bootloader, as described by the
''' [PIC18F452] section of VelviRex.ini. It answers the bootloader protocol on the device end of a
''' pty pair, keeps its flash in an image file between runs and prints a line for each command.
''' Usage: DeviceStandIn.exe &lt;device end of the pty pair&gt; &lt;flash image file&gt;
''' </summary>
Module Program

    Const STX As Byte = &HF
    Const ETX As Byte = &H4
    Const DLE As Byte = &H5

    Const FLASH_SIZE As Integer = &H8000
    Const BOOT_BLOCK_END As Integer = &H200      ' The bootloader below here is never erased or written
    Const ERASE_BLOCK As Integer = 64
    Const WRITE_BLOCK As Integer = 8
    Const DEVICE_ID_ADDR As Integer = &H3FFFFE
    ReadOnly DeviceID() As Byte = {&H27, &H4}    ' DEVID1 (device bits 001, revision 7), DEVID2
    Const BOOT_MINOR As Byte = 0
    Const BOOT_MAJOR As Byte = 1
    Const APP_VERSION_ADDR As Integer = &H7FFE   ' Application version: minor, then major

    Dim Flash() As Byte
    Dim ImageFile As String

    Sub Main(ByVal Args() As String)
        ImageFile = Args(1)
        If File.Exists(ImageFile) Then
            Flash = File.ReadAllBytes(ImageFile)
        Else
            Flash = Enumerable.Repeat(CByte(&HFF), FLASH_SIZE).ToArray()
        End If

        Dim Port As New SerialPort(Args(0), 115200, Parity.None, 8, StopBits.One)
        Port.Open()
        Console.WriteLine("PIC18F452 bootloader on " & Args(0) & ", flash image " & ImageFile)

        Do
            Dim Data() As Byte = ReceiveFrame(Port)
            If Data Is Nothing Then Continue Do
            Dim Answer() As Byte = HandleCommand(Data)
            If Answer IsNot Nothing Then SendFrame(Port, Answer)
        Loop
    End Sub

    Function HandleCommand(ByVal Data() As Byte) As Byte()
        Dim Count As Integer = If(Data.Length > 1, Data(1), 0)
        Dim Address As Integer = If(Data.Length > 4, Data(2) + Data(3) * 256 + Data(4) * 65536, 0)

        Select Case Data(0)
            Case 0
                Console.WriteLine("00 read version")
                Return {0, 2, BOOT_MINOR, BOOT_MAJOR, Flash(APP_VERSION_ADDR), Flash(APP_VERSION_ADDR + 1)}
            Case 1
                Console.WriteLine("01 read {0} bytes at {1:X6}", Count, Address)
                Return Data.Take(5).Concat(Enumerable.Range(Address, Count).Select(AddressOf ReadAt)).ToArray()
            Case 2
                Console.WriteLine("02 write {0} blocks at {1:X6}", Count, Address)
                For i = 0 To Math.Min(Count * WRITE_BLOCK, Data.Length - 5) - 1
                    ' Flash bits only go from 1 to 0 when written
                    If InApplication(Address + i) Then Flash(Address + i) = Flash(Address + i) And Data(5 + i)
                Next
                File.WriteAllBytes(ImageFile, Flash)
                Return {2}
            Case 3
                Console.WriteLine("03 erase {0} blocks at {1:X6}", Count, Address)
                For i = 0 To Count * ERASE_BLOCK - 1
                    If InApplication(Address + i) Then Flash(Address + i) = &HFF
                Next
                File.WriteAllBytes(ImageFile, Flash)
                Return {3}
            Case 8
                Console.WriteLine("08 run: bootloader left, application started")
                Return {8}
        End Select

        Console.WriteLine("{0:X2} unknown command, no answer", Data(0))
        Return Nothing
    End Function

    Function InApplication(ByVal Address As Integer) As Boolean
        Return Address >= BOOT_BLOCK_END AndAlso Address < FLASH_SIZE
    End Function

    Function ReadAt(ByVal Address As Integer) As Byte
        If Address < FLASH_SIZE Then Return Flash(Address)
        If Address >= DEVICE_ID_ADDR AndAlso Address < DEVICE_ID_ADDR + 2 Then Return DeviceID(Address - DEVICE_ID_ADDR)
        Return &HFF
    End Function

    ''' <summary>
    ''' Waits for a whole frame and returns its data, or Nothing when its checksum is wrong.
    ''' </summary>
    Function ReceiveFrame(ByVal Port As SerialPort) As Byte()
        Dim Data As List(Of Byte) = Nothing

        Do
            Dim B As Byte = CByte(Port.ReadByte())
            If B = STX Then
                Data = New List(Of Byte)
            ElseIf Data IsNot Nothing Then
                If B = ETX Then Exit Do
                If B = DLE Then B = CByte(Port.ReadByte())
                Data.Add(B)
            End If
        Loop

        If Data.Count < 2 OrElse Data.Sum(Function(D) CInt(D)) Mod 256 <> 0 Then
            Console.WriteLine("frame dropped: bad checksum")
            Return Nothing
        End If
        Data.RemoveAt(Data.Count - 1)
        Return Data.ToArray()
    End Function

    Sub SendFrame(ByVal Port As SerialPort, ByVal Data() As Byte)
        Dim Frame As New List(Of Byte) From {STX, STX}
        For Each B As Byte In Data.Concat({CByte((256 - Data.Sum(Function(D) CInt(D)) Mod 256) Mod 256)})
            If B = STX OrElse B = ETX OrElse B = DLE Then Frame.Add(DLE)
            Frame.Add(B)
        Next
        Frame.Add(ETX)
        Port.Write(Frame.ToArray(), 0, Frame.Count)
    End Sub

End Module
