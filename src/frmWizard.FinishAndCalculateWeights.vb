Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    'Form Private Variables
    'Calculate Weights
    'Screen Saver
    'lines


    '============================================================================
    'User-Defined Subs
    '============================================================================
#Region "Subs"

    '============================================================================
    'Make sure that things are cleaned-up reasonably when closing the WIZARD!
    '============================================================================
    Private Sub FinishButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishButton.Click
        ' KillMe ends the program, so nothing placed after this call would run.
        KillMe()
    End Sub

    ''' <summary>
    ''' Restores every fan to automatic control, stops the test, offers to save unsaved settings and
    ''' then ends the whole program with End. It never returns, so callers need no Exit Sub after
    ''' calling it.
    ''' </summary>
    Private Sub KillMe()
        Dim Index As Integer
        Dim IniFilename As String    'file to write configuration information to 
        Dim SaveDts As Boolean = False

        'Buttons
        For Index = 1 To FCCount
            SetPWMAuto(Index - 1)
        Next Index
        'Timers
        PlotSampleTimer.Enabled = False
        DTSTimer.Enabled = False
        ' Only restores the screen saver when ScreenSaverState is set.
        If ScreenSaverState = True Then EnableScreenSaver(True)
        If IsMaxPower Then StopMaxPower()
        If IsLogging Then EndLogging()
        'Someone closing a form should help us save values if needed.
        If NeedUpdate() And (MEUpdate.Checked = False) Then
            If MsgBox("Updated settings have not been saved to QST." & vbCrLf & vbCrLf & _
                "Do you want to save these settings?", _
               vbYesNo + vbSystemModal) = vbYes Then
                MEUpdate.Checked = True
            End If
        End If
        ' If the prompt above just checked MEUpdate, the ElseIf branch saves DTS settings without
        ' asking a second time.
        If NeedDtsUpdate() And DTSYN.Checked And (MEUpdate.Checked = False) Then
            If MsgBox("Updated DTS specification settings have not been saved to QST." & vbCrLf & vbCrLf & _
                "Do you want to save these settings?", _
               vbYesNo + vbSystemModal) = vbYes Then
                SaveDts = True
            End If
        ElseIf NeedDtsUpdate() And DTSYN.Checked And MEUpdate.Checked Then
            SaveDts = True
        End If
        ' A Yes to the DTS prompt alone saves the DTS settings, not the main ones the user declined.
        If MEUpdate.Checked Then PutConfig()
        If SaveDts Then PutDtsConfig()
        ' Reset so the .INI stage decides on its own whether to write DTS settings; otherwise
        ' a QST-only save would also write the DTS .INI.
        SaveDts = False
        If NeedWrite() And (INIUpdate.Checked = False) Then
            If MsgBox("Updated settings have not been saved to the .INI file." & vbCrLf & vbCrLf & _
                "Do you want to save these settings?", _
               vbYesNo + vbSystemModal) = vbYes Then
                INIUpdate.Checked = True
            End If
        End If

        ' Same pattern as the QST prompts: a Yes to the main .INI prompt makes the ElseIf branch
        ' write DTS settings without asking again.
        If NeedDtsWrite() And DTSYN.Checked And (INIUpdate.Checked = False) Then
            If MsgBox("Updated DTS specification settings have not been saved to the .INI file." & vbCrLf & vbCrLf & _
                "Do you want to save these settings?", _
               vbYesNo + vbSystemModal) = vbYes Then
                SaveDts = True
            End If
        ElseIf NeedDtsWrite() And DTSYN.Checked And (INIUpdate.Checked = True) Then
            SaveDts = True
        End If

        If INIUpdate.Checked Then WriteConfig(INIFile.Text)
        If SaveDts Then
            WriteDtsConfig(DTSPath.Text)
            SaveDts = False
        End If
        ' Writes an extra copy to a user-chosen path, main settings first, then DTS settings with
        ' one retry. A cancelled dialog writes nothing.
        If NewINI.Checked Then
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                IniFilename = SaveFileDialog1.FileName
                If WriteConfig(IniFilename) = False Then MsgBox("QST new .ini file writing failed. Please make sure path ends with '.ini'.")
            End If
            If DTSYN.Checked And DtsLoaded() Then
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso WriteDtsConfig(SaveFileDialog1.FileName) = False Then
                    If MsgBox("QST DTS new .ini file writing failed. Please make sure path ends with '.ini'." & vbCrLf & vbCrLf & _
                        "Try again?", _
                       vbYesNo + vbSystemModal) = vbYes Then
                        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso WriteDtsConfig(SaveFileDialog1.FileName) = False Then
                            MsgBox("QST DTS new .ini file writing failed again.")
                        End If
                    End If
                End If
            End If
        End If
        'Form completion is used to wake-up the QST service to tune fans
        TuningComplete()
        'Form closing
        frmPlot.Close()
        End
    End Sub
#End Region

#Region "Calculate Weight Button"
    '============================================================================
    '
    Private Sub CalculateWeights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click
        '============================================================================
        '
        Dim Fan As Integer
        ' Sized SensorCount + 1 so sensors can be indexed from 1.
        Dim Baseline(SensorCount) As Single
        Dim ProgressStep As Single
        Dim Weighting(,) As Single
        Dim I As Integer
        Dim J As Integer
        Dim NewWeight As Single
        Dim results As Integer
        ' Each holds one reading per sensor, indexed from 1. Temp(Fan) is later replaced by the
        ' array from ReadTempSensors, so these only fill slots never tested.
        Dim Rise1() As Single = New Single(SensorCount) {}
        Dim Rise2() As Single = New Single(SensorCount) {}
        Dim Rise3() As Single = New Single(SensorCount) {}
        Dim Rise4() As Single = New Single(SensorCount) {}
        Dim Rise5() As Single = New Single(SensorCount) {}
        Dim Rise6() As Single = New Single(SensorCount) {}
        Dim Rise7() As Single = New Single(SensorCount) {}
        Dim Rise8() As Single = New Single(SensorCount) {}
        ' Slots 1 to FCCount receive each fan's readings; slot 0 is never filled by the test loop.
        Dim Temp()() As Single = New Single(7)() {}
        Temp(0) = Rise1
        Temp(1) = Rise2
        Temp(2) = Rise3
        Temp(3) = Rise4
        Temp(4) = Rise5
        Temp(5) = Rise6
        Temp(6) = Rise7
        Temp(7) = Rise8

        ReDim Weighting(FCCount, SensorCount)

        'Let the user know that new weights are being calculated
        If CalculateFlag = True Then
            Status1.Text = "The fan weights are being re-calculated."
            Status1.ForeColor = System.Drawing.Color.Orange
        End If

        ' The button caption doubles as the run-state flag. DoEvents calls during the test let a
        ' second click re-enter this handler, and that click must find "Abort" here. Changing the
        ' caption text breaks aborting.
        If CalculateButton.Text = "Abort" Then
            AbortWeighting()
            Exit Sub
        End If

        'Run the WEIGHTING process
        CalculateButton.Text = "Abort"
        CalculateButton.ForeColor = System.Drawing.Color.Red

        '...disable buttons
        BackButton.Enabled = False
        NextButton.Enabled = False
        ClearPlots()
        ' The limit line is drawn at the CPU sensor's limit, and the throttle line is hidden
        ' during the test.
        frmPlot.Temperature.Limit(TLimit).Line1Position = TemperatureDB(CPUSensor).TemperatureLimit
        frmPlot.Temperature.Limit(TLimit).Visible = True
        frmPlot.Temperature.Limit(Tthrottle).Visible = False
        '...show the test
        frmPlot.Visible = True

        'Set up the Plot data timer
        PlotSampleTimer.Interval = 1000
        PlotSampleTimer.Enabled = True
        ' Lets the plot window paint and the sample timer start before the long test runs.
        Application.DoEvents()

        'Set the progress bar increment
        ProgressStep = ProgressBar1.Maximum * (1 / (FCCount + 1))


        'Set all the fans to minimum
        Call SetFansToMin()

        If LogYN.Checked = True Then
            'Start the data logger and leave it running!
            If BeginLogging(LogFile.Text, False, 1000) = False Then
                results = MsgBox("Unable to start data logging. Would you like to:" & vbCrLf & vbCrLf & _
                       "    Abort the wizard?" & vbCrLf & _
                       "    Retry the test from the beginning?" & vbCrLf & _
                       "    Ignore the logging problem?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                If results = vbAbort Then
                    ' KillMe ends the program, so no Exit Sub is needed here.
                    Call KillMe()
                End If
                ' Retry only resets the wizard; the user must press the button again to restart
                ' the test.
                If results = vbRetry Then
                    'QST has chosen to "RETRY", so return FALSE rather than continue
                    Call AbortWeighting()
                    Exit Sub
                End If
                If results = vbIgnore Then
                    'qst has chosen to ignore, so drop-through and continue!
                End If
            End If
        End If


        'Find the highest power level that is cool enough for QST to proceed
        Select Case FindOptimalPower()
            ' Return codes not listed here fall through and the test continues as if SUCCESS.
            Case ReturnCodes.USER_RETRY
                'QST has chosen to "RETRY", so return FALSE rather than continue
                Call AbortWeighting()
                Exit Sub

            ' MIN waits for steady state with fans at minimum before the baseline is read. SUCCESS
            ' skips this wait.
            Case ReturnCodes.MIN
                Select Case WaitForSteadyState(False, False)
                    Case ReturnCodes.USER_RETRY
                        'QST expected to abort procedures....
                        MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal)
                        Call AbortWeighting()
                        Exit Sub
                    Case ReturnCodes.SUCCESS
                        'All is OK. Keep running test.
                    Case ReturnCodes.TEMPLIMIT_EXCEEDED
                        results = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                               "    Abort the wizard?" & vbCrLf & _
                               "    Retry the test from the beginning?" & vbCrLf & _
                               "    Ignore the temperature violation?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                        If results = vbAbort Then
                            Call KillMe()
                        End If
                        If results = vbRetry Then
                            'QST has chosen to "RETRY", so return FALSE rather than continue
                            Call AbortWeighting()
                            Exit Sub
                        End If
                        If results = vbIgnore Then
                            'qst has chosen to ignore, so drop-through and continue!
                        End If

                    Case ReturnCodes.TIMELIMIT_EXCEEDED
                        results = MsgBox("Steady-state temperatures were not achieved within the allowed time. Would you like to:" & vbCrLf & vbCrLf & _
                               "    Abort the wizard?" & vbCrLf & _
                               "    Retry the test from the beginning?" & vbCrLf & _
                               "    Ignore the timeout violation?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                        If results = vbAbort Then
                            Call KillMe()
                        End If
                        If results = vbRetry Then
                            'QST has chosen to "RETRY", so return FALSE rather than continue
                            Call AbortWeighting()
                            Exit Sub
                        End If
                        If results = vbIgnore Then
                            'qst has chosen to ignore, so drop-through and continue!
                        End If
                End Select

            Case ReturnCodes.SUCCESS
                'All is OK. Keep running test.

        End Select

        'Capture the baseline temperatures
        ProgressBar1.Value = CInt(ProgressStep)
        ' Baseline readings with all fans at minimum, passed with Temp to CalculateWeightings.
        ' Progress is split into FCCount + 1 equal steps: one for this baseline and one per fan.
        ' With Maximum 100 and 2 fans, a step is 33.33, giving 33, 66 and 99 after rounding. The
        ' Math.Min below keeps Value from passing Maximum, which a ProgressBar rejects with an
        ' exception.
        Baseline = ReadTempSensors()
        'Run the test for each of the fans.....
        For Fan = 1 To FCCount
            ' MaxPWM text is converted implicitly to Single; text that is not a number throws
            ' here.
            SetPWMDuty(Fan - 1, MaxPWM(Fan).Text)
            Select Case WaitForSteadyState(False, False)
                Case ReturnCodes.USER_RETRY
                    'QST expected to abort procedures....
                    MsgBox("Steady-state operation failed. Please re-try test.", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal)
                    Call AbortWeighting()
                    Exit Sub
                Case ReturnCodes.SUCCESS
                    'All is OK. Keep running test.
                Case ReturnCodes.TEMPLIMIT_EXCEEDED
                    results = MsgBox("One or more temperature limits were exceeded. Would you like to:" & vbCrLf & vbCrLf & _
                           "    Abort the wizard?" & vbCrLf & _
                           "    Retry the test from the beginning?" & vbCrLf & _
                           "    Ignore the temperature violation?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                    If results = vbAbort Then
                        Call KillMe()
                    End If
                    If results = vbRetry Then
                        'QST has chosen to "RETRY", so return FALSE rather than continue
                        Call AbortWeighting()
                        Exit Sub
                    End If
                    If results = vbIgnore Then
                        'qst has chosen to ignore, so drop-through and continue!
                    End If
                Case ReturnCodes.TIMELIMIT_EXCEEDED
                    results = MsgBox("Steady-state temperatures were not achieved within the allowed time. Would you like to:" & vbCrLf & vbCrLf & _
                           "    Abort the wizard?" & vbCrLf & _
                           "    Retry the test from the beginning?" & vbCrLf & _
                           "    Ignore the timeout violation?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                    If results = vbAbort Then
                        Call KillMe()
                    End If
                    If results = vbRetry Then
                        'QST has chosen to "RETRY", so return FALSE rather than continue
                        Call AbortWeighting()
                        Exit Sub
                    End If
                    If results = vbIgnore Then
                        'qst has chosen to ignore, so drop-through and continue!
                    End If
            End Select

            'Read the rise on the SENSORS during a quiet and cool down.....
            Temp(Fan) = ReadTempSensors()

            'Back to the beginning...
            Call SetFansToMin()

            'Pause to allow the system to cool down before starting a new test
            For I = 1 To 20
                ' 20 × 100 ms gives a 2 second pause. DoEvents keeps the plot timer and the Abort
                ' click serviced while the thread sleeps.
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Next
            'Adjust the progress bar
            ProgressBar1.Value = Math.Min(ProgressBar1.Maximum, CInt(ProgressBar1.Value + ProgressStep))
        Next Fan

        'Calculate the weights
        Weighting = CalculateWeightings(Baseline, Temp)

        'Apply inverse-exponential adjustments to the temperature weights.
        Weighting = ApplyAcoustics(Weighting)

        'Display and save new weights
        For J = 1 To FCCount
            For I = 1 To SensorCount
                ' Converts the fraction to a whole percent using CInt rounding, which rounds exact
                ' halves to even. 0.125 gives 12 and 0.375 gives 38.
                NewWeight = CSng(CInt(100 * Weighting(J, I)))
                'Let the user know that new weights are being calculated
                If CalculateFlag And ("" & NewWeight & " %" <> Grid(I, J).Text) Then
                    ' Red marks a weight that changed on a recalculation. The comparison only
                    ' works while this string format matches the text written below.
                    Grid(I, J).ForeColor = System.Drawing.Color.Red
                End If

                ' Only sensors that responded get their grid text updated, but the driver still
                ' receives a weight for every sensor. Weighting is fan by sensor, while Grid is
                ' sensor by fan.
                If TemperatureDB(I).Response Then
                    Grid(I, J).Text = "" & NewWeight & " %"
                End If
                'Update the driver weighting
                SetPWMWeighting(J - 1, I - 1, NewWeight)
            Next I
        Next J
        'Get off this channel
        If LogYN.Checked = True Then
            If EndLogging() = False Then
                results = MsgBox("Unable to stop data logging. Would you like to:" & vbCrLf & vbCrLf & _
                       "    Abort the wizard?" & vbCrLf & _
                       "    Retry the test from the beginning?" & vbCrLf & _
                       "    Ignore the logging problem?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Warning")
                If results = vbAbort Then
                    Call KillMe()
                End If
                If results = vbRetry Then
                    'QST has chosen to "RETRY", so return FALSE rather than continue
                    Call AbortWeighting()
                    Exit Sub
                End If
                If results = vbIgnore Then
                    'qst has chosen to ignore, so drop-through and continue!
                End If
            End If
        End If

        ' The plot timer stops only after logging has ended.
        PlotSampleTimer.Enabled = False
        'Stop maxpower
        If StopMaxPower() = False Then
            ' A failure here only warns; the fans below are still returned to automatic control.
            MsgBox("Unable to stop MaxPower. Please stop manually.", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.SystemModal)
        End If
        '...set the fans back to default
        For Fan = 1 To FCCount
            SetPWMAuto(Fan - 1)
        Next Fan

        ' Update the buttons
        NextButton.Enabled = True
        BackButton.Enabled = True
        'Once we've been here once, the flag doen't reset.
        CalculateFlag = True
        Status1.Text = "The fan weights have been calculated." & vbCrLf & vbCrLf & _
            "Press the 'Next' button to review results, or press 'Recalculate Weights' to re-run the weighting process"
        Status1.ForeColor = System.Drawing.Color.Green
        ProgressBar1.Value = ProgressBar1.Minimum
        CalculateButton.Text = "Recalculate Weights"
        CalculateButton.ForeColor = System.Drawing.Color.Green
        'Bring QST to the front of the pack when done.....
        Me.BringToFront()

    End Sub
#End Region

End Class
