Imports System.IO

''' <summary>
''' Reads a firmware update file (Intel HEX) into the temp files in the system temp folder that the
''' write step sends: PMData.tmp, EEData.tmp, UIDData.tmp and CFGData.tmp. Each line of a temp file
''' is one block: its address and its bytes, both in hex, with a space between.
''' </summary>
Public Module modHexImport

    ''' <summary>
    ''' Returns 1 when the file is imported, -2 when its program memory data does not fill whole
    ''' write blocks, and -1 when it is not a valid HEX file or holds no program memory data.
    ''' </summary>
    Public Function ImportP18HEXFile(ByVal FileName As String) As Short
        Dim Data As New SortedDictionary(Of Long, Byte)
        Dim UpperAddr As Long = 0
        Dim EndFound As Boolean = False

        If Not File.Exists(FileName) Then Return -1

        For Each Line As String In File.ReadAllLines(FileName)
            Line = Line.Trim()
            If Line = "" Then Continue For
            If Not Line.StartsWith(":") OrElse Line.Length Mod 2 = 0 Then Return -1

            ' Byte count, address (2), record type, data and checksum
            Dim Rec((Line.Length - 1) \ 2 - 1) As Byte
            Dim Sum As Integer = 0
            Try
                For i = 0 To Rec.Length - 1
                    Rec(i) = Convert.ToByte(Line.Substring(1 + i * 2, 2), 16)
                    Sum += Rec(i)
                Next
            Catch
                Return -1
            End Try
            If Rec.Length < 5 OrElse Rec.Length <> Rec(0) + 5 OrElse Sum Mod 256 <> 0 Then Return -1

            Select Case Rec(3)
                Case 0      ' Data
                    For i = 0 To Rec(0) - 1
                        Data(UpperAddr + Rec(1) * 256 + Rec(2) + i) = Rec(4 + i)
                    Next
                Case 1      ' End of file
                    EndFound = True
                    Exit For
                Case 4      ' Extended linear address
                    UpperAddr = (Rec(4) * 256 + Rec(5)) * 65536L
            End Select
        Next

        If Not EndFound Then Return -1

        Dim TempFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp
        Dim Blocks As Integer = WriteRange(Data, PicBootS.ProgMemAddrL, PicBootS.ProgMemAddrH, PicBootS.DeviceWrtBlock * PicBootS.DevBytesPerAddr, TempFolder & "\PMData.tmp")
        If Blocks = -2 Then Return -2
        If Blocks = 0 Then Return -1

        WriteRange(Data, PicBootS.EEDataAddrL, PicBootS.EEDataAddrH, 1, TempFolder & "\EEData.tmp")
        WriteRange(Data, PicBootS.UserIDAddrL, PicBootS.UserIDAddrH, 1, TempFolder & "\UIDData.tmp")
        WriteRange(Data, PicBootS.ConfigAddrL, PicBootS.ConfigAddrH, 1, TempFolder & "\CFGData.tmp")

        Return 1
    End Function

    ''' <summary>
    ''' Writes the bytes from Low to High to FileName in blocks of BlockBytes, aligned to BlockBytes.
    ''' Returns the number of blocks, or -2 when a block is not whole.
    ''' </summary>
    Private Function WriteRange(ByVal Data As SortedDictionary(Of Long, Byte), ByVal Low As Long, ByVal High As Long, ByVal BlockBytes As Integer, ByVal FileName As String) As Integer
        Dim Lines As New List(Of String)

        For Each Block In From Pair In Data Where Pair.Key >= Low AndAlso Pair.Key <= High Group By Addr = Pair.Key - Pair.Key Mod BlockBytes Into Group
            If Block.Group.Count() <> BlockBytes Then Return -2
            Lines.Add(Hex(Block.Addr) & " " & String.Concat(Block.Group.Select(Function(Pair) Pair.Value.ToString("X2"))))
        Next

        File.WriteAllLines(FileName, Lines)
        Return Lines.Count
    End Function

End Module
