Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports QstWizard.frmWizard.TempUsage
Imports QstWizard.frmWizard.FanUsage

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    '**********************************************
    'PROTOTYPES
    '**********************************************

    Public Structure TEMP_DB_STRUCT
        Public Response As Boolean
        Public CurrentSample As Integer
        Public TemperatureLimit As Single
        Public TemperatureSamples() As Single
        Public TemperatureAvg As Single
        Public TemperatureSum As Single
        Public TemperatureSumSq As Single
        Public TemperatureSlope As Single
        Public TemperatureStDev As Single
    End Structure

    Public Structure RPM_DB_STRUCT
        Public CurrentSample As Integer
        Public RPMSum As Single
        Public RPMSumSq As Single
        Public RPMAvg As Single
        Public RPMSamples() As Single
        Public RPMSlope As Single
        Public RPMStDev As Single
        Public RPMDTSTarget As Single
    End Structure

    Public Structure PWM_DB_STRUCT
        Public CurrentSample As Integer
        Public PWMSum As Single
        Public PWMSumSq As Single
        Public PWMAvg As Single
        Public PWMSamples() As Single
        Public PWMSlope As Single
        Public PWMStDev As Single
    End Structure

    Public Enum AnimateStyles
        Blend = &H80000
    End Enum

    Public Enum FanUsage
        QST_CPU_FAN = 1
        QST_CPU_SYS_FAN = 2
        QST_MCH_FAN = 3
        QST_VR_FAN = 4
        QST_CHASSIS_FAN = 5
        QST_CHASSIS_INLET_FAN = 6
        QST_CHASSIS_OUTLET_FAN = 7
        QST_PSU_FAN = 8
        QST_PSU_INLET_FAN = 9
        QST_PSU_OUTLET_FAN = 10
        QST_HARD_DRIVE_FAN = 11
        QST_GPU_FAN = 12
        QST_AUX_FAN = 13
        QST_IOH_FAN = 14
        QST_PCH_FAN = 15
    End Enum

    Public Enum TempUsage
        QST_OTHER_UNKNOWN = 0
        QST_CPU_CORE_TEMP = 1
        QST_CPU_DIE_TEMP = 2
        QST_ICH_TEMP = 3
        QST_MCH_TEMP = 4
        QST_VR_TEMP = 5
        QST_MEM_TEMP = 6
        QST_MOBO_AMBIENT_TEMP = 7
        QST_SYS_AMBIENT_TEMP = 8
        QST_CPU_INLET_TEMP = 9
        QST_SYS_INLET_TEMP = 10
        QST_SYS_OUTLET_TEMP = 11
        QST_PSU_TEMP = 12
        QST_PSU_INLET_TEMP = 13
        QST_PSU_OUTLET_TEMP = 14
        QST_HARD_DRIVE_TEMP = 15
        QST_GPU_TEMP = 16
        QST_IOH_TEMP = 17
        QST_PCH_TEMP = 18
    End Enum

    ''' <summary>
    ''' Also the upper bound for the maximum ambient temperature box, which therefore accepts 20 to
    ''' 50.
    ''' </summary>
    Public Const KDMIN As Single = 50

    Public Enum ReturnCodes
        STEADYSTATE_ACHIEVED = 1
        TIMELIMIT_EXCEEDED = 2
        TEMPLIMIT_EXCEEDED = 3
        OPERATION_FAILED = 4
        USER_RETRY = 5
        SUCCESS = 6
        FAILED = 7
        MIN = 8
    End Enum

#Region "Windows Form Designer generated code "
#End Region

    '**********************************************
    'GLOBALS
    '**********************************************

    ''' <summary>
    ''' Validates and stores the DTS parameter box whose number is in CurrentDtsBox, when that box
    ''' loses focus.
    ''' </summary>
    Private Sub DTSParams_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim TextBoxValue As String

        Dim MinTcSlope As Single = 0.0
        Dim MaxTcSlope As Single = 3.0

        Dim MinTcOffset As Single = 0.0
        Dim MaxTcOffset As Single = PWM_STABLE_STDEV

        Dim MinMaxAmbTemp As Single = 20.0
        Dim MaxMaxAmbTemp As Single = KDMIN

        Dim MinCorrSlope As Single = -10.0
        Dim MaxCorrSlope As Single = 10.0

        Dim MinCorrOffset As Single = -128.0
        Dim MaxCorrOffset As Single = 128.0

        Dim Index As Integer

        If Fired Then
            Fired = False
            Exit Sub
        End If

        TextBoxValue = "0"

        ' The box is reformatted before its text is read, so the value checked and written is the
        ' rounded one, e.g. 1.23456 becomes 1.2346.
        If CurrentDtsBox = 1 Then
            DTSIntTc.Text = FormatNumber(DTSIntTc.Text, 4)
        End If

        If CurrentDtsBox = 2 Then
            DTSIntNeg1.Text = FormatNumber(DTSIntNeg1.Text, 4)
        End If

        If CurrentDtsBox = 3 Then
            DTSSlopeTc.Text = FormatNumber(DTSSlopeTc.Text, 4)
        End If

        If CurrentDtsBox = 4 Then
            DTSSlopeNeg1.Text = FormatNumber(DTSSlopeNeg1.Text, 4)
        End If

        If CurrentDtsBox = 5 Then
            DTSMaxAmbTemp.Text = FormatNumber(DTSMaxAmbTemp.Text, 1)
        End If

        If CurrentDtsBox = 6 Then
            TempCorrSlope.Text = FormatNumber(TempCorrSlope.Text, 2)
        End If

        If CurrentDtsBox = 7 Then
            TempCorrOffset.Text = FormatNumber(TempCorrOffset.Text, 2)
        End If

        If CurrentDtsBox = 1 Then
            TextBoxValue = DTSIntTc.Text
        End If

        If CurrentDtsBox = 2 Then
            TextBoxValue = DTSIntNeg1.Text
        End If

        If CurrentDtsBox = 3 Then
            TextBoxValue = DTSSlopeTc.Text
        End If

        If CurrentDtsBox = 4 Then
            TextBoxValue = DTSSlopeNeg1.Text
        End If

        If CurrentDtsBox = 5 Then
            TextBoxValue = DTSMaxAmbTemp.Text
        End If

        If CurrentDtsBox = 6 Then
            TextBoxValue = TempCorrSlope.Text
        End If

        If CurrentDtsBox = 7 Then
            TextBoxValue = TempCorrOffset.Text
        End If

        ' Each test pairs a box number with its range, so an out-of-range value in any box falls
        ' through every later test to the final Else.
        If (CurrentDtsBox = 1 Or CurrentDtsBox = 2) And CheckBoxData(TextBoxValue, MinTcSlope, MaxTcSlope) Then
            ' OKToWrite gates every write to the tuning library; when it is false the entry is
            ' still formatted and range-checked but nothing is stored.
            If OKToWrite And CurrentDtsBox = 1 Then SetDtsTcSlope(CType(TextBoxValue, Single))
            If OKToWrite And CurrentDtsBox = 2 Then SetDtsTmSlope(CType(TextBoxValue, Single))
        Else
            ' Boxes 1 and 2 are checked against 0 to 3 and written with the slope setters; boxes 3
            ' and 4 are checked against the offset range and written with the offset setters.
            If (CurrentDtsBox = 3 Or CurrentDtsBox = 4) And CheckBoxData(TextBoxValue, MinTcOffset, MaxTcOffset) Then
                If OKToWrite And CurrentDtsBox = 3 Then SetDtsTcOffset(CType(TextBoxValue, Single))
                If OKToWrite And CurrentDtsBox = 4 Then SetDtsTmOffset(CType(TextBoxValue, Single))
            Else
                If CurrentDtsBox = 5 And (CheckBoxData(TextBoxValue, MinMaxAmbTemp, MaxMaxAmbTemp)) Then
                    If OKToWrite And CurrentDtsBox = 5 Then SetDtsMaxAmbTemp(CType(TextBoxValue, Single))
                Else
                    If CurrentDtsBox = 6 And (CheckBoxData(TextBoxValue, MinCorrSlope, MaxCorrSlope)) Then
                        ' Correction slope and offset are stored against the sensor currently
                        ' selected in DTSAssocTempMonitor, so they follow that selection.
                        If OKToWrite And CurrentDtsBox = 6 Then SetTempCorrSlope(DTSAssocTempMonitor.SelectedIndex, CType(TextBoxValue, Single))
                    Else
                        If CurrentDtsBox = 7 And (CheckBoxData(TextBoxValue, MinCorrOffset, MaxCorrOffset)) Then
                            If OKToWrite And CurrentDtsBox = 7 Then SetTempCorrOffset(DTSAssocTempMonitor.SelectedIndex, CType(TextBoxValue, Single))
                        Else
                            ' Set before the message box and refocus so the LostFocus raised as
                            ' focus moves back is skipped instead of validated again.
                            Fired = True
                            Index = CurrentDtsBox
                            ' On rejection the box gets back the text held in OldText instead of
                            ' the invalid entry.
                            TextBoxValue = OldText
                            MsgBox("New DTS parameter value is invalid.")

                            Select Case Index

                                Case 1
                                    ' Focus first, then restore the text and select all of it, so
                                    ' the user can retype over the old value at once.
                                    DTSIntTc.Focus()
                                    DTSIntTc.Text = TextBoxValue
                                    DTSIntTc.Select(0, TextBoxValue.Length)

                                Case 2
                                    DTSIntNeg1.Focus()
                                    DTSIntNeg1.Text = TextBoxValue
                                    DTSIntNeg1.Select(0, TextBoxValue.Length)

                                Case 3
                                    DTSSlopeTc.Focus()
                                    DTSSlopeTc.Text = TextBoxValue
                                    DTSSlopeTc.Select(0, TextBoxValue.Length)

                                Case 4
                                    DTSSlopeNeg1.Focus()
                                    DTSSlopeNeg1.Text = TextBoxValue
                                    DTSSlopeNeg1.Select(0, TextBoxValue.Length)

                                Case 5
                                    DTSMaxAmbTemp.Focus()
                                    DTSMaxAmbTemp.Text = TextBoxValue
                                    DTSMaxAmbTemp.Select(0, TextBoxValue.Length)

                                Case 6
                                    TempCorrSlope.Focus()
                                    TempCorrSlope.Text = TextBoxValue
                                    TempCorrSlope.Select(0, TextBoxValue.Length)

                                Case 7
                                    TempCorrOffset.Focus()
                                    TempCorrOffset.Text = TextBoxValue
                                    TempCorrOffset.Select(0, TextBoxValue.Length)

                            End Select

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub DTSCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' "NO Sensor" has no correction values or reading, so the boxes show N/A and the ambient
        ' box shows a fixed 40.
        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            ' Shown here with four decimals, while editing these boxes rounds them to two.
            TempCorrSlope.Text = FormatNumber(GetTempCorrSlope(DTSAssocTempMonitor.SelectedIndex), 4)
            TempCorrOffset.Text = FormatNumber(GetTempCorrOffset(DTSAssocTempMonitor.SelectedIndex), 4)
        Else
            TempCorrSlope.Text = "N/A"
            TempCorrOffset.Text = "N/A"
        End If

        DTSFanSpeed.Text = FormatNumber(GetFanReading(DTSAssocFC.SelectedIndex), 0)

        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            DTSAmbTemp.Text = FormatNumber(GetTempReading(DTSAssocTempMonitor.SelectedIndex), 1)
        Else
            DTSAmbTemp.Text = "40"
        End If

        ' Both selections are written on every change, after the displayed values are refreshed,
        ' and only when OKToWrite is set.
        If OKToWrite Then SetDtsAmbTempMon(DTSAssocTempMonitor.SelectedIndex)
        If OKToWrite Then SetDtsAssocFan(DTSAssocFC.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Validates and stores fan-speed point Psi values from boxes 1 to 6; each must fall between 0
    ''' and 3 C/W.
    ''' </summary>
    Private Sub DTSPsi_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim TextBoxValue As String
        Dim MinPsi As Single = 0.0
        Dim MaxPsi As Single = 3.0
        Dim Index As Integer

        If Fired Then

            Fired = False
            Exit Sub

        End If

        TextBoxValue = "0"

        If CurrentPsiBox = 1 Then
            DTSPsi1.Text = FormatNumber(DTSPsi1.Text, 4)
        End If

        If CurrentPsiBox = 2 Then
            DTSPsi2.Text = FormatNumber(DTSPsi2.Text, 4)
        End If

        If CurrentPsiBox = 3 Then
            DTSPsi3.Text = FormatNumber(DTSPsi3.Text, 4)
        End If

        If CurrentPsiBox = 4 Then
            DTSPsi4.Text = FormatNumber(DTSPsi4.Text, 4)
        End If

        If CurrentPsiBox = 5 Then
            DTSPsi5.Text = FormatNumber(DTSPsi5.Text, 4)
        End If

        If CurrentPsiBox = 6 Then
            DTSPsi6.Text = FormatNumber(DTSPsi6.Text, 4)
        End If

        If CurrentPsiBox = 1 Then
            TextBoxValue = DTSPsi1.Text
        End If

        If CurrentPsiBox = 2 Then
            TextBoxValue = DTSPsi2.Text
        End If

        If CurrentPsiBox = 3 Then
            TextBoxValue = DTSPsi3.Text
        End If

        If CurrentPsiBox = 4 Then
            TextBoxValue = DTSPsi4.Text
        End If

        If CurrentPsiBox = 5 Then
            TextBoxValue = DTSPsi5.Text
        End If

        If CurrentPsiBox = 6 Then
            TextBoxValue = DTSPsi6.Text
        End If

        If CheckBoxData(TextBoxValue, MinPsi, MaxPsi) Then

            ' Box numbers 1 to 6 map to zero-based point indexes 0 to 5.
            If OKToWrite Then SetDtsPtPsi(CurrentPsiBox - 1, CType(TextBoxValue, Single))

        Else

            Fired = True
            Index = CurrentPsiBox
            TextBoxValue = OldText

            ' SystemModal keeps the message on top; the text states the allowed range so it must
            ' follow MinPsi and MaxPsi.
            MsgBox("New Psi_ca value is invalid." & VB.ChrW(13) & VB.ChrW(13) & "Expecting a values between " & FormatNumber(MinPsi, 4) & " and " & FormatNumber(MaxPsi, 4) & " C/W", MsgBoxStyle.Information + MsgBoxStyle.SystemModal)

            Select Case Index
                Case 1
                    DTSPsi1.Focus()
                    DTSPsi1.Text = TextBoxValue
                    DTSPsi1.Select(0, TextBoxValue.Length)

                Case 2
                    DTSPsi2.Focus()
                    DTSPsi2.Text = TextBoxValue
                    DTSPsi2.Select(0, TextBoxValue.Length)

                Case 3
                    DTSPsi3.Focus()
                    DTSPsi3.Text = TextBoxValue
                    DTSPsi3.Select(0, TextBoxValue.Length)

                Case 4
                    DTSPsi4.Focus()
                    DTSPsi4.Text = TextBoxValue
                    DTSPsi4.Select(0, TextBoxValue.Length)

                Case 5
                    DTSPsi5.Focus()
                    DTSPsi5.Text = TextBoxValue
                    DTSPsi5.Select(0, TextBoxValue.Length)

                Case 6
                    DTSPsi6.Focus()
                    DTSPsi6.Text = TextBoxValue
                    DTSPsi6.Select(0, TextBoxValue.Length)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Validates and stores fan-speed point RPM values from boxes 1 to 6; each must fall between 0
    ''' and 32000.
    ''' </summary>
    Private Sub DTSRpm_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim TextBoxValue As String
        Dim MinRpm As Single = 0.0
        Dim MaxRpm As Single = 32000
        Dim Index As Integer

        If Fired Then

            Fired = False
            Exit Sub

        End If

        TextBoxValue = "0"

        If CurrentRpmBox = 1 Then
            DTSRPM1.Text = FormatNumber(DTSRPM1.Text, 0)
        End If

        If CurrentRpmBox = 2 Then
            DTSRPM2.Text = FormatNumber(DTSRPM2.Text, 0)
        End If

        If CurrentRpmBox = 3 Then
            DTSRPM3.Text = FormatNumber(DTSRPM3.Text, 0)
        End If

        If CurrentRpmBox = 4 Then
            DTSRPM4.Text = FormatNumber(DTSRPM4.Text, 0)
        End If

        If CurrentRpmBox = 5 Then
            DTSRPM5.Text = FormatNumber(DTSRPM5.Text, 0)
        End If

        If CurrentRpmBox = 6 Then
            DTSRPM6.Text = FormatNumber(DTSRPM6.Text, 0)
        End If

        If CurrentRpmBox = 1 Then
            TextBoxValue = DTSRPM1.Text
        End If

        If CurrentRpmBox = 2 Then
            TextBoxValue = DTSRPM2.Text
        End If

        If CurrentRpmBox = 3 Then
            TextBoxValue = DTSRPM3.Text
        End If

        If CurrentRpmBox = 4 Then
            TextBoxValue = DTSRPM4.Text
        End If

        If CurrentRpmBox = 5 Then
            TextBoxValue = DTSRPM5.Text
        End If

        If CurrentRpmBox = 6 Then
            TextBoxValue = DTSRPM6.Text
        End If

        ' The value that is range-checked and written is this rounded text, so 1500.6 becomes
        ' 1501.
        If CheckBoxData(TextBoxValue, MinRpm, MaxRpm) Then

            ' The text is already a whole number, so CInt gives that RPM; box numbers 1 to 6 map
            ' to points 0 to 5.
            If OKToWrite Then SetDtsPtRpm(CurrentRpmBox - 1, CInt(CType(TextBoxValue, Single)))

        Else

            Fired = True
            Index = CurrentRpmBox
            TextBoxValue = OldText

            MsgBox("New fan speed value is invalid." & VB.ChrW(13) & VB.ChrW(13) & "Expecting a values between " & FormatNumber(MinRpm, 0) & " and " & FormatNumber(MaxRpm, 0) & " RPM", MsgBoxStyle.Information + MsgBoxStyle.SystemModal)

            Select Case Index

                Case 1
                    DTSRPM1.Focus()
                    DTSRPM1.Text = TextBoxValue
                    DTSRPM1.Select(0, TextBoxValue.Length)

                Case 2
                    DTSRPM2.Focus()
                    DTSRPM2.Text = TextBoxValue
                    DTSRPM2.Select(0, TextBoxValue.Length)

                Case 3
                    DTSRPM3.Focus()
                    DTSRPM3.Text = TextBoxValue
                    DTSRPM3.Select(0, TextBoxValue.Length)

                Case 4
                    DTSRPM4.Focus()
                    DTSRPM4.Text = TextBoxValue
                    DTSRPM4.Select(0, TextBoxValue.Length)

                Case 5
                    DTSRPM5.Focus()
                    DTSRPM5.Text = TextBoxValue
                    DTSRPM5.Select(0, TextBoxValue.Length)

                Case 6
                    DTSRPM6.Focus()
                    DTSRPM6.Text = TextBoxValue
                    DTSRPM6.Select(0, TextBoxValue.Length)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Refreshes the live fan and temperature readings with the same rules as the selection
    ''' handler, including the fixed 40 for "NO Sensor".
    ''' </summary>
    Private Sub DTSTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        DTSFanSpeed.Text = FormatNumber(GetFanReading(DTSAssocFC.SelectedIndex), 0)

        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            DTSAmbTemp.Text = FormatNumber(GetTempReading(DTSAssocTempMonitor.SelectedIndex), 1)
        Else
            DTSAmbTemp.Text = "40"
        End If

    End Sub

End Class
