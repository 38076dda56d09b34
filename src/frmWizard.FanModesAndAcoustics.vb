' Drives one page of the wizard: fan mode and on-duty controls, acoustic weighting entries, PID
' gain presets, a target-RPM curve and a toggle for the screen saver's registry setting. Control
' events update the controls and, only while OKToWrite is True, push the new values out through
' SetPWMMode and SetTempKp, SetTempKi and SetTempKd. The weighting handlers share form state in a
' set order. WeightingUnits_SelectedIndexChanged sets WeightLimit, GotFocus records
' CurrentWeightBox and OldText, LostFocus checks the text against WeightLimit, and the Fired flag
' passes between LostFocus and KeyPress. FCCount decides how many of the eight fan rows are
' enabled.
Imports System.Xml.Serialization
Imports Microsoft.Win32

Partial Public Class frmWizard
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Handles each of the eight fans in turn, and fan n uses channel n-1. "Min" disables the on-duty
  ''' box, shows "NA" and writes mode 0. "Off" with that fan's FCnEnable checked enables the box,
  ''' loads the stored on-duty value and writes mode 1. Any other selection, or "Off" while the fan
  ''' is unchecked, leaves that fan's controls and mode untouched.
  ''' </summary>
  Private Sub SetFanModeDC()

    If Fan1Mode.SelectedItem = "Min" Then
      Fan1OnDC.Enabled = False
      Fan1OnDC.Text = "NA"
      FC1Label2.Enabled = False

      If OKToWrite = True Then
        ' This write and each like it below run only while OKToWrite is True. Otherwise only the
        ' controls change.
        Call SetPWMMode(0, 0)
      End If
    ElseIf FC1Enable.Checked = True And Fan1Mode.SelectedItem = "Off" Then

      Fan1OnDC.Enabled = True
      Fan1OnDC.Text = GetPWMDutyOn(0)
      FC1Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(0, 1)
      End If
    End If

    If Fan2Mode.SelectedItem = "Min" Then
      Fan2OnDC.Enabled = False
      Fan2OnDC.Text = "NA"
      FC2Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(1, 0)
      End If
    ElseIf FC2Enable.Checked = True And Fan2Mode.SelectedItem = "Off" Then

      Fan2OnDC.Enabled = True
      Fan2OnDC.Text = GetPWMDutyOn(1)
      FC2Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(1, 1)
      End If
    End If

    If Fan3Mode.SelectedItem = "Min" Then
      Fan3OnDC.Enabled = False
      Fan3OnDC.Text = "NA"
      FC3Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(2, 0)
      End If
    ElseIf FC3Enable.Checked = True And Fan3Mode.SelectedItem = "Off" Then

      Fan3OnDC.Enabled = True
      Fan3OnDC.Text = GetPWMDutyOn(2)
      FC3Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(2, 1)
      End If
    End If

    If Fan4Mode.SelectedItem = "Min" Then
      Fan4OnDC.Enabled = False
      Fan4OnDC.Text = "NA"
      FC4Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(3, 0)
      End If
    ElseIf FC4Enable.Checked = True And Fan4Mode.SelectedItem = "Off" Then

      Fan4OnDC.Enabled = True
      Fan4OnDC.Text = GetPWMDutyOn(3)
      FC4Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(3, 1)
      End If
    End If

    If Fan5Mode.SelectedItem = "Min" Then
      Fan5OnDC.Enabled = False
      Fan5OnDC.Text = "NA"
      FC5Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(4, 0)
      End If
    ElseIf FC5Enable.Checked = True And Fan5Mode.SelectedItem = "Off" Then

      Fan5OnDC.Enabled = True
      Fan5OnDC.Text = GetPWMDutyOn(4)
      FC5Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(4, 1)
      End If
    End If

    If Fan6Mode.SelectedItem = "Min" Then
      Fan6OnDC.Enabled = False
      Fan6OnDC.Text = "NA"
      FC6Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(5, 0)
      End If
    ElseIf FC6Enable.Checked = True And Fan6Mode.SelectedItem = "Off" Then

      Fan6OnDC.Enabled = True
      Fan6OnDC.Text = GetPWMDutyOn(5)
      FC6Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(5, 1)
      End If
    End If

    If Fan7Mode.SelectedItem = "Min" Then
      Fan7OnDC.Enabled = False
      Fan7OnDC.Text = "NA"
      FC7Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(6, 0)
      End If
    ElseIf FC7Enable.Checked = True And Fan7Mode.SelectedItem = "Off" Then

      Fan7OnDC.Enabled = True
      Fan7OnDC.Text = GetPWMDutyOn(6)
      FC7Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(6, 1)
      End If
    End If

    If Fan8Mode.SelectedItem = "Min" Then
      Fan8OnDC.Enabled = False
      Fan8OnDC.Text = "NA"
      FC8Label2.Enabled = False

      If OKToWrite = True Then
        Call SetPWMMode(7, 0)
      End If
    ElseIf FC8Enable.Checked = True And Fan8Mode.SelectedItem = "Off" Then

      Fan8OnDC.Enabled = True
      Fan8OnDC.Text = GetPWMDutyOn(7)
      FC8Label2.Enabled = True

      If OKToWrite = True Then
        Call SetPWMMode(7, 1)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Opens HKCU\Control Panel\Desktop for writing and reads the current ScreenSaveActive value
  ''' before overwriting it with "1" or "0". The old value is returned so a caller can put it back.
  ''' On return the stored string is converted to Boolean, so "1" gives True and "0" gives False.
  ''' </summary>
  Public Function EnableScreenSaver(ByVal enable As Boolean) As Boolean
    Dim regKey As RegistryKey
    Dim flag As String

    regKey = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
    flag = CStr(regKey.GetValue("ScreenSaveActive"))

    If enable = True Then
      regKey.SetValue("ScreenSaveActive", "1")
    Else
      regKey.SetValue("ScreenSaveActive", "0")
    End If

    regKey.Close()

    Return flag
  End Function

  Private Function TargetRpm(ByVal Tj As Single, ByVal Tamb As Single, ByVal Tcontrol As Single, ByVal T1 As Single) As Single

    Dim Index As Integer
    Dim Rpm(6) As Single
    Dim Psi(6) As Single

    Dim Tc As Single
    Dim Tm As Single

    ' The control limits Tc and Tm rise linearly as ambient falls below the maximum ambient. For
    ' example, offset 70, slope 0.5, max ambient 45 and Tamb 25 give 70 + 20 * 0.5 = 80.
    Tc = GetDtsTcOffset() + (GetDtsMaxAmbTemp() - Tamb) * GetDtsTcSlope()
    Tm = GetDtsTmOffset() + (GetDtsMaxAmbTemp() - Tamb) * GetDtsTmSlope()

    ' Maps Tj linearly so that Tcontrol lands on Tc and T1 lands on Tm. With Tcontrol 90, T1 100,
    ' Tc 80 and Tm 90, a Tj of 95 gives 95 - 100 + 90 = 85. If T1 equals Tcontrol the slope
    ' divides by zero in Single arithmetic. For positive temperatures the result is then NaN,
    ' which fails every comparison below and reaches the Else branch.
    Dim TjStar As Single = ((Tm - Tc) / (T1 - Tcontrol)) * Tj - ((Tm - Tc) / (T1 - Tcontrol)) * T1 + Tm

    ' Both arrays hold seven slots, and slot 0 is left unused. Curve points 1 to 6 come from the
    ' zero-based getters 0 to 5.
    For Index = 1 To 6
      Rpm(Index) = GetDtsPtRpm(Index - 1)
      Psi(Index) = GetDtsPtPsi(Index - 1)
    Next

    ' Piecewise-linear lookup on the six (Psi, Rpm) points, held at Rpm(1) below the first point
    ' and at Rpm(6) above the last. Each segment is the line through its two end points. For
    ' example, Psi 50 and 60 with Rpm 1000 and 2000 at TjStar 55 give 100 * 55 - 100 * 60 + 2000 =
    ' 1500. When two neighbouring Psi values are equal, that range is empty, so its division by
    ' zero is never evaluated.
    If TjStar <= Psi(1) Then
      TargetRpm = Rpm(1)
    ElseIf TjStar > Psi(1) And TjStar <= Psi(2) Then
      TargetRpm = ((Rpm(2) - Rpm(1)) / (Psi(2) - Psi(1))) * TjStar - ((Rpm(2) - Rpm(1)) / (Psi(2) - Psi(1))) * Psi(2) + Rpm(2)
    ElseIf TjStar > Psi(2) And TjStar <= Psi(3) Then
      TargetRpm = ((Rpm(3) - Rpm(2)) / (Psi(3) - Psi(2))) * TjStar - ((Rpm(3) - Rpm(2)) / (Psi(3) - Psi(2))) * Psi(3) + Rpm(3)
    ElseIf TjStar > Psi(3) And TjStar <= Psi(4) Then
      TargetRpm = ((Rpm(4) - Rpm(3)) / (Psi(4) - Psi(3))) * TjStar - ((Rpm(4) - Rpm(3)) / (Psi(4) - Psi(3))) * Psi(4) + Rpm(4)
    ElseIf TjStar > Psi(4) And TjStar <= Psi(5) Then
      TargetRpm = ((Rpm(5) - Rpm(4)) / (Psi(5) - Psi(4))) * TjStar - ((Rpm(5) - Rpm(4)) / (Psi(5) - Psi(4))) * Psi(5) + Rpm(5)
    ElseIf TjStar > Psi(5) And TjStar <= Psi(6) Then
      TargetRpm = ((Rpm(6) - Rpm(5)) / (Psi(6) - Psi(5))) * TjStar - ((Rpm(6) - Rpm(5)) / (Psi(6) - Psi(5))) * Psi(6) + Rpm(6)
    ElseIf TjStar > Psi(6) Then
      TargetRpm = Rpm(6)
    Else
      ' Reached only when TjStar fits none of the ranges: NaN, or Psi values that do not ascend.
      TargetRpm = -10000
    End If

  End Function

  ''' <summary>
  ''' A change in any one mode box re-runs the whole routine for all eight fans. While OKToWrite is
  ''' True, that rewrites every fan's mode that matches a branch, not just the one that changed.
  ''' </summary>
  Private Sub FanMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan1Mode.SelectedIndexChanged, Fan2Mode.SelectedIndexChanged, Fan3Mode.SelectedIndexChanged, Fan4Mode.SelectedIndexChanged, Fan5Mode.SelectedIndexChanged, _
            Fan6Mode.SelectedIndexChanged, Fan7Mode.SelectedIndexChanged, Fan8Mode.SelectedIndexChanged
    SetFanModeDC()
  End Sub

  ''' <summary>
  ''' Starts by disabling every weight box and unit label, then enables only the first FCCount rows
  ''' for the chosen unit. FCCount of zero or less leaves all rows disabled, and any value above 8
  ''' acts as 8. Choosing a unit replaces any weights already typed with that unit's default. A
  ''' selection matching none of the four strings leaves WeightLimit unchanged and the weight boxes
  ''' disabled.
  ''' </summary>
  Private Sub WeightingUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WeightingUnits.SelectedIndexChanged
    FanWeight1.Enabled = False
    FanWeight2.Enabled = False
    FanWeight3.Enabled = False
    FanWeight4.Enabled = False
    FanWeight5.Enabled = False
    FanWeight6.Enabled = False
    FanWeight7.Enabled = False
    FanWeight8.Enabled = False

    Units37.Enabled = False
    Units38.Enabled = False
    Units39.Enabled = False
    Units40.Enabled = False
    Units41.Enabled = False
    Units42.Enabled = False
    Units43.Enabled = False
    Units44.Enabled = False

    If WeightingUnits.SelectedItem = "Sound Power (BA)" Then

      ' WeightLimit is the upper bound later passed to CheckBoxData in LostFocus. Each default
      ' written here and below (5, 50, 100) lies inside its own limit (12, 120, 100).
      WeightLimit = 12
      Units37.Text = "BA"
      Units38.Text = "BA"
      Units39.Text = "BA"
      Units40.Text = "BA"
      Units41.Text = "BA"
      Units42.Text = "BA"
      Units43.Text = "BA"
      Units44.Text = "BA"

      If FCCount >= 1 Then FanWeight1.Enabled = True
      If FCCount >= 2 Then FanWeight2.Enabled = True
      If FCCount >= 3 Then FanWeight3.Enabled = True
      If FCCount >= 4 Then FanWeight4.Enabled = True
      If FCCount >= 5 Then FanWeight5.Enabled = True
      If FCCount >= 6 Then FanWeight6.Enabled = True
      If FCCount >= 7 Then FanWeight7.Enabled = True
      If FCCount >= 8 Then FanWeight8.Enabled = True

      If FCCount >= 1 Then FanWeight1.Text = "5"
      If FCCount >= 2 Then FanWeight2.Text = "5"
      If FCCount >= 3 Then FanWeight3.Text = "5"
      If FCCount >= 4 Then FanWeight4.Text = "5"
      If FCCount >= 5 Then FanWeight5.Text = "5"
      If FCCount >= 6 Then FanWeight6.Text = "5"
      If FCCount >= 7 Then FanWeight7.Text = "5"
      If FCCount >= 8 Then FanWeight8.Text = "5"

    ElseIf WeightingUnits.SelectedItem = "Sound Pressure (dB)" Then
      WeightLimit = 120

      Units37.Text = "dB"
      Units38.Text = "dB"
      Units39.Text = "dB"
      Units40.Text = "dB"
      Units41.Text = "dB"
      Units42.Text = "dB"
      Units43.Text = "dB"
      Units44.Text = "dB"

      If FCCount >= 1 Then FanWeight1.Enabled = True
      If FCCount >= 2 Then FanWeight2.Enabled = True
      If FCCount >= 3 Then FanWeight3.Enabled = True
      If FCCount >= 4 Then FanWeight4.Enabled = True
      If FCCount >= 5 Then FanWeight5.Enabled = True
      If FCCount >= 6 Then FanWeight6.Enabled = True
      If FCCount >= 7 Then FanWeight7.Enabled = True
      If FCCount >= 8 Then FanWeight8.Enabled = True

      If FCCount >= 1 Then FanWeight1.Text = "50"
      If FCCount >= 2 Then FanWeight2.Text = "50"
      If FCCount >= 3 Then FanWeight3.Text = "50"
      If FCCount >= 4 Then FanWeight4.Text = "50"
      If FCCount >= 5 Then FanWeight5.Text = "50"
      If FCCount >= 6 Then FanWeight6.Text = "50"
      If FCCount >= 7 Then FanWeight7.Text = "50"
      If FCCount >= 8 Then FanWeight8.Text = "50"

    ElseIf WeightingUnits.SelectedItem = "Relative Loudness (%)" Then

      WeightLimit = 100
      Units37.Text = "%"
      Units38.Text = "%"
      Units39.Text = "%"
      Units40.Text = "%"
      Units41.Text = "%"
      Units42.Text = "%"
      Units43.Text = "%"
      Units44.Text = "%"

      If FCCount >= 1 Then FanWeight1.Enabled = True
      If FCCount >= 2 Then FanWeight2.Enabled = True
      If FCCount >= 3 Then FanWeight3.Enabled = True
      If FCCount >= 4 Then FanWeight4.Enabled = True
      If FCCount >= 5 Then FanWeight5.Enabled = True
      If FCCount >= 6 Then FanWeight6.Enabled = True
      If FCCount >= 7 Then FanWeight7.Enabled = True
      If FCCount >= 8 Then FanWeight8.Enabled = True

      If FCCount >= 1 Then FanWeight1.Text = "100"
      If FCCount >= 2 Then FanWeight2.Text = "100"
      If FCCount >= 3 Then FanWeight3.Text = "100"
      If FCCount >= 4 Then FanWeight4.Text = "100"
      If FCCount >= 5 Then FanWeight5.Text = "100"
      If FCCount >= 6 Then FanWeight6.Text = "100"
      If FCCount >= 7 Then FanWeight7.Text = "100"
      If FCCount >= 8 Then FanWeight8.Text = "100"

      ' Shows the form's default RLPopup instance each time relative loudness is picked.
      My.Forms.RLPopup.Show()

    ElseIf WeightingUnits.SelectedItem = "No Acoustic Data" Then
      ' The weight boxes stay disabled here and show "NA", so they can't be focused and the limit
      ' of 0 isn't normally checked against them.
      WeightLimit = 0

      Units37.Text = ""
      Units38.Text = ""
      Units39.Text = ""
      Units40.Text = ""
      Units41.Text = ""
      Units42.Text = ""
      Units43.Text = ""
      Units44.Text = ""

      If FCCount >= 1 Then FanWeight1.Text = "NA"
      If FCCount >= 2 Then FanWeight2.Text = "NA"
      If FCCount >= 3 Then FanWeight3.Text = "NA"
      If FCCount >= 4 Then FanWeight4.Text = "NA"
      If FCCount >= 5 Then FanWeight5.Text = "NA"
      If FCCount >= 6 Then FanWeight6.Text = "NA"
      If FCCount >= 7 Then FanWeight7.Text = "NA"
      If FCCount >= 8 Then FanWeight8.Text = "NA"

    End If

    ' The unit labels are re-enabled for the active rows under every selection, including "No
    ' Acoustic Data".
    If FCCount >= 1 Then Units37.Enabled = True
    If FCCount >= 2 Then Units38.Enabled = True
    If FCCount >= 3 Then Units39.Enabled = True
    If FCCount >= 4 Then Units40.Enabled = True
    If FCCount >= 5 Then Units41.Enabled = True
    If FCCount >= 6 Then Units42.Enabled = True
    If FCCount >= 7 Then Units43.Enabled = True
    If FCCount >= 8 Then Units44.Enabled = True

  End Sub

  Private Sub FanWeight_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanWeight1.GotFocus, FanWeight2.GotFocus, FanWeight3.GotFocus, FanWeight4.GotFocus, FanWeight5.GotFocus, _
            FanWeight6.GotFocus, FanWeight7.GotFocus, FanWeight8.GotFocus
    ' Finds the box by ContainsFocus instead of sender, and records its index and current text.
    ' LostFocus later validates that box and restores the recorded text if the new value is
    ' refused.
    If FanWeight1.ContainsFocus = True Then
      CurrentWeightBox = 1
      OldText = FanWeight1.Text
    End If
    If FanWeight2.ContainsFocus = True Then
      CurrentWeightBox = 2
      OldText = FanWeight2.Text
    End If
    If FanWeight3.ContainsFocus = True Then
      CurrentWeightBox = 3
      OldText = FanWeight3.Text
    End If
    If FanWeight4.ContainsFocus = True Then
      CurrentWeightBox = 4
      OldText = FanWeight4.Text
    End If
    If FanWeight5.ContainsFocus = True Then
      CurrentWeightBox = 5
      OldText = FanWeight5.Text
    End If
    If FanWeight6.ContainsFocus = True Then
      CurrentWeightBox = 6
      OldText = FanWeight6.Text
    End If
    If FanWeight7.ContainsFocus = True Then
      CurrentWeightBox = 7
      OldText = FanWeight7.Text
    End If
    If FanWeight8.ContainsFocus = True Then
      CurrentWeightBox = 8
      OldText = FanWeight8.Text
    End If
  End Sub

  Private Sub FanWeight_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanWeight1.LostFocus, FanWeight2.LostFocus, FanWeight3.LostFocus, FanWeight4.LostFocus, FanWeight5.LostFocus, _
            FanWeight6.LostFocus, FanWeight7.LostFocus, FanWeight8.LostFocus
    ' After a refusal Fired is True, so the next LostFocus returns without checking. Any keypress
    ' in a weight box clears it, so an edited value is checked again.
    If Fired = True Then
      Fired = False
      Exit Sub
    End If

    ' Num stays "0" when CurrentWeightBox is outside 1 to 8.
    Dim Num As String = "0"

    If CurrentWeightBox = 1 Then Num = FanWeight1.Text
    If CurrentWeightBox = 2 Then Num = FanWeight2.Text
    If CurrentWeightBox = 3 Then Num = FanWeight3.Text
    If CurrentWeightBox = 4 Then Num = FanWeight4.Text
    If CurrentWeightBox = 5 Then Num = FanWeight5.Text
    If CurrentWeightBox = 6 Then Num = FanWeight6.Text
    If CurrentWeightBox = 7 Then Num = FanWeight7.Text
    If CurrentWeightBox = 8 Then Num = FanWeight8.Text

    If CheckBoxData(Num, 0, WeightLimit) = False Then
      Fired = True
      ' Kept before the refocus below, whose GotFocus overwrites OldText with the refused text.
      Dim Previous As String = OldText

      MsgBox("Weighting is invalid." & vbCr & vbCr & "Expecting value between 0 and " & WeightLimit & ".", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information)

      ' Returns focus to the refused box, restores the earlier text and selects all of it so that
      ' typing replaces it.
      Select Case CurrentWeightBox

        Case 1
          FanWeight1.Focus()
          FanWeight1.Text = Previous
          FanWeight1.Select(0, Previous.Length)
        Case 2
          FanWeight2.Focus()
          FanWeight2.Text = Previous
          FanWeight2.Select(0, Previous.Length)
        Case 3
          FanWeight3.Focus()
          FanWeight3.Text = Previous
          FanWeight3.Select(0, Previous.Length)
        Case 4
          FanWeight4.Focus()
          FanWeight4.Text = Previous
          FanWeight4.Select(0, Previous.Length)
        Case 5
          FanWeight5.Focus()
          FanWeight5.Text = Previous
          FanWeight5.Select(0, Previous.Length)
        Case 6
          FanWeight6.Focus()
          FanWeight6.Text = Previous
          FanWeight6.Select(0, Previous.Length)
        Case 7
          FanWeight7.Focus()
          FanWeight7.Text = Previous
          FanWeight7.Select(0, Previous.Length)
        Case 8
          FanWeight8.Focus()
          FanWeight8.Text = Previous
          FanWeight8.Select(0, Previous.Length)

      End Select
    End If

  End Sub

  Private Sub FanWeight_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FanWeight1.KeyPress, FanWeight2.KeyPress, FanWeight3.KeyPress, FanWeight4.KeyPress, FanWeight5.KeyPress, _
            FanWeight6.KeyPress, FanWeight7.KeyPress, FanWeight8.KeyPress

    ' Clearing Fired here means the next LostFocus validates the edited text instead of skipping
    ' it.
    Fired = False

    ' Enter moves focus to NextButton, which raises this box's LostFocus and so runs the check
    ' before moving on.
    If e.KeyChar = ControlChars.Cr Then
      NextButton.Focus()
    End If

  End Sub

  Private Sub Gain_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gain11.CheckedChanged, Gain12.CheckedChanged, Gain13.CheckedChanged, Gain14.CheckedChanged, Gain21.CheckedChanged, _
            Gain22.CheckedChanged, Gain23.CheckedChanged, Gain24.CheckedChanged, Gain31.CheckedChanged, Gain32.CheckedChanged, _
            Gain33.CheckedChanged, Gain34.CheckedChanged, Gain41.CheckedChanged, Gain42.CheckedChanged, Gain43.CheckedChanged, _
            Gain44.CheckedChanged
    If Gain11.Checked = True Then
      PValue.Text = 2
      IValue.Text = 10
      DValue.Text = 267
    ElseIf Gain12.Checked = True Then
      PValue.Text = 2
      IValue.Text = 10
      DValue.Text = 400
    ElseIf Gain13.Checked = True Then
      PValue.Text = 2
      IValue.Text = 10
      DValue.Text = 600
    ElseIf Gain14.Checked = True Then
      PValue.Text = 2
      IValue.Text = 10
      DValue.Text = 800
    ElseIf Gain21.Checked = True Then
      PValue.Text = 1.5
      IValue.Text = 7.5
      DValue.Text = 200
    ElseIf Gain22.Checked = True Then
      PValue.Text = 1.5
      IValue.Text = 7.5
      DValue.Text = 300
    ElseIf Gain23.Checked = True Then
      PValue.Text = 1.5
      IValue.Text = 7.5
      DValue.Text = 450
    ElseIf Gain24.Checked = True Then
      PValue.Text = 1.5
      IValue.Text = 7.5
      DValue.Text = 600
    ElseIf Gain31.Checked = True Then
      PValue.Text = 1
      IValue.Text = 5
      DValue.Text = 133
    ElseIf Gain32.Checked = True Then
      PValue.Text = 1
      IValue.Text = 5
      DValue.Text = 200
    ElseIf Gain33.Checked = True Then
      PValue.Text = 1
      IValue.Text = 5
      DValue.Text = 300
    ElseIf Gain34.Checked = True Then
      PValue.Text = 1
      IValue.Text = 5
      DValue.Text = 400
    ElseIf Gain41.Checked = True Then
      PValue.Text = 0.67
      IValue.Text = 3.33
      DValue.Text = 88.9
    ElseIf Gain42.Checked = True Then
      PValue.Text = 0.67
      IValue.Text = 3.33
      DValue.Text = 133
    ElseIf Gain43.Checked = True Then
      PValue.Text = 0.67
      IValue.Text = 3.33
      DValue.Text = 200
    ElseIf Gain44.Checked = True Then
      PValue.Text = 0.67
      IValue.Text = 3.33
      DValue.Text = 267
    End If

    ' The box texts are converted back to numbers implicitly and scaled for the sliders.
    Call AnimateSliders(PValue.Text * PSCALE, IValue.Text * ISCALE, DValue.Text * DSCALE)

    If OKToWrite = True Then
      Dim Worked As Boolean
      ' CPUSensor is treated as one-based, so it is reduced by one for the zero-based sensor
      ' index. Each gain is written only while OKToWrite is True.
      Worked = SetTempKp(CPUSensor - 1, PValue.Text)
      Worked = SetTempKi(CPUSensor - 1, IValue.Text)
      Worked = SetTempKd(CPUSensor - 1, DValue.Text)
    End If
  End Sub
End Class
