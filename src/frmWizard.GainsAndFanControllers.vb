Imports Microsoft.Win32
Imports System.Math

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "Thermal Runs Tab"


#Region "Temperature Feedback PID Tuning"

    Private Sub DTSGain_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSGain11.CheckedChanged, DTSGain13.CheckedChanged, DTSGain14.CheckedChanged, DTSGain12.CheckedChanged, DTSGain21.CheckedChanged, _
DTSGain22.CheckedChanged, DTSGain23.CheckedChanged, DTSGain24.CheckedChanged, DTSGain31.CheckedChanged, DTSGain32.CheckedChanged, _
DTSGain33.CheckedChanged, DTSGain34.CheckedChanged, DTSGain41.CheckedChanged, DTSGain42.CheckedChanged, DTSGain43.CheckedChanged, _
DTSGain44.CheckedChanged
        Dim flag As Boolean
        ' The tests run in the order 11 to 14, then 21 to 24, and so on, so the first checked
        ' button in that order wins. If no button is checked, no branch runs, and the sliders and
        ' writes below use whatever the boxes already hold.
        If (DTSGain11.Checked) Then
            ' Numbers are put into Text by implicit conversion, so 2 shows as "2" and 0.67 as
            ' "0.67". The CDbl and CSng calls below parse that text back with the same current
            ' culture.
            PrpmValue.Text = 2
            IrpmValue.Text = 10
            DrpmValue.Text = 267
        ElseIf (DTSGain12.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = 10
            DrpmValue.Text = 400
        ElseIf (DTSGain13.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = 10
            DrpmValue.Text = 600
        ElseIf (DTSGain14.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = 10
            DrpmValue.Text = 800
        ElseIf (DTSGain21.Checked) Then
            ' Row 2 is three quarters of row 1 in P and I: 1.5 and 7.5 against 2 and 10. Its D
            ' values are likewise three quarters of row 1's: 200 against 267, 600 against 800.
            PrpmValue.Text = 1.5
            IrpmValue.Text = 7.5
            DrpmValue.Text = 200
        ElseIf (DTSGain22.Checked) Then
            PrpmValue.Text = 1.5
            IrpmValue.Text = 7.5
            DrpmValue.Text = 300
        ElseIf (DTSGain23.Checked) Then
            PrpmValue.Text = 1.5
            IrpmValue.Text = 7.5
            DrpmValue.Text = 450
        ElseIf (DTSGain24.Checked) Then
            PrpmValue.Text = 1.5
            IrpmValue.Text = 7.5
            DrpmValue.Text = 600
        ElseIf (DTSGain31.Checked) Then
            ' Row 3 halves row 1 in all three gains: P 1 against 2, I 5 against 10, and D 133 to
            ' 400 against 267 to 800.
            PrpmValue.Text = 1
            IrpmValue.Text = 5
            DrpmValue.Text = 133
        ElseIf (DTSGain32.Checked) Then
            PrpmValue.Text = 1
            IrpmValue.Text = 5
            DrpmValue.Text = 200
        ElseIf (DTSGain33.Checked) Then
            PrpmValue.Text = 1
            IrpmValue.Text = 5
            DrpmValue.Text = 300
        ElseIf (DTSGain34.Checked) Then
            PrpmValue.Text = 1
            IrpmValue.Text = 5
            DrpmValue.Text = 400
        ElseIf (DTSGain41.Checked) Then
            ' Row 4 is a third of row 1, rounded to hundredths: 2 / 3 gives 0.67 and 10 / 3 gives
            ' 3.33. This is the same precision the slider handler shows for P and I.
            PrpmValue.Text = 0.67
            IrpmValue.Text = 3.33
            ' This is the only preset D with a fraction. The DTS D box is otherwise kept to whole
            ' numbers by DTSGain_SliderChanged and DTSGain_LostFocus, so any later pass through
            ' either of them turns it into 89.
            DrpmValue.Text = 88.9
        ElseIf (DTSGain42.Checked) Then
            PrpmValue.Text = 0.67
            IrpmValue.Text = 3.33
            DrpmValue.Text = 133
        ElseIf (DTSGain43.Checked) Then
            PrpmValue.Text = 0.67
            IrpmValue.Text = 3.33
            DrpmValue.Text = 200
        ElseIf (DTSGain44.Checked) Then
            PrpmValue.Text = 0.67
            IrpmValue.Text = 3.33
            ' D alone does not identify a preset. 267 appears here and in DTSGain11, and 200
            ' appears in DTSGain21, DTSGain32 and DTSGain43.
            DrpmValue.Text = 267
        End If
        ' Values go over in slider units: each gain times PSCALE, ISCALE or DSCALE. This is the
        ' same conversion the slider handlers use when they snap the sliders. CDbl throws on a box
        ' holding text that is not a number, which can only reach this line when no preset branch
        ' ran.
        AnimateDTSSliders(CDbl(PrpmValue.Text) * PSCALE, CDbl(IrpmValue.Text) * ISCALE, CDbl(DrpmValue.Text) * DSCALE)
        ' OKToWrite is shared with the slider and focus handlers. While it is False, choosing a
        ' preset only changes the boxes and the sliders and sends nothing.
        If (OKToWrite = True) Then
            ' The results in flag are never read, so a failed write leaves the boxes showing the
            ' preset anyway.
            flag = SetDtsRpmKp(CSng(PrpmValue.Text))
            flag = SetDtsRpmKi(CSng(IrpmValue.Text))
            ' D is written last, after P and I. Every handler in this region that sends all three
            ' gains uses the same P, I, D order.
            flag = SetDtsRpmKd(CSng(DrpmValue.Text))
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three CPU temperature sliders. Moving any one slider rebuilds all
    ''' three boxes from the three slider positions, not just the box for the slider that moved.
    ''' </summary>
    Private Sub Gain_SliderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Proportional.ValueChanged, Integral.ValueChanged, Derivative.ValueChanged
        ' 100 * v / 100 is just v. CInt rounds it to whole hundredths, so slider 150 shows 1.5.
        PValue.Text = CInt(100 * Proportional.Value / 100.0#) / 100.0#
        ' Same rule as P: the slider's integer value divided by 100, so slider 733 shows 7.33 and
        ' slider 5 shows 0.05.
        IValue.Text = CInt(100 * Integral.Value / 100.0#) / 100.0#
        ' CInt rounds halves to even, so slider 2005 gives 200.5 and shows 200, not 201.
        DValue.Text = CInt(Derivative.Value / 10.0#)
        ' Writing the rounded text back snaps each slider onto a step it can show. A re-entry then
        ' finds the value already snapped and changes nothing.
        Proportional.Value = (CDbl(PValue.Text) * PSCALE)
        ' CDbl parses the text just written, so the slider is set from the rounded display value
        ' times ISCALE, not from its own previous position.
        Integral.Value = (CDbl(IValue.Text) * ISCALE)
        ' For D the box holds whole units, so the slider is set to a whole D times DSCALE. A
        ' position that showed 200.5 before rounding ends up at 200 × DSCALE.
        Derivative.Value = (CDbl(DValue.Text) * DSCALE)
        ' This runs after all three sliders are snapped, so it sees the same values that are sent
        ' below.
        CheckGainPreset()
        ' With OKToWrite False the sliders and boxes still move, but the controller keeps its old
        ' gains until a later change is made while writing is allowed.
        If (OKToWrite = True) Then
            ' The temperature gain setters take CPUSensor less one, not CPUSensor itself.
            Call SetTempKp(CPUSensor - 1, CSng(PValue.Text))
            Call SetTempKi(CPUSensor - 1, CSng(IValue.Text))
            ' The values sent are parsed from the rounded text, so the controller receives exactly
            ' what the three boxes show.
            Call SetTempKd(CPUSensor - 1, CSng(DValue.Text))
        End If
    End Sub

    ''' <summary>
    ''' The DTS twin of Gain_SliderChanged, with the same rounding and snapping on the RPM sliders
    ''' and their boxes. Its setters take no sensor index, unlike the temperature gain setters.
    ''' </summary>
    Private Sub DTSGain_SliderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProportionalRPM.ValueChanged, IntegralRPM.ValueChanged, DerivativeRPM.ValueChanged
        ' ProportionalRPM at 67 shows 0.67 and IntegralRPM at 333 shows 3.33, which match the row
        ' 4 presets exactly.
        PrpmValue.Text = CInt(100 * ProportionalRPM.Value / 100.0#) / 100.0#
        IrpmValue.Text = CInt(100 * IntegralRPM.Value / 100.0#) / 100.0#
        ' D is shown as a whole number: a slider at 889 gives 88.9, which CInt rounds to 89. If
        ' this runs after the 88.9 preset, the box is left at 89.
        DrpmValue.Text = CInt(DerivativeRPM.Value / 10.0#)
        ' The RPM sliders use the same PSCALE, ISCALE and DSCALE as the CPU sliders, so one gain
        ' value maps to the same slider position on both tabs.
        ProportionalRPM.Value = (CDbl(PrpmValue.Text) * PSCALE)
        IntegralRPM.Value = (CDbl(IrpmValue.Text) * ISCALE)
        DerivativeRPM.Value = (CDbl(DrpmValue.Text) * DSCALE)
        ' Like CheckGainPreset above, this is called after snapping, so it compares the final box
        ' values rather than the raw slider positions.
        CheckDTSGainPreset()
        ' The same shared gate as the preset handler. With it False, dragging an RPM slider
        ' changes only the display.
        If (OKToWrite = True) Then
            Call SetDtsRpmKp(CSng(PrpmValue.Text))
            Call SetDtsRpmKi(CSng(IrpmValue.Text))
            ' Only the DTS RPM gains change here; the CPU temperature gains set by
            ' Gain_SliderChanged are left as they are.
            Call SetDtsRpmKd(CSng(DrpmValue.Text))
        End If
    End Sub


    ''' <summary>
    ''' Records which box has focus and its text, so LostFocus knows what to check and what to put
    ''' back.
    ''' </summary>
    Private Sub DTSGain_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrpmValue.GotFocus, IrpmValue.GotFocus, DrpmValue.GotFocus
        Dim flag As Boolean
        ' Only the box that actually holds focus records itself; the other tests leave
        ' CurrentDtsBox and OldText alone. If no box reports focus, both keep their values from
        ' the previous box.
        If (PrpmValue.ContainsFocus) Then
            CurrentDtsBox = 1
            OldText = PrpmValue.Text
        End If
        If (IrpmValue.ContainsFocus) Then
            CurrentDtsBox = 2
            OldText = IrpmValue.Text
        End If
        If (DrpmValue.ContainsFocus) Then
            CurrentDtsBox = 3
            OldText = DrpmValue.Text
        End If
        ' Every time a box is entered, all three boxes are checked again. And evaluates all three
        ' CheckBoxData calls without short-circuiting, and any single failure skips both the write
        ' and the slider update.
        flag = (CheckBoxData(PrpmValue.Text, KPMIN, KPMAX) And CheckBoxData(IrpmValue.Text, KIMIN, KIMAX) And CheckBoxData(DrpmValue.Text, KDMIN, KDMAX))
        If (flag = True) Then
            If (OKToWrite = True) Then
                ' So merely entering a box sends the current three DTS gains again, as long as
                ' they are valid and writing is allowed.
                Call SetDtsRpmKp(CSng(PrpmValue.Text))
                Call SetDtsRpmKi(CSng(IrpmValue.Text))
                Call SetDtsRpmKd(CSng(DrpmValue.Text))
            End If
            ' The RPM sliders are moved to match the boxes even when OKToWrite is False, so the
            ' display stays in step with the typed values.
            Call AnimateDTSSliders(CDbl(PrpmValue.Text) * PSCALE, CDbl(IrpmValue.Text) * ISCALE, CDbl(DrpmValue.Text) * DSCALE)
            ' This runs last, after the sliders have been moved, so it sees the final values.
            CheckDTSGainPreset()
        End If
    End Sub


    ''' <summary>
    ''' Formats, checks and writes only the box that last got focus, as recorded in CurrentDtsBox. A
    ''' failed check puts back OldText and returns focus to that box.
    ''' </summary>
    Private Sub DTSGain_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrpmValue.LostFocus, IrpmValue.LostFocus, DrpmValue.LostFocus
        ' Fired stops re-entry. The message box and the Focus call move focus, which raises
        ' LostFocus again. That nested call skips the check, and the reset at the end clears Fired
        ' for the next edit.
        If (Fired = False) Then
            ' Holds OldText across the MsgBox, so the restore below uses the text that was saved
            ' when the box got focus.
            Dim str As String
            ' s stays "0" only when CurrentDtsBox is not 1, 2 or 3. The Select Case then matches
            ' nothing, so no box is checked or written.
            Dim s As String = "0"
            ' Two decimals for P: "1.5" becomes "1.50" and "0.667" becomes "0.67", so the value
            ' checked and sent is the rounded one. Text that is not numeric is left as typed and
            ' goes to CheckBoxData unchanged.
            If (CurrentDtsBox = 1) AndAlso IsNumeric(PrpmValue.Text) Then
                PrpmValue.Text = FormatNumber(PrpmValue.Text, 2)
            End If
            If (CurrentDtsBox = 2) AndAlso IsNumeric(IrpmValue.Text) Then
                ' Integral keeps hundredths, as the presets and the slider do: 3.33 stays 3.33.
                IrpmValue.Text = FormatNumber(IrpmValue.Text, 2)
            End If
            If (CurrentDtsBox = 3) AndAlso IsNumeric(DrpmValue.Text) Then
                ' D is rounded to a whole number, so 266.6 becomes "267". This matches the
                ' whole-unit display of the RPM D slider handler.
                DrpmValue.Text = FormatNumber(DrpmValue.Text, 0)
            End If
            ' s is read after formatting, so the range check sees the formatted text and not the
            ' raw keystrokes.
            If (CurrentDtsBox = 1) Then
                s = PrpmValue.Text
            End If
            If (CurrentDtsBox = 2) Then
                s = IrpmValue.Text
            End If
            If (CurrentDtsBox = 3) Then
                s = DrpmValue.Text
            End If
            ' Only the box recorded at GotFocus is checked, whichever of the three boxes raised
            ' this event.
            Select Case CurrentDtsBox
                Case 1
                    ' The DTS P box uses the same KPMIN and KPMAX limits as the CPU P box in
                    ' Gain_LostFocus.
                    If (CheckBoxData(s, KPMIN, KPMAX) = True) Then
                        ' Only the edited gain is written here; the other two DTS gains are not
                        ' sent again.
                        Call SetDtsRpmKp(CSng(s))
                    Else
                        Fired = True
                        str = OldText
                        ' While the message is shown, the box still holds the rejected text. The
                        ' text is replaced only after the user closes the message.
                        MsgBox("New DTS PID parameter value is invalid.")
                        ' OldText is the text from when the box last got focus, so every edit made
                        ' since then is thrown away, not just the last keystroke.
                        PrpmValue.Text = str
                        PrpmValue.Focus()
                        ' Selecting the restored text lets the next keystroke replace it.
                        PrpmValue.Select(0, str.Length)
                        ' Leaving here skips the reset at the end, so Fired stays True until a
                        ' later LostFocus reaches that line.
                        Exit Sub
                    End If
                Case 2
                    If (CheckBoxData(s, KIMIN, KIMAX) = True) Then
                        Call SetDtsRpmKi(CSng(s))
                    Else
                        Fired = True
                        str = OldText
                        MsgBox("New DTS PID parameter value is invalid.")
                        ' Restored from OldText, as for the P box, and written after the message
                        ' is closed.
                        IrpmValue.Text = str
                        IrpmValue.Focus()
                        IrpmValue.Select(0, str.Length)
                        Exit Sub
                    End If
                Case 3
                    ' The derivative box is checked against KDMIN and KDMAX. Its text has already
                    ' been rounded to a whole number above.
                    If (CheckBoxData(s, KDMIN, KDMAX) = True) Then
                        Call SetDtsRpmKd(CSng(s))
                    Else
                        Fired = True
                        str = OldText
                        MsgBox("New DTS PID parameter value is invalid.")
                        DrpmValue.Text = str
                        DrpmValue.Focus()
                        DrpmValue.Select(0, str.Length)
                        Exit Sub
                    End If
            End Select
        End If
        ' The nested call that skipped the check also reaches this line, and that is what clears
        ' Fired after a rejected value.
        Fired = False
    End Sub

    ''' <summary>
    ''' A typed temperature gain moves the sliders, whose handler writes it. A value out of range
    ''' is refused: the boxes are put back from the sliders before the message, so the LostFocus
    ''' the message raises finds them valid.
    ''' </summary>
    Private Sub Gain_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PValue.LostFocus, IValue.LostFocus, DValue.LostFocus
        ' And evaluates all three checks, so all three boxes must be in range before any slider
        ' moves.
        If CheckBoxData(PValue.Text, KPMIN, KPMAX) And CheckBoxData(IValue.Text, KIMIN, KIMAX) And CheckBoxData(DValue.Text, KDMIN, KDMAX) Then
            ' The three values are read before any slider moves, as each move rewrites all three boxes.
            Dim P As Integer = CDbl(PValue.Text) * PSCALE, I As Integer = CDbl(IValue.Text) * ISCALE, D As Integer = CDbl(DValue.Text) * DSCALE
            ' Each assignment that changes a slider raises Gain_SliderChanged. That handler rounds
            ' the values, rewrites the three boxes and sends the gains when OKToWrite is set; this
            ' handler sends nothing itself.
            Proportional.Value = P
            Integral.Value = I
            ' If a typed value gives the same position the slider already has, no ValueChanged is
            ' raised, and the box keeps the text as typed. For example, "1.500" stays as "1.500"
            ' when P is already 1.5.
            Derivative.Value = D
        Else
            ' Called directly with this handler's sender. Gain_SliderChanged rebuilds all three
            ' boxes from the sliders, so every typed value is thrown away, including valid ones in
            ' the other two boxes.
            Gain_SliderChanged(sender, e)
            MsgBox("New PID parameter value is invalid.")
        End If
    End Sub

    ''' <summary>
    ''' Greys out the CPU temperature sliders, the typed boxes and all labels when advanced tuning
    ''' is off.
    ''' </summary>
    Private Sub AdvancedTuning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedTuning.CheckedChanged
        ' Checked can only be True or False, so the ElseIf below acts as a plain Else.
        If (AdvancedTuning.Checked = True) Then

            ' Disabling the sliders only stops the user from dragging them; code can still set
            ' their Value.
            Proportional.Enabled = True
            Integral.Enabled = True
            Derivative.Enabled = True

            ' The name labels and the low and high range labels only change colour; they are not
            ' disabled.
            PLabel.ForeColor = Color.Black
            ILabel.ForeColor = Color.Black
            DLabel.ForeColor = Color.Black
            PLabelLow.ForeColor = Color.Black
            PLabelHigh.ForeColor = Color.Black
            ILabelLow.ForeColor = Color.Black
            ILabelHigh.ForeColor = Color.Black
            DLabelLow.ForeColor = Color.Black
            DLabelHigh.ForeColor = Color.Black

            ' The typed CPU gain boxes follow the same switch, so they cannot be edited while
            ' advanced tuning is off.
            PValue.Enabled = True
            IValue.Enabled = True
            DValue.Enabled = True

        ElseIf (AdvancedTuning.Checked = False) Then

            Proportional.Enabled = False
            Integral.Enabled = False
            Derivative.Enabled = False

            PLabel.ForeColor = Color.Gray
            ILabel.ForeColor = Color.Gray
            DLabel.ForeColor = Color.Gray
            PLabelLow.ForeColor = Color.Gray
            PLabelHigh.ForeColor = Color.Gray
            ILabelLow.ForeColor = Color.Gray
            ILabelHigh.ForeColor = Color.Gray
            DLabelLow.ForeColor = Color.Gray
            DLabelHigh.ForeColor = Color.Gray

            PValue.Enabled = False
            IValue.Enabled = False
            DValue.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Unlike the CPU version, this toggles only the sliders and range labels. PrpmValue, IrpmValue
    ''' and DrpmValue keep their enabled state.
    ''' </summary>
    Private Sub DTSAdvancedTuning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSAdvancedTuning.CheckedChanged
        ' As in the CPU version, the ElseIf covers the only other state.
        If (DTSAdvancedTuning.Checked = True) Then

            ProportionalRPM.Enabled = True
            IntegralRPM.Enabled = True
            DerivativeRPM.Enabled = True

            PrpmLabelLow.ForeColor = Color.Black
            PrpmLabelHigh.ForeColor = Color.Black
            IrpmLabelLow.ForeColor = Color.Black
            IrpmLabelHigh.ForeColor = Color.Black
            DrpmLabelLow.ForeColor = Color.Black
            DrpmLabelHigh.ForeColor = Color.Black

        ElseIf (DTSAdvancedTuning.Checked = False) Then

            ' The RPM sliders are disabled, but the RPM boxes stay editable, so DTS gains can
            ' still be typed while advanced tuning is off.
            ProportionalRPM.Enabled = False
            IntegralRPM.Enabled = False
            DerivativeRPM.Enabled = False

            PrpmLabelLow.ForeColor = Color.Gray
            PrpmLabelHigh.ForeColor = Color.Gray
            IrpmLabelLow.ForeColor = Color.Gray
            IrpmLabelHigh.ForeColor = Color.Gray
            DrpmLabelLow.ForeColor = Color.Gray
            DrpmLabelHigh.ForeColor = Color.Gray

        End If
    End Sub

#End Region

#End Region


#Region "Fan Control"

    ''' <summary>
    ''' Controls for fan 1, and its PWM trace on channel 0 of the live chart.
    ''' </summary>
    Private Sub FC1Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC1Enable.CheckedChanged
        ' In the enable branch every control comes on without conditions except three groups:
        ' Fan1OnDC, FanWeight1 and the twelve weighting boxes. Those depend on other controls and
        ' are handled separately.
        If (FC1Enable.Checked = True) Then
            FC1Label4.Enabled = True
            FC1Use.Enabled = True
            Fan1Mode.Enabled = True
            Fan1MinDC.Enabled = True
            Fan1MaxDC.Enabled = True
            Fan1SigFreq.Enabled = True
            Fan1Label2.Enabled = True
            Fan1Label3.Enabled = True
            FC1Label1.Enabled = True
            FC1Label2.Enabled = True
            FC1Label3.Enabled = True
            ' A weighting box for this fan opens only if its sensor is already enabled. Disabling
            ' the fan closes all twelve whatever the sensor state.
            If (Sensor1Enable.Checked = True) Then
                ' Row letters A to L stand for Sensor1Enable to Sensor12Enable, and the trailing
                ' digit is the fan. So GridBoxA1 weights sensor 1 for fan 1.
                GridBoxA1.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB1.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC1.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD1.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE1.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF1.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG1.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH1.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI1.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ1.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK1.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                ' Each fan handler runs the same twelve sensor checks. The weighting column
                ' therefore reflects the sensors that were enabled at the moment the fan was
                ' switched on.
                GridBoxL1.Enabled = True
            End If
            ' Only the PWM trace is toggled for fan 1. Fan 2 also toggles its RPM trace.
            frmPlot.FanPWM.Channel(0).Visible = True
            ' VisibleInLegend is switched together with Visible, so a hidden fan also drops out of
            ' the chart legend.
            frmPlot.FanPWM.Channel(0).VisibleInLegend = True

        ElseIf (FC1Enable.Checked = False) Then
            ' The disable branch switches off every control in the block, including the ones the
            ' enable branch opens only on conditions.
            FC1Label1.Enabled = False
            FC1Label2.Enabled = False
            FC1Label3.Enabled = False
            FC1Label4.Enabled = False
            FC1Use.Enabled = False
            Fan1Mode.Enabled = False
            Fan1OnDC.Enabled = False
            Fan1MinDC.Enabled = False
            Fan1MaxDC.Enabled = False
            Fan1SigFreq.Enabled = False
            Fan1Label2.Enabled = False
            ' FanWeight1 is closed here whatever WeightingUnits holds. The test after the block
            ' only reopens it while the fan is on.
            FanWeight1.Enabled = False
            Fan1Label3.Enabled = False
            GridBoxA1.Enabled = False
            GridBoxB1.Enabled = False
            GridBoxC1.Enabled = False
            GridBoxD1.Enabled = False
            GridBoxE1.Enabled = False
            GridBoxF1.Enabled = False
            GridBoxG1.Enabled = False
            GridBoxH1.Enabled = False
            GridBoxI1.Enabled = False
            GridBoxJ1.Enabled = False
            GridBoxK1.Enabled = False
            GridBoxL1.Enabled = False
            frmPlot.FanPWM.Channel(0).Visible = False
            frmPlot.FanPWM.Channel(0).VisibleInLegend = False
        End If
        ' These run after either branch because the enable branch leaves Fan1OnDC and FanWeight1
        ' untouched. The on-duty box needs mode "Off" and the weight needs acoustic data. With no
        ' item selected, SelectedItem compares as an empty string. The mode test then fails, but
        ' the weighting test passes and FanWeight1 is enabled.
        If (FC1Enable.Checked = True And Fan1Mode.SelectedItem = "Off") Then
            ' Fan1OnDC opens only if Fan1Mode reads "Off" at the moment this runs. A later change
            ' of mode does not pass through this handler, which handles only FC1Enable.
            Fan1OnDC.Enabled = True
        End If
        If (FC1Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Same rules as fan 1, using column 2 of the grid boxes and chart channel 1.
    ''' </summary>
    Private Sub FC2Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC2Enable.CheckedChanged
        ' Fan 2 switches the same set of controls as fan 1, with 2 in their names, and also
        ' switches the FanRPM trace.
        If (FC2Enable.Checked = True) Then

            FC2Label4.Enabled = True
            FC2Use.Enabled = True
            Fan2Mode.Enabled = True
            Fan2MinDC.Enabled = True
            Fan2MaxDC.Enabled = True
            Fan2SigFreq.Enabled = True
            Fan2Label2.Enabled = True
            Fan2Label3.Enabled = True
            FC2Label1.Enabled = True
            FC2Label2.Enabled = True
            FC2Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA2 weights sensor 1 for fan 2; the letter is the sensor and the digit is
                ' the fan.
                GridBoxA2.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB2.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC2.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD2.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE2.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF2.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG2.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH2.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI2.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ2.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK2.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL2.Enabled = True
            End If
            ' Channel index is the fan number less one. Fan 2 shows both its PWM and RPM traces.
            frmPlot.FanPWM.Channel(1).Visible = True
            ' FanRPM uses the same channel numbering as FanPWM, so fan 2's RPM trace is also
            ' channel 1.
            frmPlot.FanRPM.Channel(1).Visible = True
            frmPlot.FanPWM.Channel(1).VisibleInLegend = True
            frmPlot.FanRPM.Channel(1).VisibleInLegend = True

        ElseIf (FC2Enable.Checked = False) Then
            FC2Label1.Enabled = False
            FC2Label2.Enabled = False
            FC2Label3.Enabled = False
            FC2Label4.Enabled = False
            FC2Use.Enabled = False
            Fan2Mode.Enabled = False
            ' Fan2OnDC and FanWeight2 are closed here as well; only the two tests after the block
            ' can open them.
            Fan2OnDC.Enabled = False
            Fan2MinDC.Enabled = False
            Fan2MaxDC.Enabled = False
            Fan2SigFreq.Enabled = False
            Fan2Label2.Enabled = False
            FanWeight2.Enabled = False
            Fan2Label3.Enabled = False
            GridBoxA2.Enabled = False
            GridBoxB2.Enabled = False
            GridBoxC2.Enabled = False
            GridBoxD2.Enabled = False
            GridBoxE2.Enabled = False
            GridBoxF2.Enabled = False
            GridBoxG2.Enabled = False
            GridBoxH2.Enabled = False
            GridBoxI2.Enabled = False
            GridBoxJ2.Enabled = False
            GridBoxK2.Enabled = False
            GridBoxL2.Enabled = False
            frmPlot.FanPWM.Channel(1).Visible = False
            frmPlot.FanRPM.Channel(1).Visible = False
            frmPlot.FanPWM.Channel(1).VisibleInLegend = False
            frmPlot.FanRPM.Channel(1).VisibleInLegend = False

        End If
        ' As for fan 1, these tests run after either branch, so the on-duty box and the weight
        ' follow the mode and acoustic-data rules whenever the fan is on.
        If (FC2Enable.Checked = True And Fan2Mode.SelectedItem = "Off") Then
            Fan2OnDC.Enabled = True
        End If
        If (FC2Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 3 of the grid boxes and chart channel 2.
    ''' </summary>
    Private Sub FC3Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC3Enable.CheckedChanged
        ' Fan 3 differs from fan 2 only in the control names and in chart channel 2.
        If (FC3Enable.Checked = True) Then

            FC3Label4.Enabled = True
            FC3Use.Enabled = True
            Fan3Mode.Enabled = True
            Fan3MinDC.Enabled = True
            Fan3MaxDC.Enabled = True
            Fan3SigFreq.Enabled = True
            Fan3Label2.Enabled = True
            Fan3Label3.Enabled = True
            FC3Label1.Enabled = True
            FC3Label2.Enabled = True
            FC3Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA3 is sensor 1 for fan 3. A sensor that is not enabled leaves its box as
                ' it was.
                GridBoxA3.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB3.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC3.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD3.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE3.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF3.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG3.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH3.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI3.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ3.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK3.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL3.Enabled = True
            End If
            ' Both the PWM trace and the RPM trace for fan 3 are on channel 2, the fan number less
            ' one.
            frmPlot.FanPWM.Channel(2).Visible = True
            frmPlot.FanRPM.Channel(2).Visible = True
            frmPlot.FanPWM.Channel(2).VisibleInLegend = True
            frmPlot.FanRPM.Channel(2).VisibleInLegend = True

        ElseIf (FC3Enable.Checked = False) Then
            FC3Label1.Enabled = False
            FC3Label2.Enabled = False
            FC3Label3.Enabled = False
            FC3Label4.Enabled = False
            FC3Use.Enabled = False
            Fan3Mode.Enabled = False
            Fan3OnDC.Enabled = False
            Fan3MinDC.Enabled = False
            Fan3MaxDC.Enabled = False
            Fan3SigFreq.Enabled = False
            Fan3Label2.Enabled = False
            FanWeight3.Enabled = False
            Fan3Label3.Enabled = False
            GridBoxA3.Enabled = False
            GridBoxB3.Enabled = False
            GridBoxC3.Enabled = False
            GridBoxD3.Enabled = False
            GridBoxE3.Enabled = False
            GridBoxF3.Enabled = False
            GridBoxG3.Enabled = False
            GridBoxH3.Enabled = False
            GridBoxI3.Enabled = False
            GridBoxJ3.Enabled = False
            GridBoxK3.Enabled = False
            GridBoxL3.Enabled = False
            frmPlot.FanPWM.Channel(2).Visible = False
            frmPlot.FanRPM.Channel(2).Visible = False
            frmPlot.FanPWM.Channel(2).VisibleInLegend = False
            frmPlot.FanRPM.Channel(2).VisibleInLegend = False

        End If
        ' The on-duty box depends on Fan3Mode, read only when FC3Enable changes.
        If (FC3Enable.Checked = True And Fan3Mode.SelectedItem = "Off") Then
            Fan3OnDC.Enabled = True
        End If
        If (FC3Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 4 of the grid boxes and chart channel 3.
    ''' </summary>
    Private Sub FC4Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC4Enable.CheckedChanged
        ' Fan 4 follows the fan 2 rules, with column 4 of the grid boxes and chart channel 3.
        If (FC4Enable.Checked = True) Then

            FC4Label4.Enabled = True
            FC4Use.Enabled = True
            Fan4Mode.Enabled = True
            Fan4MinDC.Enabled = True
            Fan4MaxDC.Enabled = True
            Fan4SigFreq.Enabled = True
            Fan4Label2.Enabled = True
            Fan4Label3.Enabled = True
            FC4Label1.Enabled = True
            FC4Label2.Enabled = True
            FC4Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA4 is sensor 1 for fan 4, opened only when Sensor1Enable is checked.
                GridBoxA4.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB4.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC4.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD4.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE4.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF4.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG4.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH4.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI4.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ4.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK4.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL4.Enabled = True
            End If
            ' Channel 3 on both charts belongs to fan 4.
            frmPlot.FanPWM.Channel(3).Visible = True
            frmPlot.FanRPM.Channel(3).Visible = True
            frmPlot.FanPWM.Channel(3).VisibleInLegend = True
            frmPlot.FanRPM.Channel(3).VisibleInLegend = True

        ElseIf (FC4Enable.Checked = False) Then
            FC4Label1.Enabled = False
            FC4Label2.Enabled = False
            FC4Label3.Enabled = False
            FC4Label4.Enabled = False
            FC4Use.Enabled = False
            Fan4Mode.Enabled = False
            Fan4OnDC.Enabled = False
            Fan4MinDC.Enabled = False
            Fan4MaxDC.Enabled = False
            Fan4SigFreq.Enabled = False
            Fan4Label2.Enabled = False
            FanWeight4.Enabled = False
            Fan4Label3.Enabled = False
            GridBoxA4.Enabled = False
            GridBoxB4.Enabled = False
            GridBoxC4.Enabled = False
            GridBoxD4.Enabled = False
            GridBoxE4.Enabled = False
            GridBoxF4.Enabled = False
            GridBoxG4.Enabled = False
            GridBoxH4.Enabled = False
            GridBoxI4.Enabled = False
            GridBoxJ4.Enabled = False
            GridBoxK4.Enabled = False
            GridBoxL4.Enabled = False
            frmPlot.FanPWM.Channel(3).Visible = False
            frmPlot.FanRPM.Channel(3).Visible = False
            frmPlot.FanPWM.Channel(3).VisibleInLegend = False
            frmPlot.FanRPM.Channel(3).VisibleInLegend = False

        End If
        If (FC4Enable.Checked = True And Fan4Mode.SelectedItem = "Off") Then
            Fan4OnDC.Enabled = True
        End If
        ' FanWeight4 opens only when the fan is on and WeightingUnits is not "No Acoustic Data".
        If (FC4Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 5 of the grid boxes and chart channel 4.
    ''' </summary>
    Private Sub FC5Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC5Enable.CheckedChanged
        ' Fan 5 follows the fan 2 rules, with column 5 of the grid boxes and chart channel 4.
        If (FC5Enable.Checked = True) Then

            FC5Label4.Enabled = True
            FC5Use.Enabled = True
            Fan5Mode.Enabled = True
            Fan5MinDC.Enabled = True
            Fan5MaxDC.Enabled = True
            Fan5SigFreq.Enabled = True
            Fan5Label2.Enabled = True
            Fan5Label3.Enabled = True
            FC5Label1.Enabled = True
            FC5Label2.Enabled = True
            FC5Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA5 is sensor 1 for fan 5.
                GridBoxA5.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB5.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC5.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD5.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE5.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF5.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG5.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH5.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI5.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ5.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK5.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL5.Enabled = True
            End If
            ' Channel 4 on both charts belongs to fan 5.
            frmPlot.FanPWM.Channel(4).Visible = True
            frmPlot.FanRPM.Channel(4).Visible = True
            frmPlot.FanPWM.Channel(4).VisibleInLegend = True
            frmPlot.FanRPM.Channel(4).VisibleInLegend = True

        ElseIf (FC5Enable.Checked = False) Then
            FC5Label1.Enabled = False
            FC5Label2.Enabled = False
            FC5Label3.Enabled = False
            FC5Label4.Enabled = False
            FC5Use.Enabled = False
            Fan5Mode.Enabled = False
            Fan5OnDC.Enabled = False
            Fan5MinDC.Enabled = False
            Fan5MaxDC.Enabled = False
            Fan5SigFreq.Enabled = False
            Fan5Label2.Enabled = False
            FanWeight5.Enabled = False
            Fan5Label3.Enabled = False
            GridBoxA5.Enabled = False
            GridBoxB5.Enabled = False
            GridBoxC5.Enabled = False
            GridBoxD5.Enabled = False
            GridBoxE5.Enabled = False
            GridBoxF5.Enabled = False
            GridBoxG5.Enabled = False
            GridBoxH5.Enabled = False
            GridBoxI5.Enabled = False
            GridBoxJ5.Enabled = False
            GridBoxK5.Enabled = False
            GridBoxL5.Enabled = False
            frmPlot.FanPWM.Channel(4).Visible = False
            frmPlot.FanRPM.Channel(4).Visible = False
            frmPlot.FanPWM.Channel(4).VisibleInLegend = False
            frmPlot.FanRPM.Channel(4).VisibleInLegend = False

        End If
        ' Fan5OnDC opens only when Fan5Mode reads "Off" at the moment FC5Enable changes.
        If (FC5Enable.Checked = True And Fan5Mode.SelectedItem = "Off") Then
            Fan5OnDC.Enabled = True
        End If
        If (FC5Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 6 of the grid boxes and chart channel 5.
    ''' </summary>
    Private Sub FC6Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC6Enable.CheckedChanged
        ' Fan 6 follows the fan 2 rules, with column 6 of the grid boxes and chart channel 5.
        If (FC6Enable.Checked = True) Then

            FC6Label4.Enabled = True
            FC6Use.Enabled = True
            Fan6Mode.Enabled = True
            Fan6MinDC.Enabled = True
            Fan6MaxDC.Enabled = True
            Fan6SigFreq.Enabled = True
            Fan6Label2.Enabled = True
            Fan6Label3.Enabled = True
            FC6Label1.Enabled = True
            FC6Label2.Enabled = True
            FC6Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA6 is sensor 1 for fan 6.
                GridBoxA6.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB6.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC6.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD6.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE6.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF6.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG6.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH6.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI6.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ6.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK6.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL6.Enabled = True
            End If
            ' Channel 5 on both charts belongs to fan 6.
            frmPlot.FanPWM.Channel(5).Visible = True
            frmPlot.FanRPM.Channel(5).Visible = True
            frmPlot.FanPWM.Channel(5).VisibleInLegend = True
            frmPlot.FanRPM.Channel(5).VisibleInLegend = True

        ElseIf (FC6Enable.Checked = False) Then
            FC6Label1.Enabled = False
            FC6Label2.Enabled = False
            FC6Label3.Enabled = False
            FC6Label4.Enabled = False
            FC6Use.Enabled = False
            Fan6Mode.Enabled = False
            Fan6OnDC.Enabled = False
            Fan6MinDC.Enabled = False
            Fan6MaxDC.Enabled = False
            Fan6SigFreq.Enabled = False
            Fan6Label2.Enabled = False
            FanWeight6.Enabled = False
            Fan6Label3.Enabled = False
            GridBoxA6.Enabled = False
            GridBoxB6.Enabled = False
            GridBoxC6.Enabled = False
            GridBoxD6.Enabled = False
            GridBoxE6.Enabled = False
            GridBoxF6.Enabled = False
            GridBoxG6.Enabled = False
            GridBoxH6.Enabled = False
            GridBoxI6.Enabled = False
            GridBoxJ6.Enabled = False
            GridBoxK6.Enabled = False
            GridBoxL6.Enabled = False
            frmPlot.FanPWM.Channel(5).Visible = False
            frmPlot.FanRPM.Channel(5).Visible = False
            frmPlot.FanPWM.Channel(5).VisibleInLegend = False
            frmPlot.FanRPM.Channel(5).VisibleInLegend = False

        End If
        If (FC6Enable.Checked = True And Fan6Mode.SelectedItem = "Off") Then
            Fan6OnDC.Enabled = True
        End If
        ' FanWeight6 follows the same acoustic-data test as the other fans.
        If (FC6Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 7 of the grid boxes and chart channel 6.
    ''' </summary>
    Private Sub FC7Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC7Enable.CheckedChanged
        ' Fan 7 follows the fan 2 rules, with column 7 of the grid boxes and chart channel 6.
        If (FC7Enable.Checked = True) Then

            FC7Label4.Enabled = True
            FC7Use.Enabled = True
            Fan7Mode.Enabled = True
            Fan7MinDC.Enabled = True
            Fan7MaxDC.Enabled = True
            Fan7SigFreq.Enabled = True
            Fan7Label2.Enabled = True
            Fan7Label3.Enabled = True
            FC7Label1.Enabled = True
            FC7Label2.Enabled = True
            FC7Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA7 is sensor 1 for fan 7.
                GridBoxA7.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB7.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC7.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD7.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE7.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF7.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG7.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH7.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI7.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ7.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK7.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL7.Enabled = True
            End If
            ' Channel 6 on both charts belongs to fan 7.
            frmPlot.FanPWM.Channel(6).Visible = True
            frmPlot.FanRPM.Channel(6).Visible = True
            frmPlot.FanPWM.Channel(6).VisibleInLegend = True
            frmPlot.FanRPM.Channel(6).VisibleInLegend = True

        ElseIf (FC7Enable.Checked = False) Then
            FC7Label1.Enabled = False
            FC7Label2.Enabled = False
            FC7Label3.Enabled = False
            FC7Label4.Enabled = False
            FC7Use.Enabled = False
            Fan7Mode.Enabled = False
            Fan7OnDC.Enabled = False
            Fan7MinDC.Enabled = False
            Fan7MaxDC.Enabled = False
            Fan7SigFreq.Enabled = False
            Fan7Label2.Enabled = False
            FanWeight7.Enabled = False
            Fan7Label3.Enabled = False
            GridBoxA7.Enabled = False
            GridBoxB7.Enabled = False
            GridBoxC7.Enabled = False
            GridBoxD7.Enabled = False
            GridBoxE7.Enabled = False
            GridBoxF7.Enabled = False
            GridBoxG7.Enabled = False
            GridBoxH7.Enabled = False
            GridBoxI7.Enabled = False
            GridBoxJ7.Enabled = False
            GridBoxK7.Enabled = False
            GridBoxL7.Enabled = False
            frmPlot.FanPWM.Channel(6).Visible = False
            frmPlot.FanRPM.Channel(6).Visible = False
            frmPlot.FanPWM.Channel(6).VisibleInLegend = False
            frmPlot.FanRPM.Channel(6).VisibleInLegend = False

        End If
        ' The on-duty box for fan 7 depends on Fan7Mode, read only when FC7Enable changes.
        If (FC7Enable.Checked = True And Fan7Mode.SelectedItem = "Off") Then
            Fan7OnDC.Enabled = True
        End If
        If (FC7Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight7.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as fan 2, using column 8 of the grid boxes and chart channel 7.
    ''' </summary>
    Private Sub FC8Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FC8Enable.CheckedChanged
        ' Fan 8 is the last of the eight fan handlers and follows the fan 2 rules, with column 8
        ' of the grid boxes and chart channel 7.
        If (FC8Enable.Checked = True) Then

            FC8Label4.Enabled = True
            FC8Use.Enabled = True
            Fan8Mode.Enabled = True
            Fan8MinDC.Enabled = True
            Fan8MaxDC.Enabled = True
            Fan8SigFreq.Enabled = True
            Fan8Label2.Enabled = True
            Fan8Label3.Enabled = True
            FC8Label1.Enabled = True
            FC8Label2.Enabled = True
            FC8Label3.Enabled = True
            If (Sensor1Enable.Checked = True) Then
                ' GridBoxA8 is sensor 1 for fan 8, the last column of the twelve-row weighting
                ' grid.
                GridBoxA8.Enabled = True
            End If
            If (Sensor2Enable.Checked = True) Then
                GridBoxB8.Enabled = True
            End If
            If (Sensor3Enable.Checked = True) Then
                GridBoxC8.Enabled = True
            End If
            If (Sensor4Enable.Checked = True) Then
                GridBoxD8.Enabled = True
            End If
            If (Sensor5Enable.Checked = True) Then
                GridBoxE8.Enabled = True
            End If
            If (Sensor6Enable.Checked = True) Then
                GridBoxF8.Enabled = True
            End If
            If (Sensor7Enable.Checked = True) Then
                GridBoxG8.Enabled = True
            End If
            If (Sensor8Enable.Checked = True) Then
                GridBoxH8.Enabled = True
            End If
            If (Sensor9Enable.Checked = True) Then
                GridBoxI8.Enabled = True
            End If
            If (Sensor10Enable.Checked = True) Then
                GridBoxJ8.Enabled = True
            End If
            If (Sensor11Enable.Checked = True) Then
                GridBoxK8.Enabled = True
            End If
            If (Sensor12Enable.Checked = True) Then
                GridBoxL8.Enabled = True
            End If
            ' Channel 7 is the highest channel index used on either chart.
            frmPlot.FanPWM.Channel(7).Visible = True
            frmPlot.FanRPM.Channel(7).Visible = True
            frmPlot.FanPWM.Channel(7).VisibleInLegend = True
            frmPlot.FanRPM.Channel(7).VisibleInLegend = True

        ElseIf (FC8Enable.Checked = False) Then
            FC8Label1.Enabled = False
            FC8Label2.Enabled = False
            FC8Label3.Enabled = False
            FC8Label4.Enabled = False
            FC8Use.Enabled = False
            Fan8Mode.Enabled = False
            Fan8OnDC.Enabled = False
            Fan8MinDC.Enabled = False
            Fan8MaxDC.Enabled = False
            Fan8SigFreq.Enabled = False
            Fan8Label2.Enabled = False
            FanWeight8.Enabled = False
            Fan8Label3.Enabled = False
            GridBoxA8.Enabled = False
            GridBoxB8.Enabled = False
            GridBoxC8.Enabled = False
            GridBoxD8.Enabled = False
            GridBoxE8.Enabled = False
            GridBoxF8.Enabled = False
            GridBoxG8.Enabled = False
            GridBoxH8.Enabled = False
            GridBoxI8.Enabled = False
            GridBoxJ8.Enabled = False
            GridBoxK8.Enabled = False
            GridBoxL8.Enabled = False
            frmPlot.FanPWM.Channel(7).Visible = False
            frmPlot.FanRPM.Channel(7).Visible = False
            frmPlot.FanPWM.Channel(7).VisibleInLegend = False
            frmPlot.FanRPM.Channel(7).VisibleInLegend = False

        End If
        If (FC8Enable.Checked = True And Fan8Mode.SelectedItem = "Off") Then
            Fan8OnDC.Enabled = True
        End If
        ' FanWeight8 opens only when the fan is on and acoustic data is selected, as for every
        ' other fan.
        If (FC8Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight8.Enabled = True
        End If
    End Sub

#End Region

End Class
