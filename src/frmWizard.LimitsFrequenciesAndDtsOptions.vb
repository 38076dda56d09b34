' Handles the wizard controls for temperature sensors, fan signal frequency and DTS options.
' Sensor usage combos retitle plot channels and, when OKToWrite is True, send the chosen usage
' with SetTempUsage. The twelve limit boxes share handlers that coordinate through CurrentTempBox,
' OldText and Fired: GotFocus records which box is active and its text, LostFocus checks the new
' value and either stores it or restores the old text, and KeyPress re-arms checking. Fan
' frequency combos turn a listed value into a code 0 to 4 for SetPWMFrequency. The DTS checkboxes
' show, hide, enable and clear dependent controls, and DTS_GotFocus records which numeric box is
' current.
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region " Global Variables "


#End Region

#Region " Controls "
#End Region

#Region " Tips - Temperature "
    ''' <summary>
    ''' Sensor numbers here are 1-based but the plot channel and the device call are 0-based, so
    ''' sensor 7 uses index 6; the other usage handlers follow the same offset.
    ''' </summary>
    Private Sub Sensor7Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor7Use.SelectedIndexChanged

        ' The plot title changes even when OKToWrite is False, so filling the combos in code still
        ' relabels the plot while nothing is sent to the device.
        frmPlot.Temperature.Channel(6).TitleText = Sensor7Use.SelectedItem

        If OKToWrite = True Then
            ' FindCorrectTempIndex turns the selected text into the usage index that SetTempUsage
            ' takes, alongside the 0-based sensor number.
            SetTempUsage(6, FindCorrectTempIndex(Sensor7Use.SelectedItem))
        End If
    End Sub

    Private Sub Sensor8Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor8Use.SelectedIndexChanged

        frmPlot.Temperature.Channel(7).TitleText = Sensor8Use.SelectedItem

        If OKToWrite = True Then
            SetTempUsage(7, FindCorrectTempIndex(Sensor8Use.SelectedItem))
        End If
    End Sub

    Private Sub Sensor9Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor9Use.SelectedIndexChanged

        frmPlot.Temperature.Channel(8).TitleText = Sensor9Use.SelectedItem

        If OKToWrite = True Then
            SetTempUsage(8, FindCorrectTempIndex(Sensor9Use.SelectedItem))
        End If
    End Sub

    Private Sub Sensor10Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor10Use.SelectedIndexChanged

        frmPlot.Temperature.Channel(9).TitleText = Sensor10Use.SelectedItem

        If OKToWrite = True Then
            SetTempUsage(9, FindCorrectTempIndex(Sensor10Use.SelectedItem))
        End If
    End Sub

    Private Sub Sensor11Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor11Use.SelectedIndexChanged

        frmPlot.Temperature.Channel(10).TitleText = Sensor11Use.SelectedItem

        If OKToWrite = True Then
            SetTempUsage(10, FindCorrectTempIndex(Sensor11Use.SelectedItem))
        End If
    End Sub

    ''' <summary>
    ''' Sensor 12 maps to channel and usage index 11, the highest sensor handled in this file.
    ''' </summary>
    Private Sub Sensor12Use_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor12Use.SelectedIndexChanged

        frmPlot.Temperature.Channel(11).TitleText = Sensor12Use.SelectedItem

        If OKToWrite = True Then
            SetTempUsage(11, FindCorrectTempIndex(Sensor12Use.SelectedItem))
        End If
    End Sub

    ''' <summary>
    ''' The active box is found by testing ContainsFocus on each box, not by reading sender.
    ''' CurrentTempBox is stored 1-based, from 1 to 12, and OldText keeps the text to restore if
    ''' LostFocus rejects the edit. If no box has focus, both values keep whatever they held before.
    ''' </summary>
    Private Sub TempLimit_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor1TempLimit.GotFocus, Sensor2TempLimit.GotFocus, Sensor3TempLimit.GotFocus, Sensor4TempLimit.GotFocus, Sensor5TempLimit.GotFocus, _
            Sensor6TempLimit.GotFocus, Sensor7TempLimit.GotFocus, Sensor8TempLimit.GotFocus, Sensor9TempLimit.GotFocus, Sensor10TempLimit.GotFocus, _
            Sensor11TempLimit.GotFocus, Sensor12TempLimit.GotFocus
        ' These checks are separate Ifs rather than an ElseIf chain, so if more than one box
        ' reported focus the later one would win; normally only one matches.
        If Sensor1TempLimit.ContainsFocus = True Then
            CurrentTempBox = 1
            OldText = Sensor1TempLimit.Text
        End If

        If Sensor2TempLimit.ContainsFocus = True Then
            CurrentTempBox = 2
            OldText = Sensor2TempLimit.Text
        End If

        If Sensor3TempLimit.ContainsFocus = True Then
            CurrentTempBox = 3
            OldText = Sensor3TempLimit.Text
        End If

        If Sensor4TempLimit.ContainsFocus = True Then
            CurrentTempBox = 4
            OldText = Sensor4TempLimit.Text
        End If

        If Sensor5TempLimit.ContainsFocus = True Then
            CurrentTempBox = 5
            OldText = Sensor5TempLimit.Text
        End If

        If Sensor6TempLimit.ContainsFocus = True Then
            CurrentTempBox = 6
            OldText = Sensor6TempLimit.Text
        End If

        If Sensor7TempLimit.ContainsFocus = True Then
            CurrentTempBox = 7
            OldText = Sensor7TempLimit.Text
        End If

        If Sensor8TempLimit.ContainsFocus = True Then
            CurrentTempBox = 8
            OldText = Sensor8TempLimit.Text
        End If

        If Sensor9TempLimit.ContainsFocus = True Then
            CurrentTempBox = 9
            OldText = Sensor9TempLimit.Text
        End If

        If Sensor10TempLimit.ContainsFocus = True Then
            CurrentTempBox = 10
            OldText = Sensor10TempLimit.Text
        End If

        If Sensor11TempLimit.ContainsFocus = True Then
            CurrentTempBox = 11
            OldText = Sensor11TempLimit.Text
        End If

        If Sensor12TempLimit.ContainsFocus = True Then
            CurrentTempBox = 12
            OldText = Sensor12TempLimit.Text
        End If
    End Sub

    ''' <summary>
    ''' The box to check comes from CurrentTempBox, set by GotFocus, not from sender. Fired acts as
    ''' a one-shot guard: after a rejection it stays True, so the next LostFocus skips checking and
    ''' just clears the flag. This stops the message box and the focus change from triggering a
    ''' second round of checks.
    ''' </summary>
    Private Sub TempLimit_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sensor1TempLimit.LostFocus, Sensor2TempLimit.LostFocus, Sensor3TempLimit.LostFocus, Sensor4TempLimit.LostFocus, Sensor5TempLimit.LostFocus, _
            Sensor6TempLimit.LostFocus, Sensor7TempLimit.LostFocus, Sensor8TempLimit.LostFocus, Sensor9TempLimit.LostFocus, Sensor10TempLimit.LostFocus, _
            Sensor11TempLimit.LostFocus, Sensor12TempLimit.LostFocus
        Dim CopyOldText As String
        Dim PassMin As Single
        Dim PassMax As Single
        Dim PassText As String
        Dim PassBox As Integer
        ' Limits are accepted from 0 to 130, the range the error message quotes in degrees C.
        PassMin = 0
        PassMax = 130

        If Fired = False Then
            ' PassText starts as "0", so if CurrentTempBox is outside 1 to 12, "0" is what gets
            ' checked and stored.
            PassText = "0"

            If CurrentTempBox = 1 Then PassText = Sensor1TempLimit.Text
            If CurrentTempBox = 2 Then PassText = Sensor2TempLimit.Text
            If CurrentTempBox = 3 Then PassText = Sensor3TempLimit.Text
            If CurrentTempBox = 4 Then PassText = Sensor4TempLimit.Text
            If CurrentTempBox = 5 Then PassText = Sensor5TempLimit.Text
            If CurrentTempBox = 6 Then PassText = Sensor6TempLimit.Text
            If CurrentTempBox = 7 Then PassText = Sensor7TempLimit.Text
            If CurrentTempBox = 8 Then PassText = Sensor8TempLimit.Text
            If CurrentTempBox = 9 Then PassText = Sensor9TempLimit.Text
            If CurrentTempBox = 10 Then PassText = Sensor10TempLimit.Text
            If CurrentTempBox = 11 Then PassText = Sensor11TempLimit.Text
            If CurrentTempBox = 12 Then PassText = Sensor12TempLimit.Text

            ' CheckBoxData receives the raw text with the min and max, and its result alone
            ' decides whether to store the value or restore the old one.
            If CheckBoxData(PassText, PassMin, PassMax) = True Then
                If OKToWrite = True Then
                    ' The device call is 0-based, so box 3 goes to sensor index 2. It is only sent
                    ' while OKToWrite is True.
                    SetTempLimit(CurrentTempBox - 1, PassText)
                End If
                ' TemperatureDB is indexed with the 1-based box number, so box 3 updates
                ' TemperatureDB(3). It is updated even when OKToWrite is False, so the local copy
                ' can change without a device write.
                TemperatureDB(CurrentTempBox).TemperatureLimit = PassText
            Else
                ' Fired is set before the message box and the Focus call, because both can raise
                ' LostFocus again, and that call must not run the check a second time.
                Fired = True
                ' The box number and old text are copied now because showing the message and
                ' moving focus can raise GotFocus, which overwrites CurrentTempBox and OldText.
                PassBox = CurrentTempBox
                CopyOldText = OldText
                MsgBox("New Temperature value is invalid." & vbCr & vbCr & "Expecting a temperature between " & PassMin & _
                    " and " & PassMax & " degrees C", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal)

                ' The box gets focus back first, then its old text, then the whole text is
                ' selected for retyping. For example, if OldText was "85" and the user typed
                ' "150", the box shows "85" selected after the message.
                Select Case PassBox
                    Case 1
                        Sensor1TempLimit.Focus()
                        Sensor1TempLimit.Text = CopyOldText
                        Sensor1TempLimit.Select(0, CopyOldText.Length)
                    Case 2
                        Sensor2TempLimit.Focus()
                        Sensor2TempLimit.Text = CopyOldText
                        Sensor2TempLimit.Select(0, CopyOldText.Length)
                    Case 3
                        Sensor3TempLimit.Focus()
                        Sensor3TempLimit.Text = CopyOldText
                        Sensor3TempLimit.Select(0, CopyOldText.Length)
                    Case 4
                        Sensor4TempLimit.Focus()
                        Sensor4TempLimit.Text = CopyOldText
                        Sensor4TempLimit.Select(0, CopyOldText.Length)
                    Case 5
                        Sensor5TempLimit.Focus()
                        Sensor5TempLimit.Text = CopyOldText
                        Sensor5TempLimit.Select(0, CopyOldText.Length)
                    Case 6
                        Sensor6TempLimit.Focus()
                        Sensor6TempLimit.Text = CopyOldText
                        Sensor6TempLimit.Select(0, CopyOldText.Length)
                    Case 7
                        Sensor7TempLimit.Focus()
                        Sensor7TempLimit.Text = CopyOldText
                        Sensor7TempLimit.Select(0, CopyOldText.Length)
                    Case 8
                        Sensor8TempLimit.Focus()
                        Sensor8TempLimit.Text = CopyOldText
                        Sensor8TempLimit.Select(0, CopyOldText.Length)
                    Case 9
                        Sensor9TempLimit.Focus()
                        Sensor9TempLimit.Text = CopyOldText
                        Sensor9TempLimit.Select(0, CopyOldText.Length)
                    Case 10
                        Sensor10TempLimit.Focus()
                        Sensor10TempLimit.Text = CopyOldText
                        Sensor10TempLimit.Select(0, CopyOldText.Length)
                    Case 11
                        Sensor11TempLimit.Focus()
                        Sensor11TempLimit.Text = CopyOldText
                        Sensor11TempLimit.Select(0, CopyOldText.Length)
                    Case 12
                        Sensor12TempLimit.Focus()
                        Sensor12TempLimit.Text = CopyOldText
                        Sensor12TempLimit.Select(0, CopyOldText.Length)
                End Select
                ' Leaving here keeps Fired True, so the next LostFocus passes through without
                ' checking and resets it.
                Exit Sub
            End If
        End If
        ' Reached after a valid value or after a skipped pass; either way the guard is cleared for
        ' the next edit.
        Fired = False
    End Sub

    ''' <summary>
    ''' Any keystroke clears Fired, so a box edited after a rejection is checked again when it loses
    ''' focus. Enter (character 13) moves focus to NextButton, which raises LostFocus and so checks
    ''' the value straight away.
    ''' </summary>
    Private Sub TempLimit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Sensor1TempLimit.KeyPress, Sensor2TempLimit.KeyPress, Sensor3TempLimit.KeyPress, Sensor4TempLimit.KeyPress, Sensor5TempLimit.KeyPress, _
            Sensor6TempLimit.KeyPress, Sensor7TempLimit.KeyPress, Sensor8TempLimit.KeyPress, Sensor9TempLimit.KeyPress, Sensor10TempLimit.KeyPress, _
            Sensor11TempLimit.KeyPress, Sensor12TempLimit.KeyPress
        Fired = False
        If e.KeyChar = Chr(13) Then
            NextButton.Focus()
        End If
    End Sub

    ''' <summary>
    ''' OldText is shared with the sensor limit boxes; it holds whichever box most recently gained
    ''' focus.
    ''' </summary>
    Private Sub TAmbient_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAmbient.GotFocus
        OldText = TAmbient.Text
    End Sub

    ''' <summary>
    ''' Uses the same one-shot Fired guard as TempLimit_LostFocus, with a single box, so no box
    ''' number is needed.
    ''' </summary>
    Private Sub TAmbient_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAmbient.LostFocus
        Dim CopyOldText As String
        Dim PassMin As Single
        Dim PassMax As Single
        Dim PassText As String

        PassMin = 10
        PassMax = 60

        If Fired = False Then
            ' Val reads only the leading number, so "25abc" becomes "25" and plain text becomes
            ' "0". The check runs on that number, not the raw text, and "0" falls below the lower
            ' limit of 10.
            PassText = Val(TAmbient.Text)
            ' The ambient value is checked against 10 to 60, not the 0 to 130 used for sensor
            ' limits.
            ' The accepted ambient stays in TAmbient.Text, where CalculateWeightings reads it.
            If CheckBoxData(PassText, PassMin, PassMax) = False Then
                Fired = True
                CopyOldText = OldText
                MsgBox("New Temperature value is invalid." & vbCr & vbCr & "Expecting a temperature between " & PassMin & _
                    " and " & PassMax & " degrees C", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal)

                ' As with the sensor boxes, focus returns first, then the old text is restored and
                ' selected.
                TAmbient.Focus()
                TAmbient.Text = CopyOldText
                TAmbient.Select(0, CopyOldText.Length)
                Exit Sub
            End If
        End If
        ' Clears the guard after a valid value or a skipped pass, as in TempLimit_LostFocus.
        Fired = False
    End Sub

#End Region

#Region " Tips - Fan Signal Frequency "
    ''' <summary>
    ''' Maps the five listed values to codes 0 to 4 in list order for fan index 0; for example "38"
    ''' sends SetPWMFrequency(0, 2). Any other item sends nothing, and nothing is sent while
    ''' OKToWrite is False.
    ''' </summary>
    Private Sub Fan1SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan1SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            ' SelectedItem is an Object compared to a string, so the match is on its text. Each
            ' test is a separate If, but at most one can match.
            If Fan1SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(0, 0)
            End If
            If Fan1SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(0, 1)
            End If
            If Fan1SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(0, 2)
            End If
            If Fan1SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(0, 3)
            End If
            If Fan1SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(0, 4)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as fan 1; the fan number is passed 0-based, so fan 2 is index 1.
    ''' </summary>
    Private Sub Fan2SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan2SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan2SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(1, 0)
            End If
            If Fan2SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(1, 1)
            End If
            If Fan2SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(1, 2)
            End If
            If Fan2SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(1, 3)
            End If
            If Fan2SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(1, 4)
            End If
        End If
    End Sub

    Private Sub Fan3SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan3SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan3SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(2, 0)
            End If
            If Fan3SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(2, 1)
            End If
            If Fan3SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(2, 2)
            End If
            If Fan3SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(2, 3)
            End If
            If Fan3SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(2, 4)
            End If
        End If
    End Sub

    Private Sub Fan4SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan4SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan4SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(3, 0)
            End If
            If Fan4SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(3, 1)
            End If
            If Fan4SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(3, 2)
            End If
            If Fan4SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(3, 3)
            End If
            If Fan4SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(3, 4)
            End If
        End If
    End Sub

    Private Sub Fan5SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan5SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan5SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(4, 0)
            End If
            If Fan5SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(4, 1)
            End If
            If Fan5SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(4, 2)
            End If
            If Fan5SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(4, 3)
            End If
            If Fan5SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(4, 4)
            End If
        End If
    End Sub

    Private Sub Fan6SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan6SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan6SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(5, 0)
            End If
            If Fan6SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(5, 1)
            End If
            If Fan6SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(5, 2)
            End If
            If Fan6SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(5, 3)
            End If
            If Fan6SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(5, 4)
            End If
        End If
    End Sub

    Private Sub Fan7SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan7SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan7SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(6, 0)
            End If
            If Fan7SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(6, 1)
            End If
            If Fan7SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(6, 2)
            End If
            If Fan7SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(6, 3)
            End If
            If Fan7SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(6, 4)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fan 8 uses index 7, the highest fan handled in this file; the value-to-code table is the
    ''' same for every fan.
    ''' </summary>
    Private Sub Fan8SigFreq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fan8SigFreq.SelectedIndexChanged
        If OKToWrite = True Then
            If Fan8SigFreq.SelectedItem = "10" Then
                SetPWMFrequency(7, 0)
            End If
            If Fan8SigFreq.SelectedItem = "23" Then
                SetPWMFrequency(7, 1)
            End If
            If Fan8SigFreq.SelectedItem = "38" Then
                SetPWMFrequency(7, 2)
            End If
            If Fan8SigFreq.SelectedItem = "62" Then
                SetPWMFrequency(7, 3)
            End If
            If Fan8SigFreq.SelectedItem = "94" Then
                SetPWMFrequency(7, 4)
            End If
        End If
    End Sub
#End Region

#Region " Form Events - Tips "
    ''' <summary>
    ''' Sets DTSTune from the checkbox and shows or hides the DTS option controls. When checked,
    ''' DTSPath and DTSBrowse become visible but are not enabled here; DTSiniYN_CheckedChanged
    ''' controls whether they are enabled. When unchecked, every control is disabled and then
    ''' hidden.
    ''' </summary>
    Private Sub DTSYN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSYN.CheckedChanged
        If DTSYN.Checked = True Then
            DTSTune = True
            DTSLabel.Visible = True
            DTSiniYN.Visible = True
            DTSPath.Visible = True
            DTSBrowse.Visible = True
            DTSLogFileLabel.Visible = True
            DTSLogFile.Visible = True

            DTSLabel.Enabled = True
            DTSiniYN.Enabled = True
            DTSLogFileLabel.Enabled = True
            DTSLogFile.Enabled = True

        Else
            DTSTune = False

            DTSLabel.Enabled = False
            DTSiniYN.Enabled = False
            DTSPath.Enabled = False
            DTSBrowse.Enabled = False
            DTSLogFileLabel.Enabled = False
            DTSLogFile.Enabled = False

            DTSLabel.Visible = False
            DTSiniYN.Visible = False
            DTSPath.Visible = False
            DTSBrowse.Visible = False
            DTSLogFileLabel.Visible = False
            DTSLogFile.Visible = False

            ' Clearing DTSiniYN raises DTSiniYN_CheckedChanged if it was checked, which also
            ' empties DTSPath, so turning DTS off discards any chosen path.
            DTSiniYN.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the path box and Browse button only while the box is checked. Unchecking also clears
    ''' DTSPath.Text, so a hidden path is not kept.
    ''' </summary>
    Private Sub DTSiniYN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSiniYN.CheckedChanged
        If DTSiniYN.Checked = True Then
            DTSPath.Enabled = True
            DTSBrowse.Enabled = True
        Else
            DTSPath.Enabled = False
            DTSBrowse.Enabled = False
            DTSPath.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The working directory is saved first because the file dialog can change the process's
    ''' current directory.
    ''' </summary>
    Private Sub DTSBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSBrowse.Click
        Dim WD As String

        WD = System.IO.Directory.GetCurrentDirectory
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            DTSPath.Text = OpenFileDialog1.FileName
        End If
        ' Runs whether the dialog was accepted or cancelled, so the directory is always put back.
        System.IO.Directory.SetCurrentDirectory(WD)
    End Sub

    ''' <summary>
    ''' The boxes fall into three groups with their own counters: CurrentPsiBox from 1 to 6,
    ''' CurrentRpmBox from 1 to 6 and CurrentDtsBox from 1 to 7. Only the focused box's counter
    ''' changes, so the others keep their last values. All three groups share OldText with the
    ''' temperature boxes.
    ''' </summary>
    Private Sub DTS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSPsi1.GotFocus, DTSPsi2.GotFocus, DTSPsi3.GotFocus, DTSPsi4.GotFocus, DTSPsi5.GotFocus, _
            DTSPsi6.GotFocus, DTSRPM1.GotFocus, DTSRPM2.GotFocus, DTSRPM3.GotFocus, DTSRPM4.GotFocus, _
            DTSRPM5.GotFocus, DTSRPM6.GotFocus, DTSIntTc.GotFocus, DTSIntNeg1.GotFocus, DTSSlopeTc.GotFocus, _
            DTSSlopeNeg1.GotFocus, DTSMaxAmbTemp.GotFocus, TempCorrSlope.GotFocus, TempCorrOffset.GotFocus
        If DTSPsi1.ContainsFocus = True Then '(DTS Psi1)
            CurrentPsiBox = 1
            OldText = DTSPsi1.Text
        End If
        If DTSPsi2.ContainsFocus = True Then '(DTS Psi2)
            CurrentPsiBox = 2
            OldText = DTSPsi2.Text
        End If
        If DTSPsi3.ContainsFocus = True Then '(DTS Psi3)
            CurrentPsiBox = 3
            OldText = DTSPsi3.Text
        End If
        If DTSPsi4.ContainsFocus = True Then '(DTS Psi4)
            CurrentPsiBox = 4
            OldText = DTSPsi4.Text
        End If
        If DTSPsi5.ContainsFocus = True Then '(DTS Psi5)
            CurrentPsiBox = 5
            OldText = DTSPsi5.Text
        End If
        If DTSPsi6.ContainsFocus = True Then '(DTS Psi6)
            CurrentPsiBox = 6
            OldText = DTSPsi6.Text
        End If
        If DTSRPM1.ContainsFocus = True Then '(DTS Rpm1)
            CurrentRpmBox = 1
            OldText = DTSRPM1.Text
        End If
        If DTSRPM2.ContainsFocus = True Then '(DTS Rpm2)
            CurrentRpmBox = 2
            OldText = DTSRPM2.Text
        End If
        If DTSRPM3.ContainsFocus = True Then '(DTS Rpm3)
            CurrentRpmBox = 3
            OldText = DTSRPM3.Text
        End If
        If DTSRPM4.ContainsFocus = True Then '(DTS Rpm4)
            CurrentRpmBox = 4
            OldText = DTSRPM4.Text
        End If
        If DTSRPM5.ContainsFocus = True Then '(DTS Rpm5)
            CurrentRpmBox = 5
            OldText = DTSRPM5.Text
        End If
        If DTSRPM6.ContainsFocus = True Then '(DTS Rpm6)
            CurrentRpmBox = 6
            OldText = DTSRPM6.Text
        End If
        ' The seven coefficient boxes, including the two TempCorr boxes without the DTS prefix,
        ' share CurrentDtsBox, numbered 1 to 7 in the order checked here.
        If DTSIntTc.ContainsFocus = True Then '(DTS Comment:Intercept TC)
            CurrentDtsBox = 1
            OldText = DTSIntTc.Text
        End If
        If DTSIntNeg1.ContainsFocus = True Then '(DTS Comment:Intercept -1)
            CurrentDtsBox = 2
            OldText = DTSIntNeg1.Text
        End If
        If DTSSlopeTc.ContainsFocus = True Then '(DTS Comment:Slope TC)
            CurrentDtsBox = 3
            OldText = DTSSlopeTc.Text
        End If
        If DTSSlopeNeg1.ContainsFocus = True Then '(DTS Comment:Slope -1)
            CurrentDtsBox = 4
            OldText = DTSSlopeNeg1.Text
        End If
        If DTSMaxAmbTemp.ContainsFocus = True Then '(DTS Comment:Max Temp)
            CurrentDtsBox = 5
            OldText = DTSMaxAmbTemp.Text
        End If
        If TempCorrSlope.ContainsFocus = True Then '(DTS Comment:Correlation Slope)
            CurrentDtsBox = 6
            OldText = TempCorrSlope.Text
        End If
        If TempCorrOffset.ContainsFocus = True Then '(DTS Comment:Correlation Offset)
            CurrentDtsBox = 7
            OldText = TempCorrOffset.Text
        End If
    End Sub
#End Region

End Class
