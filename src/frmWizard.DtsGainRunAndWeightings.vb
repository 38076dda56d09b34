' Runs the wizard's DTS fan-gain test and turns measured temperature rises into per-function
' sensor weightings. The click handler drives a fixed sequence: a baseline steady state, then
' MaxPower loads of 95, 85 and 95, with a plot cursor marking where each load starts. After the
' third load it reads overshoot, average RPM and throttle time from the data after those cursors,
' shows them and unlocks Next. FindOptimalPower steps down a list of MaxPower settings until one
' holds steady state within temperature limits, storing it in OptimalPower. CalculateWeightings
' builds a (function, sensor) ratio table normalized per sensor, and ApplyAcoustics can rescale
' such a table by relative noise. Option Strict Off is what lets the Array parameters be indexed
' late bound, as Ratio(FC, X) and TestTempArray(FC)(X).
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports PTask
Imports System.Threading
Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form
#Region "VARIABLES"

#End Region

#Region "FUNCTIONS/SUBS"


    ''' <summary>
    ''' Each click either starts a full run or, when the caption reads "Abort", cancels the current
    ''' one, so the button caption doubles as the running flag. A completed run sets the caption to
    ''' "Retest DTS RPM Gains", and the next click starts over.
    ''' </summary>
    Private Sub TestDTSGains_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestDTSGains.Click
        Dim Cycle As Integer
        Dim X As Integer
        Dim PeakRPMOvershoot As Single
        Dim RPMAvePass1 As Single
        Dim RPMOvershootPass1 As Single
        Dim RPMOvershootPass3 As Single
        Dim PeakMaxPower As Integer
        Dim MidMaxPower As Integer
        Dim PowerArray(FCCount) As Single
        Dim RpmArray(FCCount) As Single

        If TestDTSGains.Text = "Abort" Then
            Call AbortDTSGainTest()
            Exit Sub
        End If
        ' The DTS fan, ambient sensor and CPU limits are read again on every run into form-level
        ' fields; a negative throttle reading falls back to 105.
        DtsAssocFan = GetDtsAssocFan()
        DtsAmbTempSensor = GetDtsAmbTempMon()
        CpuTcontrol = GetCPUTcontrol()
        CpuTthrottle = GetCPUTthrottle()
        If CpuTthrottle < 0 Then
            CpuTthrottle = 105
        End If
        ' Results from an earlier run are blanked before the caption switches to Abort, so a run
        ' that is cancelled or retried leaves these boxes empty.
        RpmOvershoot.Text = ""
        Throttled.Text = ""
        RPMAve.Text = ""
        TestDTSGains.Text = "Abort"
        TestDTSGains.ForeColor = Color.Red
        MsgBox("Note: It may be necessary for you to run the system in elevated ambient temperature conditions, in order to force the processor temperature to exceed it's Tcontrol temperature. This is necessary to tune the PID parameters associated with the DTS specification")
        If LogYN.Checked = True Then
            ' If logging cannot start, Abort hands off to KillMe, Retry ends this run through the
            ' same routine the Abort button uses, and Ignore carries on with the test despite the
            ' logging failure.
            If BeginLogging(DTSLogFile.Text, True, 1000) = False Then
                X = MsgBox("Unable to start data logging. Would you like to:" & vbCrLf & vbCrLf & "    Abort the wizard?" & vbCrLf & "    Retry the test from the beginning?" & vbCrLf & "    Ignore the logging problem?", MsgBoxStyle.SystemModal + MsgBoxStyle.Exclamation + MsgBoxStyle.AbortRetryIgnore, "Warning")
                If X = MsgBoxResult.Abort Then Call KillMe()
                If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                If X = MsgBoxResult.Ignore Then
                    'DO NOTHING
                End If
            End If
        End If

        frmPlot.Visible = True
        frmPlot.BringToFront()
        ' The 95 setting is the load for passes 1 and 3, and 85 is the load for pass 2.
        PeakMaxPower = 95
        MidMaxPower = 85
        Call ClearPlots()
        ' The plot gets two limit lines: the CPU sensor's own limit, and the throttle temperature,
        ' which falls back to 105 when GetCPUTthrottle is not positive.
        frmPlot.Temperature.Limit(TLimit).Line1Position = TemperatureDB(CPUSensor).TemperatureLimit
        frmPlot.Temperature.Limit(TLimit).Visible = True
        If GetCPUTthrottle() > 0 Then
            frmPlot.Temperature.Limit(Tthrottle).Line1Position = GetCPUTthrottle()
        Else
            frmPlot.Temperature.Limit(Tthrottle).Line1Position = 105
        End If
        frmPlot.Temperature.Limit(Tthrottle).Visible = True

        ' The baseline steady state is taken with no MaxPower load, so cursor 1 marks the first
        ' step up to 95. This wait has no TIMELIMIT_EXCEEDED case, and a timeout carries on into the
        ' first pass.
        Select Case WaitForSteadyState(True, False)
            Case ReturnCodes.FAILED
                MsgBox("Steady-state operation failed. Please re-try test.", _
                    MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                    MsgBoxStyle.Critical)
                Call AbortDTSGainTest()
                Exit Sub
            Case ReturnCodes.TEMPLIMIT_EXCEEDED
                X = MsgBox("One or more temperature limits were exceeded. " _
                    & "Would you like to:" & vbCrLf & vbCrLf & _
                    "    Abort the wizard?" & vbCrLf & _
                    "    Retry the test from the beginning?" & vbCrLf & _
                    "    Ignore the temperature violation?", _
                    MsgBoxStyle.SystemModal Or MsgBoxStyle.Question Or _
                    MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore, _
                    "Warning")
                If X = MsgBoxResult.Abort Then Call KillMe()
                If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                If X = MsgBoxResult.Ignore Then
                    'DO NOTHING
                End If
            Case ReturnCodes.SUCCESS
                'DO NOTHING
        End Select

        ' Cursor 1 stores PointCounter, the current sample index, so later lookups start at the
        ' point where the first 95 load begins. It is drawn as a fixed X-value marker, with no
        ' channel colour, no hint and Enabled False.
        DTSProgressBar2.Value = 25
        CursorPosition1 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex1).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex1).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex1).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex1).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex1).Visible = True
        Cursor1On = True
        ' In each load pass a steady-state timeout is accepted, and the test moves on with
        ' whatever data it has. Only FAILED, a failed MaxPower start or a Retry choice end the run
        ' early.
        If StartMaxPower(PeakMaxPower) = True Then
            Select Case WaitForSteadyState(True, False)
                Case ReturnCodes.FAILED
                    MsgBox("Steady-state operation failed. Please re-try test.", _
                        MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                        MsgBoxStyle.Critical)
                    Call AbortDTSGainTest()
                    Exit Sub
                Case ReturnCodes.TEMPLIMIT_EXCEEDED
                    X = MsgBox("One or more temperature limits were exceeded. " _
                        & "Would you like to:" & vbCrLf & vbCrLf & _
                        "    Abort the wizard?" & vbCrLf & _
                        "    Retry the test from the beginning?" & vbCrLf & _
                        "    Ignore the temperature violation?", _
                        MsgBoxStyle.SystemModal Or MsgBoxStyle.Question Or _
                        MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore, _
                        "Warning")
                    If X = MsgBoxResult.Abort Then Call KillMe()
                    If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                    If X = MsgBoxResult.Ignore Then
                        'DO NOTHING
                    End If
                Case ReturnCodes.TIMELIMIT_EXCEEDED
                    'STAND BY
                Case ReturnCodes.SUCCESS
                    'DO NOTHING
            End Select
        Else
            MsgBox("Could not start MaxPower.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
            Call AbortDTSGainTest()
            Exit Sub
        End If

        DTSProgressBar2.Value = 50
        ' Pass 1 overshoot is measured from cursor 1 onward once pass 1 has settled, and before
        ' its load is stopped.
        RPMOvershootPass1 = FindRPMOvershootDTS(CursorPosition1)
        ' A failed stop only raises a warning, and the test goes on to the next pass.
        If StopMaxPower() = False Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
        End If

        ' Cursor 2 is placed between stopping the 95 load and starting the 85 load.
        CursorPosition2 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex2).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex2).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex2).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex2).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex2).Visible = True
        Cursor2On = True
        If StartMaxPower(MidMaxPower) = True Then
            Select Case WaitForSteadyState(True, False)
                Case ReturnCodes.FAILED
                    MsgBox("Steady-state operation failed. Please re-try test.", _
                        MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                        MsgBoxStyle.Critical)
                    Call AbortDTSGainTest()
                    Exit Sub
                Case ReturnCodes.TEMPLIMIT_EXCEEDED
                    X = MsgBox("One or more temperature limits were exceeded. " _
                        & "Would you like to:" & vbCrLf & vbCrLf & _
                        "    Abort the wizard?" & vbCrLf & _
                        "    Retry the test from the beginning?" & vbCrLf & _
                        "    Ignore the temperature violation?", _
                        MsgBoxStyle.SystemModal Or MsgBoxStyle.Question Or _
                        MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore, _
                        "Warning")
                    If X = MsgBoxResult.Abort Then Call KillMe()
                    If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                    If X = MsgBoxResult.Ignore Then
                        'DO NOTHING
                    End If
                Case ReturnCodes.TIMELIMIT_EXCEEDED
                    'STAND BY
                Case ReturnCodes.SUCCESS
                    'DO NOTHING
            End Select
        Else
            MsgBox("Could not start MaxPower.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
            Call AbortDTSGainTest()
            Exit Sub
        End If

        If StopMaxPower() = False Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
        End If

        DTSProgressBar2.Value = 75
        ' Cursor 3 marks the second start of the 95 load, which gives a second overshoot sample to
        ' compare with pass 1.
        CursorPosition3 = PointCounter
        frmPlot.Temperature.DataCursor(CursorIndex3).Style = iPlotLibrary.TxiPlotDataCursorStyle.ipcsValueX
        frmPlot.Temperature.DataCursor(CursorIndex3).UseChannelColor = False
        frmPlot.Temperature.DataCursor(CursorIndex3).Enabled = False
        frmPlot.Temperature.DataCursor(CursorIndex3).HintShow = False
        frmPlot.Temperature.DataCursor(CursorIndex3).Visible = True
        Cursor3On = True
        If StartMaxPower(PeakMaxPower) = True Then
            Select Case WaitForSteadyState(True, False)
                Case ReturnCodes.FAILED
                    MsgBox("Steady-state operation failed. Please re-try test.", _
                        MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                        MsgBoxStyle.Critical)
                    Call AbortDTSGainTest()
                    Exit Sub
                Case ReturnCodes.TEMPLIMIT_EXCEEDED
                    X = MsgBox("One or more temperature limits were exceeded. " _
                        & "Would you like to:" & vbCrLf & vbCrLf & _
                        "    Abort the wizard?" & vbCrLf & _
                        "    Retry the test from the beginning?" & vbCrLf & _
                        "    Ignore the temperature violation?", _
                        MsgBoxStyle.SystemModal Or MsgBoxStyle.Question Or _
                        MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore, _
                        "Warning")
                    If X = MsgBoxResult.Abort Then Call KillMe()
                    If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                    If X = MsgBoxResult.Ignore Then
                        'DO NOTHING
                    End If
                Case ReturnCodes.TIMELIMIT_EXCEEDED
                    'STAND BY
                Case ReturnCodes.SUCCESS
                    'DO NOTHING
            End Select
        Else
            MsgBox("Could not start MaxPower.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
            Call AbortDTSGainTest()
            Exit Sub
        End If

        DTSProgressBar2.Value = 100
        ' Overshoot for pass 3 is read from cursor 3, while the average RPM and the throttle time
        ' are both taken from cursor 1, the start of the first load step.
        RPMOvershootPass3 = FindRPMOvershootDTS(CursorPosition3)
        RPMAvePass1 = FindRPMaveDTS(CursorPosition1)
        Cycle = FindThrottleTime(CursorPosition1)

        If LogYN.Checked = True Then
            If EndLogging() = False Then
                X = MsgBox("Unable to stop data logging. Would you like to:" & vbCrLf & vbCrLf & "    Abort the wizard?" & vbCrLf & "    Retry the test from the beginning?" & vbCrLf & "    Ignore the logging problem?", MsgBoxStyle.SystemModal + MsgBoxStyle.Exclamation + MsgBoxStyle.AbortRetryIgnore, "Warning")
                If X = MsgBoxResult.Abort Then Call KillMe()
                If X = MsgBoxResult.Retry Then Call AbortDTSGainTest() : Exit Sub
                If X = MsgBoxResult.Ignore Then
                    'DO NOTHING
                End If
            End If
        End If
        ' Plot sampling is switched off only after every measurement has been read from the
        ' plotted data.
        PlotSampleTimer.Enabled = False
        ' The reported overshoot is the larger of passes 1 and 3. The seed of -1000 lets either
        ' pass win; for example, 420 and 380 give 420.
        PeakRPMOvershoot = -1000
        If RPMOvershootPass1 > PeakRPMOvershoot Then PeakRPMOvershoot = RPMOvershootPass1
        If RPMOvershootPass3 > PeakRPMOvershoot Then PeakRPMOvershoot = RPMOvershootPass3
        RpmOvershoot.Text = FormatNumber(PeakRPMOvershoot, 0)
        RPMAve.Text = FormatNumber(RPMAvePass1, 0)
        Throttled.Text = FormatNumber(Cycle, 0)
        ' MaxPower is stopped again here because the final 95 load is still running; the earlier
        ' stops only followed passes 1 and 2.
        If StopMaxPower() = False Then
            MsgBox("Unable to stop MaxPower. Please stop manually.", _
                MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                MsgBoxStyle.Critical)
        End If
        Me.BringToFront()
        ' This method sets the completion flag and enables Next only here, at the end of a full
        ' run, and never on its early Exit Sub paths.
        DTSGainTestFlag = True
        NextButton.Enabled = True
        TestDTSGains.Text = "Retest DTS RPM Gains"
        TestDTSGains.ForeColor = Color.Green
        DTSProgressBar2.Value = 0

    End Sub
    ''' <summary>
    ''' Tries MaxPower settings from highest to lowest, and the first one that reaches steady state
    ''' becomes OptimalPower. The result is an untyped Object holding a ReturnCodes value. For
    ''' example, if 90 and 85 both exceed temperature limits and 80 settles, OptimalPower becomes 80
    ''' after two cool-down pauses.
    ''' </summary>
    Private Function FindOptimalPower()
        Dim X As Integer
        Dim MaxPowerArray() As Integer = New Integer() {90, 85, 80, 75, 70, 60, 50}
        Dim DelayCycle As Integer

        For X = 0 To 6
            If StartMaxPower(MaxPowerArray(X)) = True Then
                'GIVE THE SYSTEM TIME TO SPIN UP BEFORE CHECKING STEADY STATE
                System.Threading.Thread.Sleep(100)
                System.Threading.Thread.Sleep(100)
                Select Case WaitForSteadyState(False, True)
                    Case ReturnCodes.FAILED
                        MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal)
                        Return ReturnCodes.USER_RETRY
                    Case ReturnCodes.SUCCESS
                        OptimalPower = MaxPowerArray(X)
                        Return ReturnCodes.SUCCESS
                    Case ReturnCodes.TEMPLIMIT_EXCEEDED
                        ' For every setting above 50, a temperature-limit breach stops MaxPower
                        ' and waits about 10 s (100 × 100 ms). DoEvents keeps the form responsive
                        ' during the wait, and the jump to NextX then tries the next lower
                        ' setting.
                        If MaxPowerArray(X) > 50 Then
                            Application.DoEvents()
                            StopMaxPower()
                            For DelayCycle = 1 To 100
                                System.Threading.Thread.Sleep(100)
                                Application.DoEvents()
                            Next
                            GoTo NextX
                        End If
                        ' Only the last setting, 50, reaches this dialog. Ignore returns MIN
                        ' instead of SUCCESS, so the caller can tell that the lowest setting was
                        ' taken in spite of the breach.
                        Dim Response As Integer
                        Response = MsgBox("One or more temperature limits were exceeded " _
                            & "at the lowest MaxPower setting. Would you like to:" _
                            & vbCrLf & vbCrLf & "    Abort the wizard?" & vbCrLf _
                            & "    Retry the test from the beginning?" & vbCrLf & _
                            "    Ignore the temperature violation and use the lowest" _
                            & " MaxPower setting anyway?", MsgBoxStyle.SystemModal _
                            Or MsgBoxStyle.Question Or MsgBoxStyle.Exclamation _
                            Or MsgBoxStyle.AbortRetryIgnore, "Warning")
                        If Response = MsgBoxResult.Abort Then Call KillMe()
                        If Response = MsgBoxResult.Retry Then Return ReturnCodes.USER_RETRY
                        If Response = MsgBoxResult.Ignore Then
                            OptimalPower = MaxPowerArray(X)
                            Return ReturnCodes.MIN
                        End If
                    ' A timeout at any setting asks the user at once instead of stepping down, and
                    ' Ignore accepts the current setting as SUCCESS.
                    Case ReturnCodes.TIMELIMIT_EXCEEDED
                        Dim Response As Integer
                        Response = MsgBox("Steady-state temperatures were not achieved " _
                            & "within the allowed time. Would you like to:" _
                            & vbCrLf & vbCrLf & "    Abort the wizard?" & vbCrLf _
                            & "    Retry the test from the beginning?" & vbCrLf & _
                            "    Ignore the timeout violation?", _
                            MsgBoxStyle.SystemModal Or MsgBoxStyle.Question Or _
                            MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore, "Warning")
                        If Response = MsgBoxResult.Abort Then Call KillMe()
                        If Response = MsgBoxResult.Retry Then Return ReturnCodes.USER_RETRY
                        If Response = MsgBoxResult.Ignore Then
                            OptimalPower = MaxPowerArray(X)
                            Return ReturnCodes.SUCCESS
                        End If
                End Select
            Else
                MsgBox("Could not start MaxPower.", _
                    MsgBoxStyle.SystemModal + MsgBoxStyle.Question + _
                    MsgBoxStyle.Critical)
                ' A failed MaxPower start returns USER_RETRY, the same result as a steady-state
                ' failure.
                Return ReturnCodes.USER_RETRY
            End If
NextX:
        Next X

        ' FAILED is returned only when the loop runs out without any case returning.
        Return ReturnCodes.FAILED
    End Function

    Private Function CalculateWeightings(ByRef InitialTempArray() As Single, _
    ByRef TestTempArray As Array) As Array
        ' THIS FUNCTION CALCULATES THE WEIGHTINGS ASSOCIATED WITH EACH
        ' SENSOR ( WITHIN A FUNCTION) AS A PERCENTAGE OF THE TOTAL TEMPERATURE
        ' RISE
        ' HOWEVER THESE WEIGHTINGS MUST BE NORMALIZED (DIVIDED BY) THE
        ' MAXIMUM WEIGHTING WITHIN A FUNCTION.

        'VARIABLES
        Dim X, FC As Integer
        Dim SystemDeltaT(SensorCount) As Single
        Dim SensorContribution(FCCount, SensorCount) As Single
        Dim SystemWeighting(SensorCount) As Single
        Dim FCNormalizedWeighting(FCCount, SensorCount) As Single
        Dim FCRatio(FCCount, SensorCount) As Single
        Dim SensorRatioMax(SensorCount) As Single

        ' NOTE: Y INDEX ZERO IS NOT USED IN ANY OF THE FOLLOWING CODE. IF THE
        ' SENSOR COUNT IS 3 THE VALID SENSOR NUMBERS ARE 1,2,3 AND ZERO IS
        ' IGNORED, HOWEVER, THE ARRAY EXTENDS FROM 0 to 3 (4 ELEMENTS) RATHER
        ' THAN 1 to 3 (3 ELEMENTS).


        For X = 1 To SensorCount
            ' Sensors whose TemperatureDB record has Response False are skipped in every loop, so
            ' all their entries stay 0, including those in the returned ratios. TAmbient.Text is
            ' parsed with CSng at each use, and non-numeric text raises InvalidCastException.
            If TemperatureDB(X).Response Then _
                SystemDeltaT(X) = InitialTempArray(X) - CSng(TAmbient.Text)
        Next
        For FC = 1 To FCCount
            For X = 1 To SensorCount
                ' TestTempArray is read as one inner array per function, indexed (FC)(X) through
                ' late binding. Each inner array must reach sensor index SensorCount.
                If TemperatureDB(X).Response Then _
                SensorContribution(FC, X) = TestTempArray(FC)(X) - CSng(TAmbient.Text)
            Next
        Next
        For X = 1 To SensorCount
            If TemperatureDB(X).Response Then
                If SystemDeltaT(X) <> 0 Then
                    ' A rise is scaled by the headroom between ambient and the sensor's limit. For
                    ' example, with ambient 25, limit 100 and initial 70, the weighting is 45 / 75
                    ' = 0.6. When the raw initial temperature is not above 0, the fraction is
                    ' inverted instead. A zero rise gives 0 rather than dividing by it, while a
                    ' limit equal to ambient makes the Single division yield Infinity or NaN
                    ' rather than throw.
                    If InitialTempArray(X) > 0 Then
                        SystemWeighting(X) = SystemDeltaT(X) _
                            / (TemperatureDB(X).TemperatureLimit - CSng(TAmbient.Text))
                    Else
                        SystemWeighting(X) = (TemperatureDB(X).TemperatureLimit - CSng(TAmbient.Text)) / SystemDeltaT(X)
                    End If
                Else
                    SystemWeighting(X) = 0
                End If
            End If
        Next
        For FC = 1 To FCCount
            For X = 1 To SensorCount
                If TemperatureDB(X).Response Then
                    If SensorContribution(FC, X) <> 0 Then
                        ' Each function is scaled in the same way as the system value, with the
                        ' form chosen by the sign of the raw test temperature. Continuing the
                        ' example, a test temperature of 55 gives 30 / 75 = 0.4.
                        If TestTempArray(FC)(X) > 0 Then
                            FCNormalizedWeighting(FC, X) = SensorContribution(FC, X) / (TemperatureDB(X).TemperatureLimit - CSng(TAmbient.Text))
                        Else
                            FCNormalizedWeighting(FC, X) = (TemperatureDB(X).TemperatureLimit - CSng(TAmbient.Text)) / SensorContribution(FC, X)
                        End If
                    Else
                        FCNormalizedWeighting(FC, X) = 0
                    End If
                End If
            Next
        Next
        For X = 1 To SensorCount
            If TemperatureDB(X).Response Then
                For FC = 1 To FCCount
                    If SystemWeighting(X) <> 0 Then
                        ' With 0.6 and 0.4 the ratio is 1 - 0.4 / 0.6 = 0.333, and a function
                        ' whose rise equals the system rise gives 0.
                        FCRatio(FC, X) = (1 - FCNormalizedWeighting(FC, X) / SystemWeighting(X))
                        ' SOMETIMES OUR DESIRE IS FOR LITTLE EFFECT in ORDER TO
                        ' DETERMINE WHAT DATA IS REPRESENTING IDLE and/or
                        ' HARDWARE/SENSOR ELECTRICAL NOISE. THEREFOR SETTING
                        ' NEGATIVE RATIOS TO ZERO IS THE CORRECT APPROACH HERE.
                        If FCRatio(FC, X) < 0 Then FCRatio(FC, X) = 0
                    Else
                        FCRatio(FC, X) = 0
                    End If
                Next
            End If
        Next
        ' THE RATIOS ARE ADJUSTED TO 1.00 given that the
        ' deltaT's represent the maximum data for each thermocouple
        For X = 1 To SensorCount
            If TemperatureDB(X).Response Then
                'ONLY LOOK FOR THIS SENSOR RATIOS THAT ARE GREATER THAN
                'THIS INTIAL VALUE
                SensorRatioMax(X) = -1000
                ' Each sensor's ratios are divided by their largest value across functions, so the
                ' top function becomes 1.0; for example, 0.333 and 0.167 become 1.0 and 0.5.
                ' Ratios are already clipped at 0, so the -1000 seed is always replaced. A sensor
                ' whose ratios are all zero stays at zero, which avoids a division by zero.
                For FC = 1 To FCCount
                    If FCRatio(FC, X) > SensorRatioMax(X) Then _
                        SensorRatioMax(X) = FCRatio(FC, X)
                Next
                For FC = 1 To FCCount
                    If SensorRatioMax(X) = 0 Then
                        FCRatio(FC, X) = 0
                    Else
                        FCRatio(FC, X) = FCRatio(FC, X) / SensorRatioMax(X)
                    End If
                Next
            End If
        Next
        ' The result is a Single(FCCount, SensorCount) table indexed (function, sensor) and
        ' returned as Array.
        Return FCRatio
    End Function
    ''' <summary>
    ''' Divides each ratio by its function's relative noise, so quieter functions gain weight, then
    ''' scales each sensor back to a maximum of 1. Ratio is changed in place and the same array
    ''' object is returned. Any input must be indexable as (function, sensor), which the
    ''' CalculateWeightings result is.
    ''' </summary>
    Private Function ApplyAcoustics(ByRef Ratio As Array) As Array
        Dim X As Integer
        Dim FC As Integer
        Dim Amax As Single
        Dim Amin As Single
        Dim AcousticTemperatureScalingFactor(SensorCount) As Single
        Dim AcousticWeighting(FCCount) As Single

        ' The "No Acoustic Data" choice returns Ratio untouched, skipping both the acoustic
        ' division and the renormalization below.
        If WeightingUnits.SelectedItem = "No Acoustic Data" Then
            Return Ratio
        Else
            Amax = -10000
            For FC = 1 To FCCount
                ' Each function's reading comes from its Acoustics text box, and non-numeric text
                ' makes CSng throw.
                AcousticWeighting(FC) = CSng(Acoustics(FC).Text)
                If AcousticWeighting(FC) > Amax Then Amax = AcousticWeighting(FC)
            Next
            ' When no reading is positive, all readings are shifted so that the lowest becomes 0.
            ' For example, -10 and -4 become 0 and 6, Amax becomes 6, and the weights come out as
            ' 0 and 1.
            If Amax <= 0 Then
                Amin = 0
                For FC = 1 To FCCount
                    If AcousticWeighting(FC) < Amin Then Amin = AcousticWeighting(FC)
                Next
                For FC = 1 To FCCount
                    AcousticWeighting(FC) = AcousticWeighting(FC) + (-Amin)
                Next
                Amax = Amax - Amin
            End If
            For FC = 1 To FCCount
                ' Noise is taken relative to the loudest function. Example: readings 30 and 40
                ' give 0.75 and 1.0. Readings that are all zero are equally loud: 1.0 each.
                If Amax = 0 Then AcousticWeighting(FC) = 1 Else AcousticWeighting(FC) = AcousticWeighting(FC) / Amax
            Next
        End If

        For X = 1 To SensorCount
            For FC = 1 To FCCount
                ' A function with zero acoustic weight gets ratio 0 for every sensor. Otherwise,
                ' dividing by a weight below 1 raises the ratio: 0.5 with a weight of 0.75 becomes
                ' 0.667. This loop also covers sensors that do not respond.
                If AcousticWeighting(FC) = 0 Then
                    Ratio(FC, X) = 0
                Else
                    Ratio(FC, X) = Ratio(FC, X) / AcousticWeighting(FC)
                End If
            Next
        Next
        For X = 1 To SensorCount
            If TemperatureDB(X).Response Then
                ' Each responding sensor is renormalized so its largest ratio is 1 again, because
                ' the division can push ratios above 1. For example, 0.667 and 1.333 become 0.5
                ' and 1.0, and an all-zero sensor stays at zero.
                AcousticTemperatureScalingFactor(X) = -1000
                For FC = 1 To FCCount
                    If Ratio(FC, X) > AcousticTemperatureScalingFactor(X) Then AcousticTemperatureScalingFactor(X) = Ratio(FC, X)
                Next
                For FC = 1 To FCCount
                    If AcousticTemperatureScalingFactor(X) = 0 Then
                        Ratio(FC, X) = 0
                    Else
                        Ratio(FC, X) = Ratio(FC, X) / AcousticTemperatureScalingFactor(X)
                    End If
                Next
            End If
        Next

        Return Ratio

    End Function

#End Region

End Class
