Imports System.IO

''' <summary>
''' The program's settings and state, shared by the form and the device modules, and the reader for
''' VelviRex.ini beside the program.
''' </summary>
Public Module modSettings

    Public Structure PicBootStruct
        Public InFileName As String
        Public EditorFile As String
        Public ErrorLogFile As String
        Public CommPort As String
        Public DeviceName As String
        Public BitRate As Integer
        Public CommTimeOut As Integer
        Public DebugLevel As Integer
        Public PortHandle As Integer
        Public DeviceCode As Integer
        Public DevBytesPerAddr As Integer
        Public MaxPacketSize As Integer
        Public DeviceErsBlock As Integer
        Public DeviceRdBlock As Integer
        Public DeviceWrtBlock As Integer
        Public DeviceType As Integer
        Public DeviceMode As Byte
        Public MaxRetry As Short
        Public ProgMemAddrL As Long
        Public ProgMemAddrH As Long
        Public EEDataAddrL As Long
        Public EEDataAddrH As Long
        Public ConfigAddrL As Long
        Public ConfigAddrH As Long
        Public UserIDAddrL As Long
        Public UserIDAddrH As Long
    End Structure

    Public PicBootS As PicBootStruct

    ''' <summary>
    ''' Returns the value of Key in [Section] of VelviRex.ini, both matched without regard to case,
    ''' or "" when the file, the section or the key is missing.
    ''' </summary>
    Public Function GetINISetting(ByVal Section As String, ByVal Key As String) As String
        Dim IniFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VelviRex.ini")
        Dim InSection As Boolean = False

        If Not File.Exists(IniFile) Then Return ""

        For Each Line As String In File.ReadAllLines(IniFile)
            Line = Line.Trim()
            If Line.StartsWith("[") Then
                InSection = String.Equals(Line.Trim("["c, "]"c), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso Line.Contains("=") Then
                Dim Parts() As String = Line.Split(New Char() {"="c}, 2)
                If String.Equals(Parts(0).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return Parts(1).Trim()
            End If
        Next

        Return ""
    End Function

End Module
