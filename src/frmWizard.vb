Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports iPlotLibrary
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "     Declarations and Such          "

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so a Handles clause binds to whatever object the field
    ''' holds at the moment. Assigning a different control to the field moves those handlers onto
    ''' it, and setting it to Nothing detaches them. Friend access lets any other type in the same
    ''' assembly reach each control directly.
    ''' </summary>
    Friend WithEvents pnlTempSettings As System.Windows.Forms.Panel
    Friend WithEvents lblTitle1 As System.Windows.Forms.Label
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex reads -1 while no item is chosen, so code that indexes a list with it has to
    ''' handle that case. The twelve SensorNUse boxes are separate fields, not an array, so a loop
    ''' over them first needs an array built from the individual fields.
    ''' </summary>
    Friend WithEvents Sensor1Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor2Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor1Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Checked is a Boolean. Setting it from code raises CheckedChanged just as a user click does,
    ''' so a handler cannot tell a programmatic change from a click by the event alone.
    ''' </summary>
    Friend WithEvents Sensor12Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor11Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor10Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor9Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor8Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor7Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor6Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor5Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor4Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor3Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor2Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor1Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor12Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor11Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor10Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor9Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor8Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor7Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor6Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor5Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor4Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor3Label1 As System.Windows.Forms.Label
    Friend WithEvents Sensor2Use As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Sensor12Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor11Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor9Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor8Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor10Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor7Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor6Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor5Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor4Use As System.Windows.Forms.ComboBox
    Friend WithEvents Sensor3Use As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Sensor2TempLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Text is always a String. With Option Strict Off an implicit conversion of it to Single or
    ''' Integer compiles, but text that is not numeric throws InvalidCastException at run time
    ''' rather than producing a value.
    ''' </summary>
    Friend WithEvents Sensor2TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor1TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor1TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Sensor12TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor12TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor11TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor11TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor10TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor10TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor9TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor9TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor8TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor8TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor7TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor7TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor6TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor6TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor5TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor5TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor4TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor4TempLimit As System.Windows.Forms.TextBox
    Friend WithEvents Sensor3TempLabel As System.Windows.Forms.Label
    Friend WithEvents Sensor3TempLimit As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop. Its handler can
    ''' therefore touch controls directly, and two ticks never run at once. A slow handler stalls
    ''' the whole form until it returns, and the timer ticks only while Enabled is True.
    ''' </summary>
    Friend WithEvents FadeTimer As System.Windows.Forms.Timer
    Friend WithEvents pnlFCSettings As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' GetPWMFrequency and SetPWMFrequency exchange the frequency as a 32-bit Integer, so whatever
    ''' the eight SigFreq boxes show must reduce to a whole number before it crosses into the
    ''' library.
    ''' </summary>
    Friend WithEvents Fan1SigFreq As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' GetPWMDutyMin, GetPWMDutyOn and GetPWMDutyMax return Single, while these boxes hold text.
    ''' Each duty value therefore passes through a String-to-Single conversion in both directions,
    ''' and Single keeps only about seven significant digits.
    ''' </summary>
    Friend WithEvents Fan1MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan1MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan1OnDC As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents FC1Label3 As System.Windows.Forms.Label
    Friend WithEvents FC1Label2 As System.Windows.Forms.Label
    Friend WithEvents FC1Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan8SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan7SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan6SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan5SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan4SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan3SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Fan2SigFreq As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents FC8Label3 As System.Windows.Forms.Label
    Friend WithEvents FC8Label2 As System.Windows.Forms.Label
    Friend WithEvents FC8Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan8MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan8MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan8OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC7Label3 As System.Windows.Forms.Label
    Friend WithEvents FC7Label2 As System.Windows.Forms.Label
    Friend WithEvents FC7Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan7MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan7MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan7OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC6Label3 As System.Windows.Forms.Label
    Friend WithEvents FC6Label2 As System.Windows.Forms.Label
    Friend WithEvents FC6Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan6MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan6MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan6OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC5Label3 As System.Windows.Forms.Label
    Friend WithEvents FC5Label2 As System.Windows.Forms.Label
    Friend WithEvents FC5Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan5MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan5MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan5OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC4Label3 As System.Windows.Forms.Label
    Friend WithEvents FC4Label2 As System.Windows.Forms.Label
    Friend WithEvents FC4Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan4MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan4MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan4OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC3Label3 As System.Windows.Forms.Label
    Friend WithEvents FC3Label2 As System.Windows.Forms.Label
    Friend WithEvents FC3Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan3MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan3MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan3OnDC As System.Windows.Forms.TextBox
    Friend WithEvents FC2Label3 As System.Windows.Forms.Label
    Friend WithEvents FC2Label2 As System.Windows.Forms.Label
    Friend WithEvents FC2Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan2MinDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan2MaxDC As System.Windows.Forms.TextBox
    Friend WithEvents Fan2OnDC As System.Windows.Forms.TextBox
    Friend WithEvents Line1 As System.Windows.Forms.Label
    Friend WithEvents Line1A As System.Windows.Forms.Label
    Friend WithEvents LineBase As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Visible on a Panel hides or shows every control it contains. One property change
    ''' therefore switches a whole group of fields at once, and child controls keep their own
    ''' Visible setting underneath.
    ''' </summary>
    Friend WithEvents pnlIntro As System.Windows.Forms.Panel
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Line2A As System.Windows.Forms.Label
    Friend WithEvents pnlWeighting As System.Windows.Forms.Panel
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents WeightingUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Units44 As System.Windows.Forms.Label
    ''' <summary>
    ''' The FanWeight boxes are declared out of numeric order and mixed in with labels. Declaration
    ''' order has no effect on layout or tab order; those come from each control's Location and
    ''' TabIndex.
    ''' </summary>
    Friend WithEvents FanWeight8 As System.Windows.Forms.TextBox
    Friend WithEvents Units43 As System.Windows.Forms.Label
    Friend WithEvents Fan8Label2 As System.Windows.Forms.Label
    Friend WithEvents Units42 As System.Windows.Forms.Label
    Friend WithEvents FanWeight7 As System.Windows.Forms.TextBox
    Friend WithEvents Units41 As System.Windows.Forms.Label
    Friend WithEvents FanWeight6 As System.Windows.Forms.TextBox
    Friend WithEvents Units40 As System.Windows.Forms.Label
    Friend WithEvents Units39 As System.Windows.Forms.Label
    Friend WithEvents Units38 As System.Windows.Forms.Label
    Friend WithEvents FanWeight5 As System.Windows.Forms.TextBox
    Friend WithEvents Units37 As System.Windows.Forms.Label
    Friend WithEvents Fan7Label2 As System.Windows.Forms.Label
    Friend WithEvents FanWeight4 As System.Windows.Forms.TextBox
    Friend WithEvents FanWeight3 As System.Windows.Forms.TextBox
    Friend WithEvents Fan6Label2 As System.Windows.Forms.Label
    Friend WithEvents FanWeight2 As System.Windows.Forms.TextBox
    Friend WithEvents FanWeight1 As System.Windows.Forms.TextBox
    Friend WithEvents Fan5Label2 As System.Windows.Forms.Label
    Friend WithEvents Fan4Label2 As System.Windows.Forms.Label
    Friend WithEvents Fan1Label2 As System.Windows.Forms.Label
    Friend WithEvents Fan3Label2 As System.Windows.Forms.Label
    Friend WithEvents Fan2Label2 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents TAmbient As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents pnlWeightCalc As System.Windows.Forms.Panel
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Value outside the range Minimum to Maximum throws ArgumentOutOfRangeException, so a
    ''' value has to be clamped before it is assigned. With the default range of 0 to 100, progress
    ''' of 30 out of 120 steps maps to 30 * 100 \ 120 = 25.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    ''' <summary>
    ''' The GridBox fields run A to L by 1 to 8, which makes 96 boxes. That matches the twelve
    ''' Sensor rows and the eight FC rows.
    ''' </summary>
    Friend WithEvents GridBoxL8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxL1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Individual fields like these cannot be looped over by number. Grid(,) and PWMBox(,) are
    ''' two-dimensional TextBox arrays, and boxes placed into them can then be reached by a row and
    ''' column pair.
    ''' </summary>
    Friend WithEvents GridBoxK8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxK1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxJ1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxI1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxH1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxG1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxF1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxE1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxD1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxC1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxB1 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA8 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA7 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA6 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA5 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA4 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA3 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA2 As System.Windows.Forms.TextBox
    Friend WithEvents GridBoxA1 As System.Windows.Forms.TextBox
    Friend WithEvents Fan8Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan7Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan6Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan5Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan4Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan3Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan2Label3 As System.Windows.Forms.Label
    Friend WithEvents Fan1Label3 As System.Windows.Forms.Label
    Friend WithEvents Sensor7Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor12Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor1Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor11Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor2Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor10Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor3Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor9Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor4Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor8Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor5Label2 As System.Windows.Forms.Label
    Friend WithEvents Sensor6Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlGainTune As System.Windows.Forms.Panel
    ''' <summary>
    ''' Gain11 to Gain44 form a 4 by 4 set of sixteen buttons. RadioButtons with the same parent
    ''' uncheck each other automatically, so only one per parent can be checked.
    ''' </summary>
    Friend WithEvents Gain11 As System.Windows.Forms.RadioButton
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    ''' <summary>
    ''' A click within a radio group raises CheckedChanged twice: once on the button that loses its
    ''' check and once on the one that gains it. A handler should therefore test Checked before
    ''' acting, or it will run its work twice.
    ''' </summary>
    Friend WithEvents Gain12 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain44 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain43 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain42 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain41 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain34 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain33 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain32 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain31 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain24 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain23 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain22 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain21 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain14 As System.Windows.Forms.RadioButton
    Friend WithEvents Gain13 As System.Windows.Forms.RadioButton
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' TrackBar Value, Minimum and Maximum are Integers, so any fractional gain shown on these
    ''' sliders has to be carried as a scaled whole number.
    ''' </summary>
    Friend WithEvents Integral As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' Value must stay inside Minimum to Maximum or the setter throws ArgumentOutOfRangeException.
    ''' For example, if the range is KPMIN to KPMAX scaled by PSCALE, which is 25 to 300, a Kp of
    ''' 3.2 scales to 320 and would throw unless clamped.
    ''' </summary>
    Friend WithEvents Proportional As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' Under DSCALE, a slider Value of 735 reads back as 735 / 10 = 73.5. Every Kd between 50.0 and
    ''' 1200.0 therefore lands on a tenth, and a typed 73.46 cannot be held exactly.
    ''' </summary>
    Friend WithEvents Derivative As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' A value typed in these text boxes has to be multiplied by the matching scale and rounded
    ''' before it can become a TrackBar Value. VB's CInt rounds halves to even, so 2.5 becomes 2 and
    ''' 3.5 becomes 4.
    ''' </summary>
    Friend WithEvents DValue As System.Windows.Forms.TextBox
    Friend WithEvents IValue As System.Windows.Forms.TextBox
    Friend WithEvents PValue As System.Windows.Forms.TextBox
    Friend WithEvents AdvancedTuning As System.Windows.Forms.CheckBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents POverMax As System.Windows.Forms.TextBox
    Friend WithEvents TOverMax As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents pnlFinished As System.Windows.Forms.Panel
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents FinishButton As System.Windows.Forms.Button
    Friend WithEvents FC1Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC8Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC7Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC6Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC5Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC4Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC3Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC2Enable As System.Windows.Forms.CheckBox
    Friend WithEvents FC8Label4 As System.Windows.Forms.Label
    Friend WithEvents FC7Label4 As System.Windows.Forms.Label
    Friend WithEvents FC6Label4 As System.Windows.Forms.Label
    Friend WithEvents FC5Label4 As System.Windows.Forms.Label
    Friend WithEvents FC4Label4 As System.Windows.Forms.Label
    Friend WithEvents FC3Label4 As System.Windows.Forms.Label
    Friend WithEvents FC2Label4 As System.Windows.Forms.Label
    Friend WithEvents FC1Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' GetPWMMode and SetPWMMode carry the mode as a plain Integer. A ComboBox SelectedIndex can be
    ''' passed straight through only if the order of the items matches the library's numbering.
    ''' </summary>
    Friend WithEvents Fan1Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan8Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan7Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan6Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan5Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan4Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan3Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Fan2Mode As System.Windows.Forms.ComboBox
    Friend WithEvents TestGains As System.Windows.Forms.Button
    ''' <summary>
    ''' GetPWMUsage and SetPWMUsage exchange usage as a 32-bit Integer per PWM index. Each FCNUse
    ''' box has to be translated to and from that number.
    ''' </summary>
    Friend WithEvents FC1Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC8Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC7Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC6Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC5Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC4Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC3Use As System.Windows.Forms.ComboBox
    Friend WithEvents FC2Use As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LogBrowseButton As System.Windows.Forms.Button
    Friend WithEvents LogFile As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms, and FileName holds the
    ''' chosen full path only after that. OverwritePrompt defaults to True, so picking an existing
    ''' file makes the dialog ask before continuing.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LogYN As System.Windows.Forms.CheckBox
    Friend WithEvents pnlStartup As System.Windows.Forms.Panel
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents ScreenSaver As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents INIBrowseButton As System.Windows.Forms.Button
    Friend WithEvents INIFile As System.Windows.Forms.TextBox
    Friend WithEvents INIfileYN As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckFileExists defaults to True, so the dialog itself refuses a name that does not exist.
    ''' The FileName it returns is a full path.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents INIUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents MEUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents NewINI As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFanSettings As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Fan8Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan7Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan6Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan5Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan4Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan3Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan8Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan7Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan6Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan5Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan4Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan3Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan2Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan1Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Fan2Label1 As System.Windows.Forms.Label
    Friend WithEvents Fan1Label1 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Fan8Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan7Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan6Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan5Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan4Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan3Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan2Use As System.Windows.Forms.ComboBox
    Friend WithEvents Fan1Use As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A Label whose Text changes inside a long loop on the UI thread does not repaint until window
    ''' messages are processed or Refresh is called. Until then the old status stays on screen.
    ''' </summary>
    Friend WithEvents Status1 As System.Windows.Forms.Label
    ''' <summary>
    ''' One ToolTip component serves every control on the form. Each control gets its tip text
    ''' through SetToolTip, and the tip is shown after the component's delay while the pointer rests
    ''' on that control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents PLabelLow As System.Windows.Forms.Label
    Friend WithEvents DLabel As System.Windows.Forms.Label
    Friend WithEvents ILabel As System.Windows.Forms.Label
    Friend WithEvents PLabel As System.Windows.Forms.Label
    Friend WithEvents DLabelHigh As System.Windows.Forms.Label
    Friend WithEvents ILabelHigh As System.Windows.Forms.Label
    Friend WithEvents PLabelHigh As System.Windows.Forms.Label
    Friend WithEvents DLabelLow As System.Windows.Forms.Label
    Friend WithEvents ILabelLow As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents DTSLabel As System.Windows.Forms.Label
    Friend WithEvents DTSiniYN As System.Windows.Forms.CheckBox
    Friend WithEvents DTSBrowse As System.Windows.Forms.Button
    Friend WithEvents DTSPath As System.Windows.Forms.TextBox
    Friend WithEvents DTSYN As System.Windows.Forms.CheckBox
    Friend WithEvents pnlDTSParams As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    ''' <summary>
    ''' The six DTSRPM boxes and six DTSPsi boxes line up with GetDtsPtRpm and GetDtsPtPsi, which
    ''' take the same Index. RPM comes back as Integer and PSI as Single, so RPM text must convert
    ''' to a whole number while PSI keeps its fraction.
    ''' </summary>
    Friend WithEvents DTSRPM6 As System.Windows.Forms.TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents DTSPsi6 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents DTSRPM5 As System.Windows.Forms.TextBox
    Friend WithEvents DTSRPM4 As System.Windows.Forms.TextBox
    Friend WithEvents DTSRPM3 As System.Windows.Forms.TextBox
    Friend WithEvents DTSRPM2 As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents DTSRPM1 As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents DTSPsi5 As System.Windows.Forms.TextBox
    Friend WithEvents DTSPsi4 As System.Windows.Forms.TextBox
    Friend WithEvents DTSPsi3 As System.Windows.Forms.TextBox
    Friend WithEvents DTSPsi2 As System.Windows.Forms.TextBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents DTSPsi1 As System.Windows.Forms.TextBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' GetDtsAmbTempMon returns an Integer and SetDtsAmbTempMon takes one, so the choice made in
    ''' this box has to map to a single whole number.
    ''' </summary>
    Friend WithEvents DTSAssocTempMonitor As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' GetDtsAssocFan and SetDtsAssocFan likewise exchange a single Integer, and the DtsAssocFan
    ''' field has the same type.
    ''' </summary>
    Friend WithEvents DTSAssocFC As System.Windows.Forms.ComboBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents DTSSlopeNeg1 As System.Windows.Forms.TextBox
    Friend WithEvents DTSIntNeg1 As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents DTSMaxAmbTemp As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The library exposes two slope and offset pairs, Tc and Tm, each as Singles with no index. A
    ''' slope box and an intercept box each need a numeric conversion before being set.
    ''' </summary>
    Friend WithEvents DTSSlopeTc As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents DTSIntTc As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents pnlDTSGainTune As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DTSAmbTemp As System.Windows.Forms.TextBox
    Friend WithEvents DTSFanSpeed As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This is a second UI-thread timer like FadeTimer. If both are enabled, their Tick handlers
    ''' run one after the other on the same thread and never at the same time.
    ''' </summary>
    Friend WithEvents DTSTimer As System.Windows.Forms.Timer
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' The correction pair is read per sensor index through GetTempCorrSlope and GetTempCorrOffset,
    ''' and written through SetTempCorrSlope and SetTempCorrOffset. Both values travel as Single.
    ''' </summary>
    Friend WithEvents TempCorrOffset As System.Windows.Forms.TextBox
    Friend WithEvents TempCorrSlope As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' DTSGain11 to DTSGain44 form the same 4 by 4 set as Gain11 to Gain44, with the same
    ''' one-checked-per-parent behaviour.
    ''' </summary>
    Friend WithEvents DTSGain22 As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents DTSGain11 As System.Windows.Forms.RadioButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents DTSGain12 As System.Windows.Forms.RadioButton
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents DTSGain13 As System.Windows.Forms.RadioButton
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents DTSGain14 As System.Windows.Forms.RadioButton
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents DTSGain21 As System.Windows.Forms.RadioButton
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents DTSGain23 As System.Windows.Forms.RadioButton
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents DTSGain24 As System.Windows.Forms.RadioButton
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents DTSGain31 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain44 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain32 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain43 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain33 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain42 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain34 As System.Windows.Forms.RadioButton
    Friend WithEvents DTSGain41 As System.Windows.Forms.RadioButton
    Friend WithEvents DrpmLabel As System.Windows.Forms.Label
    Friend WithEvents IrpmLabel As System.Windows.Forms.Label
    Friend WithEvents PrpmLabel As System.Windows.Forms.Label
    Friend WithEvents DrpmLabelHigh As System.Windows.Forms.Label
    Friend WithEvents IrpmLabelHigh As System.Windows.Forms.Label
    Friend WithEvents PrpmLabelHigh As System.Windows.Forms.Label
    Friend WithEvents DrpmLabelLow As System.Windows.Forms.Label
    Friend WithEvents IrpmLabelLow As System.Windows.Forms.Label
    Friend WithEvents PrpmLabelLow As System.Windows.Forms.Label
    Friend WithEvents DTSAdvancedTuning As System.Windows.Forms.CheckBox
    Friend WithEvents DrpmValue As System.Windows.Forms.TextBox
    Friend WithEvents IrpmValue As System.Windows.Forms.TextBox
    Friend WithEvents PrpmValue As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Integer-valued like the temperature gain sliders, so fractional RPM gains need the same
    ''' scaling.
    ''' </summary>
    Friend WithEvents DerivativeRPM As System.Windows.Forms.TrackBar
    Friend WithEvents IntegralRPM As System.Windows.Forms.TrackBar
    Friend WithEvents ProportionalRPM As System.Windows.Forms.TrackBar
    Friend WithEvents DTSProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents TestDTSGains As System.Windows.Forms.Button
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Throttled As System.Windows.Forms.TextBox
    Friend WithEvents RpmOvershoot As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents DTSLogFileLabel As System.Windows.Forms.Label
    Friend WithEvents DTSLogFile As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Interval is in milliseconds, with a minimum of 1. A Windows Forms timer is limited by the
    ''' system timer resolution, commonly around 10 to 16 ms, so very short intervals tick less
    ''' often than requested.
    ''' </summary>
    Friend WithEvents PlotSampleTimer As System.Windows.Forms.Timer
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents RPMAve As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label113 As System.Windows.Forms.Label

    ''' <summary>
    ''' No string crosses this call, so the Auto character set changes nothing about the arguments.
    ''' dwTime is the animation length in milliseconds and dwFlags is a bitwise Or of AW_ flag
    ''' values. The Boolean result comes back from a 4-byte BOOL.
    ''' </summary>
    Public Declare Auto Function AnimateWindow Lib "User32" (ByVal hWnd As Integer, ByVal dwTime As Integer, ByVal dwFlags As Integer) As Boolean

    ''' <summary>
    ''' A Declare with no access keyword is Public. VB Declare statements set SetLastError, so the
    ''' runtime captures each call's Win32 error code. Marshal.GetLastWin32Error, reachable
    ''' unqualified through the Marshal import, returns that captured value.
    ''' </summary>
    Declare Function GetLastError Lib "kernel32" () As Integer

    ''' <summary>
    ''' Each QstTune.dll entry point is bound by name on its first call, not when the form loads. A
    ''' missing DLL or entry point shows up as DllNotFoundException or EntryPointNotFoundException
    ''' at that first call. The counts come back as 32-bit Integers, the same type as FCCount,
    ''' SensorCount and FanCount.
    ''' </summary>
    Private Declare Function GetTempCount Lib "QstTune.dll" () As Integer
    ''' <summary>
    ''' Usage getters and setters exchange plain Integers per index. The declarations attach no
    ''' meaning to the numbers, so any mapping to on-screen choices has to agree with the library.
    ''' </summary>
    Private Declare Function GetTempUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Private Declare Function GetPWMCount Lib "QstTune.dll" () As Integer
    Private Declare Function GetPWMUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Private Declare Function GetFanCount Lib "QstTune.dll" () As Integer
    Private Declare Function GetFanUsage Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    ''' <summary>
    ''' Every Boolean result from QstTune.dll is marshalled from a 4-byte Win32 BOOL, so any nonzero
    ''' return reads as True and only zero reads as False.
    ''' </summary>
    Private Declare Function PutConfig Lib "QstTune.dll" () As Boolean
    Private Declare Function NeedUpdate Lib "QstTune.dll" () As Boolean
    Private Declare Function NeedWrite Lib "QstTune.dll" () As Boolean
    ''' <summary>
    ''' A Declare with no Ansi, Unicode or Auto keyword marshals String as ANSI in the current code
    ''' page, passed ByVal as a char* (Mono cannot marshal a ByRef String here). Path characters
    ''' outside that code page do not survive the round trip.
    ''' </summary>
    Private Declare Function ReadConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    ''' <summary>
    ''' Same ANSI, ByVal string marshalling as ReadConfig.
    ''' </summary>
    Private Declare Function WriteConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    ''' <summary>
    ''' StopMaxPower and IsMaxPower take no argument at all, whereas StartMaxPower takes an Integer
    ''' power level.
    ''' </summary>
    Private Declare Function StopMaxPower Lib "QstTune.dll" () As Boolean
    ''' <summary>
    ''' This returns a Single, while the TLimit field is Integer. Under Option Strict Off an
    ''' assignment between them compiles and rounds half to even, so 85.5 becomes 86 and 84.5
    ''' becomes 84.
    ''' </summary>
    Private Declare Function GetTempLimit Lib "QstTune.dll" (ByVal Index As Integer) As Single
    ''' <summary>
    ''' These two Declares have no access keyword and so are Public, unlike the Private ones around
    ''' them. SetPWMDuty passes the duty by value as a 32-bit Single.
    ''' </summary>
    Declare Function SetPWMAuto Lib "QstTune.dll" (ByVal Index As Integer) As Boolean
    Declare Function SetPWMDuty Lib "QstTune.dll" (ByVal Index As Integer, ByVal Duty As Single) As Boolean
    ''' <summary>
    ''' A weighting is addressed by a pair of indexes, a PWM index and a temperature index. That is
    ''' the same two-level shape as a two-dimensional table such as Grid(,).
    ''' </summary>
    Private Declare Function GetPWMWeighting Lib "QstTune.dll" (ByVal Index As Integer, ByVal TempIndex As Integer) As Single
    ''' <summary>
    ''' The second parameter is named Temp here and TempIndex in the getter. Marshalling goes by
    ''' position and type, so the difference in names has no effect.
    ''' </summary>
    Private Declare Function SetPWMWeighting Lib "QstTune.dll" (ByVal Index As Integer, ByVal Temp As Integer, ByVal Weight As Single) As Boolean
    ''' <summary>
    ''' The log path uses the same ANSI, ByVal string marshalling as ReadConfig. Append goes by
    ''' value as a 4-byte Win32 BOOL and Rate as a 32-bit integer.
    ''' </summary>
    Private Declare Function BeginLogging Lib "QstTune.dll" (ByVal LogFile As String, ByVal Append As Boolean, ByVal Rate As Integer) As Boolean
    Private Declare Function EndLogging Lib "QstTune.dll" () As Boolean
    ''' <summary>
    ''' Gains travel as Single. To appear on a TrackBar a gain is scaled and rounded to an Integer:
    ''' a Ki of 2.347 times ISCALE gives 234.7, stored as 235, which reads back as 2.35. One round
    ''' trip can shift a gain by up to half a step.
    ''' </summary>
    Private Declare Function GetTempKp Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetTempKi Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetTempKd Lib "QstTune.dll" (ByVal Index As Integer) As Single
    ''' <summary>
    ''' Each setter takes the index and a Single gain by value. Nothing in the declaration limits
    ''' Gain to KPMIN..KPMAX or the other ranges, so clamping must happen before the call.
    ''' </summary>
    Private Declare Function SetTempKp Lib "QstTune.dll" (ByVal Index As Integer, ByVal Gain As Single) As Boolean
    Private Declare Function SetTempKi Lib "QstTune.dll" (ByVal Index As Integer, ByVal Gain As Single) As Boolean
    Private Declare Function SetTempKd Lib "QstTune.dll" (ByVal Index As Integer, ByVal Gain As Single) As Boolean
    Private Declare Function GetTempReading Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetPWMDuty Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetPWMDutyOn Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetPWMDutyMin Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetPWMDutyMax Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetFanReading Lib "QstTune.dll" (ByVal Index As Integer) As Single
    ''' <summary>
    ''' GetCPUTcontrol returns Single, matching the CpuTcontrol field. GetCPUTthrottle also returns
    ''' Single and matches CpuTthrottle, while the Integer Tthrottle field would round whatever is
    ''' assigned to it.
    ''' </summary>
    Private Declare Function GetCPUTcontrol Lib "QstTune.dll" () As Single
    Private Declare Function GetPWMMode Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    Private Declare Function GetPWMFrequency Lib "QstTune.dll" (ByVal Index As Integer) As Integer
    ''' <summary>
    ''' The power level crosses as a 32-bit Integer, the same type as the OptimalPower field, so no
    ''' conversion is needed between them.
    ''' </summary>
    Private Declare Function StartMaxPower Lib "QstTune.dll" (ByVal Power As Integer) As Boolean
    ''' <summary>
    ''' These three setters mirror GetFanUsage, GetPWMUsage and GetTempUsage, each taking an Integer
    ''' index and an Integer usage.
    ''' </summary>
    Private Declare Function SetFanUsage Lib "QstTune.dll" (ByVal Index As Integer, ByVal Usage As Integer) As Boolean
    Private Declare Function SetPWMUsage Lib "QstTune.dll" (ByVal Index As Integer, ByVal Usage As Integer) As Boolean
    Private Declare Function SetTempUsage Lib "QstTune.dll" (ByVal Index As Integer, ByVal Usage As Integer) As Boolean
    ''' <summary>
    ''' Parameter names such as index and Index differ only in case. VB is case-insensitive and
    ''' marshalling goes by position, so the spelling has no effect.
    ''' </summary>
    Private Declare Function DisableTemp Lib "QstTune.dll" (ByVal index As Integer) As Boolean
    Private Declare Function ReenableTemp Lib "QstTune.dll" (ByVal index As Integer) As Boolean
    Private Declare Function IsMaxPower Lib "QstTune.dll" () As Boolean
    Private Declare Function IsLogging Lib "QstTune.dll" () As Boolean
    ''' <summary>
    ''' The three duty setters pair with GetPWMDutyMin, GetPWMDutyOn and GetPWMDutyMax, each passing
    ''' an Integer index and a Single duty by value.
    ''' </summary>
    Private Declare Function SetPWMDutyMin Lib "QstTune.dll" (ByVal Index As Integer, ByVal Duty As Single) As Boolean
    Private Declare Function SetPWMDutyOn Lib "QstTune.dll" (ByVal Index As Integer, ByVal Duty As Single) As Boolean
    Private Declare Function SetPWMDutyMax Lib "QstTune.dll" (ByVal Index As Integer, ByVal Duty As Single) As Boolean
    Private Declare Function SetTempLimit Lib "QstTune.dll" (ByVal Index As Integer, ByVal Limit As Single) As Boolean
    Private Declare Function SetPWMFrequency Lib "QstTune.dll" (ByVal Index As Integer, ByVal Freq As Integer) As Boolean
    Private Declare Function SetPWMMode Lib "QstTune.dll" (ByVal index As Integer, ByVal mode As Integer) As Boolean
    Private Declare Function GetTempCorrSlope Lib "QstTune.dll" (ByVal index As Integer) As Single
    Private Declare Function GetTempCorrOffset Lib "QstTune.dll" (ByVal index As Integer) As Single
    Private Declare Function GetCPUTthrottle Lib "QstTune.dll" () As Single
    Private Declare Function SetTempCorrSlope Lib "QstTune.dll" (ByVal Index As Integer, ByVal Slope As Single) As Boolean
    Private Declare Function SetTempCorrOffset Lib "QstTune.dll" (ByVal Index As Integer, ByVal Temp As Single) As Boolean
    Private Declare Function TuningComplete Lib "QstTune.dll" () As Boolean

    ''' <summary>
    ''' DtsLoaded, DtsActive, DtsFromFile and DtsSupported take no argument and each return a
    ''' BOOL-backed Boolean.
    ''' </summary>
    Private Declare Function DtsLoaded Lib "QstTune.dll" () As Boolean
    Private Declare Function DtsActive Lib "QstTune.dll" () As Boolean
    Private Declare Function DtsFromFile Lib "QstTune.dll" () As Boolean

    ''' <summary>
    ''' These parameterless calls follow the same pattern as PutConfig, NeedUpdate and NeedWrite,
    ''' applied to the DTS settings.
    ''' </summary>
    Private Declare Function GetDtsConfig Lib "QstTune.dll" () As Boolean
    Private Declare Function PutDtsConfig Lib "QstTune.dll" () As Boolean
    Private Declare Function NeedDtsUpdate Lib "QstTune.dll" () As Boolean
    ''' <summary>
    ''' Same ANSI, ByVal string marshalling as ReadConfig.
    ''' </summary>
    Private Declare Function ReadDtsConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    ''' <summary>
    ''' Same ANSI, ByVal string marshalling as ReadConfig.
    ''' </summary>
    Private Declare Function WriteDtsConfig Lib "QstTune.dll" (ByVal INIFile As String) As Boolean
    Private Declare Function NeedDtsWrite Lib "QstTune.dll" () As Boolean
    Private Declare Function DisableDts Lib "QstTune.dll" () As Boolean
    Private Declare Function DtsSupported Lib "QstTune.dll" () As Boolean

    ''' <summary>
    ''' These gains are read per Index as Single. Shown on ProportionalRPM, IntegralRPM and
    ''' DerivativeRPM, they need the same Integer scaling and rounding as the temperature gains.
    ''' </summary>
    Private Declare Function GetDtsRpmKp Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetDtsRpmKi Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetDtsRpmKd Lib "QstTune.dll" (ByVal Index As Integer) As Single
    ''' <summary>
    ''' These three setters take no Index, unlike GetDtsRpmKp, GetDtsRpmKi and GetDtsRpmKd. A value
    ''' set here cannot be aimed at one particular index the getters read.
    ''' </summary>
    Private Declare Function SetDtsRpmKp Lib "QstTune.dll" (ByVal Gain As Single) As Boolean
    Private Declare Function SetDtsRpmKi Lib "QstTune.dll" (ByVal Gain As Single) As Boolean
    Private Declare Function SetDtsRpmKd Lib "QstTune.dll" (ByVal Gain As Single) As Boolean

    ''' <summary>
    ''' Apart from the point pair GetDtsPtPsi and GetDtsPtRpm, these DTS getters take no argument,
    ''' so each reads a single setting. SetDtsAmbTempMon and SetDtsAssocFan mirror their getters
    ''' with one Integer argument.
    ''' </summary>
    Private Declare Function GetDtsAmbTempMon Lib "QstTune.dll" () As Integer
    Private Declare Function GetDtsAssocFan Lib "QstTune.dll" () As Integer
    Private Declare Function GetDtsMaxAmbTemp Lib "QstTune.dll" () As Single
    Private Declare Function GetDtsTcSlope Lib "QstTune.dll" () As Single
    Private Declare Function GetDtsTcOffset Lib "QstTune.dll" () As Single
    Private Declare Function GetDtsTmSlope Lib "QstTune.dll" () As Single
    Private Declare Function GetDtsTmOffset Lib "QstTune.dll" () As Single
    ''' <summary>
    ''' A point is a Single PSI and an Integer RPM read with the same Index. Whole numbers up to
    ''' 16,777,216 are exact in Single, so an RPM such as 2400 stores in the Single DTSPsiRPM(,)
    ''' buffer as exactly 2400.0.
    ''' </summary>
    Private Declare Function GetDtsPtPsi Lib "QstTune.dll" (ByVal Index As Integer) As Single
    Private Declare Function GetDtsPtRpm Lib "QstTune.dll" (ByVal Index As Integer) As Integer

    Private Declare Function SetDtsAmbTempMon Lib "QstTune.dll" (ByVal Index As Integer) As Boolean
    Private Declare Function SetDtsAssocFan Lib "QstTune.dll" (ByVal Index As Integer) As Boolean
    Private Declare Function SetDtsMaxAmbTemp Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Private Declare Function SetDtsTcSlope Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Private Declare Function SetDtsTmSlope Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Private Declare Function SetDtsTcOffset Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Private Declare Function SetDtsTmOffset Lib "QstTune.dll" (ByVal Param As Single) As Boolean
    Private Declare Function SetDtsPtPsi Lib "QstTune.dll" (ByVal Index As Integer, ByVal Psi As Single) As Boolean
    Private Declare Function SetDtsPtRpm Lib "QstTune.dll" (ByVal Index As Integer, ByVal Rpm As Integer) As Boolean

    ' Stability testing parameters
    '
    Public Const STABLE_WINDOW_SIZE As Integer = 120
    ''' <summary>
    ''' This is an Integer constant. Compared with or stored as a Single it widens to exactly
    ''' -1000.0, so equality tests against it stay exact.
    ''' </summary>
    Public Const READING_UNAVAILABLE As Integer = -1000
    ''' <summary>
    ''' 720 is six times STABLE_WINDOW_SIZE, so a timeout allows six full windows of samples.
    ''' </summary>
    Public Const STABLE_TIMEOUT As Integer = 720
    ''' <summary>
    ''' Temperature and PWM share a slope threshold of 0.01. The spread limits differ: 0.5 for
    ''' temperature against 0.1 for PWM, five times tighter.
    ''' </summary>
    Public Const TEMP_STABLE_SLOPE As Single = 0.01
    ''' <summary>
    ''' Single literals such as 0.01 and 0.1 have no exact binary form. A comparison against them
    ''' uses the nearest Single, about 0.0099999998 and 0.1000000015.
    ''' </summary>
    Public Const TEMP_STABLE_STDEV As Single = 0.5
    Public Const PWM_STABLE_SLOPE As Single = 0.01
    Public Const PWM_STABLE_STDEV As Single = 0.1

    'Gain scales and ranges
    '
    Public Const PSCALE As Integer = 100
    ''' <summary>
    ''' Scaled by PSCALE, KPMIN to KPMAX becomes 25 to 300, so Kp resolves to 0.01. ISCALE turns
    ''' KIMIN to KIMAX into 150 to 1500, with the same 0.01 step.
    ''' </summary>
    Public Const ISCALE As Integer = 100
    ''' <summary>
    ''' DSCALE is coarser: KDMIN to KDMAX becomes 500 to 12000, so Kd resolves only to 0.1.
    ''' </summary>
    Public Const DSCALE As Integer = 10
    ''' <summary>
    ''' The gain ranges span different ratios: Kp from 0.25 to 3.0 is a factor of 12, Ki from 1.5 to
    ''' 15.0 a factor of 10, and Kd from 50 to 1200 a factor of 24.
    ''' </summary>
    Public Const KPMIN As Single = 0.25
    Public Const KPMAX As Single = 3.0
    Public Const KIMIN As Single = 1.5
    Public Const KIMAX As Single = 15.0
    Public Const KDMIN As Single = 50.0
    Public Const KDMAX As Single = 1200.0

    ''' <summary>
    ''' A Boolean field starts as False when the form object is constructed and keeps that value
    ''' until something assigns it.
    ''' </summary>
    Private OKToWrite As Boolean '                          OK to Write bit

    ''' <summary>
    ''' An Integer that starts at 0. Counting one per tick, it would reach STABLE_TIMEOUT after 720
    ''' increments and STABLE_WINDOW_SIZE after 120.
    ''' </summary>
    Private TimerCount As Integer '                         Timer tick counter               

    ''' <summary>
    ''' This starts at 0 when the form is constructed, so the first page number code sees is 0 until
    ''' something assigns another value.
    ''' </summary>
    Private CurrentPage As Integer '                        The current page displayed on the form    

    ''' <summary>
    ''' These arrays are declared without bounds, so they hold Nothing until an array is assigned or
    ''' ReDim'd, and any indexing before that throws NullReferenceException. Grid and PWMBox are
    ''' two-dimensional, while Acoustics and MaxPWM are one-dimensional.
    ''' </summary>
    Private Grid(,) As TextBox '                            Weighting Table
    Private PWMBox(,) As TextBox '                          Weighting Table: index to Power Matrix
    Private Acoustics() As TextBox '                        Fan accoustics column
    Private MaxPWM() As TextBox '                           Fan minimum power at normal temp column

    ''' <summary>
    ''' FCCount is the only Public count of the three, so code outside this form can read and change
    ''' it. All three start at 0, which makes a For loop from 0 to Count - 1 run no iterations.
    ''' </summary>
    Public FCCount As Integer  '               Number of fan controllers
    Private SensorCount As Integer '           Number of temp sensors         (one is CPU)
    Private FanCount As Integer '              Number of fans

    Private CPUSensor As Integer '                          CPU sensor ID

    ' Temperature Sensor database 
    '
    Private TemperatureDB() As TEMP_DB_STRUCT

    ' PWM Fan database 
    '
    Private PWMDB() As PWM_DB_STRUCT

    ' RPM Database 
    '
    Private RPMDB As RPM_DB_STRUCT

    Private FreshSample As Boolean '                   Used to trigger a gui update after data is read during aging

    ''' <summary>
    ''' This is an Integer, the same type as the Power argument of StartMaxPower, so it can be
    ''' passed straight through without conversion.
    ''' </summary>
    Private OptimalPower As Integer '           Power level retrieved from calculate()

    ''' <summary>
    ''' These are two-dimensional Single buffers and hold Nothing until sized. Single keeps about
    ''' seven significant digits, so a sum of 120 readings near 50.0, about 6000.0, still resolves
    ''' to roughly 0.0005.
    ''' </summary>
    Private TempBuffer(,) As Single '                  Data Buffer for temp measurement during stability testing
    Private FanPWMBuffer(,) As Single '                Data Buffer for fan measurement during stability testing
    Private FanRPMBuffer(,) As Single '                Data Buffer for fan measurement during stability testing

    Private BufferCounter As Integer '                 Used to index into the Data Buffer
    Private PointCounter As Integer '                  Counts datapoints taken (for averaging)

    ''' <summary>
    ''' Together these two fields form the X and Y pair for a position in a two-dimensional box
    ''' layout. Both start at 0.
    ''' </summary>
    Private CurrentBoxX As Integer '                   The current location of cursor (X)
    Private CurrentBoxY As Integer '                   The current location of cursor (Y)
    Private Fired As Boolean '                         Used for change event of a combo box
    ''' <summary>
    ''' A single string serves every text box, so only the box edited most recently can be restored
    ''' to its earlier text.
    ''' </summary>
    Private OldText As String '                        The previous value of a textbox to permit reversion
    ''' <summary>
    ''' Starts False, as do GainTestFlag and DTSGainTestFlag, so any test of these flags sees False
    ''' until something sets them.
    ''' </summary>
    Private CalculateFlag As Boolean '                 Set true after calculations are done

    Private GainTestFlag As Boolean '                  Set when gains should be tested
    Private ScreenSaverState As Boolean '              Used to store the state of the screen saver

    ' DTS variables: 
    '
    Private DTSPsiRPM(,) As Single '                   Data buffer for DTS RPM vs PSI

    Private DTSTune As Boolean '                       Dts Tune is True
    Private DTSGainTestFlag As Boolean '               Set to test the gains of the Dts

    ' DTS configuration variables: 
    '
    Private DtsAssocFan As Integer '           The fan controller assigned for this DTS
    ''' <summary>
    ''' This Integer matches the type that GetDtsAmbTempMon returns and SetDtsAmbTempMon accepts.
    ''' </summary>
    Private DtsAmbTempSensor As Integer '      The ambient air sensor 
    Private CpuTcontrol As Single '            The CPUTControl as reported by ACPI
    ''' <summary>
    ''' This Single matches the return type of GetCPUTthrottle. Copying it into the Integer
    ''' Tthrottle rounds half to even, so 96.5 becomes 96 and 97.5 becomes 98.
    ''' </summary>
    Private CpuTthrottle As Single '           Temperature at which the CPU will throttle 

    ' Graph cursors: 
    '
    Private CursorIndex1 As Integer
    Private CursorIndex2 As Integer
    Private CursorIndex3 As Integer
    ''' <summary>
    ''' Each of the three cursors is kept as an index, a position and an on flag in separate fields,
    ''' so moving or toggling one cursor means keeping three fields in step.
    ''' </summary>
    Private CursorPosition1 As Integer
    Private CursorPosition2 As Integer
    Private CursorPosition3 As Integer
    ''' <summary>
    ''' All three on flags start False, so every cursor begins switched off.
    ''' </summary>
    Private Cursor1On As Boolean
    Private Cursor2On As Boolean
    Private Cursor3On As Boolean

    ' Temp limit and throttle limit 
    ' 
    Private TLimit As Integer
    ''' <summary>
    ''' As an Integer this cannot hold the fraction that the Single GetCPUTthrottle returns; under
    ''' Option Strict Off an assignment rounds half to even.
    ''' </summary>
    Private Tthrottle As Integer '                       Temperature at which the CPU throttles

    ''' <summary>
    ''' These are five separate Integer box indexes, each starting at 0.
    ''' </summary>
    Private CurrentTempBox As Integer '                 Current box for temperature/fan selection
    Private CurrentWeightBox As Integer '               Current box for weighting selection
    Private CurrentPsiBox As Integer '                  Current box for PSI values during RPM setup
    Private CurrentRpmBox As Integer '                  Current box for Throttled RPM Values
    Private CurrentDtsBox As Integer '                  Current box for DTS psi/rpm testing

    ''' <summary>
    ''' This is a Single, the same type that GetPWMWeighting returns and SetPWMWeighting accepts.
    ''' </summary>
    Private WeightLimit As Single

    ''' <summary>
    ''' A StreamWriter buffers its output, so text reaches the file only on Flush, Close or Dispose.
    ''' The field holds Nothing until a writer is created, and a writer left open keeps its file
    ''' open until it is closed.
    ''' </summary>
    Private stream As System.IO.StreamWriter '    For DTS Log File

#End Region

End Class
