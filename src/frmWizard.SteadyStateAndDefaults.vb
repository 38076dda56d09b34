' Waits for temperatures and fan PWM values to settle, and fills the wizard's sensor and fan
' panels with defaults read from the hardware layer. LoadpnlTempDefaults sets each TemperatureDB
' entry's Response flag and TemperatureLimit. WaitForSteadyState later uses those values to decide
' which sensors to sample, abort on or count as passing, and SkipWeighting uses them to decide
' which grid cells to rewrite. WaitForSteadyState first fills a window of STABLE_WINDOW_SIZE
' samples, then keeps taking samples until every counted channel is flat and quiet, a limit is
' exceeded or the deadline passes. Each sample is taken only after the shared FreshSample flag is
' seen True, and UI messages are pumped while waiting.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports iPlotLibrary

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    'Defines


    Private Function WaitForSteadyState(ByVal CPUOnly As Boolean, ByVal TempAbort As Boolean) As Integer
        ' Returns one ReturnCodes value. The search has two phases: a fill pass that loads a full
        ' window into every database so slopes and deviations have enough data, then an open loop
        ' that runs until a return. With CPUOnly the decision rests on CPUSensor and all fans;
        ' otherwise it rests on every responding sensor and all fans.
        Dim TimeOut As Date
        Dim Gap As Integer
        Dim FC As Integer
        Dim PWMSTEADY As Integer
        Dim CPUTempSteady As Boolean
        Dim TEMPSTEADY As Integer
        Dim TEMPCHK_PASS As Integer
        Dim TempCount As Integer

        'Pass/Abort
        '1 = Pass
        '2 = Timeout
        '3 = Tempabort

        'Initialize
        TEMPCHK_PASS = 0
        TEMPSTEADY = 0
        ' The deadline is set once at entry, so the time spent filling the window counts against
        ' STABLE_TIMEOUT, even though only the second phase tests it.
        TimeOut = Now.AddSeconds(STABLE_TIMEOUT)

        ' This branch reads only CPUSensor among the temperature sensors and does not consult its
        ' Response flag.
        If CPUOnly = True Then
            'Init CPU Temperature Database
            InitTemperatureDB(CPUSensor)

            For FC = 1 To FCCount
                InitPWMDB(FC)
            Next FC

            ' On wizard page 11 the RPM data and one extra temperature entry are also initialised
            ' and fed, but neither takes part in the steady-state decision. DtsAmbTempSensor is
            ' offset by one before it indexes TemperatureDB.
            If (CurrentPage = 11) Then
                InitRPMDB()
                InitTemperatureDB(DtsAmbTempSensor + 1)
            End If

            ' Fill pass: exactly STABLE_WINDOW_SIZE fresh samples are processed, with no timeout
            ' test, so this phase can only end early on a temperature abort.
            For Gap = 0 To STABLE_WINDOW_SIZE - 1
                ' Blocks until the sample source reports a new reading, sleeping 100 ms per poll
                ' and calling DoEvents so the form keeps repainting and handling events. This
                ' method only reads FreshSample and never writes it.
                Do Until FreshSample = True
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop

                'Process CPU temperature
                ProcessTemperatureSample(CPUSensor)

                For FC = 1 To FCCount
                    ProcessPWMSample(FC)
                Next FC

                If (CurrentPage = 11) Then
                    ProcessTemperatureSample(DtsAmbTempSensor + 1)
                    ProcessRPMSample()
                End If

                If TempAbort = True Then
                    ' During the fill the abort test reads slot Gap of the sample array, which is
                    ' the slot for this pass of the window.
                    If TemperatureDB(CPUSensor).TemperatureSamples(Gap) > TemperatureDB(CPUSensor).TemperatureLimit Then
                        'Temperature abort
                        Return ReturnCodes.TEMPLIMIT_EXCEEDED
                    End If
                End If

            Next Gap

            'Wait for steady state
            Do
                ' Both verdicts are rebuilt from scratch on every sample, so a channel that drifts
                ' out of its band after settling stops counting again.
                CPUTempSteady = False
                PWMSTEADY = 0
                Do Until FreshSample = True
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop

                'Process CPU temperature
                ProcessTemperatureSample(CPUSensor)


                If TempAbort = True Then
                    ' After the fill, the newest reading is taken from slot CurrentSample, not
                    ' Gap.
                    If TemperatureDB(CPUSensor).TemperatureSamples(TemperatureDB(CPUSensor).CurrentSample) > TemperatureDB(CPUSensor).TemperatureLimit Then
                        'Temperature abort
                        Return ReturnCodes.TEMPLIMIT_EXCEEDED
                    End If
                End If

                ' The temperature abort is tested before the deadline, so a reading over the limit
                ' wins over a timeout on the same sample. The deadline is tested before the steady
                ' test, so a channel set that settles only after the deadline still yields
                ' TIMELIMIT_EXCEEDED.
                If Now > TimeOut Then
                    'Timeout
                    Return ReturnCodes.TIMELIMIT_EXCEEDED
                End If

                ' The bounds are strict: a slope exactly equal to +TEMP_STABLE_SLOPE or
                ' -TEMP_STABLE_SLOPE, or a deviation equal to TEMP_STABLE_STDEV, does not count as
                ' steady.
                If (TemperatureDB(CPUSensor).TemperatureSlope < +TEMP_STABLE_SLOPE) And (TemperatureDB(CPUSensor).TemperatureSlope > -TEMP_STABLE_SLOPE) And (TemperatureDB(CPUSensor).TemperatureStDev < TEMP_STABLE_STDEV) Then CPUTempSteady = True


                For FC = 1 To FCCount
                    ProcessPWMSample(FC)

                    ' Each fan whose slope and deviation fall inside the PWM bands adds one. Fans
                    ' are processed here only after the abort and timeout tests pass, so an early
                    ' return leaves that sample unprocessed for the fans.
                    If (PWMDB(FC).PWMSlope < +PWM_STABLE_SLOPE) And (PWMDB(FC).PWMSlope > -PWM_STABLE_SLOPE) And (PWMDB(FC).PWMStDev < PWM_STABLE_STDEV) Then PWMSTEADY = PWMSTEADY + 1
                Next FC

                If (CurrentPage = 11) Then
                    ProcessRPMSample()
                End If

                ' All fans must pass on the same sample. For example, with FCCount = 3 and two
                ' fans in band, PWMSTEADY is 2 and the loop waits for another sample.
                If (CPUTempSteady = True) And (PWMSTEADY = FCCount) Then
                    'Steady state detected
                    Return ReturnCodes.STEADYSTATE_ACHIEVED
                End If
            Loop
        Else
            'Init Temperature Databases
            For TempCount = 1 To SensorCount
                ' Every sensor up to SensorCount is initialised, including those marked
                ' non-responding; the Response flag filters them out later.
                InitTemperatureDB(TempCount)
            Next TempCount

            'Init PWM Databases
            For FC = 1 To FCCount
                InitPWMDB(FC)
            Next FC

            'Clear queues
            For Gap = 0 To STABLE_WINDOW_SIZE - 1
                Do Until FreshSample = True
                    My.Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop

                'Process CPU temperatures
                For TempCount = 1 To SensorCount
                    ' Only sensors with Response = True are sampled and tested against their
                    ' limit. The others are skipped silently for the whole fill.
                    If TemperatureDB(TempCount).Response = True Then ProcessTemperatureSample(TempCount)
                    If TempAbort = True And TemperatureDB(TempCount).Response = True Then
                        If TemperatureDB(TempCount).TemperatureSamples(Gap) > TemperatureDB(TempCount).TemperatureLimit Then
                            'Temperature abort
                            Return ReturnCodes.TEMPLIMIT_EXCEEDED
                        End If
                    End If
                Next TempCount

                'Process PWMs
                For FC = 1 To FCCount
                    ProcessPWMSample(FC)
                Next FC
            Next Gap

            'Wait for steady state
            Do
                TEMPSTEADY = 0
                TEMPCHK_PASS = 0
                PWMSTEADY = 0

                Do Until FreshSample = True
                    My.Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                Loop

                For TempCount = 1 To SensorCount
                    'Process CPU temperature
                    If TemperatureDB(TempCount).Response = True Then ProcessTemperatureSample(TempCount)

                    If TempAbort = True And TemperatureDB(TempCount).Response = True Then
                        If TemperatureDB(TempCount).TemperatureSamples(TemperatureDB(TempCount).CurrentSample) > TemperatureDB(TempCount).TemperatureLimit Then
                            'Temperature abort
                            Return ReturnCodes.TEMPLIMIT_EXCEEDED
                        End If
                    End If

                    ' The deadline is tested only while visiting a responding sensor. If no sensor
                    ' responds, this branch can end only through the steady-state return.
                    If (Now > TimeOut) And (TemperatureDB(TempCount).Response = True) Then
                        'Timeout
                        Return ReturnCodes.TIMELIMIT_EXCEEDED
                    End If

                    If TemperatureDB(TempCount).Response = True Then
                        If (TemperatureDB(TempCount).TemperatureSlope < +TEMP_STABLE_SLOPE) And (TemperatureDB(TempCount).TemperatureSlope > -TEMP_STABLE_SLOPE) And (TemperatureDB(TempCount).TemperatureStDev < TEMP_STABLE_STDEV) Then TEMPSTEADY = TEMPSTEADY + 1
                    Else
                        ' A non-responding sensor counts as passed so that it cannot hold up the
                        ' steady decision.
                        TEMPCHK_PASS = TEMPCHK_PASS + 1
                    End If
                Next TempCount

                'Process PWMs
                For FC = 1 To FCCount
                    ProcessPWMSample(FC)

                    If (PWMDB(FC).PWMSlope < +PWM_STABLE_SLOPE) And (PWMDB(FC).PWMSlope > -PWM_STABLE_SLOPE) And (PWMDB(FC).PWMStDev < PWM_STABLE_STDEV) Then PWMSTEADY = PWMSTEADY + 1
                Next FC

                ' For example, with SensorCount = 4, one non-responding sensor and three steady
                ' ones, TEMPSTEADY + TEMPCHK_PASS = 3 + 1 = 4, so the temperatures pass; the
                ' result is returned only if every fan is also steady.
                If ((TEMPSTEADY + TEMPCHK_PASS) = SensorCount) And (PWMSTEADY = FCCount) Then
                    'Steady state detected
                    Return ReturnCodes.STEADYSTATE_ACHIEVED
                End If
            Loop
        End If
    End Function

    ''' <summary>
    ''' Writes the weighting reported for each fan–sensor pair into the grid as a whole-percent
    ''' label, but only when CalculateFlag is False.
    ''' </summary>
    Private Sub SkipWeighting()
        Dim FC As Integer
        Dim TempCount As Integer
        Dim PercentWeight As Single

        If CalculateFlag = False Then
            For FC = 1 To FCCount
                For TempCount = 1 To SensorCount

                    ' The hardware side takes zero-based fan and sensor indices, while the grid
                    ' and TemperatureDB are one-based. CInt rounds to an even whole number on a
                    ' tie, so 42.6 becomes 43 and 42.5 becomes 42, giving the label "43 %" or "42
                    ' %".
                    PercentWeight = CInt(GetPWMWeighting(FC - 1, TempCount - 1))

                    ' A cell whose current text differs from the new label is turned blue. The
                    ' colour changes even for non-responding sensors, whose text is then left as
                    ' it was.
                    If CStr(PercentWeight) + " %" <> Grid(TempCount, FC).Text Then Grid(TempCount, FC).ForeColor = System.Drawing.Color.Blue

                    ' Only responding sensors get their text replaced.
                    If TemperatureDB(TempCount).Response = True Then
                        Grid(TempCount, FC).Text = CStr(PercentWeight) + " %"
                    End If

                Next TempCount
            Next FC
        End If
    End Sub

    ''' <summary>
    ''' Builds the temperature panel: clears all twelve sensor slots, then for each slot up to
    ''' SensorCount loads its limit, sets the TemperatureDB entry's Response flag and the plot
    ''' channel's visibility, and finally raises the CPU sensor's limit by a Tcontrol offset.
    ''' </summary>
    Private Sub LoadpnlTempDefaults()
        Dim TempLimit As Single

        'Initialize
        Sensor1Enable.Checked = False
        Sensor2Enable.Checked = False
        Sensor3Enable.Checked = False
        Sensor4Enable.Checked = False
        Sensor5Enable.Checked = False
        Sensor6Enable.Checked = False
        Sensor7Enable.Checked = False
        Sensor8Enable.Checked = False
        Sensor9Enable.Checked = False
        Sensor10Enable.Checked = False
        Sensor11Enable.Checked = False
        Sensor12Enable.Checked = False

        ' With every box unchecked and disabled first, any slot above SensorCount stays off after
        ' the blocks below.
        Sensor1Enable.Enabled = False
        Sensor2Enable.Enabled = False
        Sensor3Enable.Enabled = False
        Sensor4Enable.Enabled = False
        Sensor5Enable.Enabled = False
        Sensor6Enable.Enabled = False
        Sensor7Enable.Enabled = False
        Sensor8Enable.Enabled = False
        Sensor9Enable.Enabled = False
        Sensor10Enable.Enabled = False
        Sensor11Enable.Enabled = False
        Sensor12Enable.Enabled = False

        'Enable all available calibration sensors
        If SensorCount >= 1 Then
            ' GetTempLimit and the plot channels take the zero-based index (n - 1), while
            ' TemperatureDB and the SensorN controls use n.
            TempLimit = GetTempLimit(0)
            ' An unavailable limit marks the sensor non-responding, which is what later makes
            ' WaitForSteadyState skip it and SkipWeighting leave its cells unchanged. Its plot
            ' channel is hidden, but its legend entry is left alone.
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(1).Response = False
                Sensor1TempLimit.Text = "NA"
                Sensor1TempLimit.Enabled = False
                frmPlot.Temperature.Channel(0).Visible = False
            Else
                TemperatureDB(1).Response = True
                TemperatureDB(1).TemperatureLimit = TempLimit
                Sensor1TempLimit.Text = CStr(TempLimit)
                Sensor1TempLimit.Enabled = True
            End If
            ' The box is checked and enabled whether or not a limit was available.
            Sensor1Enable.Checked = True
            Sensor1Enable.Enabled = True
            ' Takes the one-based sensor number.
            SetSensorUsage(1)
        End If

        ' Each following block repeats the sensor 1 pattern for the next slot.
        If SensorCount >= 2 Then
            TempLimit = GetTempLimit(1)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(2).Response = False
                Sensor2TempLimit.Text = "NA"
                Sensor2TempLimit.Enabled = False
                frmPlot.Temperature.Channel(1).Visible = False
            Else
                TemperatureDB(2).Response = True
                TemperatureDB(2).TemperatureLimit = TempLimit
                Sensor2TempLimit.Text = CStr(TempLimit)
                Sensor2TempLimit.Enabled = True
            End If
            Sensor2Enable.Checked = True
            Sensor2Enable.Enabled = True
            SetSensorUsage(2)
        End If

        If SensorCount >= 3 Then
            TempLimit = GetTempLimit(2)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(3).Response = False
                Sensor3TempLimit.Text = "NA"
                Sensor3TempLimit.Enabled = False
                frmPlot.Temperature.Channel(2).Visible = False
            Else
                TemperatureDB(3).Response = True
                TemperatureDB(3).TemperatureLimit = TempLimit
                Sensor3TempLimit.Text = CStr(TempLimit)
                Sensor3TempLimit.Enabled = True
            End If
            Sensor3Enable.Checked = True
            Sensor3Enable.Enabled = True
            SetSensorUsage(3)
        End If

        If SensorCount >= 4 Then
            TempLimit = GetTempLimit(3)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(4).Response = False
                Sensor4TempLimit.Text = "NA"
                Sensor4TempLimit.Enabled = False
                frmPlot.Temperature.Channel(3).Visible = False
            Else
                TemperatureDB(4).Response = True
                TemperatureDB(4).TemperatureLimit = TempLimit
                Sensor4TempLimit.Text = CStr(TempLimit)
                Sensor4TempLimit.Enabled = True
            End If
            Sensor4Enable.Checked = True
            Sensor4Enable.Enabled = True
            SetSensorUsage(4)
        End If

        If SensorCount >= 5 Then
            TempLimit = GetTempLimit(4)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(5).Response = False
                Sensor5TempLimit.Text = "NA"
                Sensor5TempLimit.Enabled = False
                frmPlot.Temperature.Channel(4).Visible = False
            Else
                TemperatureDB(5).Response = True
                TemperatureDB(5).TemperatureLimit = TempLimit
                Sensor5TempLimit.Text = CStr(TempLimit)
                Sensor5TempLimit.Enabled = True
            End If
            Sensor5Enable.Checked = True
            Sensor5Enable.Enabled = True
            SetSensorUsage(5)
        End If

        If SensorCount >= 6 Then
            TempLimit = GetTempLimit(5)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(6).Response = False
                Sensor6TempLimit.Text = "NA"
                Sensor6TempLimit.Enabled = False
                frmPlot.Temperature.Channel(5).Visible = False
            Else
                TemperatureDB(6).Response = True
                TemperatureDB(6).TemperatureLimit = TempLimit
                Sensor6TempLimit.Text = CStr(TempLimit)
                Sensor6TempLimit.Enabled = True
            End If
            Sensor6Enable.Checked = True
            Sensor6Enable.Enabled = True
            SetSensorUsage(6)
        End If

        If SensorCount >= 7 Then
            TempLimit = GetTempLimit(6)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(7).Response = False
                Sensor7TempLimit.Text = "NA"
                Sensor7TempLimit.Enabled = False
                frmPlot.Temperature.Channel(6).Visible = False
            Else
                TemperatureDB(7).Response = True
                TemperatureDB(7).TemperatureLimit = TempLimit
                Sensor7TempLimit.Text = CStr(TempLimit)
                Sensor7TempLimit.Enabled = True
            End If
            Sensor7Enable.Checked = True
            Sensor7Enable.Enabled = True
            SetSensorUsage(7)
        End If

        If SensorCount >= 8 Then
            TempLimit = GetTempLimit(7)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(8).Response = False
                Sensor8TempLimit.Text = "NA"
                Sensor8TempLimit.Enabled = False
                frmPlot.Temperature.Channel(7).Visible = False
            Else
                TemperatureDB(8).Response = True
                TemperatureDB(8).TemperatureLimit = TempLimit
                Sensor8TempLimit.Text = CStr(TempLimit)
                Sensor8TempLimit.Enabled = True
            End If
            Sensor8Enable.Checked = True
            Sensor8Enable.Enabled = True
            SetSensorUsage(8)
        End If

        If SensorCount >= 9 Then
            TempLimit = GetTempLimit(8)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(9).Response = False
                Sensor9TempLimit.Text = "NA"
                Sensor9TempLimit.Enabled = False
                frmPlot.Temperature.Channel(8).Visible = False
            Else
                TemperatureDB(9).Response = True
                TemperatureDB(9).TemperatureLimit = TempLimit
                Sensor9TempLimit.Text = CStr(TempLimit)
                Sensor9TempLimit.Enabled = True
            End If
            Sensor9Enable.Checked = True
            Sensor9Enable.Enabled = True
            SetSensorUsage(9)
        End If

        If SensorCount >= 10 Then
            TempLimit = GetTempLimit(9)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(10).Response = False
                Sensor10TempLimit.Text = "NA"
                Sensor10TempLimit.Enabled = False
                frmPlot.Temperature.Channel(9).Visible = False
            Else
                TemperatureDB(10).Response = True
                TemperatureDB(10).TemperatureLimit = TempLimit
                Sensor10TempLimit.Text = CStr(TempLimit)
                Sensor10TempLimit.Enabled = True
            End If
            Sensor10Enable.Checked = True
            Sensor10Enable.Enabled = True
            SetSensorUsage(10)
        End If

        If SensorCount >= 11 Then
            TempLimit = GetTempLimit(10)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(11).Response = False
                Sensor11TempLimit.Text = "NA"
                Sensor11TempLimit.Enabled = False
                frmPlot.Temperature.Channel(10).Visible = False
            Else
                TemperatureDB(11).Response = True
                TemperatureDB(11).TemperatureLimit = TempLimit
                Sensor11TempLimit.Text = CStr(TempLimit)
                Sensor11TempLimit.Enabled = True
            End If
            Sensor11Enable.Checked = True
            Sensor11Enable.Enabled = True
            SetSensorUsage(11)
        End If

        ' Slot 12 is the last one handled, so sensors above twelve get no defaults here even if
        ' SensorCount is larger.
        If SensorCount >= 12 Then
            TempLimit = GetTempLimit(11)
            If TempLimit = READING_UNAVAILABLE Then
                TemperatureDB(12).Response = False
                Sensor12TempLimit.Text = "NA"
                Sensor12TempLimit.Enabled = False
                frmPlot.Temperature.Channel(11).Visible = False
            Else
                TemperatureDB(12).Response = True
                TemperatureDB(12).TemperatureLimit = TempLimit
                Sensor12TempLimit.Text = CStr(TempLimit)
                Sensor12TempLimit.Enabled = True
            End If
            Sensor12Enable.Checked = True
            Sensor12Enable.Enabled = True
            SetSensorUsage(12)
        End If

        'Add the Tcontrol as approximated by the difference between Tjmax and the CPU's readable temperature (degrees) when it is most likely to activate throttling (at this moment)
        TemperatureDB(CPUSensor).TemperatureLimit = TemperatureDB(CPUSensor).TemperatureLimit + GetCPUTcontrol()
        ' The CPU sensor's limit is its loaded limit plus GetCPUTcontrol(). For example, a loaded
        ' limit of 70 and a Tcontrol of 30 give 100, and that value then replaces the box text.
        ' The text is written even when the sensor showed "NA". A CPUSensor outside 1 to 12
        ' changes the stored limit but updates no box.
        Select Case CPUSensor
            Case 1
                Sensor1TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 2
                Sensor2TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 3
                Sensor3TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 4
                Sensor4TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 5
                Sensor5TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 6
                Sensor6TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 7
                Sensor7TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 8
                Sensor8TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 9
                Sensor9TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 10
                Sensor10TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 11
                Sensor11TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
            Case 12
                Sensor12TempLimit.Text = CStr(TemperatureDB(CPUSensor).TemperatureLimit)
        End Select
    End Sub

    ''' <summary>
    ''' Builds the fan panel: clears all eight fan slots, then for each fan up to FanCount selects
    ''' its usage and labels and shows or hides its RPM plot channel.
    ''' </summary>
    Private Sub LoadpnlFanDefaults()
        'Initialize
        Fan1Enable.Checked = False
        Fan2Enable.Checked = False
        Fan3Enable.Checked = False
        Fan4Enable.Checked = False
        Fan5Enable.Checked = False
        Fan6Enable.Checked = False
        Fan7Enable.Checked = False
        Fan8Enable.Checked = False

        ' Fan boxes are disabled here and are not re-enabled below, so available fans end up
        ' checked but disabled, unlike the sensor boxes.
        Fan1Enable.Enabled = False
        Fan2Enable.Enabled = False
        Fan3Enable.Enabled = False
        Fan4Enable.Enabled = False
        Fan5Enable.Enabled = False
        Fan6Enable.Enabled = False
        Fan7Enable.Enabled = False
        Fan8Enable.Enabled = False

        'Check all available fans
        If FanCount >= 1 Then
            Fan1Enable.Checked = True
            ' The value from GetFanUsage is used directly as the combo box index, so it must fall
            ' within that combo's item range.
            Fan1Use.SelectedIndex = GetFanUsage(0)
            ' The channel title is read from the item just selected, so this line has to follow
            ' the SelectedIndex assignment.
            frmPlot.FanRPM.Channel(0).TitleText = CStr(Fan1Use.SelectedItem)
            ' An unreadable fan is hidden both from the plot and from its legend, whereas
            ' unavailable temperature channels only have Visible cleared.
            If GetFanReading(0) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(0).Visible = False
                frmPlot.FanRPM.Channel(0).VisibleInLegend = False
            End If
        End If

        If FanCount >= 2 Then
            Fan2Enable.Checked = True
            Fan2Use.SelectedIndex = GetFanUsage(1)
            frmPlot.FanRPM.Channel(1).TitleText = CStr(Fan2Use.SelectedItem)
            If GetFanReading(1) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(1).Visible = False
                frmPlot.FanRPM.Channel(1).VisibleInLegend = False
            End If
        End If

        If FanCount >= 3 Then
            Fan3Enable.Checked = True
            Fan3Use.SelectedIndex = GetFanUsage(2)
            frmPlot.FanRPM.Channel(2).TitleText = CStr(Fan3Use.SelectedItem)
            If GetFanReading(2) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(2).Visible = False
                frmPlot.FanRPM.Channel(2).VisibleInLegend = False
            End If
        End If

        If FanCount >= 4 Then
            Fan4Enable.Checked = True
            Fan4Use.SelectedIndex = GetFanUsage(3)
            frmPlot.FanRPM.Channel(3).TitleText = CStr(Fan4Use.SelectedItem)
            If GetFanReading(3) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(3).Visible = False
                frmPlot.FanRPM.Channel(3).VisibleInLegend = False
            End If
        End If

        If FanCount >= 5 Then
            Fan5Enable.Checked = True
            Fan5Use.SelectedIndex = GetFanUsage(4)
            frmPlot.FanRPM.Channel(4).TitleText = CStr(Fan5Use.SelectedItem)
            If GetFanReading(4) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(4).Visible = False
                frmPlot.FanRPM.Channel(4).VisibleInLegend = False
            End If
        End If

        If FanCount >= 6 Then
            Fan6Enable.Checked = True
            Fan6Use.SelectedIndex = GetFanUsage(5)
            frmPlot.FanRPM.Channel(5).TitleText = CStr(Fan6Use.SelectedItem)
            If GetFanReading(5) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(5).Visible = False
                frmPlot.FanRPM.Channel(5).VisibleInLegend = False
            End If
        End If

        If FanCount >= 7 Then
            Fan7Enable.Checked = True
            Fan7Use.SelectedIndex = GetFanUsage(6)
            frmPlot.FanRPM.Channel(6).TitleText = CStr(Fan7Use.SelectedItem)
            If GetFanReading(6) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(6).Visible = False
                frmPlot.FanRPM.Channel(6).VisibleInLegend = False
            End If
        End If

        ' Fan 8 is the last slot handled, so fans above eight get no defaults here even if
        ' FanCount is larger.
        If FanCount >= 8 Then
            Fan8Enable.Checked = True
            Fan8Use.SelectedIndex = GetFanUsage(7)
            frmPlot.FanRPM.Channel(7).TitleText = CStr(Fan8Use.SelectedItem)
            If GetFanReading(7) = READING_UNAVAILABLE Then
                frmPlot.FanRPM.Channel(7).Visible = False
                frmPlot.FanRPM.Channel(7).VisibleInLegend = False
            End If
        End If
    End Sub

End Class
