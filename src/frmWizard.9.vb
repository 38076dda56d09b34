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
        If (DTSGain11.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = DSCALE
            DrpmValue.Text = 267
        ElseIf (DTSGain12.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = DSCALE
            DrpmValue.Text = 400
        ElseIf (DTSGain13.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = DSCALE
            DrpmValue.Text = 600
        ElseIf (DTSGain14.Checked) Then
            PrpmValue.Text = 2
            IrpmValue.Text = DSCALE
            DrpmValue.Text = 800
        ElseIf (DTSGain21.Checked) Then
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
            PrpmValue.Text = 0.67
            IrpmValue.Text = 3.33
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
            DrpmValue.Text = 267
        End If
        AnimateDTSSliders(CDbl(PrpmValue.Text) * 100.0#, CDbl(IrpmValue.Text) * 100.0#, CDbl(DrpmValue.Text) * 10.0#)
        If (OKToWrite = True) Then
            ' The results in flag are never read, so a failed write leaves the boxes showing the
            ' preset anyway.
            flag = SetDtsRpmKp(CSng(PrpmValue.Text))
            flag = SetDtsRpmKi(CSng(IrpmValue.Text))
            flag = SetDtsRpmKd(CSng(DrpmValue.Text))
        End If
    End Sub

    Private Sub Gain_SliderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Proportional.ValueChanged, Integral.ValueChanged, Derivative.ValueChanged
        ' 100 * v / 100 is just v. CInt rounds it to whole hundredths, so slider 150 shows 1.5.
        PValue.Text = CInt(100 * Proportional.Value / 100.0#) / 100.0#
        IValue.Text = CInt(100 * Integral.Value / 100.0#) / 100.0#
        ' CInt rounds halves to even, so slider 2005 gives 200.5 and shows 200, not 201.
        DValue.Text = CInt(Derivative.Value / 10.0#)
        ' Writing the rounded text back snaps each slider onto a step it can show. A re-entry then
        ' finds the value already snapped and changes nothing.
        Proportional.Value = (CDbl(PValue.Text) * 100.0#)
        Integral.Value = (CDbl(IValue.Text) * 100.0#)
        Derivative.Value = (CDbl(DValue.Text) * 10.0#)
        CheckGainPreset()
        If (OKToWrite = True) Then
            ' The temperature gain setters take CPUSensor less one, not CPUSensor itself.
            Call SetTempKp(CPUSensor - 1, CSng(PValue.Text))
            Call SetTempKi(CPUSensor - 1, CSng(IValue.Text))
            Call SetTempKd(CPUSensor - 1, CSng(DValue.Text))
        End If
    End Sub

    Private Sub DTSGain_SliderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProportionalRPM.ValueChanged, IntegralRPM.ValueChanged, DerivativeRPM.ValueChanged
        PrpmValue.Text = CInt(100 * ProportionalRPM.Value / 100.0#) / 100.0#
        IrpmValue.Text = CInt(100 * IntegralRPM.Value / 100.0#) / 100.0#
        DrpmValue.Text = CInt(DerivativeRPM.Value / 10.0#)
        ProportionalRPM.Value = (CDbl(PrpmValue.Text) * 100.0#)
        IntegralRPM.Value = (CDbl(IrpmValue.Text) * 100.0#)
        DerivativeRPM.Value = (CDbl(DrpmValue.Text) * 10.0#)
        CheckDTSGainPreset()
        If (OKToWrite = True) Then
            Call SetDtsRpmKp(CSng(PrpmValue.Text))
            Call SetDtsRpmKi(CSng(IrpmValue.Text))
            Call SetDtsRpmKd(CSng(DrpmValue.Text))
        End If
    End Sub


    ''' <summary>
    ''' Records which box has focus and its text, so LostFocus knows what to check and what to put
    ''' back.
    ''' </summary>
    Private Sub DTSGain_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrpmValue.GotFocus, IrpmValue.GotFocus, DrpmValue.GotFocus
        Dim flag As Boolean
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
        flag = (CheckBoxData(PrpmValue.Text, KPMIN, 3) And CheckBoxData(IrpmValue.Text, KIMIN, KIMAX) And CheckBoxData(DrpmValue.Text, KDMIN, KDMAX))
        If (flag = True) Then
            If (OKToWrite = True) Then
                Call SetDtsRpmKp(CSng(PrpmValue.Text))
                Call SetDtsRpmKi(CSng(IrpmValue.Text))
                Call SetDtsRpmKd(CSng(DrpmValue.Text))
            End If
            Call AnimateDTSSliders(CDbl(PrpmValue.Text) * 100.0#, CDbl(IrpmValue.Text) * 100.0#, CDbl(DrpmValue.Text) * 10.0#)
            CheckDTSGainPreset()
        End If
    End Sub


    ''' <summary>
    ''' Formats, checks and writes only the box that last got focus, as recorded in CurrentDtsBox. A
    ''' failed check puts back OldText and returns focus to that box.
    ''' </summary>
    Private Sub DTSGain_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrpmValue.LostFocus, IrpmValue.LostFocus, DrpmValue.LostFocus
        Dim flag As Boolean = False
        ' Fired stops re-entry. The message box and the Focus call move focus, which raises
        ' LostFocus again. That nested call skips the check, and the reset at the end clears Fired
        ' for the next edit.
        If (Fired = False) Then
            Dim num As Integer
            Dim str As String
            Dim s As String = "0"
            If (CurrentDtsBox = 1) Then
                PrpmValue.Text = FormatNumber(PrpmValue.Text, 2)
            End If
            If (CurrentDtsBox = 2) Then
                ' Integral is cut to one decimal before the check and the write. A preset of 3.33
                ' becomes 3.3 once the user tabs out of this box.
                IrpmValue.Text = FormatNumber(IrpmValue.Text, 1)
            End If
            If (CurrentDtsBox = 3) Then
                DrpmValue.Text = FormatNumber(DrpmValue.Text, 0)
            End If
            If (CurrentDtsBox = 1) Then
                s = PrpmValue.Text
            End If
            If (CurrentDtsBox = 2) Then
                s = IrpmValue.Text
            End If
            If (CurrentDtsBox = 3) Then
                s = DrpmValue.Text
            End If
            Select Case CurrentDtsBox
                Case 1
                    If (CheckBoxData(s, KPMIN, 3) = True) Then
                        Call SetDtsRpmKp(CSng(s))
                    Else
                        Fired = True
                        num = CurrentDtsBox
                        str = OldText
                        MsgBox("New DTS PID parameter value is invalid.")
                        PrpmValue.Text = str
                        PrpmValue.Focus()
                        ' Selecting the restored text lets the next keystroke replace it.
                        PrpmValue.Select(0, str.Length)
                        Exit Sub
                    End If
                Case 2
                    If (CheckBoxData(s, KIMIN, KIMAX) = True) Then
                        Call SetDtsRpmKi(CSng(s))
                    Else
                        Fired = True
                        num = CurrentDtsBox
                        str = OldText
                        MsgBox("New DTS PID parameter value is invalid.")
                        IrpmValue.Text = str
                        IrpmValue.Focus()
                        IrpmValue.Select(0, str.Length)
                        Exit Sub
                    End If
                Case 3
                    If (CheckBoxData(s, KDMIN, KDMAX) = True) Then
                        Call SetDtsRpmKd(CSng(s))
                    Else
                        Fired = True
                        num = CurrentDtsBox
                        str = OldText
                        MsgBox("New DTS PID parameter value is invalid.")
                        DrpmValue.Text = str
                        DrpmValue.Focus()
                        DrpmValue.Select(0, str.Length)
                        Exit Sub
                    End If
            End Select
        End If
        Fired = False
    End Sub

    ''' <summary>
    ''' Greys out the CPU temperature sliders, the typed boxes and all labels when advanced tuning
    ''' is off.
    ''' </summary>
    Private Sub AdvancedTuning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedTuning.CheckedChanged
        If (AdvancedTuning.Checked = True) Then

            Proportional.Enabled = True
            Integral.Enabled = True
            Derivative.Enabled = True

            PLabel.ForeColor = Color.Black
            ILabel.ForeColor = Color.Black
            DLabel.ForeColor = Color.Black
            PLabelLow.ForeColor = Color.Black
            PLabelHigh.ForeColor = Color.Black
            ILabelLow.ForeColor = Color.Black
            ILabelHigh.ForeColor = Color.Black
            DLabelLow.ForeColor = Color.Black
            DLabelHigh.ForeColor = Color.Black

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
                GridBoxL1.Enabled = True
            End If
            ' Only the PWM trace is toggled for fan 1. Fan 2 also toggles its RPM trace.
            frmPlot.FanPWM.Channel(0).Visible = True
            frmPlot.FanPWM.Channel(0).VisibleInLegend = True

        ElseIf (FC1Enable.Checked = False) Then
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
        If (FC2Enable.Checked = True And Fan2Mode.SelectedItem = "Off") Then
            Fan2OnDC.Enabled = True
        End If
        If (FC2Enable.Checked = True And WeightingUnits.SelectedItem <> "No Acoustic Data") Then
            FanWeight2.Enabled = True
        End If
    End Sub

#End Region

End Class
