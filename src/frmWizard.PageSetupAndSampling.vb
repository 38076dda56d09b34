' Loads the wizard's DTS, weight-calculation, gain-tuning and finish pages, draws the tuning-meter
' arrows, and samples temperatures, fan-controller duties and fan speeds on a timer for the live
' plot. PlotSampleTimer_Tick reads three arrays through ReadTempSensors, ReadFCPWM and ReadFanRPM,
' plots them into frmPlot and sets FreshSample. ProcessTemperatureSample reads the sensors again,
' updates a rolling window and clears that flag, so the flag is state shared between the two.
' InitTemperatureDB, InitPWMDB and InitRPMDB must run before any processing, because they size the
' window arrays that processing indexes. Arrays in this form are 1-based, while the Get* calls and
' the plot channels are 0-based, so each crossing between them subtracts one.
Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    'DTS-specific startup code
    Private Sub LoadpnlDTSDefaults()
        ' SensorIndex is reused as the loop counter for sensors, fan controllers and the six
        ' pressure/RPM points.
        Dim SensorIndex As Integer
        Dim SSensors(13) As String
        DTSIntTc.Enabled = True
        DTSSlopeTc.Enabled = True
        DTSIntNeg1.Enabled = True
        DTSSlopeNeg1.Enabled = True
        DTSMaxAmbTemp.Enabled = True
        DTSPsi1.Enabled = True
        DTSRPM1.Enabled = True
        DTSPsi2.Enabled = True
        DTSRPM2.Enabled = True
        DTSPsi3.Enabled = True
        DTSRPM3.Enabled = True
        DTSPsi4.Enabled = True
        DTSRPM4.Enabled = True
        DTSPsi5.Enabled = True
        DTSRPM5.Enabled = True
        DTSPsi6.Enabled = True
        DTSRPM6.Enabled = True
        DTSAssocTempMonitor.Enabled = True
        DTSAssocFC.Enabled = True

        'Clear the DTS associated sensor and fan for populating below
        DTSAssocTempMonitor.Items.Clear()
        DTSAssocFC.Items.Clear()

        Dim Sensors = GetTempCount()
        Dim DTSAmbientSensor = GetDtsAmbTempMon()
        Dim DTSAssocFan = GetDtsAssocFan()

        ' Populate the DTS temp sensor combobox
        For SensorIndex = 1 To Sensors
            ' Item k holds the label "Sensor #k+1", so a 0-based monitor index maps straight onto
            ' a combo index.
            DTSAssocTempMonitor.Items.Add("Sensor #" & SensorIndex)
        Next
        ' "NO Sensor" is appended last, so its index equals Sensors. With 3 sensors, items 0 to 2
        ' are sensors 1 to 3 and item 3 is "NO Sensor".
        DTSAssocTempMonitor.Items.Add("NO Sensor")

        ' Check first location and set appropriately
        If DTSAmbientSensor = -1 Then
            ' A stored monitor of -1 selects that trailing "NO Sensor" item. Any other value
            ' except READING_UNAVAILABLE is used directly as the 0-based item index.
            DTSAssocTempMonitor.SelectedIndex = Sensors
        ElseIf DTSAmbientSensor <> READING_UNAVAILABLE Then
            DTSAssocTempMonitor.SelectedIndex = DTSAmbientSensor
        Else
            MsgBox("Error: DTS Ambient Temperature Monitor not valid.") 'this message should never appear during normal operation
        End If

        ' Populate the DTS fan count combo box
        For SensorIndex = 1 To FCCount
            ' One entry is added per fan controller (FCCount), not per fan, and there is no "none"
            ' entry, so DTSAssocFan is used as a 0-based controller index just below.
            DTSAssocFC.Items.Add("Fan #" & SensorIndex)
        Next

        ' Check first location and set appropriately
        If DTSAssocFan <> READING_UNAVAILABLE Then
            DTSAssocFC.SelectedIndex = DTSAssocFan
        Else
            MsgBox("Error") 'this message should never appear during normal operation
        End If

        ' The five DTS calibration values are assigned straight to Text and are converted to
        ' strings implicitly.
        DTSIntTc.Text = GetDtsTcOffset()
        DTSSlopeTc.Text = GetDtsTcSlope()
        DTSIntNeg1.Text = GetDtsTmOffset()
        DTSSlopeNeg1.Text = GetDtsTmSlope()
        DTSMaxAmbTemp.Text = GetDtsMaxAmbTemp()

        ' Point i goes into its numbered Psi/RPM pair using the 0-based index i-1, so the loop's
        ' range of 1 to 6 never reaches Case Else.
        For SensorIndex = 1 To 6
            Select Case SensorIndex
                Case 1
                    DTSPsi1.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM1.Text = GetDtsPtRpm(SensorIndex - 1)
                Case 2
                    DTSPsi2.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM2.Text = GetDtsPtRpm(SensorIndex - 1)
                Case 3
                    DTSPsi3.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM3.Text = GetDtsPtRpm(SensorIndex - 1)
                Case 4
                    DTSPsi4.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM4.Text = GetDtsPtRpm(SensorIndex - 1)
                Case 5
                    DTSPsi5.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM5.Text = GetDtsPtRpm(SensorIndex - 1)
                Case 6
                    DTSPsi6.Text = GetDtsPtPsi(SensorIndex - 1)
                    DTSRPM6.Text = GetDtsPtRpm(SensorIndex - 1)
                Case Else
                    MsgBox("An error has occured during DTS parameters initialization")
            End Select
        Next

        ' This must run after the monitor selection above. The selected combo index is passed as
        ' the sensor index, so "NO Sensor" passes Sensors itself. If the error branch ran, the
        ' index is -1 because Clear reset the selection. Both values are shown with four decimals.
        TempCorrSlope.Text = FormatNumber(GetTempCorrSlope(DTSAssocTempMonitor.SelectedIndex), 4)
        TempCorrOffset.Text = FormatNumber(GetTempCorrOffset(DTSAssocTempMonitor.SelectedIndex), 4)
    End Sub

    Private Sub ConfigurepnlWeightCalc()

        ' The red instructions appear only while the weights have not been calculated. The
        ' progress bar reset and the Next enable below happen either way.
        If CalculateFlag = False Then
            Status1.Text = "The fan weights will now be calculated. Depending on the system configuration, this may take up to 20 minutes to complete." & vbCrLf & vbCrLf & "Press the 'Calculate Weights' button to continue."
            Status1.ForeColor = Color.Red
        End If

        ProgressBar1.Value = 0
        NextButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Next is enabled whether GainTestFlag is True or False.
    ''' </summary>
    Private Sub ConfigurepnlGainTune()

        If GainTestFlag = True Then
            NextButton.Enabled = True
        Else
            NextButton.Enabled = True
        End If

    End Sub

    Private Sub ConfigurepnlDTSGainTune()

        'May be required for DTS graph?
        frmPlot.FanRPM.Channel(FanCount).TitleText = "DTS Spec. RPM ""Target"""
        ' Fan curves use channels 0 to FanCount-1, so channel FanCount is one past them. It
        ' carries the DTS target curve that PlotSampleTimer_Tick feeds on the DTS page.
        frmPlot.FanRPM.Channel(FanCount).Visible = True
        frmPlot.FanRPM.Channel(FanCount).VisibleInLegend = True

        If DTSGainTestFlag = True Then
            NextButton.Enabled = True
        Else
            NextButton.Enabled = True
            'Else statement is not needed for WF, kept in case of future customer change for DTS
        End If

    End Sub


    Private Sub ConfigurepnlFinished()

        'Set INI Update check boxes depending on the user changes (weights, gains, and targets)
        '  DTS requires Targets and/or Gains

        If NeedUpdate() Or (NeedDtsUpdate() And DTSYN.Checked = True) Then
            ' VB's And/Or evaluate both operands, so NeedDtsUpdate is called even when DTSYN is
            ' unchecked. Its result only counts when DTS is selected, and the box is enabled and
            ' checked together or disabled and unchecked together.
            MEUpdate.Enabled = True
            MEUpdate.Checked = True
        Else
            MEUpdate.Enabled = False
            MEUpdate.Checked = False
        End If

        If NeedWrite() Or (NeedDtsWrite() And DTSYN.Checked = True) Then
            ' This follows the same rule as MEUpdate, but is driven by NeedWrite and NeedDtsWrite.
            INIUpdate.Enabled = True
            INIUpdate.Checked = True
        Else
            INIUpdate.Enabled = False
            INIUpdate.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Paint handler for GroupBox1. It draws an upward arrowhead whose tip is 20 px above RSideY at
    ''' VCenterX, and a rightward arrowhead that runs from DSideX to DSideX+20 at height FCenterY.
    ''' It also draws two labels, one of them rotated.
    ''' </summary>
    Private Sub VPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint

        'Draws the "meter" line for the Tune page
        Dim Font1 As New Font("Microsoft Sans Serif", 12)
        Dim VCenterX, RSideY, DSideX, FCenterY As Integer

        'Set the location for the tuning meter on the page
        VCenterX = 220
        RSideY = 93
        DSideX = 175
        FCenterY = 255

        ' With VCenterX 220 and RSideY 93, the upward triangle is (220,73), (215,93), (225,93). It
        ' is outlined and then filled in black.
        Dim PTop As New Point(VCenterX, RSideY - 20)
        Dim PBL As New Point(VCenterX - 5, RSideY)
        Dim PBR As New Point(VCenterX + 5, RSideY)
        Dim PointArray() As Point = {PTop, PBL, PBR}

        'Draw the top half of the tuning line
        e.Graphics.DrawPolygon(Pens.Black, PointArray)
        e.Graphics.FillPolygon(Brushes.Black, PointArray)


        'Draw the bottom half of the tuning line
        Dim PRT As New Point(DSideX + 20, FCenterY)
        ' With DSideX 175 and FCenterY 255, the rightward triangle is (195,255), (175,250),
        ' (175,260).
        Dim PLT As New Point(DSideX, FCenterY - 5)
        Dim PLB As New Point(DSideX, FCenterY + 5)
        Dim PointArray1() As Point = {PRT, PLT, PLB}
        e.Graphics.DrawPolygon(Pens.Black, PointArray1)
        e.Graphics.FillPolygon(Brushes.Black, PointArray1)


        'Add the text to the tuning meter                
        e.Graphics.DrawString("Increased Damping", Font1, Brushes.Black, 25, 245)

        ' After a -90 degree rotation, world point (x,y) lands on screen at (y,-x). So (-248,210)
        ' starts the label at screen (210,248), and the text runs upward from there.
        e.Graphics.RotateTransform(-90)

        e.Graphics.DrawString("Increased Response", Font1, Brushes.Black, -248, 210)
        e.Graphics.RotateTransform(0)
        ' A new Font is made on every paint, so it is disposed here at the end of each call.
        Font1.Dispose()

    End Sub

    ''' <summary>
    ''' Same drawing for GroupBox4, shifted left. VCenterX is 200, so the tip is at (200,73), and
    ''' DSideX is 170, so the arrow spans 170 to 190. The rotated label's world y of 190 places it
    ''' at screen x 190.
    ''' </summary>
    Private Sub VPaintDTS(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint

        'Draws the "meter" line for the Tune page
        Dim Font1 As New Font("Microsoft Sans Serif", 12)
        Dim VCenterX, RSideY, DSideX, FCenterY As Integer

        'Set the location for the tuning meter on the page
        VCenterX = 200
        RSideY = 93
        DSideX = 170
        FCenterY = 255

        Dim PTop As New Point(VCenterX, RSideY - 20)
        Dim PBL As New Point(VCenterX - 5, RSideY)
        Dim PBR As New Point(VCenterX + 5, RSideY)
        Dim PointArray() As Point = {PTop, PBL, PBR}

        'Draw the top half of the tuning line
        e.Graphics.DrawPolygon(Pens.Black, PointArray)
        e.Graphics.FillPolygon(Brushes.Black, PointArray)


        'Draw the bottom half of the tuning line
        Dim PRT As New Point(DSideX + 20, FCenterY)
        Dim PLT As New Point(DSideX, FCenterY - 5)
        Dim PLB As New Point(DSideX, FCenterY + 5)
        Dim PointArray1() As Point = {PRT, PLT, PLB}
        e.Graphics.DrawPolygon(Pens.Black, PointArray1)
        e.Graphics.FillPolygon(Brushes.Black, PointArray1)


        'Add the text to the tuning meter                
        e.Graphics.DrawString("Increased Damping", Font1, Brushes.Black, 25, 245)

        e.Graphics.RotateTransform(-90)

        e.Graphics.DrawString("Increased Response", Font1, Brushes.Black, -248, 190)
        e.Graphics.RotateTransform(0)
        Font1.Dispose()

    End Sub

    Private Sub FadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeTimer.Tick

        ' Each tick adds 10, so after n ticks TimerCount has grown by 10n. This handler does
        ' nothing else.
        TimerCount = TimerCount + 10

    End Sub

    Private Sub PlotSampleTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlotSampleTimer.Tick

        'Reads the system state for plotting - different from Read() sub due to plotting requirements

        Dim Sensors(SensorCount) As Single
        Dim FCs(FCCount) As Single
        Dim Fans(FanCount) As Single
        Dim j As Integer

        ' The arrays declared above are replaced by the returned arrays. In each, slot 0 is unused
        ' and slots 1 to count hold readings.
        Sensors = ReadTempSensors()
        FCs = ReadFCPWM()
        Fans = ReadFanRPM()

        'Plot all values
        For j = 1 To SensorCount
            ' Readings equal to READING_UNAVAILABLE are skipped, leaving a gap at this x instead
            ' of plotting the marker value. Channel j-1 converts to the plot's 0-based channels.
            If Sensors(j) <> READING_UNAVAILABLE Then frmPlot.Temperature.Channel(j - 1).AddXY(PointCounter, Sensors(j))
        Next

        For j = 1 To FCCount
            If FCs(j) <> READING_UNAVAILABLE Then frmPlot.FanPWM.Channel(j - 1).AddXY(PointCounter, FCs(j))
        Next

        For j = 1 To FanCount
            If Fans(j) <> READING_UNAVAILABLE Then frmPlot.FanRPM.Channel(j - 1).AddXY(PointCounter, Fans(j))
        Next

        'Update DTS Target plot if runing DTS section
        If CurrentPage = 11 And DTSYN.Checked = True Then
            ' The target uses sensor 1, the ambient monitor's reading and the CPU control value.
            ' GetDtsAmbTempMon is 0-based, so +1 maps it into this 1-based array. A monitor of -1
            ' gives index 0, the unused slot, which holds 0.
            frmPlot.FanRPM.Channel(FanCount).AddXY(PointCounter, TargetRpm(Sensors(1), Sensors(GetDtsAmbTempMon + 1), GetCPUTcontrol(), 101))
        End If

        ' PointCounter is the shared x coordinate. It advances once per tick after every channel
        ' is plotted, so all points from one tick share the same x.
        PointCounter = PointCounter + 1

        'Move cursors if necessary
        If Cursor1On = True Then
            ' Each enabled cursor is re-placed on every tick. Its stored axis position goes
            ' through PositionToPercent and is multiplied by 100 before being set as the pointer
            ' position.
            frmPlot.Temperature.DataCursor(CursorIndex1).Pointer1Position = frmPlot.Temperature.XAxis(0).PositionToPercent(CursorPosition1) * 100
        End If

        If Cursor2On = True Then
            frmPlot.Temperature.DataCursor(CursorIndex2).Pointer1Position = frmPlot.Temperature.XAxis(0).PositionToPercent(CursorPosition2) * 100
        End If

        If Cursor3On = True Then
            frmPlot.Temperature.DataCursor(CursorIndex3).Pointer1Position = frmPlot.Temperature.XAxis(0).PositionToPercent(CursorPosition3) * 100
        End If

        'Set flag to let other event handlers know a new sample is available
        FreshSample = True

    End Sub

    ''' <summary>
    ''' Sensor is the 1-based number 1 to 12. It is untyped, so it is passed as Object. GetTempUsage
    ''' takes the 0-based index, and plot channel Sensor-1 gets the title.
    ''' </summary>
    Private Sub SetSensorUsage(ByVal Sensor)
        Dim SensorType As Integer
        Dim SensorName As String = ""

        'Sensor #, Case, done this way since iPlot has sensors starting at 0 that get names.
        SensorType = GetTempUsage(Sensor - 1)

        ' this series of if allows the same printout for both core and Die CPU temps.
        ' that is done because having both core and die temps causes the fan speed calculation to treat it as two temp readings
        ' when really there is only one CPU monitor.  It should be either a die reading or core reading, not both.
        If SensorType = TempUsage.QST_OTHER_UNKNOWN Then SensorName = "Other/Unknown"
        ' Core and die both record this sensor's 1-based number in CPUSensor, so whichever of them
        ' is processed last is the one kept.
        If SensorType = TempUsage.QST_CPU_CORE_TEMP Then SensorName = "CPU Core" : CPUSensor = Sensor
        If SensorType = TempUsage.QST_CPU_DIE_TEMP Then SensorName = "CPU Diode" : CPUSensor = Sensor
        If SensorType = TempUsage.QST_CPU_INLET_TEMP Then SensorName = "CPU Inlet"
        If SensorType = TempUsage.QST_GPU_TEMP Then SensorName = "GPU"
        If SensorType = TempUsage.QST_HARD_DRIVE_TEMP Then SensorName = "Hard Drive"
        If SensorType = TempUsage.QST_ICH_TEMP Then SensorName = "ICH"
        If SensorType = TempUsage.QST_MCH_TEMP Then SensorName = "MCH"
        If SensorType = TempUsage.QST_MEM_TEMP Then SensorName = "Memory"
        If SensorType = TempUsage.QST_MOBO_AMBIENT_TEMP Then SensorName = "Motherboard"
        If SensorType = TempUsage.QST_PSU_INLET_TEMP Then SensorName = "PSU Inlet"
        If SensorType = TempUsage.QST_PSU_OUTLET_TEMP Then SensorName = "PSU Outlet"
        If SensorType = TempUsage.QST_PSU_TEMP Then SensorName = "PSU Internal"
        If SensorType = TempUsage.QST_SYS_AMBIENT_TEMP Then SensorName = "Ambient"
        If SensorType = TempUsage.QST_SYS_INLET_TEMP Then SensorName = "System Inlet"
        If SensorType = TempUsage.QST_SYS_OUTLET_TEMP Then SensorName = "System Outlet"
        If SensorType = TempUsage.QST_VR_TEMP Then SensorName = "VR"
        If SensorType = TempUsage.QST_IOH_TEMP Then SensorName = "IOH"
        If SensorType = TempUsage.QST_PCH_TEMP Then SensorName = "PCH"

        Select Case Sensor
            Case 1
                ' When the usage value is 1 to 4, the name is added to the combo and the enable,
                ' usage and limit controls are locked. For other values the name is only selected,
                ' without being added.
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor1Use.Items.Add(SensorName)
                    Sensor1Enable.Enabled = False
                    Sensor1Use.Enabled = False
                    Sensor1TempLimit.Enabled = False
                End If
                Sensor1Use.SelectedItem = SensorName
                ' The plot channel's title is set to the same name, so the legend matches the
                ' page.
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 2
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor2Use.Items.Add(SensorName)
                    Sensor2Enable.Enabled = False
                    Sensor2Use.Enabled = False
                    Sensor2TempLimit.Enabled = False
                End If
                Sensor2Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 3
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor3Use.Items.Add(SensorName)
                    Sensor3Enable.Enabled = False
                    Sensor3Use.Enabled = False
                    Sensor3TempLimit.Enabled = False
                End If
                Sensor3Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 4
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor4Use.Items.Add(SensorName)
                    Sensor4Enable.Enabled = False
                    Sensor4Use.Enabled = False
                    Sensor4TempLimit.Enabled = False
                End If
                Sensor4Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 5
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor5Use.Items.Add(SensorName)
                    Sensor5Enable.Enabled = False
                    Sensor5Use.Enabled = False
                    Sensor5TempLimit.Enabled = False
                End If
                Sensor5Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 6
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor6Use.Items.Add(SensorName)
                    Sensor6Enable.Enabled = False
                    Sensor6Use.Enabled = False
                    Sensor6TempLimit.Enabled = False
                End If
                Sensor6Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 7
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor7Use.Items.Add(SensorName)
                    Sensor7Enable.Enabled = False
                    Sensor7Use.Enabled = False
                    Sensor7TempLimit.Enabled = False
                End If
                Sensor7Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 8
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor8Use.Items.Add(SensorName)
                    Sensor8Enable.Enabled = False
                    Sensor8Use.Enabled = False
                    Sensor8TempLimit.Enabled = False
                End If
                Sensor8Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 9
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor9Use.Items.Add(SensorName)
                    Sensor9Enable.Enabled = False
                    Sensor9Use.Enabled = False
                    Sensor9TempLimit.Enabled = False
                End If
                Sensor9Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 10
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor10Use.Items.Add(SensorName)
                    Sensor10Enable.Enabled = False
                    Sensor10Use.Enabled = False
                    Sensor10TempLimit.Enabled = False
                End If
                Sensor10Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 11
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor11Use.Items.Add(SensorName)
                    Sensor11Enable.Enabled = False
                    Sensor11Use.Enabled = False
                    Sensor11TempLimit.Enabled = False
                End If
                Sensor11Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
            Case 12
                If SensorType = 1 Or SensorType = 2 Or SensorType = 3 Or SensorType = 4 Then
                    Sensor12Use.Items.Add(SensorName)
                    Sensor12Enable.Enabled = False
                    Sensor12Use.Enabled = False
                    Sensor12TempLimit.Enabled = False
                End If
                Sensor12Use.SelectedItem = SensorName
                frmPlot.Temperature.Channel(Sensor - 1).TitleText = SensorName
        End Select
    End Sub

    ''' <summary>
    ''' Returns a Single array of length SensorCount+1. Slot 0 stays 0, and slot i holds
    ''' GetTempReading(i-1). With SensorCount 0, the array is a single zero.
    ''' </summary>
    Private Function ReadTempSensors() As Array

        'Reads the input thermal sensors, stores value in an array where
        'the array index is the thermal sensor number in the system

        Dim i As Integer
        Dim Sensors(SensorCount) As Single

        For i = 1 To SensorCount
            Sensors(i) = GetTempReading(i - 1)
        Next

        Return Sensors

    End Function

    ''' <summary>
    ''' Slot i holds the duty of controller i-1, slot 0 stays 0, and the length is FCCount+1.
    ''' </summary>
    Private Function ReadFCPWM() As Array

        'Reads the fan controller PWM duty cycles, stores value in an array where
        'the array index is the fan controller number in the system

        Dim i As Integer
        Dim PWMArray(FCCount) As Single

        For i = 1 To FCCount
            PWMArray(i) = GetPWMDuty(i - 1)
        Next

        Return PWMArray

    End Function

    ''' <summary>
    ''' Slot i holds the reading of fan i-1, slot 0 stays 0, and the length is FanCount+1.
    ''' </summary>
    Private Function ReadFanRPM() As Array

        'Reads the fan RPMs, stores value in an array where
        'the array index is the fan defined in the system

        Dim i As Integer
        Dim Fans(FanCount) As Single

        For i = 1 To FanCount
            Fans(i) = GetFanReading(i - 1)
        Next

        Return Fans

    End Function

    ''' <summary>
    ''' Resets one sensor's rolling window. CurrentSample is set to -1 so that the first
    ''' ProcessTemperatureSample lands in slot 0. The sums are zeroed and ReDim allocates slots 0 to
    ''' STABLE_WINDOW_SIZE-1.
    ''' </summary>
    Private Sub InitTemperatureDB(ByVal Index As Integer)

        TemperatureDB(Index).CurrentSample = -1
        TemperatureDB(Index).TemperatureSum = 0
        TemperatureDB(Index).TemperatureSumSq = 0
        TemperatureDB(Index).TemperatureAvg = 0

        Dim j As Integer

        ReDim TemperatureDB(Index).TemperatureSamples(STABLE_WINDOW_SIZE - 1)

        For j = 0 To STABLE_WINDOW_SIZE - 1 Step 1
            TemperatureDB(Index).TemperatureSamples(j) = 0
        Next

    End Sub

    ''' <summary>
    ''' Resets one controller's window like InitTemperatureDB does, but there is no sample position
    ''' field to rewind here.
    ''' </summary>
    Private Sub InitPWMDB(ByVal Index As Integer)

        PWMDB(Index).PWMSum = 0
        PWMDB(Index).PWMSumSq = 0
        PWMDB(Index).PWMAvg = 0

        Dim j As Integer

        ReDim PWMDB(Index).PWMSamples(STABLE_WINDOW_SIZE - 1)

        For j = 0 To STABLE_WINDOW_SIZE - 1 Step 1
            PWMDB(Index).PWMSamples(j) = 0
        Next

    End Sub
    ''' <summary>
    ''' Resets the single RPM window, which is not indexed per fan.
    ''' </summary>
    Private Sub InitRPMDB()

        RPMDB.RPMSum = 0
        RPMDB.RPMSumSq = 0
        RPMDB.RPMAvg = 0

        Dim j As Integer

        ReDim RPMDB.RPMSamples(STABLE_WINDOW_SIZE - 1)

        For j = 0 To STABLE_WINDOW_SIZE - 1 Step 1
            RPMDB.RPMSamples(j) = 0
        Next

    End Sub
    ''' <summary>
    ''' Keeps a circular window of the last STABLE_WINDOW_SIZE readings for one sensor. The running
    ''' sum and sum of squares are kept up to date, so the mean, slope and standard deviation come
    ''' without rescanning the window.
    ''' </summary>
    Private Sub ProcessTemperatureSample(ByVal Index As Integer)

        Dim CurrentSample As Integer            ' latest sample
        Dim NewSample As Single                 ' newly read sample
        Dim SlopeCalc As Integer

        Dim Variance As Single

        Dim Sensors(SensorCount) As Single

        Sensors = ReadTempSensors()
        ' Index is used directly in the 1-based reading array, so it is a 1-based sensor number,
        ' and TemperatureDB is indexed by that same number.
        NewSample = Sensors(Index)

        ' Advances the write slot with wraparound. After init, -1 becomes 0, and with a window of
        ' 4, slot 3 wraps to 0. SlopeCalc is the slot after it, which holds the oldest sample once
        ' the window has filled.
        CurrentSample = (TemperatureDB(Index).CurrentSample + 1) Mod STABLE_WINDOW_SIZE
        SlopeCalc = (CurrentSample + 1) Mod STABLE_WINDOW_SIZE
        TemperatureDB(Index).CurrentSample = CurrentSample

        ' update sums and sum of squares first
        TemperatureDB(Index).TemperatureSum = TemperatureDB(Index).TemperatureSum - _
            TemperatureDB(Index).TemperatureSamples(CurrentSample)

        ' The value about to be overwritten is subtracted from both sums before it is replaced.
        ' This keeps each sum equal to the total over the window's current contents. Until the
        ' window fills, the removed values are the zeros from init.
        TemperatureDB(Index).TemperatureSumSq = TemperatureDB(Index).TemperatureSumSq - _
            TemperatureDB(Index).TemperatureSamples(CurrentSample) ^ 2


        ' store the sample
        TemperatureDB(Index).TemperatureSamples(CurrentSample) = NewSample

        ' update sum and sum of squares
        TemperatureDB(Index).TemperatureSum = TemperatureDB(Index).TemperatureSum + NewSample
        ' The mean divides by the full window size even before the window fills. With a window of
        ' 4 and one reading of 40, the mean is 10. The slope is the newest value minus the value
        ' at SlopeCalc, divided by the window size. Readings 40, 41, 42 and 43 give (43-40)/4 =
        ' 0.75.
        TemperatureDB(Index).TemperatureSumSq = TemperatureDB(Index).TemperatureSumSq + NewSample ^ 2

        ' calculate average
        TemperatureDB(Index).TemperatureAvg = TemperatureDB(Index).TemperatureSum / STABLE_WINDOW_SIZE

        ' calculate slope
        TemperatureDB(Index).TemperatureSlope = (NewSample - TemperatureDB(Index).TemperatureSamples(SlopeCalc)) / STABLE_WINDOW_SIZE

        ' Calculate variance based on updated sum and sum of squares

        Variance = TemperatureDB(Index).TemperatureSumSq - CSng(STABLE_WINDOW_SIZE) * TemperatureDB(Index).TemperatureAvg ^ 2

        ' Small errors might creep in due to in-exact arithmetic.
        ' guard against it
        If Variance < 0 Then
            ' SumSq minus N times the mean squared equals the sum of squared deviations.
            ' Single-precision rounding can push it slightly below zero, and Math.Sqrt of a
            ' negative value returns NaN. For 40 to 43 the value is 6894-6889 = 5, and the
            ' standard deviation is sqrt(5/4), about 1.118.
            Variance = 0
        End If

        ' Cacluate standard deviation
        TemperatureDB(Index).TemperatureStDev = Math.Sqrt(Variance / STABLE_WINDOW_SIZE)

        ' Clears the flag that PlotSampleTimer_Tick sets, marking the current sample as consumed.
        ' The reading used here is taken by this routine itself, not reused from the timer's
        ' arrays.
        FreshSample = False

    End Sub

End Class
