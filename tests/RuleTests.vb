Imports System.Reflection

''' <summary>
''' The rules the jobs rest on: range checks, the duty-cycle ordering, the weighting arithmetic,
''' the steady-state statistics and the DTS target speed.
''' </summary>
<Collection("Wizard")>
Public Class RuleTests

    ''' <summary>
    ''' Looks up a non-public instance method of frmWizard by name and calls it on W, so the tests
    ''' can reach the private rules directly; the result comes back as Object and callers cast it.
    ''' </summary>
    Private Shared Function Invoke(ByVal W As frmWizard, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(frmWizard).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(W, Args)
    End Function

    ''' <summary>
    ''' Compares Expected and Actual element by element to 4 decimal places; only Expected's length
    ''' is walked, so any extra entries in Actual go unchecked.
    ''' </summary>
    Private Shared Sub Near(ByVal Expected() As Single, ByVal Actual() As Single)
        For Index As Integer = 0 To Expected.Length - 1
            Assert.Equal(Expected(Index), Actual(Index), 4)
        Next
    End Sub

    <Fact>
    Public Sub RangeCheckTakesDecimalsSeparatorsAndPercentWithinInclusiveBounds()
        OnUi(Sub()
                 Dim W As New frmWizard()
                 ' Decimals, a thousands separator and a trailing percent sign are all accepted.
                 Assert.True(Invoke(W, "CheckBoxData", "97.5", 0.0F, 130.0F))
                 Assert.True(Invoke(W, "CheckBoxData", "1,500", 0.0F, 32000.0F))
                 Assert.True(Invoke(W, "CheckBoxData", "50 %", 0.0F, 100.0F))
                 ' Both bounds are inclusive: 130 passes against a maximum of 130, while 130.1 and
                 ' -0.5 fall outside.
                 Assert.True(Invoke(W, "CheckBoxData", "130", 0.0F, 130.0F))
                 Assert.False(Invoke(W, "CheckBoxData", "130.1", 0.0F, 130.0F))
                 Assert.False(Invoke(W, "CheckBoxData", "-0.5", 0.0F, 3.0F))
                 ' Empty or non-numeric text is rejected rather than read as zero.
                 Assert.False(Invoke(W, "CheckBoxData", "", 0.0F, 1.0F))
                 Assert.False(Invoke(W, "CheckBoxData", "NA", 0.0F, 1.0F))
                 W.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub DutyCyclesKeepMinBelowMaxAndOnFromMinToBelowMax()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(5)
                 ' Both entries break the Min <= Max rule and are refused: they produce the first
                 ' two messages, and the fields keep 30 and 100.
                 Enter(W.Fan1MinDC, "100", W.Fan1MaxDC)
                 Enter(W.Fan1MaxDC, "30", W.Fan1MinDC)
                 Assert.Equal({30.0F, 100.0F}, {GetPWMDutyMin(0), GetPWMDutyMax(0)})
                 Assert.Equal("30", W.Fan1MinDC.Text)
                 ' With the mode at Off, On entries are checked against both Min and Max.
                 W.Fan1Mode.SelectedItem = "Off"
                 ' 29 is below Min 30, and 100 is refused even though it equals Max, so On must
                 ' stay strictly below Max; 50 is accepted.
                 Enter(W.Fan1OnDC, "29", W.Fan1MinDC)
                 Enter(W.Fan1OnDC, "100", W.Fan1MinDC)
                 Enter(W.Fan1OnDC, "50", W.Fan1MinDC)
                 Assert.Equal(50.0F, GetPWMDutyOn(0))
                 ' Min 51 exceeds On 50 and Max 50 does not clear On, so both are refused; Min 50
                 ' equal to On is accepted.
                 Enter(W.Fan1MinDC, "51", W.Fan1OnDC)
                 Enter(W.Fan1MaxDC, "50", W.Fan1OnDC)
                 Enter(W.Fan1MinDC, "50", W.Fan1OnDC)
                 Assert.Equal({50.0F, 50.0F, 100.0F}, {GetPWMDutyMin(0), GetPWMDutyOn(0), GetPWMDutyMax(0)})
                 ' A negative entry and a non-numeric entry each get their own message, and Max
                 ' keeps its text of 100.
                 Enter(W.Fan1MaxDC, "-5", W.Fan1OnDC)
                 Enter(W.Fan1OnDC, "fast", W.Fan1MinDC)
                 ' Eight messages for ten entries, because the accepted On 50 and Min 50 raise
                 ' none; the order matches the entries above.
                 Assert.Equal({"New Min Duty Cycle value must be <= Max Duty Cycle Value", _
                               "New Max Duty Cycle value must be >= Min Duty Cycle Value", _
                               "New On Duty Cycle value must be >= Min Duty Cycle Value", _
                               "New On Duty Cycle value must be <= Max Duty Cycle Value", _
                               "New Min Duty Cycle value must be <= On Duty Cycle Value", _
                               "New Max Duty Cycle value must be >= On Duty Cycle Value", _
                               "New Duty Cycle value cannot be < 0", _
                               "Invalid Duty Cycle value specified"}, Messages.ToArray())
                 Assert.Equal("100", W.Fan1MaxDC.Text)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub WeightsAreEachControllersShareOfTheRiseNormalisedThenScaledByLoudness()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(6)
                 ' Sensor 2 (limit 85, ambient 25) rises 40 at minimum fans; each controller at
                 ' its maximum leaves a rise of 20, 30 and 40.
                 Dim Initial() As Single = {0, 70, 65, 0, 0, 0, 0}
                 ' Slot 0 is Nothing and is never read; row i holds the readings with controller i
                 ' at maximum.
                 Dim Tests()() As Single = {Nothing, New Single() {0, 70, 45, 0, 0, 0, 0}, New Single() {0, 70, 55, 0, 0, 0, 0}, New Single() {0, 70, 65, 0, 0, 0, 0}}
                 ' Ratio is indexed (controller, sensor). Sensor 2's rise of 40 drops to 20, 30
                 ' and 40, which are reductions of 20, 10 and 0. Divided by the largest reduction,
                 ' these give 1, 0.5 and 0.
                 Dim Ratio As Single(,) = CType(Invoke(W, "CalculateWeightings", Initial, Tests), Single(,))
                 Near({1.0F, 0.5F, 0.0F}, {Ratio(1, 2), Ratio(2, 2), Ratio(3, 2)})
                 ' Sensor 1 reads 70 in every row, so no controller gets any share of it.
                 Near({0.0F, 0.0F, 0.0F}, {Ratio(1, 1), Ratio(2, 1), Ratio(3, 1)})
                 ' ApplyAcoustics scales the array in place and returns that same array. With the
                 ' default acoustic settings, controller 2's 0.5 is unchanged.
                 Assert.Same(Ratio, Invoke(W, "ApplyAcoustics", Ratio))
                 Near({0.5F}, {Ratio(2, 2)})
                 W.WeightingUnits.SelectedItem = "Sound Pressure (dB)"
                 W.FanWeight1.Text = "60"
                 W.FanWeight2.Text = "30"
                 W.FanWeight3.Text = "30"
                 ' At 60, 30 and 30 dB, controller 2's 0.5 rises to 1, while controller 1 stays at
                 ' 1 and controller 3 stays at 0.
                 Invoke(W, "ApplyAcoustics", Ratio)
                 Near({1.0F, 1.0F, 0.0F}, {Ratio(1, 2), Ratio(2, 2), Ratio(3, 2)})
                 ' Acoustic values all left at zero are equally loud and change no ratio.
                 W.FanWeight1.Text = "0"
                 W.FanWeight2.Text = "0"
                 W.FanWeight3.Text = "0"
                 Invoke(W, "ApplyAcoustics", Ratio)
                 Near({1.0F, 1.0F, 0.0F}, {Ratio(1, 2), Ratio(2, 2), Ratio(3, 2)})
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub SteadyStateWindowAveragesOverTheWholeWindowAndSettlesToZeroSlope()
        OnUi(Sub()
                 Dim W As frmWizard = OpenAt(3)
                 Dim Db As FieldInfo = GetType(frmWizard).GetField("TemperatureDB", BindingFlags.NonPublic Or BindingFlags.Instance)
                 Dim Ambient As Single = GetTempReading(5)
                 ' Sensor slot 6 is reset before sampling, so the asserted values come from these
                 ' samples alone.
                 Invoke(W, "InitTemperatureDB", 6)
                 For Sample As Integer = 1 To 60
                     Invoke(W, "ProcessTemperatureSample", 6)
                 Next
                 ' Halfway through, the average, slope and standard deviation all come out at
                 ' half-values of the ambient reading. The average is therefore taken over the
                 ' whole window, counting slots not yet filled.
                 Dim Half As frmWizard.TEMP_DB_STRUCT = CType(Db.GetValue(W), frmWizard.TEMP_DB_STRUCT())(6)
                 Assert.Equal(Ambient / 2, Half.TemperatureAvg, 3)
                 Assert.Equal(Ambient / 120, Half.TemperatureSlope, 4)
                 Assert.Equal(Ambient / 2, Half.TemperatureStDev, 2)
                 For Sample As Integer = 1 To 60
                     Invoke(W, "ProcessTemperatureSample", 6)
                 Next
                 ' After another 60 samples the window holds only the steady reading: the average
                 ' equals it, the slope is exactly zero, and the spread is under 0.05.
                 Dim Full As frmWizard.TEMP_DB_STRUCT = CType(Db.GetValue(W), frmWizard.TEMP_DB_STRUCT())(6)
                 Assert.Equal(Ambient, Full.TemperatureAvg, 3)
                 Assert.Equal(0.0F, Full.TemperatureSlope)
                 Assert.True(Full.TemperatureStDev < 0.05)
                 Leave(W)
             End Sub)
    End Sub

    <Fact>
    Public Sub DtsTargetSpeedInterpolatesThePointsOnTheScaledTemperature()
        OnUi(Sub()
                 ' Restore is called at both ends of this test, around the DTS settings changed
                 ' below.
                 Restore()
                 Dim W As New frmWizard()
                 ' Psi 0.2 at Tcontrol 80 and 0.5 at 100 when the ambient is at its maximum (35).
                 SetDtsTcOffset(0.2)
                 SetDtsTmOffset(0.5)
                 SetDtsTcSlope(0.01)
                 SetDtsTmSlope(0)
                 ' Below the first point the result stays at the low speed of 1000, and above the
                 ' last it stays at 3000. At 90, Psi is midway between 0.2 and 0.5, which gives
                 ' 2000.
                 Assert.Equal(1000.0F, CSng(Invoke(W, "TargetRpm", 70.0F, 35.0F, 80.0F, 100.0F)))
                 Assert.Equal(2000.0F, CSng(Invoke(W, "TargetRpm", 90.0F, 35.0F, 80.0F, 100.0F)), 1)
                 Assert.Equal(3000.0F, CSng(Invoke(W, "TargetRpm", 110.0F, 35.0F, 80.0F, 100.0F)))
                 ' At T1 the scaled temperature is exactly the last point's 0.5.
                 Assert.Equal(3000.0F, CSng(Invoke(W, "TargetRpm", 100.0F, 35.0F, 80.0F, 100.0F)))
                 ' Ten degrees cooler ambient raises Psi at Tcontrol to 0.3: 90 now maps to 0.4.
                 Assert.Equal(2333.3F, CSng(Invoke(W, "TargetRpm", 90.0F, 25.0F, 80.0F, 100.0F)), 0)
                 W.Dispose()
                 Restore()
             End Sub)
    End Sub
End Class
