Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmWizard
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Enabling a sensor turns on its column of weighting cells only for controllers that are
    ''' enabled, and only if TemperatureDB reports a response. Disabling turns off all eight cells
    ''' regardless. Sensors 11 and 12 follow the same pattern.
    ''' </summary>
    Private Sub Sensor10Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor10Enable.CheckedChanged
        ' TemperatureDB is indexed by the sensor number, 10 here, while the chart channel and the
        ' device index are one lower, 9. Every sensor handler keeps this pairing: sensor N reads
        ' TemperatureDB(N) and drives Channel(N-1) and ReenableTemp or DisableTemp(N-1).
        If Sensor10Enable.Checked Then
            ' The five per-sensor controls follow the checkbox alone. Only the weighting cells and
            ' the chart channel also depend on the sensor's Response.
            Sensor10Label1.Enabled = True
            Sensor10Label2.Enabled = True
            Sensor10Use.Enabled = True
            Sensor10TempLimit.Enabled = True
            Sensor10TempLabel.Enabled = True
            ' Grid rows are lettered by sensor and numbered by controller, so row J is sensor 10
            ' and GridBoxJ3 is its cell for FC3. The test uses And, which evaluates both operands
            ' every time.
            If (FC1Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ1.Enabled = True
            End If

            ' This branch only ever assigns True. A cell whose controller is unchecked, or any
            ' cell when the sensor has no response, keeps whatever Enabled state it already had.
            If (FC2Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(10).Response) Then
                GridBoxJ8.Enabled = True
            End If

            ' The chart channel is shown only for a responding sensor, but it is hidden
            ' unconditionally when the sensor is disabled.
            If TemperatureDB(10).Response Then frmPlot.Temperature.Channel(9).Visible = True
            ' With no response, Visible and VisibleInLegend are left unchanged rather than set to
            ' False. The device call below does not depend on Response: with OKToWrite True,
            ' ReenableTemp(9) is sent even when no cell or channel changed.
            If TemperatureDB(10).Response Then frmPlot.Temperature.Channel(9).VisibleInLegend = True
            ' The device is told only when OKToWrite is True, so toggling while it is False
            ' changes the form and chart alone.
            If OKToWrite = True Then ReenableTemp(9)
        ElseIf Sensor10Enable.Checked = False Then
            ' The ElseIf re-tests the box after the Checked test has failed, so it runs on every
            ' uncheck and the two branches cover all cases.
            Sensor10Label1.Enabled = False
            Sensor10Label2.Enabled = False
            Sensor10Use.Enabled = False
            Sensor10TempLimit.Enabled = False
            Sensor10TempLabel.Enabled = False
            ' All eight J cells are cleared without looking at FC1Enable to FC8Enable or at
            ' Response. Re-checking the sensor therefore rebuilds them only from the tests in the
            ' first branch.
            GridBoxJ1.Enabled = False
            GridBoxJ2.Enabled = False
            GridBoxJ3.Enabled = False
            GridBoxJ4.Enabled = False
            GridBoxJ5.Enabled = False
            GridBoxJ6.Enabled = False
            GridBoxJ7.Enabled = False
            GridBoxJ8.Enabled = False
            ' The trace and its legend entry are both hidden, matching the pair that the enabling
            ' branch sets.
            frmPlot.Temperature.Channel(9).Visible = False
            frmPlot.Temperature.Channel(9).VisibleInLegend = False
            ' DisableTemp takes the same zero-based index, 9, that ReenableTemp receives when the
            ' sensor is checked again.
            If OKToWrite = True Then DisableTemp(9)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 11 repeats the sensor 10 pattern with row K, TemperatureDB(11), chart channel 10 and
    ''' device index 10.
    ''' </summary>
    Private Sub Sensor11Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor11Enable.CheckedChanged
        If Sensor11Enable.Checked Then
            Sensor11Label1.Enabled = True
            Sensor11Label2.Enabled = True
            Sensor11Use.Enabled = True
            Sensor11TempLimit.Enabled = True
            Sensor11TempLabel.Enabled = True
            ' GridBoxK1 to GridBoxK8 follow FC1Enable to FC8Enable in order. For example, with FC2
            ' and FC5 checked and a response, only K2 and K5 are enabled here.
            If (FC1Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(11).Response) Then
                GridBoxK8.Enabled = True
            End If

            ' Example: if sensor 11 does not respond, checking it enables none of the K cells and
            ' leaves channel 10 as it was, yet ReenableTemp(10) is still sent when OKToWrite is
            ' True.
            If TemperatureDB(11).Response Then frmPlot.Temperature.Channel(10).Visible = True
            If TemperatureDB(11).Response Then frmPlot.Temperature.Channel(10).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(10)
        ElseIf Sensor11Enable.Checked = False Then
            ' Unchecking sensor 11 disables its label, limit and usage controls together with the
            ' whole K row, whatever the controller boxes show.
            Sensor11Label1.Enabled = False
            Sensor11Label2.Enabled = False
            Sensor11Use.Enabled = False
            Sensor11TempLimit.Enabled = False
            Sensor11TempLabel.Enabled = False
            ' Every K cell is disabled here, even for controllers that are still checked, so none
            ' of sensor 11's weightings can be edited until the sensor is checked again.
            GridBoxK1.Enabled = False
            GridBoxK2.Enabled = False
            GridBoxK3.Enabled = False
            GridBoxK4.Enabled = False
            GridBoxK5.Enabled = False
            GridBoxK6.Enabled = False
            GridBoxK7.Enabled = False
            GridBoxK8.Enabled = False
            frmPlot.Temperature.Channel(10).Visible = False
            frmPlot.Temperature.Channel(10).VisibleInLegend = False
            ' With OKToWrite False, the chart still hides channel 10, but no DisableTemp call is
            ' made.
            If OKToWrite = True Then DisableTemp(10)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 12 is the last row, L. It uses TemperatureDB(12), chart channel 11 and device index
    ''' 11, which are the highest indices these handlers touch.
    ''' </summary>
    Private Sub Sensor12Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor12Enable.CheckedChanged
        If Sensor12Enable.Checked Then
            Sensor12Label1.Enabled = True
            Sensor12Label2.Enabled = True
            Sensor12Use.Enabled = True
            Sensor12TempLimit.Enabled = True
            Sensor12TempLabel.Enabled = True
            ' This handler runs only on Sensor12Enable.CheckedChanged, so checking FC1Enable later
            ' does not revisit GridBoxL1 through it.
            If (FC1Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(12).Response) Then
                GridBoxL8.Enabled = True
            End If

            ' Channel 11 is the twelfth temperature trace. It is shown only when TemperatureDB(12)
            ' responds.
            If TemperatureDB(12).Response Then frmPlot.Temperature.Channel(11).Visible = True
            If TemperatureDB(12).Response Then frmPlot.Temperature.Channel(11).VisibleInLegend = True
            ' The device call comes last, after the form and the chart already show the new state.
            If OKToWrite = True Then ReenableTemp(11)
        ElseIf Sensor12Enable.Checked = False Then
            Sensor12Label1.Enabled = False
            Sensor12Label2.Enabled = False
            Sensor12Use.Enabled = False
            Sensor12TempLimit.Enabled = False
            Sensor12TempLabel.Enabled = False
            ' Disabling sensor 12 clears every L cell, including any that an enabled controller
            ' box had allowed.
            GridBoxL1.Enabled = False
            GridBoxL2.Enabled = False
            GridBoxL3.Enabled = False
            GridBoxL4.Enabled = False
            GridBoxL5.Enabled = False
            GridBoxL6.Enabled = False
            GridBoxL7.Enabled = False
            GridBoxL8.Enabled = False
            frmPlot.Temperature.Channel(11).Visible = False
            frmPlot.Temperature.Channel(11).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(11)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 1 uses row A, TemperatureDB(1), chart channel 0 and device index 0. None of the
    ''' sensor handlers here reads TemperatureDB(0).
    ''' </summary>
    Private Sub Sensor1Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor1Enable.CheckedChanged
        If Sensor1Enable.Checked Then
            Sensor1Label1.Enabled = True
            Sensor1Label2.Enabled = True
            Sensor1Use.Enabled = True
            Sensor1TempLimit.Enabled = True
            Sensor1TempLabel.Enabled = True
            ' Example: with FC1 and FC4 checked and TemperatureDB(1).Response true, checking
            ' sensor 1 enables GridBoxA1 and GridBoxA4 and leaves A2, A3 and A5 to A8 untouched.
            If (FC1Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(1).Response) Then
                GridBoxA8.Enabled = True
            End If

            ' Channel 0 is the first temperature trace and belongs to sensor 1.
            If TemperatureDB(1).Response Then frmPlot.Temperature.Channel(0).Visible = True
            If TemperatureDB(1).Response Then frmPlot.Temperature.Channel(0).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(0)
        ElseIf Sensor1Enable.Checked = False Then
            Sensor1Label1.Enabled = False
            Sensor1Label2.Enabled = False
            Sensor1Use.Enabled = False
            Sensor1TempLimit.Enabled = False
            Sensor1TempLabel.Enabled = False
            GridBoxA1.Enabled = False
            GridBoxA2.Enabled = False
            GridBoxA3.Enabled = False
            GridBoxA4.Enabled = False
            GridBoxA5.Enabled = False
            GridBoxA6.Enabled = False
            GridBoxA7.Enabled = False
            GridBoxA8.Enabled = False
            ' Channel 0 is hidden on uncheck even while sensor 1 still responds.
            frmPlot.Temperature.Channel(0).Visible = False
            frmPlot.Temperature.Channel(0).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(0)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 2 maps to row B, TemperatureDB(2), chart channel 1 and device index 1.
    ''' </summary>
    Private Sub Sensor2Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor2Enable.CheckedChanged
        If Sensor2Enable.Checked Then
            Sensor2Label1.Enabled = True
            Sensor2Label2.Enabled = True
            Sensor2Use.Enabled = True
            Sensor2TempLimit.Enabled = True
            Sensor2TempLabel.Enabled = True
            ' Each B cell needs both its FC box checked and a response from sensor 2. Either
            ' condition alone leaves the cell unchanged.
            If (FC1Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(2).Response) Then
                GridBoxB8.Enabled = True
            End If

            ' If TemperatureDB(2).Response is false, channel 1 keeps its current visibility, which
            ' may still be hidden from an earlier uncheck.
            If TemperatureDB(2).Response Then frmPlot.Temperature.Channel(1).Visible = True
            If TemperatureDB(2).Response Then frmPlot.Temperature.Channel(1).VisibleInLegend = True
            ' ReenableTemp(1) refers to sensor 2, because device indices start at 0.
            If OKToWrite = True Then ReenableTemp(1)
        ElseIf Sensor2Enable.Checked = False Then
            Sensor2Label1.Enabled = False
            Sensor2Label2.Enabled = False
            Sensor2Use.Enabled = False
            Sensor2TempLimit.Enabled = False
            Sensor2TempLabel.Enabled = False
            GridBoxB1.Enabled = False
            GridBoxB2.Enabled = False
            GridBoxB3.Enabled = False
            GridBoxB4.Enabled = False
            GridBoxB5.Enabled = False
            GridBoxB6.Enabled = False
            GridBoxB7.Enabled = False
            GridBoxB8.Enabled = False
            frmPlot.Temperature.Channel(1).Visible = False
            frmPlot.Temperature.Channel(1).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(1)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 3 maps to row C, TemperatureDB(3), chart channel 2 and device index 2.
    ''' </summary>
    Private Sub Sensor3Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor3Enable.CheckedChanged
        If Sensor3Enable.Checked Then
            Sensor3Label1.Enabled = True
            Sensor3Label2.Enabled = True
            Sensor3Use.Enabled = True
            Sensor3TempLimit.Enabled = True
            Sensor3TempLabel.Enabled = True
            ' The controller checkboxes are read at the moment of the change. Each C cell
            ' therefore reflects FC1Enable to FC8Enable as they stood when sensor 3 was checked.
            If (FC1Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC3.Enabled = True
            End If

            ' FC4Enable together with TemperatureDB(3).Response decides GridBoxC4, the cell for
            ' sensor 3 and controller 4.
            If (FC4Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(3).Response) Then
                GridBoxC8.Enabled = True
            End If

            If TemperatureDB(3).Response Then frmPlot.Temperature.Channel(2).Visible = True
            If TemperatureDB(3).Response Then frmPlot.Temperature.Channel(2).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(2)
        ElseIf Sensor3Enable.Checked = False Then
            Sensor3Label1.Enabled = False
            Sensor3Label2.Enabled = False
            Sensor3Use.Enabled = False
            Sensor3TempLimit.Enabled = False
            Sensor3TempLabel.Enabled = False
            GridBoxC1.Enabled = False
            GridBoxC2.Enabled = False
            GridBoxC3.Enabled = False
            GridBoxC4.Enabled = False
            GridBoxC5.Enabled = False
            GridBoxC6.Enabled = False
            GridBoxC7.Enabled = False
            GridBoxC8.Enabled = False
            frmPlot.Temperature.Channel(2).Visible = False
            frmPlot.Temperature.Channel(2).VisibleInLegend = False
            ' DisableTemp(2) is sent only after the C cells and channel 2 are already off.
            If OKToWrite = True Then DisableTemp(2)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 4 maps to row D, TemperatureDB(4), chart channel 3 and device index 3.
    ''' </summary>
    Private Sub Sensor4Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor4Enable.CheckedChanged
        If Sensor4Enable.Checked Then
            Sensor4Label1.Enabled = True
            Sensor4Label2.Enabled = True
            Sensor4Use.Enabled = True
            Sensor4TempLimit.Enabled = True
            Sensor4TempLabel.Enabled = True
            ' As in every handler, the D cells are set one by one with no loop, and GridBoxD1 to
            ' D8 pair with FC1Enable to FC8Enable.
            If (FC1Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(4).Response) Then
                GridBoxD8.Enabled = True
            End If

            ' Whether channel 3 is visible depends only on the response, not on any controller
            ' box. A sensor with no checked controllers can still show its trace.
            If TemperatureDB(4).Response Then frmPlot.Temperature.Channel(3).Visible = True
            If TemperatureDB(4).Response Then frmPlot.Temperature.Channel(3).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(3)
        ElseIf Sensor4Enable.Checked = False Then
            Sensor4Label1.Enabled = False
            Sensor4Label2.Enabled = False
            Sensor4Use.Enabled = False
            Sensor4TempLimit.Enabled = False
            Sensor4TempLabel.Enabled = False
            GridBoxD1.Enabled = False
            GridBoxD2.Enabled = False
            GridBoxD3.Enabled = False
            GridBoxD4.Enabled = False
            GridBoxD5.Enabled = False
            GridBoxD6.Enabled = False
            GridBoxD7.Enabled = False
            GridBoxD8.Enabled = False
            frmPlot.Temperature.Channel(3).Visible = False
            frmPlot.Temperature.Channel(3).VisibleInLegend = False
            ' DisableTemp(3) refers to sensor 4.
            If OKToWrite = True Then DisableTemp(3)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 5 maps to row E, TemperatureDB(5), chart channel 4 and device index 4.
    ''' </summary>
    Private Sub Sensor5Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor5Enable.CheckedChanged
        If Sensor5Enable.Checked Then
            Sensor5Label1.Enabled = True
            Sensor5Label2.Enabled = True
            Sensor5Use.Enabled = True
            Sensor5TempLimit.Enabled = True
            Sensor5TempLabel.Enabled = True
            ' Response is read once for each cell test, eight times in all, and twice more for the
            ' chart. Every read uses the same TemperatureDB(5) entry.
            If (FC1Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(5).Response) Then
                GridBoxE8.Enabled = True
            End If

            If TemperatureDB(5).Response Then frmPlot.Temperature.Channel(4).Visible = True
            If TemperatureDB(5).Response Then frmPlot.Temperature.Channel(4).VisibleInLegend = True
            ' Example: checking sensor 5 while OKToWrite is True sends ReenableTemp(4), whether or
            ' not TemperatureDB(5) responded.
            If OKToWrite = True Then ReenableTemp(4)
        ElseIf Sensor5Enable.Checked = False Then
            Sensor5Label1.Enabled = False
            Sensor5Label2.Enabled = False
            Sensor5Use.Enabled = False
            Sensor5TempLimit.Enabled = False
            Sensor5TempLabel.Enabled = False
            GridBoxE1.Enabled = False
            GridBoxE2.Enabled = False
            GridBoxE3.Enabled = False
            GridBoxE4.Enabled = False
            GridBoxE5.Enabled = False
            GridBoxE6.Enabled = False
            GridBoxE7.Enabled = False
            GridBoxE8.Enabled = False
            frmPlot.Temperature.Channel(4).Visible = False
            frmPlot.Temperature.Channel(4).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(4)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 6 maps to row F, TemperatureDB(6), chart channel 5 and device index 5.
    ''' </summary>
    Private Sub Sensor6Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor6Enable.CheckedChanged
        If Sensor6Enable.Checked Then
            Sensor6Label1.Enabled = True
            Sensor6Label2.Enabled = True
            Sensor6Use.Enabled = True
            Sensor6TempLimit.Enabled = True
            Sensor6TempLabel.Enabled = True
            If (FC1Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(6).Response) Then
                GridBoxF8.Enabled = True
            End If

            If TemperatureDB(6).Response Then frmPlot.Temperature.Channel(5).Visible = True
            If TemperatureDB(6).Response Then frmPlot.Temperature.Channel(5).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(5)
        ElseIf Sensor6Enable.Checked = False Then
            Sensor6Label1.Enabled = False
            Sensor6Label2.Enabled = False
            Sensor6Use.Enabled = False
            Sensor6TempLimit.Enabled = False
            Sensor6TempLabel.Enabled = False
            ' Clearing F1 to F8 does not touch their text, so the weightings stay in the cells
            ' while they are disabled.
            GridBoxF1.Enabled = False
            GridBoxF2.Enabled = False
            GridBoxF3.Enabled = False
            GridBoxF4.Enabled = False
            GridBoxF5.Enabled = False
            GridBoxF6.Enabled = False
            GridBoxF7.Enabled = False
            GridBoxF8.Enabled = False
            frmPlot.Temperature.Channel(5).Visible = False
            frmPlot.Temperature.Channel(5).VisibleInLegend = False
            ' DisableTemp(5) goes out only after every F cell and channel 5 are off.
            If OKToWrite = True Then DisableTemp(5)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 7 maps to row G, TemperatureDB(7), chart channel 6 and device index 6.
    ''' </summary>
    Private Sub Sensor7Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor7Enable.CheckedChanged
        If Sensor7Enable.Checked Then
            Sensor7Label1.Enabled = True
            Sensor7Label2.Enabled = True
            Sensor7Use.Enabled = True
            Sensor7TempLimit.Enabled = True
            Sensor7TempLabel.Enabled = True
            ' Row G holds sensor 7's weightings for controllers 1 to 8, one cell per FC box.
            If (FC1Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(7).Response) Then
                GridBoxG8.Enabled = True
            End If

            ' Example: if sensor 7 responds but no controller is checked, no G cell is enabled,
            ' yet channel 6 is still shown.
            If TemperatureDB(7).Response Then frmPlot.Temperature.Channel(6).Visible = True
            If TemperatureDB(7).Response Then frmPlot.Temperature.Channel(6).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(6)
        ElseIf Sensor7Enable.Checked = False Then
            Sensor7Label1.Enabled = False
            Sensor7Label2.Enabled = False
            Sensor7Use.Enabled = False
            Sensor7TempLimit.Enabled = False
            Sensor7TempLabel.Enabled = False
            ' Unchecking sensor 7 clears G1 to G8 even if sensor 7 never responded, in which case
            ' those cells may already be off.
            GridBoxG1.Enabled = False
            GridBoxG2.Enabled = False
            GridBoxG3.Enabled = False
            GridBoxG4.Enabled = False
            GridBoxG5.Enabled = False
            GridBoxG6.Enabled = False
            GridBoxG7.Enabled = False
            GridBoxG8.Enabled = False
            frmPlot.Temperature.Channel(6).Visible = False
            frmPlot.Temperature.Channel(6).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(6)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 8 maps to row H, TemperatureDB(8), chart channel 7 and device index 7.
    ''' </summary>
    Private Sub Sensor8Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor8Enable.CheckedChanged
        If Sensor8Enable.Checked Then
            Sensor8Label1.Enabled = True
            Sensor8Label2.Enabled = True
            Sensor8Use.Enabled = True
            Sensor8TempLimit.Enabled = True
            Sensor8TempLabel.Enabled = True
            ' GridBoxH1 needs both FC1Enable checked and TemperatureDB(8).Response. The same rule
            ' holds for H2 to H8.
            If (FC1Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(8).Response) Then
                GridBoxH8.Enabled = True
            End If

            ' Channel 7 is sensor 8's trace.
            If TemperatureDB(8).Response Then frmPlot.Temperature.Channel(7).Visible = True
            If TemperatureDB(8).Response Then frmPlot.Temperature.Channel(7).VisibleInLegend = True
            If OKToWrite = True Then ReenableTemp(7)
        ElseIf Sensor8Enable.Checked = False Then
            Sensor8Label1.Enabled = False
            Sensor8Label2.Enabled = False
            Sensor8Use.Enabled = False
            Sensor8TempLimit.Enabled = False
            Sensor8TempLabel.Enabled = False
            ' The disable branch has no response check, so a sensor 8 that does not respond is
            ' still cleared in full.
            GridBoxH1.Enabled = False
            GridBoxH2.Enabled = False
            GridBoxH3.Enabled = False
            GridBoxH4.Enabled = False
            GridBoxH5.Enabled = False
            GridBoxH6.Enabled = False
            GridBoxH7.Enabled = False
            GridBoxH8.Enabled = False
            frmPlot.Temperature.Channel(7).Visible = False
            frmPlot.Temperature.Channel(7).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(7)
        End If
    End Sub
    ''' <summary>
    ''' Sensor 9 maps to row I, the ninth of rows A to L, with TemperatureDB(9), chart channel 8 and
    ''' device index 8.
    ''' </summary>
    Private Sub Sensor9Enable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor9Enable.CheckedChanged
        If Sensor9Enable.Checked Then
            Sensor9Label1.Enabled = True
            Sensor9Label2.Enabled = True
            Sensor9Use.Enabled = True
            Sensor9TempLimit.Enabled = True
            Sensor9TempLabel.Enabled = True
            ' I1 to I8 pair with FC1Enable to FC8Enable, each gated by sensor 9's response.
            If (FC1Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI1.Enabled = True
            End If

            If (FC2Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI2.Enabled = True
            End If

            If (FC3Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI3.Enabled = True
            End If

            If (FC4Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI4.Enabled = True
            End If

            If (FC5Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI5.Enabled = True
            End If

            If (FC6Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI6.Enabled = True
            End If

            If (FC7Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI7.Enabled = True
            End If

            If (FC8Enable.Checked And TemperatureDB(9).Response) Then
                GridBoxI8.Enabled = True
            End If

            If TemperatureDB(9).Response Then frmPlot.Temperature.Channel(8).Visible = True
            If TemperatureDB(9).Response Then frmPlot.Temperature.Channel(8).VisibleInLegend = True
            ' ReenableTemp(8) is tied to sensor 9, one below its TemperatureDB index of 9.
            If OKToWrite = True Then ReenableTemp(8)
        ElseIf Sensor9Enable.Checked = False Then
            Sensor9Label1.Enabled = False
            Sensor9Label2.Enabled = False
            Sensor9Use.Enabled = False
            Sensor9TempLimit.Enabled = False
            Sensor9TempLabel.Enabled = False
            ' A disabled cell cannot take focus, so its GotFocus and LostFocus handlers do not run
            ' and its stored text is not revalidated while the sensor is off.
            GridBoxI1.Enabled = False
            GridBoxI2.Enabled = False
            GridBoxI3.Enabled = False
            GridBoxI4.Enabled = False
            GridBoxI5.Enabled = False
            GridBoxI6.Enabled = False
            GridBoxI7.Enabled = False
            GridBoxI8.Enabled = False
            ' Channel 8 and its legend entry are hidden before DisableTemp(8) is sent.
            frmPlot.Temperature.Channel(8).Visible = False
            frmPlot.Temperature.Channel(8).VisibleInLegend = False
            If OKToWrite = True Then DisableTemp(8)
        End If
    End Sub
    ''' <summary>
    ''' Picks a log file name and derives the DTSLogFile name from it, so one click can change both
    ''' text boxes.
    ''' </summary>
    Private Sub LogBrowseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LogBrowseButton.Click

        ' The working directory is read before the dialog opens, so the last line can put it back
        ' afterwards.
        Dim Temp As String = Directory.GetCurrentDirectory()
        ' Temp2 is declared as the general Array type, so the Temp2(0) and Temp2(1) lookups below
        ' are late bound, which Option Strict Off permits.
        Dim Temp2 As Array
        ' The dialog preselects the current log name. LogFile changes only when the user presses
        ' OK.
        SaveFileDialog1.FileName = LogFile.Text
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The dialog returns the full chosen path, and the split below works on that path.
            LogFile.Text = SaveFileDialog1.FileName
        End If
        ' The second log name is formed by inserting "DTS" before the first dot of the file name,
        ' in the same folder: "run.csv" gives "runDTS.csv" and "run" gives "runDTS". Only the first
        ' two pieces are used, so "a.b.c" gives "aDTS.b". This runs even when the dialog is
        ' cancelled, using whatever LogFile holds.
        Dim Folder As Integer = Math.Max(InStrRev(LogFile.Text, "\"), InStrRev(LogFile.Text, "/"))
        ' InStrRev is 1-based and returns 0 when nothing is found, so Folder is the position of
        ' the last slash or backslash. For logs\run.csv, Folder is 5, Mid from position 6 gives
        ' run.csv, and Substring(0, 5) keeps logs\ with its separator.
        Temp2 = Split(Mid(LogFile.Text, Folder + 1), ".")

        ' User doesn't want extension in message script file name
        If Temp2.Length = 1 Then
            ' With no dot, Temp2 has one piece and the marker is simply appended, so logs\run
            ' gives logs\runDTS.
            DTSLogFile.Text = LogFile.Text.Substring(0, Folder) & Temp2(0) & "DTS"
        Else
            ' The folder is cut off before the split, so only dots in the file name count. A
            ' dotted folder such as old.logs\run.csv still gives old.logs\runDTS.csv.
            DTSLogFile.Text = LogFile.Text.Substring(0, Folder) & Temp2(0) & "DTS." & Temp2(1)

        End If


        Directory.SetCurrentDirectory(Temp) 'needed because "GetOpen" changes WD

    End Sub
    ''' <summary>
    ''' DTSLogFile is not touched here, so it keeps the name derived by the last browse whichever
    ''' way the box is toggled.
    ''' </summary>
    Private Sub LogYN_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LogYN.CheckedChanged
        If LogYN.Checked Then
            LogFile.Enabled = True
            LogBrowseButton.Enabled = True
        Else
            LogFile.Enabled = False
            LogBrowseButton.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Unlike the log dialog, no file name is preset here, and a cancelled dialog leaves INIFile
    ''' unchanged.
    ''' </summary>
    Private Sub INIBrowseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INIBrowseButton.Click
        Dim Temp As String = Directory.GetCurrentDirectory()


        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            INIFile.Text = OpenFileDialog1.FileName
        End If


        Directory.SetCurrentDirectory(Temp) 'needed because "GetOpen" changes WD
    End Sub
    Private Sub INIfileYN_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INIfileYN.CheckedChanged
        If INIfileYN.Checked Then
            INIFile.Enabled = True
            INIBrowseButton.Enabled = True
        Else
            INIFile.Enabled = False
            INIBrowseButton.Enabled = False
            ' Unchecking clears the settings file path, whereas LogYN keeps the log name when it
            ' is unchecked.
            INIFile.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Next follows this checkbox in both directions, so unchecking it disables Next again.
    ''' </summary>
    Private Sub ScreenSaver_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScreenSaver.CheckedChanged
        ' The wizard cannot advance until this box is checked.
        If ScreenSaver.Checked Then
            NextButton.Enabled = True
        Else
            NextButton.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Validates one weighting cell when it loses focus and, if allowed, writes the value to the
    ''' device. It works on CurrentBoxX, CurrentBoxY and OldText as set by GridBox_GotFocus, not on
    ''' eventSender, so that handler must already have run for this cell. With no Handles clause,
    ''' this runs only for cells it is attached to at run time.
    ''' </summary>
    Private Sub GridBox_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim BoxX, BoxY As Integer
        Dim min, max As Integer
        Dim Converted As String
        Dim TestSingle As Single
        Dim CopyOldText As String
        ' The bounds 0 and 100 feed both CheckBoxData and the error message, so changing them here
        ' keeps the two in step.
        min = 0 : max = 100
        ' A pending Fired skips validation entirely and only clears the flag, so one skipped call
        ' always resets it.
        If Fired = True Then GoTo exitsub
        ' Cells display values as "45 %", so the percent sign is removed before checking. The
        ' remaining "45 " still parses because trailing spaces are allowed.
        Converted = Replace(Grid(CurrentBoxX, CurrentBoxY).Text, "%", String.Empty)

        ' Both CheckBoxData and TryParse must succeed, and And evaluates both. TryParse supplies
        ' TestSingle, so text such as abc always reaches the error branch.
        If CheckBoxData(Converted, min, max) = True And Single.TryParse(Converted, TestSingle) = True Then

            ' With OKToWrite False, a valid entry is accepted quietly: nothing is sent, and Fired
            ' is still cleared at exitsub.
            If OKToWrite = True Then
                ' Grid positions are 1-based and device indices are 0-based, and the arguments are
                ' swapped: Y (1..8) becomes the first index 0..7 and X (1..12) the second index
                ' 0..11.
                If SetPWMWeighting(CurrentBoxY - 1, CurrentBoxX - 1, TestSingle) = True Then
                    ' The unrounded value is written, but the cell is redisplayed to a whole
                    ' percent, so 45.6 shows as "46 %". This happens only after a successful
                    ' write. With OKToWrite False the text stays as typed.
                    Grid(CurrentBoxX, CurrentBoxY).Text = FormatNumber(TestSingle, 0) & " %"
                Else
                    ' If the write fails, the cell keeps the typed text, OldText is not restored,
                    ' and control still falls through to clear Fired.
                    MsgBox("Error writing new PWM weighting to memory")
                End If
            End If

        Else
            'a problem exists so gen error message
            BoxX = CurrentBoxX
            BoxY = CurrentBoxY
            CopyOldText = OldText
            ' SystemModal keeps the message on top. It is shown before focus returns to the cell.
            MsgBox("New weighting value is invalid." & vbCr & vbCr & _
            "Expecting a temperature between " & min & "% and " & max & "%", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

            'return focus to the input box
            Grid(BoxX, BoxY).Focus()
            ' Focus is returned first, then the old text is restored and fully selected, so typing
            ' replaces it rather than appending to it.
            Grid(BoxX, BoxY).Text = CopyOldText
            Grid(BoxX, BoxY).Select(0, CopyOldText.Length)
            ' Exit Sub here bypasses exitsub, so after a rejected entry Fired keeps whatever value
            ' it had.
            Exit Sub
        End If
' This point is reached by the Fired skip, after a successful write, after a failed write and when
' OKToWrite is False, and each of these paths clears Fired.
exitsub:
        Fired = False
    End Sub
    ''' <summary>
    ''' Validates one of a controller's three duty-cycle boxes on focus loss, then sends it with the
    ''' matching setter. The checks compare against the values that GetPWMDutyMin, GetPWMDutyOn,
    ''' GetPWMDutyMax and GetPWMMode return for CurrentBoxX - 1, not the text of the neighbouring
    ''' boxes, so an unsent entry in another box does not count.
    ''' </summary>
    Private Sub PWMBox_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim BoxX, BoxY As Integer
        Dim SingleValue As Single
        Dim CopyOldText As String
        ' Fired is set just before each validation message box and left set on exit, so the
        ' LostFocus raised while the message box takes focus is skipped once instead of showing a
        ' second message. The skip also clears it.
        If Fired = True Then
            Fired = False
            Exit Sub
        End If

        ' CurrentBoxX picks the controller, and every device call below receives CurrentBoxX - 1,
        ' so controller 1 is index 0.
        Dim text As String = PWMBox(CurrentBoxX, CurrentBoxY).Text
        ' Once CheckBoxData accepts the text, it is assigned to a Single by an implicit
        ' conversion, which Option Strict Off permits.
        If CheckBoxData(text, 0, 100) = True Then
            'its a valid number
            SingleValue = text


            ' The three rows keep min < max and min <= on < max. The on value is always checked
            ' against min and max, but min and max are checked against on only in mode 1. Example
            ' with min 20, on 50, max 80: a new min of 80 or max of 20 is rejected, an on of 80 is
            ' rejected, and an on of 20 is accepted.
            Select Case CurrentBoxY

                ' Example with on 50 and max 80: in mode 1 a min of 50 passes the on test and 51
                ' fails it. In any mode, a min of 79 passes the max test and 80 fails it.
                Case 1 'Min Duty Cycle

                    'Make sure min PWM is lower than on PWM in on/off mode.
                    If (GetPWMMode(CurrentBoxX - 1) = 1) Then
                        ' In mode 1 the min may equal the on value but not exceed it. With on at
                        ' 50, a min of 50 is accepted and 51 is rejected.
                        If (SingleValue > GetPWMDutyOn(CurrentBoxX - 1)) Then
                            Fired = True
                            BoxX = CurrentBoxX
                            BoxY = CurrentBoxY
                            CopyOldText = OldText
                            MsgBox("New Min Duty Cycle value must be <= On Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                            'return focus to the input box
                            PWMBox(BoxX, BoxY).Focus()
                            PWMBox(BoxX, BoxY).Text = CopyOldText
                            PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                            Exit Sub
                        End If
                    End If

                    'Make sure min PWM is lower than max PWM
                    If (SingleValue >= GetPWMDutyMax(CurrentBoxX - 1)) Then
                        ' A min equal to max is rejected as well, so min always stays strictly
                        ' below the max that GetPWMDutyMax returns.
                        Fired = True
                        BoxX = CurrentBoxX
                        BoxY = CurrentBoxY
                        CopyOldText = OldText
                        MsgBox("New Min Duty Cycle value must be <= Max Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                        'return focus to the input box
                        PWMBox(BoxX, BoxY).Focus()
                        PWMBox(BoxX, BoxY).Text = CopyOldText
                        PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                        Exit Sub
                    End If

                    ' Values reach the device only when OKToWrite is True. Otherwise the box keeps
                    ' the accepted text and nothing is sent.
                    If OKToWrite = True Then
                        'send PWM min value
                        SetPWMDutyMin(CurrentBoxX - 1, SingleValue)
                    End If

                ' The on row is checked against both min and max in every mode, unlike the other
                ' two rows. With min 20 and max 80, 20 and 79 are accepted, while 19 and 80 are
                ' rejected.
                Case 2 'On Duty Cycle

                    'Make sure on PWM is between min and max PWM.
                    If (SingleValue < GetPWMDutyMin(CurrentBoxX - 1)) Then
                        Fired = True
                        BoxX = CurrentBoxX
                        BoxY = CurrentBoxY
                        CopyOldText = OldText
                        MsgBox("New On Duty Cycle value must be >= Min Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                        'return focus to the input box
                        PWMBox(BoxX, BoxY).Focus()
                        PWMBox(BoxX, BoxY).Text = CopyOldText
                        PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                        Exit Sub
                    Else
                        ' A value equal to max is rejected here, so on must stay strictly below
                        ' max.
                        If (SingleValue >= GetPWMDutyMax(CurrentBoxX - 1)) Then
                            Fired = True
                            BoxX = CurrentBoxX
                            BoxY = CurrentBoxY
                            CopyOldText = OldText
                            MsgBox("New On Duty Cycle value must be <= Max Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                            'return focus to the input box
                            PWMBox(BoxX, BoxY).Focus()
                            PWMBox(BoxX, BoxY).Text = CopyOldText
                            PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                            Exit Sub
                        End If
                    End If

                    ' The result of SetPWMDutyOn is not examined. Once the value passes the
                    ' checks, the box keeps the new text.
                    If OKToWrite = True Then
                        'send PWM on value
                        SetPWMDutyOn(CurrentBoxX - 1, SingleValue)
                    End If


                ' Example with min 20 and on 50: a max of 20 is always rejected. A max of 30 is
                ' accepted outside mode 1 but rejected in mode 1, where it must exceed 50, so 51
                ' is the smallest whole value allowed there.
                Case 3 'Max Duty Cycle

                    'Make sure max PWM is higher than min PWM
                    If (SingleValue <= GetPWMDutyMin(CurrentBoxX - 1)) Then
                        Fired = True
                        BoxX = CurrentBoxX
                        BoxY = CurrentBoxY
                        CopyOldText = OldText
                        MsgBox("New Max Duty Cycle value must be >= Min Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                        'return focus to the input box
                        PWMBox(BoxX, BoxY).Focus()
                        PWMBox(BoxX, BoxY).Text = CopyOldText
                        PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                        Exit Sub
                    Else
                        'Make sure max PWM is higher than on PWM in on/off mode.
                        If (GetPWMMode(CurrentBoxX - 1) = 1) Then
                            ' In mode 1 max must be strictly above on. A max equal to on is
                            ' rejected.
                            If (SingleValue <= GetPWMDutyOn(CurrentBoxX - 1)) Then
                                Fired = True
                                BoxX = CurrentBoxX
                                BoxY = CurrentBoxY
                                CopyOldText = OldText
                                MsgBox("New Max Duty Cycle value must be >= On Duty Cycle Value", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

                                'return focus to the input box
                                PWMBox(BoxX, BoxY).Focus()
                                PWMBox(BoxX, BoxY).Text = CopyOldText
                                PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
                                Exit Sub
                            End If
                        End If
                    End If

                    If OKToWrite = True Then
                        'send PWM max value
                        SetPWMDutyMax(CurrentBoxX - 1, SingleValue)
                    End If

                ' A CurrentBoxY outside 1 to 3 skips every row check and every write, but still
                ' counts as accepted and clears Fired below. CurrentBoxY is shared with the grid
                ' handlers, where it can reach 8.
                Case Else

            End Select


        Else
            'a problem exists so generate error message
            Fired = True
            ' The box coordinates and OldText are copied before the message box, so a GotFocus on
            ' another box while it is shown cannot redirect the restore.
            BoxX = CurrentBoxX
            BoxY = CurrentBoxY
            CopyOldText = OldText
            ' CheckBoxData has already rejected the text, so a value that parses is reported as
            ' out of range: a negative one as below 0, anything else as above 100.
            If Single.TryParse(text, SingleValue) = True Then
                ' For example, -5 gives the below-0 message and 150 gives the above-100 message.
                If SingleValue < 0 Then
                    MsgBox("New Duty Cycle value cannot be < 0", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)
                Else
                    MsgBox("New Duty Cycle value cannot be > 100", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)
                End If
            Else
                ' Text that does not parse at all, such as abc or an empty box, gets the generic
                ' message.
                MsgBox("Invalid Duty Cycle value specified", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)
            End If

            'return focus to the input box
            PWMBox(BoxX, BoxY).Focus()
            PWMBox(BoxX, BoxY).Text = CopyOldText
            PWMBox(BoxX, BoxY).Select(0, CopyOldText.Length)
            ' Fired is shared with GridBox_LostFocus, so a skip left pending here also suppresses
            ' the next weighting-cell validation unless a keystroke in a cell or box clears it
            ' first.
            Exit Sub
        End If

        ' This is reached only after an accepted value, so no skip is left pending.
        Fired = False
    End Sub
    ''' <summary>
    ''' The key is not marked as handled, so the typed character still reaches the cell after Fired
    ''' is cleared.
    ''' </summary>
    Private Sub GridBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        ' Any keystroke in a cell clears Fired, so the next focus loss validates the edited text
        ' again.
        Fired = False
        ' Enter moves focus to the Next button, which raises LostFocus on this cell, so the value
        ' is validated and written before the user moves on.
        If eventArgs.KeyChar = ChrW(13) Then NextButton.Focus()
    End Sub
    ''' <summary>
    ''' The duty-cycle boxes behave the same way. ChrW(13) is the carriage return that Enter
    ''' produces, and moving focus to Next raises PWMBox_LostFocus, which validates the box.
    ''' </summary>
    Private Sub PWMBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Fired = False
        If eventArgs.KeyChar = ChrW(13) Then NextButton.Focus()
    End Sub
    Private Sub GridBox_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' This handler is shared by all 12 x 8 cells, so the focused cell is found by scanning.
        ' CurrentBoxX runs 1..12 and CurrentBoxY 1..8, and OldText keeps the text from before the
        ' edit for restoring after a rejected entry.
        Dim k, i As Integer
        For k = 1 To 12
            For i = 1 To 8
                ' ContainsFocus is also true when a child control has focus. The scan does not
                ' stop at a match, and when no cell reports focus, CurrentBoxX, CurrentBoxY and
                ' OldText keep their previous values.
                If Grid(k, i).ContainsFocus Then
                    ' PWMBox_GotFocus sets these same three variables, so whichever box gained
                    ' focus last decides what either LostFocus handler validates.
                    CurrentBoxX = k : CurrentBoxY = i
                    OldText = Grid(k, i).Text
                End If
            Next i
        Next k
    End Sub
    Private Sub PWMBox_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' This is the same scan over the 8 x 3 duty-cycle boxes. CurrentBoxX 1..8 picks the
        ' controller and CurrentBoxY 1..3 picks the min, on or max row.
        Dim k, i As Integer
        For k = 1 To 8
            For i = 1 To 3
                ' Example: focus in PWMBox(3, 2) sets CurrentBoxX to 3 and CurrentBoxY to 2, so on
                ' focus loss the on value of controller index 2 is checked and sent.
                If PWMBox(k, i).ContainsFocus Then
                    CurrentBoxX = k : CurrentBoxY = i
                    OldText = PWMBox(k, i).Text
                End If

            Next i
        Next k
    End Sub
    Private Sub Fan1Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan1Use.SelectedIndexChanged
        ' Chart channels are 0-based, so Fan1 is channel 0. The title updates even when OKToWrite
        ' is False.
        frmPlot.FanRPM.Channel(0).TitleText = Fan1Use.SelectedItem
        ' The list position is sent as the usage code, so the item order in each Fan and FC list
        ' has to match the device codes.
        If OKToWrite = True Then SetFanUsage(0, Fan1Use.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Fan2 uses chart channel 1 and fan index 1, and the remaining fans keep the same offset up to
    ''' Fan8 at 7.
    ''' </summary>
    Private Sub Fan2Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan2Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(1).TitleText = Fan2Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(1, Fan2Use.SelectedIndex)
    End Sub
    Private Sub Fan3Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan3Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(2).TitleText = Fan3Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(2, Fan3Use.SelectedIndex)
    End Sub
    ''' <summary>
    ''' TitleText receives SelectedItem, an Object, through the implicit conversion that Option
    ''' Strict Off allows.
    ''' </summary>
    Private Sub Fan4Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan4Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(3).TitleText = Fan4Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(3, Fan4Use.SelectedIndex)
    End Sub
    Private Sub Fan5Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan5Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(4).TitleText = Fan5Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(4, Fan5Use.SelectedIndex)
    End Sub
    Private Sub Fan6Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan6Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(5).TitleText = Fan6Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(5, Fan6Use.SelectedIndex)
    End Sub
    Private Sub Fan7Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan7Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(6).TitleText = Fan7Use.SelectedItem
        If OKToWrite = True Then SetFanUsage(6, Fan7Use.SelectedIndex)
    End Sub
    Private Sub Fan8Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fan8Use.SelectedIndexChanged
        frmPlot.FanRPM.Channel(7).TitleText = Fan8Use.SelectedItem
        ' When the selection is cleared, SelectedIndex is -1, and that is the value SetFanUsage
        ' would receive.
        If OKToWrite = True Then SetFanUsage(7, Fan8Use.SelectedIndex)
    End Sub
    ''' <summary>
    ''' The FC lists drive the FanPWM chart rather than FanRPM and send through SetPWMUsage. FC1 is
    ''' channel 0 and controller index 0, the same index the weighting and duty-cycle calls use for
    ''' controller 1.
    ''' </summary>
    Private Sub FC1Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC1Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(0).TitleText = FC1Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(0, FC1Use.SelectedIndex)
    End Sub
    Private Sub FC2Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC2Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(1).TitleText = FC2Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(1, FC2Use.SelectedIndex)
    End Sub
    Private Sub FC3Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC3Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(2).TitleText = FC3Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(2, FC3Use.SelectedIndex)
    End Sub
    Private Sub FC4Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC4Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(3).TitleText = FC4Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(3, FC4Use.SelectedIndex)
    End Sub
    Private Sub FC5Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC5Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(4).TitleText = FC5Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(4, FC5Use.SelectedIndex)
    End Sub
    Private Sub FC6Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC6Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(5).TitleText = FC6Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(5, FC6Use.SelectedIndex)
    End Sub
    Private Sub FC7Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC7Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(6).TitleText = FC7Use.SelectedItem
        If OKToWrite = True Then SetPWMUsage(6, FC7Use.SelectedIndex)
    End Sub
    Private Sub FC8Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FC8Use.SelectedIndexChanged
        frmPlot.FanPWM.Channel(7).TitleText = FC8Use.SelectedItem
        ' FC8 is the last controller, index 7, which matches grid position 8 in SetPWMWeighting's
        ' first index and PWMBox column 8.
        If OKToWrite = True Then SetPWMUsage(7, FC8Use.SelectedIndex)
    End Sub
    Private Sub Sensor1Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor1Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(0).TitleText = Sensor1Use.SelectedItem
        ' Sensor usage is sent as the index FindCorrectTempIndex returns for the item text, not as
        ' the list position.
        If OKToWrite = True Then SetTempUsage(0, FindCorrectTempIndex(Sensor1Use.SelectedItem))
    End Sub
    ''' <summary>
    ''' Sensor2 is chart channel 1 and device index 1, one below the TemperatureDB number 2 that
    ''' Sensor2Enable uses.
    ''' </summary>
    Private Sub Sensor2Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor2Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(1).TitleText = Sensor2Use.SelectedItem
        If OKToWrite = True Then SetTempUsage(1, FindCorrectTempIndex(Sensor2Use.SelectedItem))
    End Sub
    Private Sub Sensor3Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor3Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(2).TitleText = Sensor3Use.SelectedItem
        ' The chart title is set from the same SelectedItem that FindCorrectTempIndex receives, so
        ' the title and the sent value describe the same choice.
        If OKToWrite = True Then SetTempUsage(2, FindCorrectTempIndex(Sensor3Use.SelectedItem))
    End Sub
    Private Sub Sensor4Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor4Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(3).TitleText = Sensor4Use.SelectedItem
        If OKToWrite = True Then SetTempUsage(3, FindCorrectTempIndex(Sensor4Use.SelectedItem))
    End Sub
    ''' <summary>
    ''' Sensor5 uses chart channel 4 and device index 4.
    ''' </summary>
    Private Sub Sensor5Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor5Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(4).TitleText = Sensor5Use.SelectedItem
        If OKToWrite = True Then SetTempUsage(4, FindCorrectTempIndex(Sensor5Use.SelectedItem))
    End Sub
    Private Sub Sensor6Use_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sensor6Use.SelectedIndexChanged
        frmPlot.Temperature.Channel(5).TitleText = Sensor6Use.SelectedItem
        ' Sensor6 is chart channel 5 and device index 5, with its usage value found from the item
        ' text as for the others.
        If OKToWrite = True Then SetTempUsage(5, FindCorrectTempIndex(Sensor6Use.SelectedItem))
    End Sub

End Class
