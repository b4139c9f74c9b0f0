<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsFWLoader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsFWLoader))
        Me.lblStep1Intro = New System.Windows.Forms.Label()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.btnCheckUpdate = New System.Windows.Forms.Button()
        Me.btnStep1Exit = New System.Windows.Forms.Button()
        Me.btnStep1Next = New System.Windows.Forms.Button()
        Me.lblStep1UpdateInfo = New System.Windows.Forms.Label()
        Me.pnlStep2 = New System.Windows.Forms.Panel()
        Me.rdRS232 = New System.Windows.Forms.RadioButton()
        Me.rdUSB = New System.Windows.Forms.RadioButton()
        Me.btnRefreshPorts = New System.Windows.Forms.Button()
        Me.btnStep2Exit = New System.Windows.Forms.Button()
        Me.btnSelectHexFile = New System.Windows.Forms.Button()
        Me.lblStep2SelectedFile = New System.Windows.Forms.Label()
        Me.lblStep2ClickNext = New System.Windows.Forms.Label()
        Me.lblStep2SelectFW = New System.Windows.Forms.Label()
        Me.lblStep2ConnectionType = New System.Windows.Forms.Label()
        Me.lblStep2SelectPort = New System.Windows.Forms.Label()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.btnStep2Next = New System.Windows.Forms.Button()
        Me.pnlStep4 = New System.Windows.Forms.Panel()
        Me.chkStep4ViewLog = New System.Windows.Forms.CheckBox()
        Me.chkStep4ResetDev = New System.Windows.Forms.CheckBox()
        Me.lblStep4FinishedStatus = New System.Windows.Forms.Label()
        Me.btnStep4Retry = New System.Windows.Forms.Button()
        Me.btnStep4Close = New System.Windows.Forms.Button()
        Me.pnlStep3 = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.prgStep3WriteProgress = New System.Windows.Forms.ProgressBar()
        Me.btnStep3Back = New System.Windows.Forms.Button()
        Me.btnStep3Next = New System.Windows.Forms.Button()
        Me.lblStep3Errors = New System.Windows.Forms.Label()
        Me.lblStep3PleaseWait = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlStep1.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.pnlStep4.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStep1Intro
        '
        Me.lblStep1Intro.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1Intro.Location = New System.Drawing.Point(13, 22)
        Me.lblStep1Intro.Name = "lblStep1Intro"
        Me.lblStep1Intro.Size = New System.Drawing.Size(417, 79)
        Me.lblStep1Intro.TabIndex = 1
        Me.lblStep1Intro.Text = resources.GetString("lblStep1Intro.Text")
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.btnCheckUpdate)
        Me.pnlStep1.Controls.Add(Me.btnStep1Exit)
        Me.pnlStep1.Controls.Add(Me.btnStep1Next)
        Me.pnlStep1.Controls.Add(Me.lblStep1UpdateInfo)
        Me.pnlStep1.Controls.Add(Me.lblStep1Intro)
        Me.pnlStep1.Location = New System.Drawing.Point(12, 12)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(447, 341)
        Me.pnlStep1.TabIndex = 3
        '
        'btnCheckUpdate
        '
        Me.btnCheckUpdate.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckUpdate.Image = CType(resources.GetObject("btnCheckUpdate.Image"), System.Drawing.Image)
        Me.btnCheckUpdate.Location = New System.Drawing.Point(16, 272)
        Me.btnCheckUpdate.Name = "btnCheckUpdate"
        Me.btnCheckUpdate.Size = New System.Drawing.Size(185, 56)
        Me.btnCheckUpdate.TabIndex = 2
        Me.btnCheckUpdate.Text = " &Check for Updates"
        Me.btnCheckUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCheckUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCheckUpdate, "Check for the latest firmware version (internet connection required)")
        Me.btnCheckUpdate.UseVisualStyleBackColor = True
        '
        'btnStep1Exit
        '
        Me.btnStep1Exit.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep1Exit.Location = New System.Drawing.Point(259, 272)
        Me.btnStep1Exit.Name = "btnStep1Exit"
        Me.btnStep1Exit.Size = New System.Drawing.Size(75, 56)
        Me.btnStep1Exit.TabIndex = 2
        Me.btnStep1Exit.Text = "&Exit"
        Me.btnStep1Exit.UseVisualStyleBackColor = True
        '
        'btnStep1Next
        '
        Me.btnStep1Next.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep1Next.Location = New System.Drawing.Point(355, 272)
        Me.btnStep1Next.Name = "btnStep1Next"
        Me.btnStep1Next.Size = New System.Drawing.Size(75, 56)
        Me.btnStep1Next.TabIndex = 2
        Me.btnStep1Next.Text = "&Next >"
        Me.btnStep1Next.UseVisualStyleBackColor = True
        '
        'lblStep1UpdateInfo
        '
        Me.lblStep1UpdateInfo.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1UpdateInfo.Location = New System.Drawing.Point(13, 121)
        Me.lblStep1UpdateInfo.Name = "lblStep1UpdateInfo"
        Me.lblStep1UpdateInfo.Size = New System.Drawing.Size(417, 66)
        Me.lblStep1UpdateInfo.TabIndex = 1
        Me.lblStep1UpdateInfo.Text = "To check for the latest firmware version ensure you have an active internet connec" & _
            "tion then click 'Check for Updates'."
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.rdRS232)
        Me.pnlStep2.Controls.Add(Me.rdUSB)
        Me.pnlStep2.Controls.Add(Me.btnRefreshPorts)
        Me.pnlStep2.Controls.Add(Me.btnStep2Exit)
        Me.pnlStep2.Controls.Add(Me.btnSelectHexFile)
        Me.pnlStep2.Controls.Add(Me.lblStep2SelectedFile)
        Me.pnlStep2.Controls.Add(Me.lblStep2ClickNext)
        Me.pnlStep2.Controls.Add(Me.lblStep2SelectFW)
        Me.pnlStep2.Controls.Add(Me.lblStep2ConnectionType)
        Me.pnlStep2.Controls.Add(Me.lblStep2SelectPort)
        Me.pnlStep2.Controls.Add(Me.cboComPort)
        Me.pnlStep2.Controls.Add(Me.btnStep2Next)
        Me.pnlStep2.Location = New System.Drawing.Point(465, 12)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(447, 341)
        Me.pnlStep2.TabIndex = 4
        '
        'rdRS232
        '
        Me.rdRS232.AutoSize = True
        Me.rdRS232.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdRS232.Location = New System.Drawing.Point(342, 85)
        Me.rdRS232.Name = "rdRS232"
        Me.rdRS232.Size = New System.Drawing.Size(71, 21)
        Me.rdRS232.TabIndex = 5
        Me.rdRS232.Text = "RS232"
        Me.rdRS232.UseVisualStyleBackColor = True
        '
        'rdUSB
        '
        Me.rdUSB.AutoSize = True
        Me.rdUSB.Checked = True
        Me.rdUSB.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdUSB.Location = New System.Drawing.Point(259, 85)
        Me.rdUSB.Name = "rdUSB"
        Me.rdUSB.Size = New System.Drawing.Size(56, 21)
        Me.rdUSB.TabIndex = 5
        Me.rdUSB.TabStop = True
        Me.rdUSB.Text = "USB"
        Me.rdUSB.UseVisualStyleBackColor = True
        '
        'btnRefreshPorts
        '
        Me.btnRefreshPorts.Image = CType(resources.GetObject("btnRefreshPorts.Image"), System.Drawing.Image)
        Me.btnRefreshPorts.Location = New System.Drawing.Point(398, 32)
        Me.btnRefreshPorts.Name = "btnRefreshPorts"
        Me.btnRefreshPorts.Size = New System.Drawing.Size(32, 28)
        Me.btnRefreshPorts.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnRefreshPorts, "Refresh the list of ports")
        Me.btnRefreshPorts.UseVisualStyleBackColor = True
        '
        'btnStep2Exit
        '
        Me.btnStep2Exit.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep2Exit.Location = New System.Drawing.Point(259, 272)
        Me.btnStep2Exit.Name = "btnStep2Exit"
        Me.btnStep2Exit.Size = New System.Drawing.Size(75, 56)
        Me.btnStep2Exit.TabIndex = 2
        Me.btnStep2Exit.Text = "&Exit"
        Me.btnStep2Exit.UseVisualStyleBackColor = True
        '
        'btnSelectHexFile
        '
        Me.btnSelectHexFile.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectHexFile.Image = CType(resources.GetObject("btnSelectHexFile.Image"), System.Drawing.Image)
        Me.btnSelectHexFile.Location = New System.Drawing.Point(259, 131)
        Me.btnSelectHexFile.Name = "btnSelectHexFile"
        Me.btnSelectHexFile.Size = New System.Drawing.Size(171, 34)
        Me.btnSelectHexFile.TabIndex = 3
        Me.btnSelectHexFile.Text = " &Select File ..."
        Me.btnSelectHexFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectHexFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnSelectHexFile, "Select the firware update file to download")
        Me.btnSelectHexFile.UseVisualStyleBackColor = True
        '
        'lblStep2SelectedFile
        '
        Me.lblStep2SelectedFile.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2SelectedFile.Location = New System.Drawing.Point(13, 201)
        Me.lblStep2SelectedFile.Name = "lblStep2SelectedFile"
        Me.lblStep2SelectedFile.Size = New System.Drawing.Size(417, 28)
        Me.lblStep2SelectedFile.TabIndex = 2
        Me.lblStep2SelectedFile.Text = "Selected firmware update: (none)"
        Me.lblStep2SelectedFile.Visible = False
        '
        'lblStep2ClickNext
        '
        Me.lblStep2ClickNext.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2ClickNext.Location = New System.Drawing.Point(13, 236)
        Me.lblStep2ClickNext.Name = "lblStep2ClickNext"
        Me.lblStep2ClickNext.Size = New System.Drawing.Size(417, 28)
        Me.lblStep2ClickNext.TabIndex = 2
        Me.lblStep2ClickNext.Text = "Click Next to download the new firmware to the tester"
        Me.lblStep2ClickNext.Visible = False
        '
        'lblStep2SelectFW
        '
        Me.lblStep2SelectFW.AutoSize = True
        Me.lblStep2SelectFW.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2SelectFW.Location = New System.Drawing.Point(13, 140)
        Me.lblStep2SelectFW.Name = "lblStep2SelectFW"
        Me.lblStep2SelectFW.Size = New System.Drawing.Size(242, 17)
        Me.lblStep2SelectFW.TabIndex = 2
        Me.lblStep2SelectFW.Text = "Select the firmware file to download:"
        '
        'lblStep2ConnectionType
        '
        Me.lblStep2ConnectionType.AutoSize = True
        Me.lblStep2ConnectionType.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2ConnectionType.Location = New System.Drawing.Point(13, 87)
        Me.lblStep2ConnectionType.Name = "lblStep2ConnectionType"
        Me.lblStep2ConnectionType.Size = New System.Drawing.Size(190, 17)
        Me.lblStep2ConnectionType.TabIndex = 2
        Me.lblStep2ConnectionType.Text = "Select the Connection Type:"
        Me.lblStep2ConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStep2SelectPort
        '
        Me.lblStep2SelectPort.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2SelectPort.Location = New System.Drawing.Point(13, 29)
        Me.lblStep2SelectPort.Name = "lblStep2SelectPort"
        Me.lblStep2SelectPort.Size = New System.Drawing.Size(216, 41)
        Me.lblStep2SelectPort.TabIndex = 2
        Me.lblStep2SelectPort.Text = "Select the Serial Port the tester is connected to:"
        Me.lblStep2SelectPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboComPort
        '
        Me.cboComPort.BackColor = System.Drawing.Color.White
        Me.cboComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComPort.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboComPort.FormattingEnabled = True
        Me.cboComPort.IntegralHeight = False
        Me.cboComPort.ItemHeight = 18
        Me.cboComPort.Location = New System.Drawing.Point(259, 33)
        Me.cboComPort.Name = "cboComPort"
        Me.cboComPort.Size = New System.Drawing.Size(133, 26)
        Me.cboComPort.TabIndex = 1
        '
        'btnStep2Next
        '
        Me.btnStep2Next.Enabled = False
        Me.btnStep2Next.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep2Next.Location = New System.Drawing.Point(355, 272)
        Me.btnStep2Next.Name = "btnStep2Next"
        Me.btnStep2Next.Size = New System.Drawing.Size(75, 56)
        Me.btnStep2Next.TabIndex = 0
        Me.btnStep2Next.Text = "&Next >"
        Me.btnStep2Next.UseVisualStyleBackColor = True
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.chkStep4ViewLog)
        Me.pnlStep4.Controls.Add(Me.chkStep4ResetDev)
        Me.pnlStep4.Controls.Add(Me.lblStep4FinishedStatus)
        Me.pnlStep4.Controls.Add(Me.btnStep4Retry)
        Me.pnlStep4.Controls.Add(Me.btnStep4Close)
        Me.pnlStep4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlStep4.Location = New System.Drawing.Point(465, 359)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(447, 341)
        Me.pnlStep4.TabIndex = 6
        '
        'chkStep4ViewLog
        '
        Me.chkStep4ViewLog.AutoSize = True
        Me.chkStep4ViewLog.Location = New System.Drawing.Point(16, 232)
        Me.chkStep4ViewLog.Name = "chkStep4ViewLog"
        Me.chkStep4ViewLog.Size = New System.Drawing.Size(103, 21)
        Me.chkStep4ViewLog.TabIndex = 2
        Me.chkStep4ViewLog.Text = "View log file"
        Me.chkStep4ViewLog.UseVisualStyleBackColor = True
        '
        'chkStep4ResetDev
        '
        Me.chkStep4ResetDev.AutoSize = True
        Me.chkStep4ResetDev.Checked = True
        Me.chkStep4ResetDev.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStep4ResetDev.Location = New System.Drawing.Point(16, 194)
        Me.chkStep4ResetDev.Name = "chkStep4ResetDev"
        Me.chkStep4ResetDev.Size = New System.Drawing.Size(182, 21)
        Me.chkStep4ResetDev.TabIndex = 2
        Me.chkStep4ResetDev.Text = "Restart testing machine"
        Me.chkStep4ResetDev.UseVisualStyleBackColor = True
        '
        'lblStep4FinishedStatus
        '
        Me.lblStep4FinishedStatus.Location = New System.Drawing.Point(13, 22)
        Me.lblStep4FinishedStatus.Name = "lblStep4FinishedStatus"
        Me.lblStep4FinishedStatus.Size = New System.Drawing.Size(417, 105)
        Me.lblStep4FinishedStatus.TabIndex = 1
        Me.lblStep4FinishedStatus.Text = "Update completed successfully. Click Exit to close the update wizard. A log file " & _
            "has been saved to the desktop."
        '
        'btnStep4Retry
        '
        Me.btnStep4Retry.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep4Retry.Location = New System.Drawing.Point(259, 272)
        Me.btnStep4Retry.Name = "btnStep4Retry"
        Me.btnStep4Retry.Size = New System.Drawing.Size(75, 56)
        Me.btnStep4Retry.TabIndex = 0
        Me.btnStep4Retry.Text = "&Retry"
        Me.btnStep4Retry.UseVisualStyleBackColor = True
        Me.btnStep4Retry.Visible = False
        '
        'btnStep4Close
        '
        Me.btnStep4Close.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep4Close.Location = New System.Drawing.Point(355, 272)
        Me.btnStep4Close.Name = "btnStep4Close"
        Me.btnStep4Close.Size = New System.Drawing.Size(75, 56)
        Me.btnStep4Close.TabIndex = 0
        Me.btnStep4Close.Text = "&Exit"
        Me.btnStep4Close.UseVisualStyleBackColor = True
        '
        'pnlStep3
        '
        Me.pnlStep3.Controls.Add(Me.ListView1)
        Me.pnlStep3.Controls.Add(Me.prgStep3WriteProgress)
        Me.pnlStep3.Controls.Add(Me.btnStep3Back)
        Me.pnlStep3.Controls.Add(Me.btnStep3Next)
        Me.pnlStep3.Controls.Add(Me.lblStep3Errors)
        Me.pnlStep3.Controls.Add(Me.lblStep3PleaseWait)
        Me.pnlStep3.Location = New System.Drawing.Point(12, 359)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(447, 341)
        Me.pnlStep3.TabIndex = 5
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Location = New System.Drawing.Point(14, 46)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(413, 165)
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 25
        '
        'prgStep3WriteProgress
        '
        Me.prgStep3WriteProgress.Enabled = False
        Me.prgStep3WriteProgress.Location = New System.Drawing.Point(14, 219)
        Me.prgStep3WriteProgress.MarqueeAnimationSpeed = 10
        Me.prgStep3WriteProgress.Name = "prgStep3WriteProgress"
        Me.prgStep3WriteProgress.Size = New System.Drawing.Size(413, 16)
        Me.prgStep3WriteProgress.TabIndex = 5
        '
        'btnStep3Back
        '
        Me.btnStep3Back.Enabled = False
        Me.btnStep3Back.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep3Back.Location = New System.Drawing.Point(259, 272)
        Me.btnStep3Back.Name = "btnStep3Back"
        Me.btnStep3Back.Size = New System.Drawing.Size(75, 56)
        Me.btnStep3Back.TabIndex = 3
        Me.btnStep3Back.Text = "< &Back"
        Me.btnStep3Back.UseVisualStyleBackColor = True
        '
        'btnStep3Next
        '
        Me.btnStep3Next.Enabled = False
        Me.btnStep3Next.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStep3Next.Location = New System.Drawing.Point(355, 272)
        Me.btnStep3Next.Name = "btnStep3Next"
        Me.btnStep3Next.Size = New System.Drawing.Size(75, 56)
        Me.btnStep3Next.TabIndex = 2
        Me.btnStep3Next.Text = "&Next >"
        Me.btnStep3Next.UseVisualStyleBackColor = True
        '
        'lblStep3Errors
        '
        Me.lblStep3Errors.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3Errors.ForeColor = System.Drawing.Color.Red
        Me.lblStep3Errors.Location = New System.Drawing.Point(11, 246)
        Me.lblStep3Errors.Name = "lblStep3Errors"
        Me.lblStep3Errors.Size = New System.Drawing.Size(417, 21)
        Me.lblStep3Errors.TabIndex = 1
        Me.lblStep3Errors.Text = "Error Messages"
        Me.lblStep3Errors.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStep3PleaseWait
        '
        Me.lblStep3PleaseWait.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3PleaseWait.Location = New System.Drawing.Point(11, 22)
        Me.lblStep3PleaseWait.Name = "lblStep3PleaseWait"
        Me.lblStep3PleaseWait.Size = New System.Drawing.Size(417, 21)
        Me.lblStep3PleaseWait.TabIndex = 1
        Me.lblStep3PleaseWait.Text = "Please wait while the firmware is updated:"
        '
        'fclsFWLoader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 708)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "fclsFWLoader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Firmware Loader"
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlStep4.PerformLayout()
        Me.pnlStep3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStep1Intro As System.Windows.Forms.Label
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents btnStep2Next As System.Windows.Forms.Button
    Friend WithEvents pnlStep3 As System.Windows.Forms.Panel
    Friend WithEvents lblStep3PleaseWait As System.Windows.Forms.Label
    Friend WithEvents pnlStep4 As System.Windows.Forms.Panel
    Friend WithEvents lblStep4FinishedStatus As System.Windows.Forms.Label
    Friend WithEvents btnStep4Close As System.Windows.Forms.Button
    Friend WithEvents lblStep2SelectPort As System.Windows.Forms.Label
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents lblStep2SelectFW As System.Windows.Forms.Label
    Friend WithEvents btnSelectHexFile As System.Windows.Forms.Button
    Friend WithEvents btnStep1Next As System.Windows.Forms.Button
    Friend WithEvents btnStep3Back As System.Windows.Forms.Button
    Friend WithEvents btnStep3Next As System.Windows.Forms.Button
    Friend WithEvents lblStep2ClickNext As System.Windows.Forms.Label
    Friend WithEvents prgStep3WriteProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStep3Errors As System.Windows.Forms.Label
    Friend WithEvents chkStep4ResetDev As System.Windows.Forms.CheckBox
    Friend WithEvents chkStep4ViewLog As System.Windows.Forms.CheckBox
    Friend WithEvents btnStep1Exit As System.Windows.Forms.Button
    Friend WithEvents btnStep2Exit As System.Windows.Forms.Button
    Friend WithEvents btnStep4Retry As System.Windows.Forms.Button
    Friend WithEvents lblStep2SelectedFile As System.Windows.Forms.Label
    Friend WithEvents btnCheckUpdate As System.Windows.Forms.Button
    Friend WithEvents lblStep1UpdateInfo As System.Windows.Forms.Label
    Friend WithEvents btnRefreshPorts As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblStep2ConnectionType As System.Windows.Forms.Label
    Friend WithEvents rdRS232 As System.Windows.Forms.RadioButton
    Friend WithEvents rdUSB As System.Windows.Forms.RadioButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

End Class
