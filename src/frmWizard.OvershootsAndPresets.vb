' Keeps rolling-window statistics for fan PWM and fan RPM, and measures how a test run behaved by
' scanning the points plotted on frmPlot. ProcessPWMSample and ProcessRPMSample fold one new
' reading into a ring buffer of STABLE_WINDOW_SIZE slots held in PWMDB or RPMDB, then clear
' FreshSample. The Find functions read plotted channels from a caller-given start point up to
' PointCounter - 1, so they depend on ClearPlots having reset PointCounter before a run. The
' remaining routines keep the gain preset buttons in step with the sliders, validate text-box
' input, animate the sliders and put the UI back after an aborted test.
Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "Data Structures"



#Region "Custom Functions"
    ''' <summary>
    ''' Updates the ring buffer for one fan controller by swapping the oldest sample for the new
    ''' one, keeping a running sum and a running sum of squares so the average and deviation take no
    ''' loop. The average always divides by STABLE_WINDOW_SIZE, even before that many samples have
    ''' been written, so slots not yet filled still count.
    ''' </summary>
    Private Sub ProcessPWMSample(ByVal Index As Integer)
        Dim NewSample As Single
        Dim NewIndex As Integer
        Dim SumSqDev As Single
        Dim OldestIndex As Integer
        Dim PWMValues(FCCount) As Single
        ' ReadFCPWM returns readings for every controller, but only the entry at Index is used.
        PWMValues = ReadFCPWM()
        NewSample = PWMValues(Index)
        ' Advances the write slot around the ring. For example, with a window of 10 and
        ' CurrentSample 9, NewIndex becomes 0 and OldestIndex becomes 1.
        NewIndex = (PWMDB(Index).CurrentSample + 1) Mod STABLE_WINDOW_SIZE
        OldestIndex = (NewIndex + 1) Mod STABLE_WINDOW_SIZE
        PWMDB(Index).CurrentSample = NewIndex
        ' Slot NewIndex still holds the oldest sample, so it is taken out of both running totals
        ' before it is overwritten.
        PWMDB(Index).PWMSum = PWMDB(Index).PWMSum - PWMDB(Index).PWMSamples(NewIndex)
        PWMDB(Index).PWMSumSq = PWMDB(Index).PWMSumSq - PWMDB(Index).PWMSamples(NewIndex) ^ 2
        PWMDB(Index).PWMSamples(NewIndex) = NewSample
        PWMDB(Index).PWMSum = PWMDB(Index).PWMSum + NewSample
        PWMDB(Index).PWMSumSq = PWMDB(Index).PWMSumSq + NewSample ^ 2
        PWMDB(Index).PWMAvg = PWMDB(Index).PWMSum / STABLE_WINDOW_SIZE
        ' Slope is the newest sample minus the oldest one left, divided by the window size. For
        ' example, new 60, oldest 40 and a window of 10 give 2.
        PWMDB(Index).PWMSlope = (NewSample - PWMDB(Index).PWMSamples(OldestIndex)) / STABLE_WINDOW_SIZE
        ' Uses sum of squares minus N times the mean squared. For example, samples 2 and 4 with N
        ' = 2 give 20 - 2 × 9 = 2, so the deviation is sqrt(2 / 2) = 1.
        SumSqDev = PWMDB(Index).PWMSumSq - STABLE_WINDOW_SIZE * PWMDB(Index).PWMAvg ^ 2
        ' Single-precision rounding can leave the difference slightly below zero. Clamping it
        ' keeps Math.Sqrt from returning NaN.
        If SumSqDev < 0 Then
            SumSqDev = 0
        End If
        PWMDB(Index).PWMStDev = Math.Sqrt(SumSqDev / STABLE_WINDOW_SIZE)
        FreshSample = False
    End Sub

    ''' <summary>
    ''' Uses the same ring-buffer algorithm as ProcessPWMSample, applied to the RPM of fan
    ''' DtsAssocFan and kept in the single RPMDB record.
    ''' </summary>
    Private Sub ProcessRPMSample()
        Dim FanRPMs As Array = ReadFanRPM()
        Dim NewSample As Single
        Dim NewIndex As Integer
        Dim SumSqDev As Single
        Dim OldestIndex As Integer
        NewSample = FanRPMs(DtsAssocFan)
        NewIndex = (RPMDB.CurrentSample + 1) Mod STABLE_WINDOW_SIZE
        OldestIndex = (NewIndex + 1) Mod STABLE_WINDOW_SIZE
        RPMDB.CurrentSample = NewIndex
        RPMDB.RPMSum = RPMDB.RPMSum - RPMDB.RPMSamples(NewIndex)
        RPMDB.RPMSumSq = RPMDB.RPMSumSq - RPMDB.RPMSamples(NewIndex) ^ 2
        RPMDB.RPMSamples(NewIndex) = NewSample
        RPMDB.RPMSum = RPMDB.RPMSum + NewSample
        RPMDB.RPMSumSq = RPMDB.RPMSumSq + NewSample ^ 2
        RPMDB.RPMAvg = RPMDB.RPMSum / STABLE_WINDOW_SIZE
        RPMDB.RPMSlope = (NewSample - RPMDB.RPMSamples(OldestIndex)) / STABLE_WINDOW_SIZE
        SumSqDev = RPMDB.RPMSumSq - STABLE_WINDOW_SIZE * RPMDB.RPMAvg ^ 2
        If SumSqDev < 0 Then
            SumSqDev = 0
        End If
        RPMDB.RPMStDev = Math.Sqrt(SumSqDev / STABLE_WINDOW_SIZE)
        ' Reads the temperature samples stored at the same slot number as the new RPM sample. The
        ' target therefore matches the current temperatures only if those temperature buffers
        ' advance in step with RPMDB. The throttle limit passed on is one degree below
        ' CpuTthrottle.
        RPMDB.RPMDTSTarget = TargetRpm(TemperatureDB(CPUSensor).TemperatureSamples(NewIndex), TemperatureDB(DtsAmbTempSensor + 1).TemperatureSamples(NewIndex), CpuTcontrol, CpuTthrottle - 1)
        FreshSample = False
    End Sub

    ''' <summary>
    ''' Sets each existing controller, up to eight, to the minimum duty typed in its box.
    ''' Controllers at or beyond FCCount are left untouched. CInt throws on text that doesn't
    ''' convert, and it rounds halves to even, so "20.5" becomes 20.
    ''' </summary>
    Public Sub SetFansToMin()
        If FCCount >= 1 Then
            SetPWMDuty(0, CInt(Fan1MinDC.Text))
        End If
        If FCCount >= 2 Then
            SetPWMDuty(1, CInt(Fan2MinDC.Text))
        End If
        If FCCount >= 3 Then
            SetPWMDuty(2, CInt(Fan3MinDC.Text))
        End If
        If FCCount >= 4 Then
            SetPWMDuty(3, CInt(Fan4MinDC.Text))
        End If
        If FCCount >= 5 Then
            SetPWMDuty(4, CInt(Fan5MinDC.Text))
        End If
        If FCCount >= 6 Then
            SetPWMDuty(5, CInt(Fan6MinDC.Text))
        End If
        If FCCount >= 7 Then
            SetPWMDuty(6, CInt(Fan7MinDC.Text))
        End If
        If FCCount >= 8 Then
            SetPWMDuty(7, CInt(Fan8MinDC.Text))
        End If
    End Sub

    ''' <summary>
    ''' Returns, per sensor, how far the plotted peak rose above that sensor's rolling average,
    ''' never below 0. For example, a peak of 72 against an average of 65 gives 7. Index 0 and
    ''' sensors without Response stay 0. If the scanned range is empty, MaxTemp stays -1000 and the
    ''' clamp yields 0.
    ''' </summary>
    Private Function FindTempOvershoot(ByVal StartPoint As Integer) As Array
        Dim Point As Integer
        Dim MaxTemp As Single
        Dim Overshoot(SensorCount) As Single
        For Sensor As Integer = 1 To SensorCount
            Dim Temp As Single
            MaxTemp = -1000
            If TemperatureDB(Sensor).Response Then
                ' The final STABLE_WINDOW_SIZE points are left out of the peak search. Plot
                ' channels are zero-based, hence Sensor - 1.
                For Point = StartPoint To PointCounter - 1 - STABLE_WINDOW_SIZE
                    Temp = My.Forms.frmPlot.Temperature.get_Channel(Sensor - 1).DataY(Point)
                    If Temp > MaxTemp Then
                        MaxTemp = Temp
                    End If
                Next
                Overshoot(Sensor) = MaxTemp - TemperatureDB(Sensor).TemperatureAvg
                If Overshoot(Sensor) < 0 Then
                    Overshoot(Sensor) = 0
                End If
            End If
        Next
        Return Overshoot
    End Function

    ''' <summary>
    ''' Works out PWM overshoot against the mean of the last STABLE_WINDOW_SIZE plotted points
    ''' rather than a rolling average. For example, a peak of 80 with a final-window mean of 55
    ''' gives 25. This needs PointCounter to be at least STABLE_WINDOW_SIZE, or the second loop
    ''' reads before point 0.
    ''' </summary>
    Private Function FindPWMOvershoot(ByVal StartPoint As Integer) As Array
        Dim Point, Fan As Integer
        Dim MaxPWM As Single
        Dim Overshoot(FCCount) As Single
        Dim StableAvg, StableSum, PWM As Single
        For Fan = 1 To FCCount
            MaxPWM = -1000
            StableSum = 0
            For Point = StartPoint To PointCounter - 1 - STABLE_WINDOW_SIZE
                PWM = My.Forms.frmPlot.FanPWM.get_Channel(Fan - 1).DataY(Point)
                If PWM > MaxPWM Then
                    MaxPWM = PWM
                End If
            Next
            ' Sums exactly STABLE_WINDOW_SIZE trailing points, matching the divisor below.
            For Point = PointCounter - STABLE_WINDOW_SIZE To PointCounter - 1
                StableSum = StableSum + My.Forms.frmPlot.FanPWM.get_Channel(Fan - 1).DataY(Point)
            Next
            StableAvg = StableSum / STABLE_WINDOW_SIZE
            Overshoot(Fan) = MaxPWM - StableAvg
            If Overshoot(Fan) < 0 Then
                Overshoot(Fan) = 0
            End If
        Next
        Return Overshoot
    End Function

    ''' <summary>
    ''' Returns the largest amount by which actual RPM ran above the target, never below 0. Channel
    ''' FanCount on the RPM plot holds the target trace, one past the fan channels (ClearPlots
    ''' clears FanCount + 1 channels). Unlike the temperature and PWM scans, this one includes the
    ''' final points. For example, actual 1500 against a target of 1400 gives 100.
    ''' </summary>
    Private Function FindRPMOvershootDTS(ByVal StartPoint As Integer) As Single
        Dim Point As Integer
        Dim MaxDiff As Single = -1000
        Dim Overshoot, ActualRPM As Single
        For Point = StartPoint To PointCounter - 1
            Dim TargetValue As Single
            ActualRPM = My.Forms.frmPlot.FanRPM.get_Channel(DtsAssocFan).DataY(Point)
            TargetValue = My.Forms.frmPlot.FanRPM.get_Channel(FanCount).DataY(Point)
            If ActualRPM - TargetValue > MaxDiff Then
                MaxDiff = ActualRPM - TargetValue
            End If
        Next
        Overshoot = MaxDiff
        If Overshoot < 0 Then
            Overshoot = 0
        End If
        Return Overshoot
    End Function

    ''' <summary>
    ''' Mean absolute gap between actual and target RPM over the scanned points. For example, gaps
    ''' of -50 and +30 give (50 + 30) / 2 = 40. The initial -1000 is always overwritten.
    ''' </summary>
    Private Function FindRPMaveDTS(ByVal StartPoint As Integer) As Single
        Dim AveDiff As Single = -1000
        Dim Point As Integer
        Dim DiffSum As Single = 0
        Dim ActualRPM, TargetValue As Single
        Dim PointCount As Integer = PointCounter - StartPoint
        For Point = StartPoint To PointCounter - 1
            ActualRPM = My.Forms.frmPlot.FanRPM.get_Channel(DtsAssocFan).DataY(Point)
            TargetValue = My.Forms.frmPlot.FanRPM.get_Channel(FanCount).DataY(Point)
            DiffSum += Math.Abs(ActualRPM - TargetValue)
        Next
        ' PointCount is the number of points summed. With no points this is floating division,
        ' giving NaN rather than an exception.
        AveDiff = DiffSum / Math.Abs(PointCount)
        Return AveDiff
    End Function

    ''' <summary>
    ''' Counts the plotted CPU temperature points at or above the throttle temperature. The result
    ''' is a number of points, returned as Single. A negative reading from GetCPUTthrottle is
    ''' treated as an error: a message box appears on every call, and 105 is used instead.
    ''' </summary>
    Private Function FindThrottleTime(ByVal startpoint As Integer) As Single
        Dim Point As Integer
        Dim ThrottleCount As Integer = 0
        Dim ThrottleTemp As Single = GetCPUTthrottle()
        If ThrottleTemp < 0 Then
            MsgBox("Error reading CPU throttle temperature, Tuning Wizard will assuming 105C", MsgBoxStyle.OkOnly)
            ThrottleTemp = 105
        End If
        For Point = startpoint To PointCounter - 1
            ' Temperature plot channels are zero-based while sensor numbers start at 1, hence
            ' CPUSensor - 1.
            If My.Forms.frmPlot.Temperature.get_Channel(CPUSensor - 1).DataY(Point) >= ThrottleTemp Then
                ThrottleCount = ThrottleCount + 1
            End If
        Next
        Return ThrottleCount
    End Function

    Private Sub CheckGainPreset()
        Gain11.Checked = False
        Gain12.Checked = False
        Gain13.Checked = False
        Gain14.Checked = False
        Gain21.Checked = False
        Gain22.Checked = False
        Gain23.Checked = False
        Gain24.Checked = False
        Gain31.Checked = False
        Gain32.Checked = False
        Gain33.Checked = False
        Gain34.Checked = False
        Gain41.Checked = False
        Gain42.Checked = False
        Gain43.Checked = False
        Gain44.Checked = False
        ' Row 1 shares P 200 and I 1000. Its D rises from 2670 to 8000 across the columns.
        If Proportional.Value = 200 And Integral.Value = 1000 And Derivative.Value = 2670 Then
            Gain11.Checked = True
        End If
        If Proportional.Value = 200 And Integral.Value = 1000 And Derivative.Value = 4000 Then
            Gain12.Checked = True
        End If
        If Proportional.Value = 200 And Integral.Value = 1000 And Derivative.Value = 6000 Then
            Gain13.Checked = True
        End If
        If Proportional.Value = 200 And Integral.Value = 1000 And Derivative.Value = 8000 Then
            Gain14.Checked = True
        End If
        If Proportional.Value = 150.0 And Integral.Value = 750.0 And Derivative.Value = 2000 Then
            Gain21.Checked = True
        End If
        If Proportional.Value = 150.0 And Integral.Value = 750.0 And Derivative.Value = 3000 Then
            Gain22.Checked = True
        End If
        If Proportional.Value = 150.0 And Integral.Value = 750.0 And Derivative.Value = 4500 Then
            Gain23.Checked = True
        End If
        If Proportional.Value = 150.0 And Integral.Value = 750.0 And Derivative.Value = 6000 Then
            Gain24.Checked = True
        End If
        If Proportional.Value = 100 And Integral.Value = 500 And Derivative.Value = 1330 Then
            Gain31.Checked = True
        End If
        If Proportional.Value = 100 And Integral.Value = 500 And Derivative.Value = 2000 Then
            Gain32.Checked = True
        End If
        If Proportional.Value = 100 And Integral.Value = 500 And Derivative.Value = 3000 Then
            Gain33.Checked = True
        End If
        If Proportional.Value = 100 And Integral.Value = 500 And Derivative.Value = 4000 Then
            Gain34.Checked = True
        End If
        If Proportional.Value = 67.0 And Integral.Value = 333.0 And Derivative.Value = 889.0 Then
            Gain41.Checked = True
        End If
        If Proportional.Value = 67.0 And Integral.Value = 333.0 And Derivative.Value = 1330 Then
            Gain42.Checked = True
        End If
        If Proportional.Value = 67.0 And Integral.Value = 333.0 And Derivative.Value = 2000 Then
            Gain43.Checked = True
        End If
        If Proportional.Value = 67.0 And Integral.Value = 333.0 And Derivative.Value = 2670 Then
            Gain44.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same preset table and logic as CheckGainPreset, applied to the RPM sliders and the
    ''' DTS preset buttons.
    ''' </summary>
    Private Sub CheckDTSGainPreset()
        DTSGain11.Checked = False
        DTSGain12.Checked = False
        DTSGain13.Checked = False
        DTSGain14.Checked = False
        DTSGain21.Checked = False
        DTSGain22.Checked = False
        DTSGain23.Checked = False
        DTSGain24.Checked = False
        DTSGain31.Checked = False
        DTSGain32.Checked = False
        DTSGain33.Checked = False
        DTSGain34.Checked = False
        DTSGain41.Checked = False
        DTSGain42.Checked = False
        DTSGain43.Checked = False
        DTSGain44.Checked = False
        If ProportionalRPM.Value = 200 And IntegralRPM.Value = 1000 And DerivativeRPM.Value = 2670 Then
            DTSGain11.Checked = True
        End If
        If ProportionalRPM.Value = 200 And IntegralRPM.Value = 1000 And DerivativeRPM.Value = 4000 Then
            DTSGain12.Checked = True
        End If
        If ProportionalRPM.Value = 200 And IntegralRPM.Value = 1000 And DerivativeRPM.Value = 6000 Then
            DTSGain13.Checked = True
        End If
        If ProportionalRPM.Value = 200 And IntegralRPM.Value = 1000 And DerivativeRPM.Value = 8000 Then
            DTSGain14.Checked = True
        End If
        If ProportionalRPM.Value = 150.0 And IntegralRPM.Value = 750.0 And DerivativeRPM.Value = 2000 Then
            DTSGain21.Checked = True
        End If
        If ProportionalRPM.Value = 150.0 And IntegralRPM.Value = 750.0 And DerivativeRPM.Value = 3000 Then
            DTSGain22.Checked = True
        End If
        If ProportionalRPM.Value = 150.0 And IntegralRPM.Value = 750.0 And DerivativeRPM.Value = 4500 Then
            DTSGain23.Checked = True
        End If
        If ProportionalRPM.Value = 150.0 And IntegralRPM.Value = 750.0 And DerivativeRPM.Value = 6000 Then
            DTSGain24.Checked = True
        End If
        If ProportionalRPM.Value = 100 And IntegralRPM.Value = 500 And DerivativeRPM.Value = 1330 Then
            DTSGain31.Checked = True
        End If
        If ProportionalRPM.Value = 100 And IntegralRPM.Value = 500 And DerivativeRPM.Value = 2000 Then
            DTSGain32.Checked = True
        End If
        If ProportionalRPM.Value = 100 And IntegralRPM.Value = 500 And DerivativeRPM.Value = 3000 Then
            DTSGain33.Checked = True
        End If
        If ProportionalRPM.Value = 100 And IntegralRPM.Value = 500 And DerivativeRPM.Value = 4000 Then
            DTSGain34.Checked = True
        End If
        If ProportionalRPM.Value = 67.0 And IntegralRPM.Value = 333.0 And DerivativeRPM.Value = 889.0 Then
            DTSGain41.Checked = True
        End If
        If ProportionalRPM.Value = 67.0 And IntegralRPM.Value = 333.0 And DerivativeRPM.Value = 1330 Then
            DTSGain42.Checked = True
        End If
        If ProportionalRPM.Value = 67.0 And IntegralRPM.Value = 333.0 And DerivativeRPM.Value = 2000 Then
            DTSGain43.Checked = True
        End If
        If ProportionalRPM.Value = 67.0 And IntegralRPM.Value = 333.0 And DerivativeRPM.Value = 2670 Then
            DTSGain44.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the text parses as a Single inside the inclusive limits. For example,
    ''' "120" with limits 0 and 100 returns False. A Nothing argument throws at Contains.
    ''' </summary>
    Private Function CheckBoxData(ByVal BoxData As String, ByVal LowerLimit As Single, ByVal UpperLimit As Single) As Boolean
        ' Replace removes every "%" wherever it appears, so "5%0" is checked as 50.
        If BoxData.Contains("%") Then
            BoxData = Replace(BoxData, "%", String.Empty)
        End If
        Dim Value As Single
        ' Decimals and thousands separators pass, an empty box is rejected; both limits are
        ' inclusive. Any "%" is stripped first, so "50%" is checked as 50.
        Dim Valid As Boolean = Single.TryParse(BoxData, Value)
        If Valid Then
            If Value >= LowerLimit And Value <= UpperLimit Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps a temperature-usage label to its TempUsage value by exact text. A description outside
    ''' these cases falls out of the Select with no Return, so the function returns Integer's
    ''' default of 0.
    ''' </summary>
    Private Function FindCorrectTempIndex(ByVal Description As String) As Integer
        Select Case Description
            Case "Other/Unknown"
                Return TempUsage.QST_OTHER_UNKNOWN
            Case "VR"
                Return TempUsage.QST_VR_TEMP
            Case "Memory"
                Return TempUsage.QST_MEM_TEMP
            Case "Motherboard"
                Return TempUsage.QST_MOBO_AMBIENT_TEMP
            Case "Ambient"
                Return TempUsage.QST_SYS_AMBIENT_TEMP
            Case "CPU Inlet"
                Return TempUsage.QST_CPU_INLET_TEMP
            Case "System Inlet"
                Return TempUsage.QST_SYS_INLET_TEMP
            Case "System Outlet"
                Return TempUsage.QST_SYS_OUTLET_TEMP
            Case "PSU Internal"
                Return TempUsage.QST_PSU_TEMP
            Case "PSU Inlet"
                Return TempUsage.QST_PSU_INLET_TEMP
            Case "PSU Outlet"
                Return TempUsage.QST_PSU_OUTLET_TEMP
            Case "Hard Drive"
                Return TempUsage.QST_HARD_DRIVE_TEMP
            Case "GPU"
                Return TempUsage.QST_GPU_TEMP
            Case "IOH"
                Return TempUsage.QST_IOH_TEMP
            Case "PCH"
                Return TempUsage.QST_PCH_TEMP
        End Select
    End Function

    ''' <summary>
    ''' Puts the weighting step back after an abort. The button reads "Recalculate" once
    ''' CalculateFlag is set, and Next is enabled in both branches. The sample timer is stopped
    ''' before max power ends, so no more points are plotted. Every controller (numbered from 0) is
    ''' then handed back to automatic control.
    ''' </summary>
    Private Sub AbortWeighting()
        If CalculateFlag Then
            CalculateButton.Text = "Recalculate Weights"
            NextButton.Enabled = True
        Else
            CalculateButton.Text = "Calculate Weights"
            NextButton.Enabled = True
        End If
        CalculateButton.ForeColor = Color.Green
        BackButton.Enabled = True
        ProgressBar1.Value = ProgressBar1.Minimum
        EndLogging()
        PlotSampleTimer.Enabled = False
        StopMaxPower()
        For Fan As Integer = 1 To FCCount
            SetPWMAuto(Fan - 1)
        Next
        My.Forms.frmPlot.Visible = False
    End Sub

    ''' <summary>
    ''' Unlike AbortWeighting, this leaves the fans as they are and enables Next only when
    ''' GainTestFlag is already set.
    ''' </summary>
    Private Sub AbortGainTest()
        If GainTestFlag Then
            TestGains.Text = "Retest Temperature Gains"
            NextButton.Enabled = True
        Else
            TestGains.Text = "Test Temperature Gains"
        End If
        TestGains.ForeColor = Color.Green
        EndLogging()
        PlotSampleTimer.Enabled = False
        StopMaxPower()
        ProgressBar2.Value = 0
        My.Forms.frmPlot.Visible = False
    End Sub

    ''' <summary>
    ''' Mirrors AbortGainTest for the DTS RPM gain test, using its own flag, button and progress
    ''' bar.
    ''' </summary>
    Private Sub AbortDTSGainTest()
        If DTSGainTestFlag Then
            TestDTSGains.Text = "Retest DTS RPM Gains"
            NextButton.Enabled = True
        Else
            TestDTSGains.Text = "Test DTS RPM Gains"
        End If
        TestDTSGains.ForeColor = Color.Green
        EndLogging()
        PlotSampleTimer.Enabled = False
        StopMaxPower()
        DTSProgressBar2.Value = 0
        My.Forms.frmPlot.Visible = False
    End Sub

    ''' <summary>
    ''' Resets every plot channel and PointCounter so the Find functions scan only points from the
    ''' next run. The loops cover SensorCount + 1 temperature channels, FCCount PWM channels and
    ''' FanCount + 1 RPM channels, the last one being the target trace.
    ''' </summary>
    Private Sub ClearPlots()
        Dim Fan, Pwm As Integer
        For Sensor As Integer = 0 To SensorCount
            My.Forms.frmPlot.Temperature.get_Channel(Sensor).Count = 0
        Next
        For Pwm = 1 To FCCount
            My.Forms.frmPlot.FanPWM.get_Channel(Pwm - 1).Count = 0
        Next
        For Fan = 1 To FanCount + 1
            My.Forms.frmPlot.FanRPM.get_Channel(Fan - 1).Count = 0
        Next
        ' Hides the temperature limit line TLimit along with the data.
        My.Forms.frmPlot.Temperature.get_Limit(TLimit).Visible = False
        My.Forms.frmPlot.Temperature.ClearAllData()
        My.Forms.frmPlot.FanPWM.ClearAllData()
        My.Forms.frmPlot.FanRPM.ClearAllData()
        PointCounter = 0
        My.Forms.frmPlot.Temperature.get_XAxis(0).Span = 120
        My.Forms.frmPlot.FanRPM.get_XAxis(0).Span = 120
        My.Forms.frmPlot.FanPWM.get_XAxis(0).Span = 120
        ' The timer restarts only after PointCounter is zeroed, so the first new point lands at
        ' index 0. Each axis shows a 120-point span.
        PlotSampleTimer.Enabled = True
        If Cursor1On Then
            My.Forms.frmPlot.Temperature.get_DataCursor(CursorIndex1).Visible = False
        End If
        If Cursor2On Then
            My.Forms.frmPlot.Temperature.get_DataCursor(CursorIndex2).Visible = False
        End If
        If Cursor3On Then
            My.Forms.frmPlot.Temperature.get_DataCursor(CursorIndex3).Visible = False
        End If
        ' Lets the cleared plots and hidden cursors repaint before the caller continues.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves the three PID sliders to the given values in 1000 equal steps. Each running Single
    ''' total is rounded with CInt before it is assigned. For example, moving P from 100 to 200 adds
    ''' 0.1 per step. DoEvents runs on every step, so other UI events can fire while the sliders
    ''' move.
    ''' </summary>
    Private Sub AnimateSliders(ByVal P As Single, ByVal I As Single, ByVal D As Single)
        Dim StepIndex As Integer
        Dim DValue, DStep, IValue, IStep, PValue, PStep As Single
        Dim Steps As Integer = 1000
        PStep = (P - Proportional.Value) / Steps
        IStep = (I - Integral.Value) / Steps
        DStep = (D - Derivative.Value) / Steps
        PValue = Proportional.Value
        IValue = Integral.Value
        DValue = Derivative.Value
        For StepIndex = 1 To Steps
            PValue += PStep
            IValue += IStep
            DValue += DStep
            Proportional.Value = CInt(PValue)
            Integral.Value = CInt(IValue)
            Derivative.Value = CInt(DValue)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Uses the same animation as AnimateSliders, applied to the RPM sliders used by the DTS gain
    ''' test.
    ''' </summary>
    Private Sub AnimateDTSSliders(ByVal P As Single, ByVal I As Single, ByVal D As Single)
        Dim StepIndex As Integer
        Dim DValue, DStep, IValue, IStep, PValue, PStep As Single
        Dim Steps As Integer = 1000
        PStep = (P - ProportionalRPM.Value) / Steps
        IStep = (I - IntegralRPM.Value) / Steps
        DStep = (D - DerivativeRPM.Value) / Steps
        PValue = ProportionalRPM.Value
        IValue = IntegralRPM.Value
        DValue = DerivativeRPM.Value
        For StepIndex = 1 To Steps
            PValue += PStep
            IValue += IStep
            DValue += DStep
            ProportionalRPM.Value = CInt(PValue)
            IntegralRPM.Value = CInt(IValue)
            DerivativeRPM.Value = CInt(DValue)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Each close of this form runs KillMe first. The CancelEventArgs are not touched, so the close
    ''' is never cancelled here.
    ''' </summary>
    Private Sub frmMain_closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        KillMe()
    End Sub
#End Region
#End Region

End Class
