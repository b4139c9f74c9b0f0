Imports System.IO
Imports System.Xml
Imports System.Net

Public Class fclsFWLoader

    Public WriteInProgress As Boolean = False
    Public WriteSucessful As Boolean = False

    ''' <summary>
    ''' Opened only when step 3 starts and may fail to open, so it can still be Nothing. Every write
    ''' to it is wrapped in Try so logging silently does nothing in that case.
    ''' </summary>
    Public LogFile As StreamWriter

    Private Const STATUS_INI_MISSING As String = "Configuration file not found"
    Private Const STATUS_UNABLE_TO_OPEN_PORT As String = "Unable to open port"
    Private Const STATUS_FINDING_DEVICE As String = "Port opened, connecting to device"
    Private Const STATUS_NO_DEVICE As String = "Device not found"
    Private Const STATUS_UNKNOWN_DEVICE As String = "Unknown device ID "
    Private Const STATUS_ERASING As String = "Erasing device..."
    Private Const STATUS_ERASE_FAIL As String = "Erase failed"
    Private Const STATUS_ERASE_FINISHED As String = "Erase completed successfully"
    Private Const STATUS_WRITING As String = "Writing new firmware..."
    Private Const STATUS_WRITE_COMPLETE As String = "Write completed successfully"
    Private Const STATUS_VERIFY_ERROR As String = "Verify error received"
    Private Const STATUS_WRITE_FAIL As String = "Failed to write new firmware"
    Private Const STATUS_HEX_FORMAT As String = "HEX file not padded correctly"
    Private Const STATUS_HEX_IMPORTED As String = "File imported successfully"
    Private Const STATUS_INVALID_HEX As String = "Invalid HEX file"
    Private Const STATUS_CLOSING_PORT As String = "Closing port"
    Private Const STATUS_PORT_CLOSED As String = "Port closed"
    Private Const STATUS_COMPLETE As String = "Download completed"

    Public Enum STATUS_ICONS As Integer
        CROSS = 0
        INFO = 1
        TICK = 2
    End Enum

    ' Handle clicks on the standard Close button (top right of title bar)
    ' If we are writing firmware, do not allow exit
    ' Otherwise, disconnect from the device/close port etc.
    Private Sub fclsFWLoader_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' If a write is in progress, do not allow the user to exit
        If WriteInProgress Then
            e.Cancel = True
            Return
        Else
            ' Disconnect from the device 
            ' - no point in trying to handle errors at this point; just get out!
            DisconnectDev()
        End If

        ' Delete temp files
        Dim TempFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp
        If My.Computer.FileSystem.FileExists(TempFolder & "\PMData.tmp") Then My.Computer.FileSystem.DeleteFile(TempFolder & "\PMData.tmp")
        If My.Computer.FileSystem.FileExists(TempFolder & "\EEData.tmp") Then My.Computer.FileSystem.DeleteFile(TempFolder & "\EEData.tmp")
        If My.Computer.FileSystem.FileExists(TempFolder & "\UIDData.tmp") Then My.Computer.FileSystem.DeleteFile(TempFolder & "\UIDData.tmp")
        If My.Computer.FileSystem.FileExists(TempFolder & "\CFGData.tmp") Then My.Computer.FileSystem.DeleteFile(TempFolder & "\CFGData.tmp")

        WritetoLog("Application closing", False)

        ' Close the error log file
        Try
            ' LogFile is Nothing if the wizard closes before step 3. The Try absorbs the resulting
            ' exception.
            LogFile.WriteLine("")
            LogFile.Close()
            LogFile.Dispose()
        Catch

        End Try

        ' Open the log file
        If chkStep4ViewLog.Checked Then
            Try
                ' The path is quoted so a desktop path containing spaces reaches the editor as a
                ' single argument.
                Shell(PicBootS.EditorFile & " """ & My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & PicBootS.ErrorLogFile & """", AppWinStyle.NormalFocus)
            Catch ex As Exception
                MsgBox("Unable to open log file - open the file manually from the desktop")
            End Try
        End If

    End Sub

    Private Sub fclsFWLoader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Load the form itself
        ' Show the first step and hide the other panels
        pnlStep1.Show()
        pnlStep2.Hide()
        pnlStep3.Hide()
        pnlStep4.Hide()

        ' Move the panels into position (same as the main form location)
        pnlStep1.Location = New Point(12, 12)
        pnlStep2.Location = New Point(12, 12)
        pnlStep3.Location = New Point(12, 12)
        pnlStep4.Location = New Point(12, 12)

        ' Set the size
        Me.Size = New Size(476, 396)

        ' Add the version number into the window title text
        Me.Text = Me.Text & String.Format(" {0}.{1:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor)

        lblStep3Errors.Text = ""
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

    End Sub

    ' Handle clicks on the Select File button
    Private Sub btnSelectHexFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHexFile.Click

        ' ***** Open the HEX file selection dialogue *****

        ' Configure the options for the selection dialogue
        Dim fdFileDialog As New OpenFileDialog

        With fdFileDialog
            ' Set the title for the File Dialogue
            .Title = "Select Firmware Update"

            ' Do not show the read-only check box
            .ShowReadOnly = False

            ' Set the directory to open, file types, and default filter
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            .Filter = "Firmware update files (*.FUF)|*.FUF"

            ' Show the Open File Dialogue
            .ShowDialog()
        End With

        ' Check whether the file name is valid
        If Len(fdFileDialog.FileName) = 0 Then
            Exit Sub ' user cancelled the dialogue
        End If

        ' Save the filename
        PicBootS.InFileName = fdFileDialog.FileName

        ' Remove the current file name
        fdFileDialog.FileName = ""

        ' Display the selected file
        lblStep2SelectedFile.Text = "Selected firmware update: '" & Strings.Right(PicBootS.InFileName, PicBootS.InFileName.Length - InStrRev(PicBootS.InFileName, "\")) & "'"
        lblStep2SelectedFile.Show()
        lblStep2ClickNext.Show()

        ' Enable the 'Next' button
        btnStep2Next.Enabled = True

        fdFileDialog.Dispose()

    End Sub

    ' Step 1 - Next button handler
    Private Sub btnStep1Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep1Next.Click

        pnlStep1.Hide()
        pnlStep2.Show()

        ' Populate the comm port list
        GetComPorts()

        ' Get the file to open from the command line parameters
        If My.Application.CommandLineArgs.Count <> 0 AndAlso My.Computer.FileSystem.FileExists(My.Application.CommandLineArgs(0)) Then

            ' Save the filename (next step needs it)
            PicBootS.InFileName = My.Application.CommandLineArgs(0)

            ' Display the selected file
            lblStep2SelectedFile.Text = "Selected firmware update: '" & Strings.Right(PicBootS.InFileName, PicBootS.InFileName.Length - InStrRev(PicBootS.InFileName, "\")) & "'"
            lblStep2SelectedFile.Show()
            lblStep2ClickNext.Show()

            ' Enable the 'Next' button
            btnStep2Next.Enabled = True
        End If

    End Sub

    ' Handle clicks on the Exit (Step 4) button
    Private Sub btnStep4Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep4Close.Click

        WritetoLog("Restart machine: " & chkStep4ResetDev.Checked)

        ' If the 'Reset Machine Controller' checkbox is checked, send a RESET command to the Master
        If chkStep4ResetDev.Checked Then

            ' Disable the reset button and checkbox while we are doing a reset
            btnStep4Close.Enabled = False
            chkStep4ResetDev.Enabled = False
            chkStep4ViewLog.Enabled = False

            ' Make sure we still have an open port
            If PicBootS.PortHandle <= 0 Then
                PicBootS.PortHandle = OpenPIC(PicBootS.CommPort, PicBootS.BitRate, PicBootS.CommTimeOut)
            End If

            GotoRunMode()
        End If

        ' Disconnect from the device 
        ' - no point in trying to handle errors at this point; just get out!
        DisconnectDev()

        ' Close the form
        Me.Close()

    End Sub

    ' Handle clicks on the Next button (from step 2 connect to device)
    Private Sub btnStep2Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep2Next.Click

        ' ***** Here on from the user selecting the HEX file to load *****

        ' Display the Step 3 screen (writing the FW)
        ' - display the screen at this point in case we get an error (need to display error on Step 3)
        ' Don't allow the user to 'Next' at this point
        ' Hide the connection status/disconnect/exit until complete
        pnlStep2.Hide()
        ' On a retry the label may still be red from an earlier failure, so colour and text are
        ' reset here.
        lblStep3Errors.ForeColor = Color.Green
        lblStep3Errors.Text = "Update in progress"

        ' Reset the 'progress' meter
        prgStep3WriteProgress.Value = prgStep3WriteProgress.Minimum

        ' Both buttons stay disabled until Step3Error or the success path enables them again.
        btnStep3Next.Enabled = False
        btnStep3Back.Enabled = False
        pnlStep3.Show()

        ' Load the ini file information
        Dim INISetting As String

        INISetting = GetINISetting("PIC18FBOOT", "editor")
        PicBootS.EditorFile = INISetting

        If rdUSB.Checked Then
            INISetting = GetINISetting("PIC18FBOOT", "usbbaudrate")
            PicBootS.BitRate = CInt(Val(INISetting))
        Else
            INISetting = GetINISetting("PIC18FBOOT", "rs232baudrate")
            PicBootS.BitRate = CInt(Val(INISetting))
        End If

        INISetting = GetINISetting("PIC18FBOOT", "errorlog")
        PicBootS.ErrorLogFile = INISetting

        INISetting = GetINISetting("PIC18FBOOT", "commtimeout")
        PicBootS.CommTimeOut = CInt(Val(INISetting))

        INISetting = GetINISetting("PIC18FBOOT", "debuglevel")
        PicBootS.DebugLevel = CInt(Val(INISetting))

        INISetting = GetINISetting("PIC18FBOOT", "devicemode")
        PicBootS.DeviceMode = CByte(Val(INISetting))

        INISetting = GetINISetting("PIC18FBOOT", "maxretry")
        PicBootS.MaxRetry = CShort(Val(INISetting))

        ' An empty errorlog value is taken to mean the configuration file was not found. This
        ' check runs after all the global reads above.
        If PicBootS.ErrorLogFile = "" Then
            Step3Error(STATUS_INI_MISSING)
            Return
        End If

        ' Open the error log file
        Try
            LogFile = New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & PicBootS.ErrorLogFile, True)
            LogFile.WriteLine("New log started " & Now().ToString)
        Catch

        End Try

        ' Intitialise global variables	
        ' Set address range defaults
        PicBootS.ProgMemAddrH = &H200    ' Temporatily use upper limit of available prog memory (dropping down os OK!)
        PicBootS.ProgMemAddrL = &H200    ' as above
        PicBootS.EEDataAddrH = 0         ' If no range in device INI file dont write anything
        PicBootS.EEDataAddrL = 0         ' as above
        PicBootS.ConfigAddrH = &H300000  ' MUST be included as hard-coded value as unable to read unless
        PicBootS.ConfigAddrL = &H300000  ' we erase everything (which we dont want)
        PicBootS.UserIDAddrH = &H200000  ' MUST be included as hard-coded value as unable to read unless
        PicBootS.UserIDAddrL = &H200000  ' we erase everything (which we dont want)

        ' Connect to the device and download the HEX file to its internal EEPROM/FLASH

        ' Open the com port 
        Step3Msg("Opening port " & PicBootS.CommPort & " at " & PicBootS.BitRate & " baud")
        ' The whole update runs on the UI thread. DoEvents lets the message list repaint before
        ' each blocking call.
        Application.DoEvents()

        If PicBootS.PortHandle <= 0 Then
            PicBootS.PortHandle = OpenPIC(PicBootS.CommPort, PicBootS.BitRate, PicBootS.CommTimeOut)
        End If

        If PicBootS.PortHandle < 0 Then
            Step3Error(STATUS_UNABLE_TO_OPEN_PORT)
            Return ' Bale out (unable to open the specified com port for some reason)
        End If

        Step3Msg(STATUS_FINDING_DEVICE)
        Application.DoEvents()

        ' Read the device ID from the PIC
        ' Unknown device so put an error message in the log file and dont download
        PicBootS.DeviceCode = ReadDeviceID()

        ' A device code of 0 means no device answered.
        If PicBootS.DeviceCode = 0 Then
            Step3Error(STATUS_NO_DEVICE)
            GoTo DisconnectDevice
        End If

        ' *** Devicecode must be known at this point ***
        Dim DevVer As Version
        Dim DevDetailedString As String

        ' Load the relevant device attributes from the DEVICELIST part of the ini file
        ' DEVICELIST maps the code read from the device to a section name. Every per-device lookup
        ' below reads from that section.
        PicBootS.DeviceName = GetINISetting("DEVICELIST", PicBootS.DeviceCode)
        If PicBootS.DeviceName = "" Then
            Step3Error(STATUS_UNKNOWN_DEVICE & PicBootS.DeviceCode)
            GoTo DisconnectDevice
        End If

        DevVer = ReadVersion()
        If DevVer.NoAppFirmware Then
            DevDetailedString = "Found Device: ID " & PicBootS.DeviceCode & ", no application f/w, boot f/w v" & DevVer.BootVersion
        Else
            DevDetailedString = "Found Device: ID " & PicBootS.DeviceCode & ", app. f/w v" & DevVer.ApplicationVersion & ", boot f/w v" & DevVer.BootVersion
        End If

        ' Note the detailed device information for display later
        Step3Msg(DevDetailedString)

        ' Get the addresses from the device's own part of the ini file
        INISetting = GetINISetting(PicBootS.DeviceName, "pmrangelow")
        ' CLng with an "&H" prefix reads the INI value as hexadecimal, e.g. "200" gives 512. The
        ' keys must hold bare hex digits: an empty value leaves just "&H", which CLng cannot
        ' convert.
        PicBootS.ProgMemAddrL = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "pmrangehigh")
        PicBootS.ProgMemAddrH = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "eerangelow")
        PicBootS.EEDataAddrL = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "eerangehigh")
        PicBootS.EEDataAddrH = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "usrrangelow")
        PicBootS.UserIDAddrL = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "usrrangehigh")
        PicBootS.UserIDAddrH = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "cfgrangelow")
        PicBootS.ConfigAddrL = CLng("&H" & INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "cfgrangehigh")
        PicBootS.ConfigAddrH = CLng("&H" & INISetting)

        ' Get the other attributes from the device's own part of the ini file
        INISetting = GetINISetting(PicBootS.DeviceName, "bytesperaddr")
        PicBootS.DevBytesPerAddr = CInt(INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "maxpacketsize")
        PicBootS.MaxPacketSize = CInt(INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "eraseblock")
        PicBootS.DeviceErsBlock = CInt(INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "readblock")
        PicBootS.DeviceRdBlock = CInt(INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "writeblock")
        PicBootS.DeviceWrtBlock = CInt(INISetting)

        INISetting = GetINISetting(PicBootS.DeviceName, "devicetype")
        PicBootS.DeviceType = CInt(INISetting)

        ' Open the file and check that its a valid HEX file
        ' This will also write the PM_data, EE_data and Config_data global variables
        ' (if it returns 1)
        Dim Status As Short

        Step3Msg("Opening update file " & PicBootS.InFileName)
        ' A result of -2 means bad padding, any positive value means success, and anything else is
        ' an invalid file. The import fills the temp files in the system temp folder. PMData.tmp
        ' is read by name in the write step, and all of them are deleted when the form closes.
        Status = ImportP18HEXFile(PicBootS.InFileName)

        If Status = -2 Then
            Step3Error(STATUS_HEX_FORMAT)
            GoTo DisconnectDevice
        ElseIf Status > 0 Then
            Step3Msg(STATUS_HEX_IMPORTED, Color.Green)
        Else
            Step3Error(STATUS_INVALID_HEX)
            GoTo DisconnectDevice
        End If

        ' We are have loaded the device attr from the INI file, have checked the device
        ' and have got the file to download into PM_data(), EE_Data() and Config_data()
        WriteInProgress = True

        ' Erase ALL program memory (only writes whats required after erase)
        Step3Msg(STATUS_ERASING)
        Status = EraseRangeDevMem(PicBootS.ProgMemAddrL, PicBootS.ProgMemAddrH)

        Select Case Status
            Case -100    ' User has clicked on the Abort button	
                GoTo DisconnectDevice

            Case 1       ' Erase complete
                Step3Msg(STATUS_ERASE_FINISHED, Color.Green)

            Case Else   ' Any other value
                Step3Error(STATUS_ERASE_FAIL)
                GoTo DisconnectDevice

        End Select

        ' Write user defined PM locations from special HEX file temp files
        Step3Msg(STATUS_WRITING)

        ' Reset the 'progress' meter
        prgStep3WriteProgress.Value = prgStep3WriteProgress.Minimum

        Status = WriteRangeDevMem(PicBootS.DeviceWrtBlock, PicBootS.DevBytesPerAddr, 2, "PMData.tmp")

        Select Case Status

            Case -101    ' Verify error
                Step3Error(STATUS_VERIFY_ERROR)
                GoTo DisconnectDevice

            Case 1       ' Write complete
                Step3Msg(STATUS_WRITE_COMPLETE, Color.Green)

            Case -100    ' User has clicked on the Abort button	
                GoTo DisconnectDevice

            Case Else   ' Any other value
                Step3Error(STATUS_WRITE_FAIL)
                GoTo DisconnectDevice

        End Select

        ' Firmware has been successfully written
        lblStep3Errors.ForeColor = Color.Green
        lblStep3Errors.Text = STATUS_COMPLETE

        ' Enable the 'Next' button
        btnStep3Back.Enabled = False
        btnStep3Next.Enabled = True

        WriteSucessful = True

        ' *** Fall through to disconnect from the PIC ***

DisconnectDevice:
        ' Disconnect from the device
        WriteInProgress = False

        ' Reached both by falling through on success and by every GoTo after a failure.
        Step3Msg("Closing port " & PicBootS.CommPort)

        DisconnectDev()
        Step3Msg(STATUS_PORT_CLOSED)
    End Sub

    ''' <summary>
    ''' Closes the port only when the handle is positive, then sets it to -1. Back, Exit, the step 4
    ''' close and FormClosing can all call this in turn without closing the same handle twice.
    ''' </summary>
    Private Sub DisconnectDev()

        Application.DoEvents()

        ' ***** Disconnect from the tester *****

        ' Close the com port
        If PicBootS.PortHandle > 0 Then

            ClosePIC(PicBootS.PortHandle)
            PicBootS.PortHandle = -1

            Return
        End If

    End Sub

    ' Handle clicks on the Back button (from step 3 downloading FW)
    Private Sub btnStep3Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep3Back.Click

        ' ***** Go back to the connect window *****

        ' Move back to the connect page (step 2)
        ' Do not connect to the master
        pnlStep3.Hide()

        ' Disconnect from the device (if required)
        DisconnectDev()

        ' Show previous step
        pnlStep2.Show()
    End Sub

    ' Handle clicks on the Next button (from step 3 downloading FW)
    Private Sub btnStep3Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep3Next.Click
        WritetoLog("Was Update Successful: " & WriteSucessful)

        ' On failure the reset option is unchecked as well as hidden. The Exit handler tests
        ' Checked, not visibility, so this stops a run-mode command going to a device that failed
        ' to update.
        If Not WriteSucessful Then
            ' Display the 'Unsuccessful' message on Step 4 with a 'retry' button
            lblStep4FinishedStatus.Text = "Update failed. Click Exit to close the update wizard, or Retry to attempt to download the firmware again. A log file has been saved to the desktop."
            chkStep4ResetDev.Checked = False
            chkStep4ResetDev.Hide()
            btnStep4Retry.Show()
            btnStep3Next.Enabled = False
            btnStep3Back.Enabled = False
        Else
            lblStep4FinishedStatus.Text = "Update completed successfully. Click Exit to close the update wizard. A log file has been saved to the desktop."
            chkStep4ResetDev.Checked = True
            chkStep4ResetDev.Show()
        End If

        ' Automatically display the log file once the update has finished or failed
        chkStep4ViewLog.Checked = True

        pnlStep3.Hide()
        pnlStep4.Show()

    End Sub

    ''' <summary>
    ''' Omitting Colour passes Nothing, which is Color.Empty, so the message is drawn in black.
    ''' </summary>
    Public Sub Step3Msg(ByVal Message As String, Optional ByVal Colour As Color = Nothing)
        ' Add a message to the list of messages
        Dim MessageItem As New ListViewItem

        MessageItem.Text = Message

        If Colour.Equals(Color.Empty) Then
            Colour = Color.Black
        End If

        MessageItem.ForeColor = Colour
        ListView1.Items.Add(MessageItem)
        MessageItem.EnsureVisible()
        ' The single column header is hidden. Resizing to content after each item keeps long
        ' messages from being cut off.
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        Try
            WritetoLog(Message)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Enables both Back and Next. Next then leads to the failure page, because WriteSucessful is
    ''' still False.
    ''' </summary>
    Public Sub Step3Error(ByVal ErrorMessage As String)
        ' Fail Step 3 due to an error and display the error message on screen
        ' Enable the 'Back' and 'Next' 

        Dim MessageItem As New ListViewItem
        MessageItem.Text = ErrorMessage
        MessageItem.ForeColor = Color.Red
        ListView1.Items.Add(MessageItem)
        MessageItem.EnsureVisible()
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        lblStep3Errors.ForeColor = Color.Red
        lblStep3Errors.Text = ErrorMessage

        Try
            WritetoLog(ErrorMessage, True)
        Catch

        End Try
        btnStep3Back.Enabled = True
        btnStep3Next.Enabled = True
    End Sub

    Public Sub WritetoLog(ByVal Message As String, _
  Optional ByVal IsError As Boolean = False)

        Dim strErrorType As String

        ' The log file is set up using a StreamWriter called LogFile
        ' The time is prefixed and the error type
        ' is set up according to input from calling procedure
        strErrorType = Format(Now, "HH:mm:ss") & ": "
        If IsError Then
            strErrorType = strErrorType & "Error: "
        End If
        ' The message string is then written to the file
        Try
            LogFile.WriteLine(strErrorType & Message)
        Catch

        End Try
    End Sub

    Private Sub cboComPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComPort.SelectedIndexChanged
        PicBootS.CommPort = cboComPort.SelectedItem.ToString
    End Sub

    Private Sub btnStep1Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep1Exit.Click, btnStep2Exit.Click
        ' Allow the user to cancel out of updating
        ' Exit the program
        Me.Close()
    End Sub

    ''' <summary>
    ''' The file, port and connection type chosen before are kept. Next on step 2 reruns the whole
    ''' sequence, including reading the INI.
    ''' </summary>
    Private Sub btnStep4Retry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStep4Retry.Click
        pnlStep4.Hide()
        btnStep4Retry.Hide()
        pnlStep2.Show()
    End Sub

    Private Sub btnCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckUpdate.Click
        ' Get the latest version number from a web site, warn the user if their version is outdated, and provide
        ' means to request an updated version

        btnCheckUpdate.Text = "Please wait..."
        btnCheckUpdate.Enabled = False

        Dim UrlResolver As New XmlUrlResolver
        ' The resolver fetches the URL using the logged-on user's credentials.
        UrlResolver.Credentials = CredentialCache.DefaultCredentials

        ' Initialize XmlReaderSettings Class
        Dim ReaderSettings As New XmlReaderSettings()
        ReaderSettings.XmlResolver = UrlResolver
        ' Closing the reader also closes the underlying network stream.
        ReaderSettings.CloseInput = True
        ReaderSettings.IgnoreComments = True

        ' Create the reader
        Dim FirmwareInfo As XmlReader
        Dim FWInfo As String = ""
        Dim UpdateURL As String = GetINISetting("PIC18FBOOT", "updateurl")
        If UpdateURL = "" Then UpdateURL = "https://www.vendor-firmware.example/firmware/firmware.xml"

GetInfo:
        Try
            ' Only a WebException is offered a retry. The GoTo repeats the request until the user
            ' chooses Cancel.
            FirmwareInfo = XmlReader.Create(UpdateURL, ReaderSettings)
        Catch ex As System.Net.WebException
            If MsgBox("Unable to open information file. Check that you have an active internet connection then retry.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical, "Update Check") = MsgBoxResult.Cancel Then
                GoTo EndCheckUpdate
            Else

                GoTo GetInfo
            End If
        End Try

        Try
            While FirmwareInfo.Read()
                ' Empty elements are skipped because they have no text to read. ReadString moves
                ' the reader past the element's text, so the lines appear in document order.
                If FirmwareInfo.IsStartElement() AndAlso Not FirmwareInfo.IsEmptyElement Then
                    ' Read the element with the appropriate action
                    Select Case FirmwareInfo.Name
                        Case "version"
                            FWInfo += "Latest firmware version is v" & FirmwareInfo.ReadString() & vbCrLf & vbCrLf
                        Case "comment"
                            FWInfo += FirmwareInfo.ReadString() & vbCrLf & vbCrLf
                        Case "feature"
                            FWInfo += FirmwareInfo.ReadString() & vbCrLf & vbCrLf
                    End Select
                End If
            End While
        Catch ex As System.Xml.XmlException
            MsgBox("Error reading information file.", MsgBoxStyle.Critical, "Update Check")
            GoTo EndCheckUpdate
        Finally
            FirmwareInfo.Close()
        End Try

        FWInfo += vbLf & "Would you like to request that the latest version be e-mailed to you?" & vbCrLf

        If MsgBox(FWInfo, MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Update Check") = MsgBoxResult.Yes Then
            Dim ContactURL As String = "https://www.vendor-firmware.example/pages/download.php#firmware?source=VelviRex"
RequestMail:
            Try
                System.Diagnostics.Process.Start(ContactURL)
            Catch ex As Exception
                ' Retry opens the page again. Cancel leaves without a further message.
                If MsgBox("Unable to open web page. Ensure you have an active internet connection and click retry, or open your browser and navigate to " & ContactURL, MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical, "Update Check") = MsgBoxResult.Retry Then
                    GoTo RequestMail
                End If
            End Try
        End If

EndCheckUpdate:
        btnCheckUpdate.Text = "&Check for Updates"
        btnCheckUpdate.Enabled = True
    End Sub

    Private Sub btnRefreshPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshPorts.Click
        GetComPorts()
    End Sub

    ''' <summary>
    ''' Ports are listed in the order the system returns them. Selecting index 0 raises
    ''' SelectedIndexChanged, which stores the port name. When no ports are found, the previously
    ''' stored port name is kept.
    ''' </summary>
    Private Sub GetComPorts()
        ' Query and display the serial ports connected to the computer and add them to the Comm Port selector
        Dim Port As String

        cboComPort.Items.Clear()
        cboComPort.Text = "Querying Serial Ports"

        For Each Port In IO.Ports.SerialPort.GetPortNames()
            cboComPort.Items.Add(Port)
        Next Port

        If cboComPort.Items.Count = 0 Then
            cboComPort.Text = "No Ports Found"
            Exit Sub
        End If

        cboComPort.SelectedIndex = 0
    End Sub

End Class
