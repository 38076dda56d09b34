Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs each test body on one UI thread with a message loop, as the program runs, answers the
''' message boxes the wizard shows, and reads the controller's stand-in to see what reached it.
''' </summary>
Public Module Harness
    Private Pump As Control
    Private ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>The text of every message box shown since the last Reset, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Watcher As System.Windows.Forms.Timer

    Public Sub OnUi(ByVal Body As Action)
        If Pump Is Nothing Then
            Dim Ready As New ManualResetEvent(False)
            Dim UiThread As New Thread(Sub()
                                           Pump = New Control()
                                           Dim Handle As IntPtr = Pump.Handle
                                           Watcher = New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                                           ' The key the start command seeds, which EnableScreenSaver opens.
                                           Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Control Panel\Desktop").SetValue("ScreenSaveActive", "1")
                                           Ready.Set()
                                           Application.Run()
                                       End Sub)
            UiThread.IsBackground = True
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
            Ready.WaitOne()
        End If
        Dim Failure As Exception = Nothing
        Pump.Invoke(New MethodInvoker(Sub()
                                          Try
                                              Body()
                                          Catch Ex As Exception
                                              Failure = Ex
                                          End Try
                                      End Sub))
        If Failure IsNot Nothing Then Throw New Exception(Failure.ToString(), Failure)
    End Sub

    ''' <summary>Queues the answers for the next message boxes; an unexpected box is answered Retry.</summary>
    Public Sub Answer(ByVal ParamArray Results() As DialogResult)
        For Each Result As DialogResult In Results
            Answers.Enqueue(Result)
        Next
    End Sub

    ''' <summary>The file names the next file dialogs are answered with; Nothing cancels the dialog.</summary>
    Public ReadOnly FileAnswers As New Queue(Of String)

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each Open As Form In Application.OpenForms
            If Open.GetType().Name = "MessageBoxForm" AndAlso Open.Visible Then
                Dim Text As FieldInfo = Open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(Text.GetValue(Open)))
                Open.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Retry)
                Exit For
            ElseIf FileAnswers.Count > 0 AndAlso Open.Visible AndAlso (Open.Text = "Save As" Or Open.Text = "Open") Then
                ' Mono's file dialog: its editable combo holds the file name, its Save/Open button accepts.
                Dim Controls As New List(Of Control)({Open})
                For Index As Integer = 0 To Int32.MaxValue
                    If Index >= Controls.Count Then Exit For
                    Controls.AddRange(Controls(Index).Controls.Cast(Of Control)())
                Next
                Dim Name As String = FileAnswers.Dequeue()
                If Name Is Nothing Then
                    Controls.OfType(Of Button)().First(Function(Cancel) Cancel.Text = "Cancel").PerformClick()
                    Exit For
                End If
                Controls.OfType(Of ComboBox)().First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = Name
                Controls.OfType(Of Button)().First(Function(Accept) Accept.Text = "Save" Or Accept.Text = "Open").PerformClick()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Pumps messages for the given time, so that timers tick and focus moves.</summary>
    Public Sub Pause(ByVal Milliseconds As Integer)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub
End Module

''' <summary>Opens the wizard as a user meets it and walks its pages with Next.</summary>
Public Module Walk
    Public Function Pages(ByVal W As frmWizard) As Panel()
        Return {W.pnlIntro, W.pnlStartup, W.pnlTempSettings, W.pnlFanSettings, W.pnlFCSettings, W.pnlWeighting, _
            W.pnlWeightCalc, W.pnlResults, W.pnlGainTune, W.pnlDTSParams, W.pnlDTSGainTune, W.pnlFinished}
    End Function

    ''' <summary>The page shown, numbered as CurrentPage numbers them.</summary>
    Public Function Page(ByVal W As frmWizard) As Integer
        Return Array.FindIndex(Pages(W), Function(P) P.Visible) + 1
    End Function

    ''' <summary>A new wizard walked to Target, past the screen-saver acknowledgement.</summary>
    Public Function OpenAt(ByVal Target As Integer, Optional ByVal Dts As Boolean = False) As frmWizard
        Restore()
        Dim W As New frmWizard()
        W.Show()
        Pause(100)
        If Target > 1 Then W.NextButton.PerformClick()
        W.ScreenSaver.Checked = True
        W.DTSYN.Checked = Dts
        Do While Page(W) < Target
            W.NextButton.PerformClick()
            Pause(20)
        Loop
        Return W
    End Function

    ''' <summary>Types into a box as a user does: focus in, text, focus out to another control.</summary>
    Public Sub Enter(ByVal Box As TextBox, ByVal Text As String, ByVal Away As Control)
        Box.Focus()
        Pause(30)
        Box.Text = Text
        Away.Focus()
        Pause(30)
    End Sub

    ''' <summary>Types over a box's text key by key, as a user does, then focus goes to another control.</summary>
    Public Sub Press(ByVal Box As TextBox, ByVal Text As String, ByVal Away As Control)
        Box.SelectAll()
        For Each Key As Char In Text
            GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, _
                {Message.Create(Box.Handle, &H102, New IntPtr(AscW(Key)), IntPtr.Zero)})
        Next
        Away.Focus()
        Pause(30)
    End Sub

    ''' <summary>The plot window, the default instance the wizard draws in.</summary>
    Public Function Plot() As frmPlot
        Return Global.QstWizard.My.MyProject.Forms.frmPlot
    End Function

    Public Sub Leave(ByVal W As frmWizard)
        W.Hide()
        W.Dispose()
        Plot().Hide()
        Messages.Clear()
    End Sub
End Module

''' <summary>The controller's stand-in, read (and for set-up written) the way the wizard does.</summary>
Public Module Device
    Public Declare Function GetTempUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetTempLimit Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetTempReading Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetFanUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetPWMUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetPWMMode Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetPWMFrequency Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetPWMDutyMin Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetPWMDutyOn Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetPWMDutyMax Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetPWMWeighting Lib "QstTune.dll" (ByVal Index As Integer, ByVal TempIndex As Integer) As Single
    Public Declare Function GetTempKp Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetTempKd Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetDtsRpmKp Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetDtsRpmKd Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetDtsTcOffset Lib "QstTune.dll" () As Single
    Public Declare Function GetDtsTcSlope Lib "QstTune.dll" () As Single
    Public Declare Function GetDtsTmOffset Lib "QstTune.dll" () As Single
    Public Declare Function GetDtsPtPsi Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetDtsPtRpm Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Public Declare Function GetDtsMaxAmbTemp Lib "QstTune.dll" () As Single
    Public Declare Function GetDtsAssocFan Lib "QstTune.dll" () As Integer
    Public Declare Function GetTempCorrSlope Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function GetTempCorrOffset Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Public Declare Function SetTempLimit Lib "QstTune.dll" (ByVal Index As Integer, ByVal Limit As Single) As Boolean
    Public Declare Function ReadConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    Public Declare Function WriteConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    Public Declare Function IsMaxPower Lib "QstTune.dll" () As Boolean
    Public Declare Function IsLogging Lib "QstTune.dll" () As Boolean
    Public Declare Function SetDtsTcOffset Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Public Declare Function SetDtsTmOffset Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Public Declare Function SetDtsTcSlope Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Public Declare Function SetDtsTmSlope Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Public Declare Function ReadDtsConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    Public Declare Function WriteDtsConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    Private Baseline As String

    ''' <summary>Puts the controller back to the settings it had when the first test began.</summary>
    Public Sub Restore()
        If Baseline Is Nothing Then
            Baseline = IO.Path.GetTempFileName()
            WriteConfig(Baseline)
            WriteDtsConfig(Baseline & ".dts")
        End If
        ReadConfig(Baseline)
        ReadDtsConfig(Baseline & ".dts")
    End Sub

    ''' <summary>The screen-saver setting in Mono's registry, here or under another home folder.</summary>
    Public Function ScreenSaverSetting(Optional ByVal Home As String = Nothing) As String
        If Home Is Nothing Then Return CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop").GetValue("ScreenSaveActive"))
        Dim Values As String = IO.File.ReadAllText(IO.Path.Combine(Home, ".mono/registry/CurrentUser/control panel/desktop/values.xml"))
        Return Text.RegularExpressions.Regex.Match(Values, "ScreenSaveActive""\s+type=""string"">(\d)<").Groups(1).Value
    End Function

    ''' <summary>
    ''' Writes the controller's first settings to Home's settings.ini, then runs the child test that
    ''' Variable names (Job12Child by FINISH_INI) in its own process (KillMe ends a process with End),
    ''' with Home as its home folder, registry and controller state file, and waits for it.
    ''' </summary>
    Public Function FinishInChild(ByVal Home As String, Optional ByVal Variable As String = "FINISH_INI") As Diagnostics.Process
        Dim Ini As String = IO.Path.Combine(Home, "settings.ini")
        IO.Directory.CreateDirectory(Home)
        OnUi(Sub()
                 Restore()
                 WriteConfig(Ini)
             End Sub)
        Dim Key As String = IO.Path.Combine(Home, ".mono/registry/CurrentUser/control panel/desktop")
        IO.Directory.CreateDirectory(Key)
        IO.File.WriteAllText(IO.Path.Combine(Key, "values.xml"), "<values><value name=""ScreenSaveActive"" type=""string"">1</value></values>")
        Dim Start As New Diagnostics.ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" -trait Run=Child -noshadow", _
            Environment.GetEnvironmentVariable("XUNIT_CONSOLE"), GetType(Device).Assembly.Location)) With {.UseShellExecute = False}
        Start.EnvironmentVariables("HOME") = Home
        Start.EnvironmentVariables(Variable) = Ini
        Start.EnvironmentVariables("QSTTUNE_STATE") = IO.Path.Combine(Home, "state")
        Dim Child As Diagnostics.Process = Diagnostics.Process.Start(Start)
        Child.WaitForExit(180000)
        Return Child
    End Function

    Public Function Grid(ByVal W As frmWizard) As TextBox(,)
        Return CType(GetType(frmWizard).GetField("Grid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(W), TextBox(,))
    End Function
End Module
