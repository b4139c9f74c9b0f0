Imports System.IO

Public Class HexImportTests

    Private ReadOnly TempFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp

    Public Sub New()
        ' The ranges and write block that the form reads from the settings file before the import
        PicBootS.ProgMemAddrL = &H200
        PicBootS.ProgMemAddrH = &H7FFF
        PicBootS.EEDataAddrL = &HF00000
        PicBootS.EEDataAddrH = &HF000FF
        PicBootS.UserIDAddrL = &H200000
        PicBootS.UserIDAddrH = &H200007
        PicBootS.ConfigAddrL = &H300000
        PicBootS.ConfigAddrH = &H30000D
        PicBootS.DeviceWrtBlock = 8
        PicBootS.DevBytesPerAddr = 1
    End Sub

    ''' <summary>
    ''' Imports the update file with its lines changed by Change.
    ''' </summary>
    Private Function ImportChanged(ByVal Change As Func(Of List(Of String), IEnumerable(Of String))) As Short
        Dim FileName As String = Path.Combine(TempFolder, "Changed.FUF")
        File.WriteAllLines(FileName, Change(File.ReadAllLines(UpdateFile).ToList()))
        Return ImportP18HEXFile(FileName)
    End Function

    <Fact>
    Public Sub GoodFileFillsTheTempFilesBlockByBlock()
        Assert.True(ImportP18HEXFile(UpdateFile) > 0)

        Dim Blocks() As String = File.ReadAllLines(TempFolder & "\PMData.tmp")
        Assert.Equal(17, Blocks.Length)
        Assert.Equal("200 0001020304050607", Blocks(0))
        Assert.Equal("278 78797A7B7C7D7E7F", Blocks(15))
        Assert.Equal("7FF8 1200EF00F0FF0201", Blocks(16))
        Assert.Equal({"300000 00", "300001 22"}, File.ReadAllLines(TempFolder & "\CFGData.tmp"))
    End Sub

    <Fact>
    Public Sub BadFilesGiveTheirResults()
        ' A record of 4 bytes where the last write block needs 8
        Assert.Equal(-2S, ImportChanged(Function(Lines) Lines.Select(Function(Line) If(Line.StartsWith(":087FF8"), ":047FF8001200EF0084", Line))))
        ' A wrong checksum, a line that is not a record, no end record, no program memory data
        Assert.True(ImportChanged(Function(Lines) Lines.Select(Function(Line) Line.Replace("0F76", "0F77"))) <= 0)
        Assert.True(ImportChanged(Function(Lines) Lines.Select(Function(Line) If(Line.StartsWith(":10021000"), "garbage", Line))) <= 0)
        Assert.True(ImportChanged(Function(Lines) Lines.Take(Lines.Count - 1)) <= 0)
        Assert.True(ImportChanged(Function(Lines) Lines.Skip(10)) <= 0)
    End Sub

End Class
