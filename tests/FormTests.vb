Imports System.IO

''' <summary>
''' The wizard's jobs through the form, under Xvfb, against the stand-ins that .ci/run starts.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Drops the form that a failed test left open, so the next test starts on a new one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the default instance makes the next access to My.MyProject.Forms.fclsFWLoader
        ' build a new form, so a form left open by a failed test cannot carry its panel, status or
        ' message list into the next test.
        Global.VelviRex.My.MyProject.Forms.fclsFWLoader = Nothing
    End Sub

    <Fact>
    Public Sub StartShowsStep1AndNextListsThePorts()
        Dim Form As fclsFWLoader = Global.VelviRex.My.MyProject.Forms.fclsFWLoader
        Form.Show()
        Assert.Equal("Firmware Loader 1.00", Form.Text)
        Assert.True(Form.pnlStep1.Visible)
        Assert.NotEqual("", Form.lblStep1Intro.Text)

        Form.btnStep1Next.PerformClick()
        Assert.True(Form.pnlStep2.Visible)
        ' Step 2 must list DevicePort, the port where the device answers, among the combo's items.
        Assert.Contains(DevicePort, Form.cboComPort.Items.Cast(Of String))
        Form.Close()
    End Sub

    <Fact>
    Public Sub MissingSettingsFileOrUnknownDeviceStopsTheUpdateWithItsStatus()
        Dim Form As fclsFWLoader = OpenStep2()
        ' Change returns Nothing, so VelviRex.ini is deleted while the update runs, and WithIni
        ' writes it back afterwards.
        WithIni(Function(Text) Nothing, Sub() RunUpdate(Form, DevicePort, UpdateFile))
        Assert.Equal("Configuration file not found", Form.lblStep3Errors.Text)
        Assert.Equal(Color.Red, Form.lblStep3Errors.ForeColor)
        ' Next stays enabled after a failure; the last test shows it leading to the finish step
        ' that reports the failure.
        Assert.True(Form.btnStep3Next.Enabled)

        Form.btnStep3Back.PerformClick()
        Assert.True(Form.pnlStep2.Visible)

        ' A device whose code DEVICELIST doesn't list
        WithIni(Function(Text) Text.Replace("33=", "34="), Sub() RunUpdate(Form, DevicePort, UpdateFile))
        ' ReadDeviceID reads DEVID1 0x27 and DEVID2 0x04 from the device, so (4*256+39)>>5 =
        ' 1063>>5 = 33; with the key renamed, DEVICELIST has no entry for 33.
        Assert.Equal("Unknown device ID 33", Form.lblStep3Errors.Text)
        Assert.True(Form.btnStep3Next.Enabled)
        ' The port is closed even when the update stops at the device check, so that is the log's
        ' last entry.
        Assert.Equal("Port closed", Messages(Form).Last())
        Form.Close()
    End Sub

    <Fact>
    Public Sub UpdateCheckShowsTheFirmwareInformationAndOffersRetryWithoutServer()
        Dim Form As fclsFWLoader = Global.VelviRex.My.MyProject.Forms.fclsFWLoader
        Form.Show()

        Dim Texts As List(Of String) = Nothing
        ' Answering No declines the offered update, so only one box opens, and its text must hold
        ' the latest version followed by its notes in order.
        WithIni(Function(Text) Text.Replace("https://www.vendor-firmware.example/firmware/firmware.xml", UpdateServer),
                Sub() Texts = AnswerMessageBoxes({"No"}, AddressOf Form.btnCheckUpdate.PerformClick))
        Assert.Matches("^Latest firmware version is v1\.2\s+Adds a faster.*\s+Self test runs.*\s+Long test names.*\s+Would you like", Texts.Single())

        ' Nothing is expected to answer on local port 9, so the information file can't be read;
        ' Retry repeats the attempt and Cancel ends it, giving exactly two boxes.
        WithIni(Function(Text) Text.Replace("https://www.vendor-firmware.example/firmware/firmware.xml", "http://127.0.0.1:9/firmware.xml"),
                Sub() Texts = AnswerMessageBoxes({"Retry", "Cancel"}, AddressOf Form.btnCheckUpdate.PerformClick))
        Assert.Equal(2, Texts.Count)
        Assert.All(Texts, Sub(Text) Assert.StartsWith("Unable to open information file", Text))
        ' The check button is enabled again once the check ends, whatever its result.
        Assert.True(Form.btnCheckUpdate.Enabled)

        ' Without a settings file the check asks the vendor's address, which this machine can't reach
        WithIni(Function(Text) Nothing,
                Sub() Texts = AnswerMessageBoxes({"Cancel"}, AddressOf Form.btnCheckUpdate.PerformClick))
        Assert.StartsWith("Unable to open information file", Texts.Single())
        Assert.True(Form.Visible AndAlso Form.btnCheckUpdate.Enabled)
        Form.Close()
    End Sub

    <Fact>
    Public Sub FailedUpdateThenRetryWritesTheFirmwareAndRestartsTheMachine()
        Dim Form As fclsFWLoader = OpenStep2()
        ' Nothing answers on SilentPort, so every SendGetPacket attempt runs out of read timeout
        ' and the device check fails.
        RunUpdate(Form, SilentPort, UpdateFile)
        Assert.Equal("Device not found", Form.lblStep3Errors.Text)
        Form.btnStep3Next.PerformClick()
        Assert.StartsWith("Update failed", Form.lblStep4FinishedStatus.Text)
        Assert.False(Form.chkStep4ResetDev.Checked)

        Form.btnStep4Retry.PerformClick()
        RunUpdate(Form, DevicePort, UpdateFile)
        Assert.Equal("Download completed", Form.lblStep3Errors.Text)
        Assert.Equal(Color.Green, Form.lblStep3Errors.ForeColor)
        ' WriteRangeDevMem sets the bar to Minimum plus the full span once First reaches the
        ' number of blocks in PMData.tmp.
        Assert.Equal(Form.prgStep3WriteProgress.Maximum, Form.prgStep3WriteProgress.Value)
        Assert.Contains("Write completed successfully", Messages(Form))

        ' Closing the window while a write runs is refused and keeps the update's temp files
        Form.WriteInProgress = True
        Form.chkStep4ViewLog.Checked = False
        Form.Close()
        Assert.True(File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\PMData.tmp"))
        ' No write is really running, so the flag is cleared by hand to let the later close go
        ' through.
        Form.WriteInProgress = False

        Form.btnStep3Next.PerformClick()
        Assert.StartsWith("Update completed successfully", Form.lblStep4FinishedStatus.Text)
        Assert.True(Form.chkStep4ResetDev.Visible AndAlso Form.chkStep4ResetDev.Checked)
        Form.chkStep4ViewLog.Checked = False
        ' With the reset box checked, closing sends the run command, which the device logs last,
        ' and deletes the temp files.
        Form.btnStep4Close.PerformClick()
        Assert.True(Form.IsDisposed)
        Assert.False(File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\PMData.tmp"))
        Assert.Contains("08 run", File.ReadAllLines(DeviceLog).Last())

        ' The next run reads back the application version that the update wrote
        Form = OpenStep2()
        RunUpdate(Form, DevicePort, UpdateFile)
        ' The update wrote 02 at 7FFE and 01 at 7FFF; ReadVersion puts the byte at 7FFF first,
        ' giving v1.2, while the boot version is fixed in the device.
        Assert.Contains("Found Device: ID 33, app. f/w v1.2, boot f/w v1.0", Messages(Form))
        Form.Close()
    End Sub

End Class
