Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the settings file beside the program, the stand-ins that .ci/run starts
''' (the device on DevicePort, nothing on SilentPort, firmware.xml on UpdateServer), and helpers
''' that work the wizard as a user would.
''' </summary>
Public Module TestSetup

    Public ReadOnly IniFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VelviRex.ini")
    Public ReadOnly UpdateFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Update.FUF")
    Public Const DevicePort As String = "/dev/ttyUSB0"
    Public Const SilentPort As String = "/dev/ttyUSB1"
    Public Const DeviceLog As String = "/tmp/velvirex-device.log"
    Public Const UpdateServer As String = "http://127.0.0.1:8000/firmware.xml"

    ''' <summary>
    ''' Runs Action with the settings file's text replaced by Change's result (no file for Nothing),
    ''' then puts the file back.
    ''' </summary>
    Public Sub WithIni(ByVal Change As Func(Of String, String), ByVal Action As Action)
        Dim Original As String = File.ReadAllText(IniFile)
        Try
            Dim Changed As String = Change(Original)
            If Changed Is Nothing Then File.Delete(IniFile) Else File.WriteAllText(IniFile, Changed)
            Action()
        Finally
            File.WriteAllText(IniFile, Original)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Action, answering each message box it opens with the next of Answers (a button's text),
    ''' and returns the texts of the boxes.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal Answers() As String, ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick,
            Sub()
                For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.GetType().Name = "MessageBoxForm").ToList()
                    Texts.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                    Dim Answer As String = Answers(Math.Min(Texts.Count, Answers.Length) - 1)
                    Box.Controls.OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Answer).PerformClick()
                Next
            End Sub
        Timer.Start()
        Try
            Action()
        Finally
            Timer.Dispose()
        End Try
        Return Texts
    End Function

    ''' <summary>
    ''' The main form as the program makes it (its default instance), shown and moved on to step 2.
    ''' </summary>
    Public Function OpenStep2() As fclsFWLoader
        Dim Form As fclsFWLoader = Global.VelviRex.My.MyProject.Forms.fclsFWLoader
        Form.Show()
        Form.btnStep1Next.PerformClick()
        Return Form
    End Function

    ''' <summary>
    ''' On step 2 chooses the port and the update file, as the file dialog would, and clicks Next.
    ''' </summary>
    Public Sub RunUpdate(ByVal Form As fclsFWLoader, ByVal Port As String, ByVal FileName As String)
        Form.cboComPort.SelectedItem = Port
        PicBootS.InFileName = FileName
        Form.btnStep2Next.Enabled = True
        Form.btnStep2Next.PerformClick()
    End Sub

    Public Function Messages(ByVal Form As fclsFWLoader) As List(Of String)
        Return Form.ListView1.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToList()
    End Function

End Module
