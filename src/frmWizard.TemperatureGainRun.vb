' Runs a temperature-gain test: it optionally saves changed settings, starts logging and the plot,
' and searches for an optimal power level when none of the preset levels is set. It then steps
' MaxPower between two power levels derived from that optimum and waits for temperatures to settle
' after each step. Plot data cursors record the sample index where each step begins, and the
' overshoot routines read temperature and PWM overshoot from those indexes. The worst CPU
' temperature overshoot and the worst fan PWM overshoot appear in TOverMax and POverMax. Every
' failure and every user Retry leaves through AbortGainTest.
Option Explicit On 

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form


    Private Sub TestGains_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles TestGains.Click

        Dim Index As Integer
        Dim BracketMax, LimitMax As Single
        Dim PowerLimit, PowerBracket As Integer
        ' Only the CPUSensor entry of these per-sensor arrays is read, and both arrays are
        ' replaced by the arrays that FindTempOvershoot returns.
        Dim BMax(SensorCount) As Single
        Dim LMax(SensorCount) As Single
        Dim PowerBracketOsc(), PowerLimitOsc() As Single
        Dim ResultCode As Object
        Dim TempState As Integer
        Dim UserResponse As Integer

        ' Both arrays are later replaced by what FindPWMOvershoot returns, and the summary loop
        ' reads indexes 1 through FCCount.
        ReDim PowerBracketOsc(FCCount)
        ReDim PowerLimitOsc(FCCount)

        ' One button both starts and aborts the test: while a run is in progress its caption reads
        ' "Abort", so a click goes to AbortGainTest instead of starting another run.
        If TestGains.Text = "Abort" Then
            AbortGainTest()
            Exit Sub
        End If

        ' The old results are cleared first so that a run which exits early shows no stale
        ' overshoot values.
        POverMax.Text = ""
        TOverMax.Text = ""

        ' Changed settings must be written before testing. If the user declines or PutConfig
        ' fails, the test is cancelled rather than run against the old settings.
        If NeedUpdate() Then
            If MsgBox("One or more values have changed." & vbCrLf & vbCrLf & "Ok to update QST?", MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal) = MsgBoxResult.Yes Then
                If Not PutConfig() Then
                    MsgBox("Could not save changes to QST.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                    AbortGainTest()
                    Exit Sub
                End If
            Else
                AbortGainTest()
                Exit Sub
            End If
        End If

        If DtsActive() Then
            DisableDts()
        End If

        ' Changing the caption arms the abort branch at the top of this handler for the rest of
        ' the run.
        TestGains.Text = "Abort"
        TestGains.ForeColor = Color.Red

        'Set up logfile and begin logging
        If LogYN.Checked Then
            ' On failure, Abort calls KillMe, Retry abandons this run, and Ignore carries on with
            ' the test.
            If Not BeginLogging(LogFile.Text, True, 1000) Then
                UserResponse = MsgBox("Unable to start data logging. Would you like to:" & vbCrLf & vbCrLf & _
                                         "    Abort the wizard?" & vbCrLf & _
                                         "    Retry the test from the beginning?" & vbCrLf & _
                                         "    Ignore the logging problem?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
                If UserResponse = vbAbort Then KillMe()
                If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
            End If
        End If

        frmPlot.Visible = True
        frmPlot.BringToFront()

        ' The optimal power search runs only when OptimalPower is not one of the seven preset
        ' levels. Fans start at minimum and the CPU temperature limit line is shown during the
        ' search. Afterwards MaxPower is stopped and the fan controllers are returned to automatic
        ' PWM.
        If OptimalPower <> 90 And OptimalPower <> 85 And OptimalPower <> 80 And OptimalPower <> 75 And OptimalPower <> 70 And OptimalPower <> 60 And OptimalPower <> 50 Then
            SetFansToMin()
            ClearPlots()
            frmPlot.Temperature.Limit(TLimit).Line1Position = TemperatureDB(CPUSensor).TemperatureLimit
            frmPlot.Temperature.Limit(TLimit).Visible = True
            frmPlot.Temperature.Limit(Tthrottle).Visible = False

            ResultCode = FindOptimalPower()
            If ResultCode = ReturnCodes.USER_RETRY Then AbortGainTest() : Exit Sub
            StopMaxPower()
            ProgressBar2.Value = 12

            ' The loop counts from 1, but SetPWMAuto takes a 0-based controller index, so it
            ' covers controllers 0 through FCCount-1.
            For Index = 1 To FCCount
                SetPWMAuto(Index - 1)
            Next
        End If

        ' PowerLimit is 25 above the optimum, capped at 100, and 95 is rounded up to 100. For
        ' example, 70 gives 95 and then 100, 60 gives 85, and 80 gives 105, which is capped to
        ' 100.
        PowerLimit = OptimalPower + 25
        If PowerLimit > 100 Then PowerLimit = 100
        If PowerLimit = 95 Then PowerLimit = 100

        ' PowerBracket is 5 above the optimum, with 95, 65 and 55 moved to 90, 70 and 60. For
        ' example, 90 gives 90, 60 gives 70, 50 gives 60, and 75 gives 80.
        PowerBracket = OptimalPower + 5
        If PowerBracket = 95 Then PowerBracket = 90
        If PowerBracket = 65 Then PowerBracket = 70
        If PowerBracket = 55 Then PowerBracket = 60

        ClearPlots()
        frmPlot.Temperature.Limit(TLimit).Line1Position = TemperatureDB(CPUSensor).TemperatureLimit
        frmPlot.Temperature.Limit(TLimit).Visible = True
        frmPlot.Temperature.Limit(Tthrottle).Visible = False
        ' The first settle happens before any step, so the step response starts from steady
        ' temperatures. OPERATION_FAILED ends the run. TEMPLIMIT_EXCEEDED lets the user abort,
        ' retry, or ignore and continue.
        TempState = WaitForSteadyState(True, False)
        If TempState = ReturnCodes.OPERATION_FAILED Then
            MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
            AbortGainTest()
            Exit Sub
        End If
        If TempState = ReturnCodes.TEMPLIMIT_EXCEEDED Then
            UserResponse = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                                     "    Abort the wizard?" & vbCrLf & _
                                     "    Retry the test from the beginning?" & vbCrLf & _
                                     "    Ignore the temperature violation?", _
                                     MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
            If UserResponse = vbAbort Then KillMe()
            If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
        End If

        ProgressBar2.Value = 25
        ' CursorPosition1 stores PointCounter, the plot sample index where the first step starts.
        ' The overshoot routines later scan from this index.
        CursorPosition1 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex1).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex1).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex1).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex1).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex1).Visible = True
        Cursor1On = True

        ' First step: MaxPower rises to PowerLimit and the run waits for steady state. If MaxPower
        ' cannot be started, the run ends.
        If StartMaxPower(PowerLimit) Then
            TempState = WaitForSteadyState(True, False)
            If TempState = ReturnCodes.OPERATION_FAILED Then
                MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                AbortGainTest()
                Exit Sub
            End If
            If TempState = ReturnCodes.TEMPLIMIT_EXCEEDED Then
                UserResponse = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                                         "    Abort the wizard?" & vbCrLf & _
                                         "    Retry the test from the beginning?" & vbCrLf & _
                                         "    Ignore the temperature violation?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
                If UserResponse = vbAbort Then KillMe()
                If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
            End If
        Else
            MsgBox("Could not start MaxPower.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
            AbortGainTest()
            Exit Sub
        End If

        ProgressBar2.Value = 50

        ' Both readings start at CursorPosition1, so they cover the response to the step up to
        ' PowerLimit.
        BMax = FindTempOvershoot(CursorPosition1)
        PowerBracketOsc = FindPWMOvershoot(CursorPosition1)

        ' A failed stop only warns the user, and the test goes on.
        If Not (StopMaxPower()) Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
        End If

        ' Cursor 2 marks on the plot where the step down to PowerBracket begins.
        CursorPosition2 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex2).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex2).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex2).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex2).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex2).Visible = True
        Cursor2On = True

        ' Second step: MaxPower drops from PowerLimit to PowerBracket, with the same settle and
        ' error handling as the first step.
        If StartMaxPower(PowerBracket) Then
            TempState = WaitForSteadyState(True, False)
            If TempState = ReturnCodes.OPERATION_FAILED Then
                MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                AbortGainTest()
                Exit Sub
            End If
            If TempState = ReturnCodes.TEMPLIMIT_EXCEEDED Then
                UserResponse = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                                         "    Abort the wizard?" & vbCrLf & _
                                         "    Retry the test from the beginning?" & vbCrLf & _
                                         "    Ignore the temperature violation?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
                If UserResponse = vbAbort Then KillMe()
                If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
            End If
        Else
            MsgBox("Could not start MaxPower.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
            AbortGainTest()
            Exit Sub
        End If

        If Not (StopMaxPower()) Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
        End If

        ProgressBar2.Value = 75

        ' Cursor 3 marks where the step from PowerBracket back up to PowerLimit begins. The second
        ' pair of overshoot readings is taken from this index.
        CursorPosition3 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex3).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex3).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex3).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex3).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex3).Visible = True
        Cursor3On = True

        ' Third step: MaxPower returns to PowerLimit, so this overshoot comes from a step that
        ' starts at PowerBracket rather than at the baseline.
        If StartMaxPower(PowerLimit) Then
            TempState = WaitForSteadyState(True, False)
            If TempState = ReturnCodes.OPERATION_FAILED Then
                MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                AbortGainTest()
                Exit Sub
            End If
            If TempState = ReturnCodes.TEMPLIMIT_EXCEEDED Then
                UserResponse = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                                         "    Abort the wizard?" & vbCrLf & _
                                         "    Retry the test from the beginning?" & vbCrLf & _
                                         "    Ignore the temperature violation?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
                If UserResponse = vbAbort Then KillMe()
                If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
            End If
        Else
            MsgBox("Could not start MaxPower.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
            AbortGainTest()
            Exit Sub
        End If

        ProgressBar2.Value = 100

        ' These readings start at CursorPosition3 and cover only the final up-step, not the
        ' earlier ones.
        LMax = FindTempOvershoot(CursorPosition3)
        PowerLimitOsc = FindPWMOvershoot(CursorPosition3)

        'End logging
        If LogYN.Checked Then
            ' A failure to end logging offers the same three choices as a failure to start it.
            If Not EndLogging() Then
                UserResponse = MsgBox("Unable to stop data logging. Would you like to:" & vbCrLf & vbCrLf & _
                                         "    Abort the wizard?" & vbCrLf & _
                                         "    Retry the test from the beginning?" & vbCrLf & _
                                         "    Ignore the logging problem?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Warning")
                If UserResponse = vbAbort Then KillMe()
                If UserResponse = vbRetry Then AbortGainTest() : Exit Sub
            End If
        End If

        ' Plot sampling stops only after both sets of overshoot readings have been taken.
        PlotSampleTimer.Enabled = False

        ' -1000 acts as a floor below any reading, so the displayed value is the larger CPU
        ' overshoot of the two up-steps. For example, readings of 2.3 and 3.1 display as "3.1".
        LimitMax = -1000
        If BMax(CPUSensor) > LimitMax Then LimitMax = BMax(CPUSensor)
        If LMax(CPUSensor) > LimitMax Then LimitMax = LMax(CPUSensor)
        TOverMax.Text = FormatNumber(LimitMax, 1)

        ' This loop finds the largest PWM overshoot across fan controllers 1 through FCCount and
        ' both up-steps. If FCCount is 0 the loop does not run, and -1000.0 is displayed.
        BracketMax = -1000
        For Index = 1 To FCCount
            If PowerBracketOsc(Index) > BracketMax Then BracketMax = PowerBracketOsc(Index)
            If PowerLimitOsc(Index) > BracketMax Then BracketMax = PowerLimitOsc(Index)
        Next
        POverMax.Text = FormatNumber(BracketMax, 1)

        ' MaxPower is still running at PowerLimit from the final step, so it is stopped only after
        ' the results are shown.
        If Not (StopMaxPower()) Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
        End If

        Me.BringToFront()

        ' GainTestFlag and the Next button are set only on this completed path; every early exit
        ' leaves them unchanged.
        GainTestFlag = True

        NextButton.Enabled = True

        ' Restoring the caption turns off the abort branch, so the next click starts a new test.
        TestGains.Text = "Retest Temperature Gains"
        TestGains.ForeColor = Color.Green
        ProgressBar2.Value = 0

    End Sub

End Class
