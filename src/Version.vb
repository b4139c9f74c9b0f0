''' <summary>
''' The firmware versions that ReadVersion reads from the device's bootloader, as "major.minor" text.
''' </summary>
Public Class Version
    Public NoAppFirmware As Boolean
    Public BootVersion As String = ""
    Public ApplicationVersion As String = ""
End Class
