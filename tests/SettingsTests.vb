Imports System.IO

Public Class SettingsTests

    <Fact>
    Public Sub GetINISettingFindsKeysWithoutRegardToCaseAndGivesEmptyTextForWhatIsMissing()
        Assert.Equal("115200", GetINISetting("pic18fboot", "USBBAUDRATE"))
        ' The Integer 33 is converted to the text "33" for the Key parameter, which matches the
        ' DEVICELIST key 33 in the settings file.
        Assert.Equal("PIC18F452", GetINISetting("DEVICELIST", 33))
        Assert.Equal("", GetINISetting("PIC18FBOOT", "nosuchkey"))
        Assert.Equal("", GetINISetting("NOSUCHSECTION", "editor"))
        WithIni(Function(Text) Nothing, Sub() Assert.Equal("", GetINISetting("PIC18FBOOT", "editor")))
    End Sub

End Class
