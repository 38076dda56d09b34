Imports System.IO

''' <summary>
''' One test a job of the wizard (shared/PLAN.md), each through the form as a user walks it,
''' against the controller's stand-in.
''' </summary>
<Collection("Wizard")>
Public Class JobTests

    <Fact>
    Public Sub Job01_OpensOnPage1AndWalksThePagesSkippingDtsWithoutIt()
        OnUi(Sub()
                 ' The form is built directly instead of through OpenAt, so the first page is seen
                 ' before any Next click and without Restore; Pause lets the shown form settle
                 ' under the message loop OnUi runs.
                 Dim W As New frmWizard()
                 W.Show()
                 Pause(100)
                 Assert.Equal(1, Page(W))
                 Assert.False(W.BackButton.Enabled)
                 W.NextButton.PerformClick()
                 Assert.Equal(2, Page(W))
                 ' Page 2 is expected to keep Next disabled until the screen-saver acknowledgement
                 ' is checked, which the next line does.
                 Assert.False(W.NextButton.Enabled)
                 W.ScreenSaver.Checked = True
                 ' With DTS unchecked, pages 3 through 9 follow one per click, and the click after
                 ' page 9 is expected to land on 12, past pages 10 and 11.
                 For Expected As Integer = 3 To 9
                     W.NextButton.PerformClick()
                     Assert.Equal(Expected, Page(W))
                 Next
                 W.NextButton.PerformClick()
                 Assert.Equal(12, Page(W))
                 Assert.False(W.NextButton.Enabled)
                 ' Back from the finished page is expected to return to 9 rather than 11,
                 ' mirroring the skip; once DTSYN is checked, Next lands on 10.
                 W.BackButton.PerformClick()
                 Assert.Equal(9, Page(W))
                 W.DTSYN.Checked = True
                 W.NextButton.PerformClick()
                 Assert.Equal(10, Page(W))
                 ' Leave disposes the form, hides the shared plot window and clears Messages, so
                 ' the next test's Messages(0) is its own first box.
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job02_StartupOptionsLoadTheIniFilesAndSwitchTheScreenSaverOff()
        OnUi(Sub()
                 Dim Ini As String = Path.GetTempFileName()
                 Dim DtsIni As String = Path.GetTempFileName()
                 ' The files are made by changing the device, writing both files, then calling
                 ' Restore to return to the baseline, so page 3 showing 77 for Sensor4 (index 3)
                 ' can only come from the wizard reading the file.
                 SetTempLimit(3, 77)
                 WriteConfig(Ini)
                 Device.SetDtsTcOffset(0.7)
                 WriteDtsConfig(DtsIni)
                 Restore()
                 Dim W As frmWizard = OpenAt(2)
                 W.INIfileYN.Checked = True
                 ' With ".missing" appended the name points at no file; Next must stay on page 2.
                 ' No Answer is queued, so Watcher_Tick records the text and closes the box with
                 ' Retry.
                 W.INIFile.Text = Ini & ".missing"
                 W.NextButton.PerformClick()
                 Assert.Equal(2, Page(W))
                 Assert.Contains("Unable to read the settings", Messages(0))
                 W.INIFile.Text = Ini
                 W.DTSYN.Checked = True
                 W.DTSiniYN.Checked = True
                 W.DTSPath.Text = DtsIni
                 W.NextButton.PerformClick()
                 Assert.Equal(3, Page(W))
                 Assert.Equal("77", W.Sensor4TempLimit.Text)
                 Assert.Equal(0.7F, GetDtsTcOffset(), 3)
                 ' The UI thread seeded ScreenSaveActive as "1", so reading "0" shows the start
                 ' step switched the screen saver off.
                 Assert.Equal("0", ScreenSaverSetting())
                 W.BackButton.PerformClick()
                 W.LogYN.Checked = True
                 ' The DTS log goes beside the log, also when the folder's name holds a dot.
                 Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "user.name")).FullName
                 ' The queued name answers the dialog the browse button opens: Watcher_Tick types
                 ' it into the dialog's editable combo and clicks Save or Open. The DTS log takes
                 ' the base name plus "DTS" before the extension, so run.csv gives runDTS.csv; the
                 ' dot in "user.name" must not be taken for the extension.
                 FileAnswers.Enqueue(Path.Combine(Folder, "run.csv"))
                 W.LogBrowseButton.PerformClick()
                 Assert.Equal(Path.Combine(Folder, "run.csv"), W.LogFile.Text)
                 Assert.Equal(Path.Combine(Folder, "runDTS.csv"), W.DTSLogFile.Text)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job03_SensorUsageLimitAndEnableReachTheDevice()
        OnUi(Sub()
                 ' OpenAt calls Restore first, so "VR" and 95 are the baseline settings for sensor
                 ' index 3, whatever earlier tests changed.
                 Dim W As frmWizard = OpenAt(3)
                 Assert.Equal("VR", W.Sensor4Use.SelectedItem)
                 Assert.Equal("95", W.Sensor4TempLimit.Text)
                 Assert.False(W.Sensor1Use.Enabled)
                 W.Sensor4Use.SelectedItem = "GPU"
                 ' The item "GPU" is expected to be stored as usage code 16, read back through the
                 ' DLL rather than the form.
                 Assert.Equal(16, GetTempUsage(3))
                 Enter(W.Sensor4TempLimit, "97.5", W.Sensor5TempLimit)
                 Assert.Equal(97.5F, GetTempLimit(3))
                 ' 131 is refused with a box, and both the box and the device keep the earlier
                 ' 97.5, so a refused entry reverts instead of being written.
                 Enter(W.Sensor4TempLimit, "131", W.Sensor5TempLimit)
                 Assert.Contains("New Temperature value is invalid", Messages(0))
                 Assert.Equal("97.5", W.Sensor4TempLimit.Text)
                 Assert.Equal(97.5F, GetTempLimit(3))
                 ' Disabling sensor 4 is expected to make its reading -1000, grey grid box D1 and
                 ' hide temperature plot channel 3; enabling brings the reading and the channel
                 ' back.
                 W.Sensor4Enable.Checked = False
                 Assert.Equal(-1000.0F, GetTempReading(3))
                 Assert.False(W.GridBoxD1.Enabled)
                 Assert.False(Plot().Temperature.get_Channel(3).Visible)
                 W.Sensor4Enable.Checked = True
                 Assert.NotEqual(-1000.0F, GetTempReading(3))
                 Assert.True(Plot().Temperature.get_Channel(3).Visible)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job04_FanUsageIsShownAndChanged()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(4)
                 ' The combo's index is expected to equal the device's usage code for fan index 1,
                 ' and choosing "GPU Fan" gives code 12 and retitles FanRPM channel 1.
                 Assert.Equal(GetFanUsage(1), W.Fan2Use.SelectedIndex)
                 W.Fan2Use.SelectedItem = "GPU Fan"
                 Assert.Equal(12, GetFanUsage(1))
                 Assert.Equal("GPU Fan", Plot().FanRPM.get_Channel(1).TitleText)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job05_ControllerUsageModeFrequencyAndEnable()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(5)
                 ' In the baseline, controller 1 shows minimum duty 30 and "NA" for on duty; after
                 ' Mode "Off" (code 1) the on-duty box is enabled and shows the device's value.
                 Assert.Equal("30", W.Fan1MinDC.Text)
                 Assert.Equal("NA", W.Fan1OnDC.Text)
                 W.FC1Use.SelectedIndex = 13
                 Assert.Equal(13, GetPWMUsage(0))
                 W.Fan1Mode.SelectedItem = "Off"
                 Assert.Equal(1, GetPWMMode(0))
                 Assert.True(W.Fan1OnDC.Enabled)
                 Assert.Equal(CStr(GetPWMDutyOn(0)), W.Fan1OnDC.Text)
                 ' The frequency item "23" is expected to be stored as code 1, not as 23.
                 W.Fan1SigFreq.SelectedItem = "23"
                 Assert.Equal(1, GetPWMFrequency(0))
                 ' Disabling controller 3 greys grid box A3 and its max duty and hides PWM plot
                 ' channel 2, which is zero-based.
                 W.FC3Enable.Checked = False
                 Assert.False(W.GridBoxA3.Enabled)
                 Assert.False(W.Fan3MaxDC.Enabled)
                 Assert.False(Plot().FanPWM.get_Channel(2).Visible)
                 W.FC3Enable.Checked = True
                 Assert.True(W.GridBoxA3.Enabled)
                 Assert.True(Plot().FanPWM.get_Channel(2).Visible)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job06_AcousticUnitsValuesAndAmbient()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(3)
                 ' Sensor 5's limit is set to 70 first so the end of the test can show the ambient
                 ' entry left it alone; three Next clicks then reach page 6.
                 Enter(W.Sensor5TempLimit, "70", W.Sensor6TempLimit)
                 W.NextButton.PerformClick() : W.NextButton.PerformClick() : W.NextButton.PerformClick()
                 W.WeightingUnits.SelectedItem = "Relative Loudness (%)"
                 ' RLPopup is closed by hand because the harness answers only message boxes and
                 ' file dialogs.
                 Assert.True(Global.QstWizard.My.MyProject.Forms.RLPopup.Visible)
                 Global.QstWizard.My.MyProject.Forms.RLPopup.Close()
                 Assert.Equal("100", W.FanWeight1.Text)
                 Assert.True(W.FanWeight3.Enabled)
                 Assert.False(W.FanWeight4.Enabled)
                 ' Under relative loudness 101 is outside 0 to 100 and reverts to 100; after
                 ' switching to sound power, 12 raises no box, so Messages.Count stays 1.
                 Enter(W.FanWeight1, "101", W.TAmbient)
                 Assert.Contains("Expecting value between 0 and 100", Messages(0))
                 Assert.Equal("100", W.FanWeight1.Text)
                 W.WeightingUnits.SelectedItem = "Sound Power (BA)"
                 Enter(W.FanWeight1, "12", W.TAmbient)
                 Assert.Equal(1, Messages.Count)
                 ' 61 is outside 10 to 60, so Messages(1) holds the refusal and the box returns to
                 ' 25.
                 Enter(W.TAmbient, "61", W.FanWeight2)
                 Assert.Contains("between 10 and 60", Messages(1))
                 Assert.Equal("25", W.TAmbient.Text)
                 ' An accepted ambient stays in its box; no sensor limit takes it.
                 Enter(W.TAmbient, "30", W.FanWeight2)
                 ' Limits stay 70 (typed earlier) and 45, so accepting 30 as ambient wrote no
                 ' sensor limit.
                 Assert.Equal({70.0F, 45.0F}, {GetTempLimit(4), GetTempLimit(5)})
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job07_CalculateWeightsRunsTheThermalTestAndWritesTheGrid()
        OnUi(Sub()
                 ' GetTempFileName creates an empty file, so more than ten lines afterwards shows
                 ' the run wrote the log.
                 Dim LogPath As String = Path.GetTempFileName()
                 Dim W As frmWizard = OpenAt(7)
                 W.LogYN.Checked = True
                 W.LogFile.Text = LogPath
                 ' The run samples every 100 ms instead of every second; the stand-in's model runs
                 ' ten times faster to match (QSTTUNE_SPEED), so each sample sees the same change.
                 Dim Faster As New System.Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
                 ' The wizard sets the sample interval itself when the run starts, so this tick
                 ' forces it back to 100 ms every 200 ms. The asserts after PerformClick rely on
                 ' the click returning only after the run ends while messages keep pumping, which
                 ' lets Faster tick.
                 AddHandler Faster.Tick, Sub() If W.PlotSampleTimer.Interval <> 100 Then W.PlotSampleTimer.Interval = 100
                 W.CalculateButton.PerformClick()
                 Faster.Dispose()
                 Assert.Equal("Recalculate Weights", W.CalculateButton.Text)
                 ' After the run, max power and logging are expected to be off again.
                 Assert.False(IsMaxPower())
                 Assert.False(IsLogging())
                 Assert.True(File.ReadAllLines(LogPath).Length > 10)
                 Dim CpuRow As New List(Of Single)
                 ' Grid reads the private field through reflection; Grid(Row, Column) is 1-based
                 ' and shows GetPWMWeighting(Column - 1, Row - 1) followed by " %". For example,
                 ' Grid(2, 1) shows the weighting for controller 0 and temperature 1.
                 For Column As Integer = 1 To 3
                     For Row As Integer = 1 To 6
                         Assert.Equal(GetPWMWeighting(Column - 1, Row - 1) & " %", Grid(W)(Row, Column).Text)
                     Next
                     CpuRow.Add(GetPWMWeighting(Column - 1, 0))
                 Next
                 ' Across the three controllers, temperature 0's weightings are expected to peak
                 ' at 100 and all to differ.
                 Assert.Equal(100.0F, CpuRow.Max())
                 Assert.Equal(3, CpuRow.Distinct().Count())
                 Assert.True(Plot().Temperature.get_Channel(0).Count > 100)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job08_ReviewedWeightIsEditedAndWritten()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(8)
                 ' In the grid's names the letter picks the temperature and the digit the
                 ' controller (D1 greyed with sensor 4, A3 with controller 3), so C2 is
                 ' GetPWMWeighting(1, 2), shown rounded by CInt.
                 Assert.Equal(CInt(GetPWMWeighting(1, 2)) & " %", W.GridBoxC2.Text)
                 Enter(W.GridBoxC2, "55", W.GridBoxC3)
                 Assert.Equal(55.0F, GetPWMWeighting(1, 2))
                 Assert.Equal("55 %", W.GridBoxC2.Text)
                 ' 101 is refused; the box keeps "55 %" and the device keeps 55.
                 Enter(W.GridBoxC2, "101", W.GridBoxC3)
                 Assert.Contains("New weighting value is invalid", Messages(0))
                 Assert.Equal("55 %", W.GridBoxC2.Text)
                 Assert.Equal(55.0F, GetPWMWeighting(1, 2))
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job09_TemperatureGainPresetTypedValueAndTestPrompt()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(9)
                 W.Gain33.Checked = True
                 ' Sliders hold P at Kp times 100 (100 is Kp 1, and 2.5 later gives 250) and D at
                 ' Kd times 10 (3000 is Kd 300).
                 Assert.Equal({100, 500, 3000}, {W.Proportional.Value, W.Integral.Value, W.Derivative.Value})
                 Assert.Equal(1.0F, GetTempKp(0))
                 Assert.Equal(300.0F, GetTempKd(0))
                 W.AdvancedTuning.Checked = True
                 Enter(W.PValue, "2.5", W.IValue)
                 Assert.Equal(250, W.Proportional.Value)
                 Assert.Equal(2.5F, GetTempKp(0))
                 Assert.False(W.Gain33.Checked)
                 ' 1300 for D is refused, and the box returns to the preset's 300.
                 Enter(W.DValue, "1300", W.IValue)
                 Assert.Contains("invalid", Messages(0))
                 Assert.Equal("300", W.DValue.Text)
                 ' Unsaved changes must reach the controller before a test; declining ends it.
                 Answer(DialogResult.No)
                 W.TestGains.PerformClick()
                 Assert.Contains("Ok to update QST?", Messages(1))
                 Assert.Equal("Test Temperature Gains", W.TestGains.Text)
                 Assert.False(IsMaxPower())
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job10_DtsParametersAreCheckedAndWritten()
        OnUi(Sub()
                 ' Passing Dts=True checks DTSYN, so Next reaches the DTS pages.
                 Dim W As frmWizard = OpenAt(10, True)
                 Assert.Equal(CStr(GetDtsTcOffset()), W.DTSIntTc.Text)
                 Enter(W.DTSIntTc, "0.5", W.DTSSlopeTc)
                 Assert.Equal(0.5F, GetDtsTcOffset())
                 ' Writing the slope leaves the offset at 0.5, so each box writes only its own
                 ' parameter.
                 Enter(W.DTSSlopeTc, "0.05", W.DTSIntTc)
                 Assert.Equal(0.05F, GetDtsTcSlope())
                 Assert.Equal(0.5F, GetDtsTcOffset())
                 Dim MaxAmb As String = W.DTSMaxAmbTemp.Text
                 ' After 60 is refused, Press selects the text and sends one WM_CHAR message
                 ' (&H102) per key straight to the TextBox's WndProc, the path keyboard entry
                 ' takes, instead of setting Text.
                 Enter(W.DTSMaxAmbTemp, "60", W.DTSAssocTempMonitor)
                 Assert.Contains("New DTS parameter value is invalid", Messages(0))
                 Assert.Equal(MaxAmb, W.DTSMaxAmbTemp.Text)
                 ' A value typed into the same box after the refusal is checked and written.
                 Press(W.DTSMaxAmbTemp, "45", W.DTSAssocTempMonitor)
                 Assert.Equal(45.0F, GetDtsMaxAmbTemp())
                 Enter(W.DTSPsi3, "0.35", W.DTSRPM3)
                 Assert.Equal(0.35F, GetDtsPtPsi(2))
                 Enter(W.DTSRPM3, "1900", W.DTSPsi3)
                 Assert.Equal(1900, GetDtsPtRpm(2))
                 W.DTSAssocFC.SelectedIndex = 1
                 Assert.Equal(1, GetDtsAssocFan())
                 ' The emptied fan-speed box is expected to be refilled on its own within 1300 ms.
                 W.DTSFanSpeed.Text = ""
                 Pause(1300)
                 Assert.NotEqual("", W.DTSFanSpeed.Text)
                 ' Text that is no number is refused too, and the box gets its own earlier text back.
                 Dim Slope As String = W.TempCorrSlope.Text
                 ' Text that parses as no number goes down the same refusal path as an
                 ' out-of-range value.
                 Enter(W.TempCorrSlope, "abc", W.TempCorrOffset)
                 Assert.Contains("New DTS parameter value is invalid", Messages(1))
                 Assert.Equal(Slope, W.TempCorrSlope.Text)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job11_DtsGainPresetTypedValueAndTestPrompt()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(11, True)
                 W.DTSGain42.Checked = True
                 ' The preset gives P slider 67 for Kp 0.67, the same times-100 scale as the
                 ' temperature gains.
                 Assert.Equal({67, 333, 1330}, {W.ProportionalRPM.Value, W.IntegralRPM.Value, W.DerivativeRPM.Value})
                 Assert.Equal(0.67F, GetDtsRpmKp(0))
                 Enter(W.DrpmValue, "700", W.PrpmValue)
                 Assert.Equal(700.0F, GetDtsRpmKd(0))
                 ' 3.5 and "abc" are both refused, and Kp stays 0.67.
                 Enter(W.PrpmValue, "3.5", W.DrpmValue)
                 Assert.Contains("New DTS PID parameter value is invalid", Messages(0))
                 Enter(W.PrpmValue, "abc", W.DrpmValue)
                 Assert.Contains("New DTS PID parameter value is invalid", Messages(1))
                 Assert.Equal(0.67F, GetDtsRpmKp(0))
                 ' The test first asks for elevated ambient, then cannot log to a missing folder.
                 W.LogYN.Checked = True
                 W.DTSLogFile.Text = Path.Combine(Path.GetTempPath(), "missing", "dts.csv")
                 ' Messages 0 and 1 came from the refused gains, so this click's boxes are 2 and
                 ' 3: OK answers the elevated-ambient prompt and Retry the logging failure,
                 ' leaving the button text unchanged.
                 Answer(DialogResult.OK, DialogResult.Retry)
                 W.TestDTSGains.PerformClick()
                 Assert.Contains("Unable to start data logging", Messages(3))
                 Assert.Equal("Test DTS RPM Gains", W.TestDTSGains.Text)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job12_FinishSavesToTheControllerAndTheIniAndRestoresTheScreenSaver()
        ' A Guid-named home folder keeps runs apart. FinishInChild seeds settings.ini and the
        ' child's Mono registry, then runs Job12Child in its own mono process, because Finish ends
        ' the process; the child must exit with 0.
        Dim Home As String = Path.Combine(Path.GetTempPath(), "finish-" & Guid.NewGuid().ToString("N"))
        Dim Ini As String = Path.Combine(Home, "settings.ini")
        Dim Child As Diagnostics.Process = FinishInChild(Home)
        Assert.Equal(0, Child.ExitCode)
        ' The child's registry reads "1" again, so Finish restored the screen saver that the start
        ' step turned off.
        Assert.Equal("1", ScreenSaverSetting(Home))
        OnUi(Sub()
                 ' The 88 typed in the child must be in both the ini and the state file
                 ' QSTTUNE_STATE named; Restore then returns this process's device to the
                 ' baseline.
                 ReadConfig(Ini)
                 Assert.Equal(88.0F, GetTempLimit(3))
                 ReadConfig(Path.Combine(Home, "state"))
                 Assert.Equal(88.0F, GetTempLimit(3))
                 Restore()
             End Sub)
    End Sub

    ''' <summary>Run by Job12 in a child process: Finish ends the process, as the program does.</summary>
    <Fact, Trait("Run", "Child")>
    Public Sub Job12Child()
        ' Only a process started by FinishInChild carries FINISH_INI, so in an ordinary run this
        ' test does nothing.
        If Environment.GetEnvironmentVariable("FINISH_INI") Is Nothing Then Return
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(2)
                 W.INIfileYN.Checked = True
                 W.INIFile.Text = Environment.GetEnvironmentVariable("FINISH_INI")
                 W.NextButton.PerformClick()
                 Enter(W.Sensor4TempLimit, "88", W.Sensor5TempLimit)
                 Do While Page(W) < 12
                     W.NextButton.PerformClick()
                 Loop
                 ' Both save options are expected to be checked by default on the finished page.
                 Assert.True(W.MEUpdate.Checked And W.INIUpdate.Checked)
                 W.FinishButton.PerformClick()
             End Sub)
        ' Reaching this line means Finish returned, which fails the child's run.
        Throw New Exception("Finish returned instead of ending the program.")
    End Sub

    <Fact>
    Public Sub Job12_DeclinedMainSettingsStayUnsavedWhenOnlyTheDtsSettingsAreSaved()
        Dim Home As String = Path.Combine(Path.GetTempPath(), "finish-" & Guid.NewGuid().ToString("N"))
        Dim Ini As String = Path.Combine(Home, "settings.ini")
        ' The variable FINISH_DTS makes Job12DtsChild act in the child while Job12Child returns at
        ' once.
        Dim Child As Diagnostics.Process = FinishInChild(Home, "FINISH_DTS")
        Assert.Equal(0, Child.ExitCode)
        ' Neither the state file nor the ini gets the main change 88, while the state file and
        ' dts.ini carry DtsMaxAmbTemp 40.
        Assert.DoesNotContain("TempLimit3=88", File.ReadAllText(Path.Combine(Home, "state")))
        Assert.Contains("DtsMaxAmbTemp=40", File.ReadAllText(Path.Combine(Home, "state")))
        Assert.DoesNotContain("TempLimit3=88", File.ReadAllText(Ini))
        Assert.Contains("DtsMaxAmbTemp=40", File.ReadAllText(Path.Combine(Home, "dts.ini")))
        ' The new copy keeps the main settings when the DTS copy's dialog is cancelled.
        Assert.Contains("TempLimit3=88", File.ReadAllText(Path.Combine(Home, "copy.ini")))
    End Sub

    ''' <summary>Run by the test above in a child process: the user declines the main settings and saves the DTS ones.</summary>
    <Fact, Trait("Run", "Child")>
    Public Sub Job12DtsChild()
        Dim Ini As String = Environment.GetEnvironmentVariable("FINISH_DTS")
        ' Without FINISH_DTS, outside a child started by FinishInChild, the test does nothing.
        If Ini Is Nothing Then Return
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(2, True)
                 W.INIfileYN.Checked = True
                 W.INIFile.Text = Ini
                 ' dts.ini sits beside the given ini, where the parent reads it.
                 W.DTSPath.Text = Path.Combine(Path.GetDirectoryName(Ini), "dts.ini")
                 W.NextButton.PerformClick()
                 Enter(W.Sensor4TempLimit, "88", W.Sensor5TempLimit)
                 Do While Page(W) < 10
                     W.NextButton.PerformClick()
                 Loop
                 Enter(W.DTSMaxAmbTemp, "40", W.DTSAssocTempMonitor)
                 ' Two clicks go from page 10 through 11 to 12.
                 W.NextButton.PerformClick()
                 W.NextButton.PerformClick()
                 W.MEUpdate.Checked = False
                 W.INIUpdate.Checked = False
                 W.NewINI.Checked = True
                 ' Finish's message boxes take these answers in order. The first file dialog is
                 ' answered with copy.ini and the second is cancelled, which the parent expects to
                 ' leave copy.ini holding the main settings.
                 Answer(DialogResult.No, DialogResult.Yes, DialogResult.No, DialogResult.Yes)
                 FileAnswers.Enqueue(Path.Combine(Path.GetDirectoryName(Ini), "copy.ini"))
                 FileAnswers.Enqueue(Nothing)
                 W.FinishButton.PerformClick()
             End Sub)
        Throw New Exception("Finish returned instead of ending the program.")
    End Sub

    <Fact>
    Public Sub Job13_PlotWindowDrawsLiveTracesOfEveryReading()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(7)
                 ' Ticking every 50 ms for 600 ms gives up to a dozen samples, enough for more
                 ' than 3 points per channel, while FanRPM channel 4 is expected to stay empty.
                 W.PlotSampleTimer.Interval = 50
                 W.PlotSampleTimer.Enabled = True
                 Pause(600)
                 W.PlotSampleTimer.Enabled = False
                 With Plot()
                     Assert.Equal("CPU Core", .Temperature.get_Channel(0).TitleText)
                     Assert.True(.Temperature.get_Channel(5).Count > 3)
                     Assert.True(.FanPWM.get_Channel(2).Count > 3)
                     Assert.True(.FanRPM.get_Channel(3).Count > 3)
                     Assert.Equal(0, .FanRPM.get_Channel(4).Count)
                 End With
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub Job14_LoggingThatCannotStartOffersRetryWhichResetsTheRun()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(7)
                 W.LogYN.Checked = True
                 W.LogFile.Text = Path.Combine(Path.GetTempPath(), "missing", "log.csv")
                 ' Retry to the logging failure is expected to reset the run: the button text
                 ' reverts, Back is enabled, the sample timer is off, the plot is hidden and the
                 ' device is not logging.
                 Answer(DialogResult.Retry)
                 W.CalculateButton.PerformClick()
                 Assert.Contains("Unable to start data logging", Messages(0))
                 Assert.Equal("Calculate Weights", W.CalculateButton.Text)
                 Assert.True(W.BackButton.Enabled)
                 Assert.False(W.PlotSampleTimer.Enabled)
                 Assert.False(Plot().Visible)
                 Assert.False(IsLogging())
                 Leave(W)
             End Sub)
    End Sub
End Class
