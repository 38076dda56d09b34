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
        ''' <summary>
        ''' CurrentSample, TemperatureLimit and Response sit beside the sample array and its
        ''' statistics. The array has no bounds, so it must be sized with ReDim before any sample is
        ''' stored in it.
        ''' </summary>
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

    ''' <summary>
    ''' Has the same layout as TEMP_DB_STRUCT, but for fan speed, with one extra field,
    ''' RPMDTSTarget. RPMSamples is likewise Nothing until ReDim gives it bounds.
    ''' </summary>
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

    ''' <summary>
    ''' This is the duty-cycle counterpart of RPM_DB_STRUCT, without a target field. PWMSamples also
    ''' needs a ReDim before use.
    ''' </summary>
    Public Structure PWM_DB_STRUCT
        Public CurrentSample As Integer
        Public PWMSum As Single
        Public PWMSumSq As Single
        Public PWMAvg As Single
        Public PWMSamples() As Single
        Public PWMSlope As Single
        Public PWMStDev As Single
    End Structure

    ''' <summary>
    ''' This value is passed as the flags argument of AnimateWindow at the end of frmWizard_Load,
    ''' together with a 500 ms duration.
    ''' </summary>
    Public Enum AnimateStyles
        Blend = &H80000
    End Enum

    ''' <summary>
    ''' Each value equals the index of its entry in the FanUsages list that InitializeComponent
    ''' loads into the fan and controller usage combos. For example, QST_GPU_FAN = 12 is "GPU Fan".
    ''' Index 0, "Other/Unknown", has no member here.
    ''' </summary>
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

    ''' <summary>
    ''' This enum and FanUsage are both imported at the top of the file, so their members can be
    ''' used without the enum name.
    ''' </summary>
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
    ''' SUCCESS and FAILED are aliases that share the values of STEADYSTATE_ACHIEVED (1) and
    ''' OPERATION_FAILED (4), so a comparison against either name gives the same result.
    ''' </summary>
    Public Enum ReturnCodes
        STEADYSTATE_ACHIEVED = 1
        TIMELIMIT_EXCEEDED = 2
        TEMPLIMIT_EXCEEDED = 3
        OPERATION_FAILED = 4
        USER_RETRY = 5
        SUCCESS = STEADYSTATE_ACHIEVED
        FAILED = OPERATION_FAILED
        MIN = 8
    End Enum

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' InitializeComponent creates FadeTimer, DTSTimer, PlotSampleTimer and ToolTip1 with
    ''' components as their container, so disposing it here releases all four.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Private Sub InitializeComponent()
        Dim SensorUsages() As Object = {"Other/Unknown", "VR", "Memory", "Motherboard", "Ambient", "CPU Inlet", "System Inlet", "System Outlet", "PSU Internal", "PSU Inlet", "PSU Outlet", "Hard Drive", "GPU", "IOH", "PCH"}
        Dim FanUsages() As Object = {"Other/Unknown", "CPU Fan", "CPU and System Fan", "MCH Fan", "VR Fan", "Chassis Fan", "Chassis Inlet Fan", "Chassis Outlet Fan", "PSU Fan", "PSU Inlet Fan", "PSU Outlet Fan", "Hard Drive Fan", "GPU Fan", "Auxiliary Fan", "IOH Fan", "PCH Fan"}
        Dim Modes() As Object = {"Min", "Off"}
        Dim Frequencies() As Object = {"10", "23", "38", "62", "94"}
        Me.components = New System.ComponentModel.Container()
        Me.FadeTimer = New Timer(Me.components) With {.Interval = 100}
        Me.DTSTimer = New Timer(Me.components) With {.Interval = 1000}
        Me.PlotSampleTimer = New Timer(Me.components) With {.Interval = 1000}
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.SaveFileDialog1 = New SaveFileDialog With {.Filter = "Settings and logs (*.ini;*.csv;*.log)|*.ini;*.csv;*.log|All files (*.*)|*.*"}
        Me.OpenFileDialog1 = New OpenFileDialog With {.Filter = "Settings (*.ini)|*.ini|All files (*.*)|*.*"}
        Me.SuspendLayout()
        Me.pnlIntro = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlStartup = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlTempSettings = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlFanSettings = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlFCSettings = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlWeighting = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlWeightCalc = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlResults = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlGainTune = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlDTSParams = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlDTSGainTune = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.pnlFinished = New Panel With {.Bounds = New Rectangle(10, 10, 760, 480), .Visible = False}
        Me.LineBase = New Label With {.Bounds = New Rectangle(10, 496, 760, 2), .BorderStyle = BorderStyle.Fixed3D}
        Me.BackButton = New Button With {.Bounds = New Rectangle(580, 504, 90, 28), .Text = "< Back"}
        Me.NextButton = New Button With {.Bounds = New Rectangle(680, 504, 90, 28), .Text = "Next >"}
        Me.Label55 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Welcome to the fan and thermal tuning wizard", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Line2A = New Label With {.Bounds = New Rectangle(10, 40, 740, 2), .BorderStyle = BorderStyle.Fixed3D}
        Me.Label113 = New Label With {.Bounds = New Rectangle(10, 55, 300, 18), .Text = "About this wizard:"}
        Me.TextBox1 = New TextBox With {.Bounds = New Rectangle(10, 75, 680, 150), .Multiline = True, .ReadOnly = True, .TabStop = False, .Text = "This wizard tunes the fan and thermal controller of this system." & vbCrLf & vbCrLf & "It reads the controller's temperature sensors, fans and fan controllers, lets you set their usages, limits and duty cycles, runs thermal tests that compute how strongly each fan controller responds to each sensor, tests the control gains while a second window plots the live readings, and saves the result to the controller and to .ini files." & vbCrLf & vbCrLf & "Press Next to begin."}
        Me.PictureBox1 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label69 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Start-up options", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label73 = New Label With {.Bounds = New Rectangle(10, 45, 680, 32), .Text = "The thermal tests load the system fully for up to 20 minutes. The screen saver is switched off while the wizard runs and is restored when it ends."}
        Me.Label76 = New Label With {.Bounds = New Rectangle(10, 82, 400, 18), .Text = "Please acknowledge before you continue:"}
        Me.ScreenSaver = New CheckBox With {.Bounds = New Rectangle(20, 102, 500, 20), .Text = "I understand: switch the screen saver off while tuning"}
        Me.INIfileYN = New CheckBox With {.Bounds = New Rectangle(10, 140, 400, 20), .Text = "Load the settings from an .ini file"}
        Me.Label2 = New Label With {.Bounds = New Rectangle(30, 165, 100, 18), .Text = "Settings file:"}
        Me.INIFile = New TextBox With {.Bounds = New Rectangle(135, 163, 430, 20), .Enabled = False}
        Me.INIBrowseButton = New Button With {.Bounds = New Rectangle(575, 160, 90, 26), .Text = "Browse...", .Enabled = False}
        Me.LogYN = New CheckBox With {.Bounds = New Rectangle(10, 200, 400, 20), .Text = "Log the readings during the tests"}
        Me.Label3 = New Label With {.Bounds = New Rectangle(30, 225, 100, 18), .Text = "Log file:"}
        Me.LogFile = New TextBox With {.Bounds = New Rectangle(135, 223, 430, 20), .Text = "TuneLog.csv", .Enabled = False}
        Me.LogBrowseButton = New Button With {.Bounds = New Rectangle(575, 220, 90, 26), .Text = "Browse...", .Enabled = False}
        Me.DTSYN = New CheckBox With {.Bounds = New Rectangle(10, 260, 400, 20), .Text = "Tune the DTS fan speed specification as well"}
        Me.DTSiniYN = New CheckBox With {.Bounds = New Rectangle(30, 285, 400, 20), .Text = "Load the DTS settings from an .ini file", .Visible = False}
        Me.DTSLabel = New Label With {.Bounds = New Rectangle(30, 310, 100, 18), .Text = "DTS settings file:", .Visible = False}
        Me.DTSPath = New TextBox With {.Bounds = New Rectangle(135, 308, 430, 20), .Enabled = False, .Visible = False}
        Me.DTSBrowse = New Button With {.Bounds = New Rectangle(575, 305, 90, 26), .Text = "Browse...", .Enabled = False, .Visible = False}
        Me.DTSLogFileLabel = New Label With {.Bounds = New Rectangle(30, 340, 100, 18), .Text = "DTS log file:", .Visible = False}
        Me.DTSLogFile = New TextBox With {.Bounds = New Rectangle(135, 338, 430, 20), .Text = "TuneLogDTS.csv", .Visible = False}
        Me.PictureBox12 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.lblTitle1 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Temperature sensors", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label5 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "Check a sensor to use it, choose what it measures and set its temperature limit (0 to 130 °C)."}
        Me.Label6 = New Label With {.Bounds = New Rectangle(45, 68, 80, 18), .Text = "Sensor"}
        Me.Label8 = New Label With {.Bounds = New Rectangle(130, 68, 170, 18), .Text = "Usage"}
        Me.Label9 = New Label With {.Bounds = New Rectangle(320, 68, 80, 18), .Text = "Limit"}
        Me.Sensor1Enable = New CheckBox With {.Bounds = New Rectangle(20, 90, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor1Label1 = New Label With {.Bounds = New Rectangle(45, 92, 80, 18), .Text = "Sensor 1", .Enabled = False}
        Me.Sensor1Use = New ComboBox With {.Bounds = New Rectangle(130, 90, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor1TempLimit = New TextBox With {.Bounds = New Rectangle(320, 90, 50, 20), .Enabled = False}
        Me.Sensor1TempLabel = New Label With {.Bounds = New Rectangle(375, 92, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor2Enable = New CheckBox With {.Bounds = New Rectangle(20, 117, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor2Label1 = New Label With {.Bounds = New Rectangle(45, 119, 80, 18), .Text = "Sensor 2", .Enabled = False}
        Me.Sensor2Use = New ComboBox With {.Bounds = New Rectangle(130, 117, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor2TempLimit = New TextBox With {.Bounds = New Rectangle(320, 117, 50, 20), .Enabled = False}
        Me.Sensor2TempLabel = New Label With {.Bounds = New Rectangle(375, 119, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor3Enable = New CheckBox With {.Bounds = New Rectangle(20, 144, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor3Label1 = New Label With {.Bounds = New Rectangle(45, 146, 80, 18), .Text = "Sensor 3", .Enabled = False}
        Me.Sensor3Use = New ComboBox With {.Bounds = New Rectangle(130, 144, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor3TempLimit = New TextBox With {.Bounds = New Rectangle(320, 144, 50, 20), .Enabled = False}
        Me.Sensor3TempLabel = New Label With {.Bounds = New Rectangle(375, 146, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor4Enable = New CheckBox With {.Bounds = New Rectangle(20, 171, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor4Label1 = New Label With {.Bounds = New Rectangle(45, 173, 80, 18), .Text = "Sensor 4", .Enabled = False}
        Me.Sensor4Use = New ComboBox With {.Bounds = New Rectangle(130, 171, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor4TempLimit = New TextBox With {.Bounds = New Rectangle(320, 171, 50, 20), .Enabled = False}
        Me.Sensor4TempLabel = New Label With {.Bounds = New Rectangle(375, 173, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor5Enable = New CheckBox With {.Bounds = New Rectangle(20, 198, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor5Label1 = New Label With {.Bounds = New Rectangle(45, 200, 80, 18), .Text = "Sensor 5", .Enabled = False}
        Me.Sensor5Use = New ComboBox With {.Bounds = New Rectangle(130, 198, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor5TempLimit = New TextBox With {.Bounds = New Rectangle(320, 198, 50, 20), .Enabled = False}
        Me.Sensor5TempLabel = New Label With {.Bounds = New Rectangle(375, 200, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor6Enable = New CheckBox With {.Bounds = New Rectangle(20, 225, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor6Label1 = New Label With {.Bounds = New Rectangle(45, 227, 80, 18), .Text = "Sensor 6", .Enabled = False}
        Me.Sensor6Use = New ComboBox With {.Bounds = New Rectangle(130, 225, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor6TempLimit = New TextBox With {.Bounds = New Rectangle(320, 225, 50, 20), .Enabled = False}
        Me.Sensor6TempLabel = New Label With {.Bounds = New Rectangle(375, 227, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor7Enable = New CheckBox With {.Bounds = New Rectangle(20, 252, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor7Label1 = New Label With {.Bounds = New Rectangle(45, 254, 80, 18), .Text = "Sensor 7", .Enabled = False}
        Me.Sensor7Use = New ComboBox With {.Bounds = New Rectangle(130, 252, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor7TempLimit = New TextBox With {.Bounds = New Rectangle(320, 252, 50, 20), .Enabled = False}
        Me.Sensor7TempLabel = New Label With {.Bounds = New Rectangle(375, 254, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor8Enable = New CheckBox With {.Bounds = New Rectangle(20, 279, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor8Label1 = New Label With {.Bounds = New Rectangle(45, 281, 80, 18), .Text = "Sensor 8", .Enabled = False}
        Me.Sensor8Use = New ComboBox With {.Bounds = New Rectangle(130, 279, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor8TempLimit = New TextBox With {.Bounds = New Rectangle(320, 279, 50, 20), .Enabled = False}
        Me.Sensor8TempLabel = New Label With {.Bounds = New Rectangle(375, 281, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor9Enable = New CheckBox With {.Bounds = New Rectangle(20, 306, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor9Label1 = New Label With {.Bounds = New Rectangle(45, 308, 80, 18), .Text = "Sensor 9", .Enabled = False}
        Me.Sensor9Use = New ComboBox With {.Bounds = New Rectangle(130, 306, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor9TempLimit = New TextBox With {.Bounds = New Rectangle(320, 306, 50, 20), .Enabled = False}
        Me.Sensor9TempLabel = New Label With {.Bounds = New Rectangle(375, 308, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor10Enable = New CheckBox With {.Bounds = New Rectangle(20, 333, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor10Label1 = New Label With {.Bounds = New Rectangle(45, 335, 80, 18), .Text = "Sensor 10", .Enabled = False}
        Me.Sensor10Use = New ComboBox With {.Bounds = New Rectangle(130, 333, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor10TempLimit = New TextBox With {.Bounds = New Rectangle(320, 333, 50, 20), .Enabled = False}
        Me.Sensor10TempLabel = New Label With {.Bounds = New Rectangle(375, 335, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor11Enable = New CheckBox With {.Bounds = New Rectangle(20, 360, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor11Label1 = New Label With {.Bounds = New Rectangle(45, 362, 80, 18), .Text = "Sensor 11", .Enabled = False}
        Me.Sensor11Use = New ComboBox With {.Bounds = New Rectangle(130, 360, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor11TempLimit = New TextBox With {.Bounds = New Rectangle(320, 360, 50, 20), .Enabled = False}
        Me.Sensor11TempLabel = New Label With {.Bounds = New Rectangle(375, 362, 30, 18), .Text = "°C", .Enabled = False}
        Me.Sensor12Enable = New CheckBox With {.Bounds = New Rectangle(20, 387, 20, 20), .Text = "", .Enabled = False}
        Me.Sensor12Label1 = New Label With {.Bounds = New Rectangle(45, 389, 80, 18), .Text = "Sensor 12", .Enabled = False}
        Me.Sensor12Use = New ComboBox With {.Bounds = New Rectangle(130, 387, 170, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Sensor12TempLimit = New TextBox With {.Bounds = New Rectangle(320, 387, 50, 20), .Enabled = False}
        Me.Sensor12TempLabel = New Label With {.Bounds = New Rectangle(375, 389, 30, 18), .Text = "°C", .Enabled = False}
        Me.PictureBox2 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label4 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Fans", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label45 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "The fans the controller reports are checked; choose what each fan cools."}
        Me.Label25 = New Label With {.Bounds = New Rectangle(10, 68, 60, 18), .Text = "Present"}
        Me.Label26 = New Label With {.Bounds = New Rectangle(75, 68, 80, 18), .Text = "Fan"}
        Me.Label27 = New Label With {.Bounds = New Rectangle(160, 68, 200, 18), .Text = "Usage"}
        Me.Fan1Enable = New CheckBox With {.Bounds = New Rectangle(25, 90, 20, 20), .Text = "", .Enabled = False}
        Me.Fan1Label1 = New Label With {.Bounds = New Rectangle(75, 92, 80, 18), .Text = "Fan 1"}
        Me.Fan1Use = New ComboBox With {.Bounds = New Rectangle(160, 90, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan2Enable = New CheckBox With {.Bounds = New Rectangle(25, 120, 20, 20), .Text = "", .Enabled = False}
        Me.Fan2Label1 = New Label With {.Bounds = New Rectangle(75, 122, 80, 18), .Text = "Fan 2"}
        Me.Fan2Use = New ComboBox With {.Bounds = New Rectangle(160, 120, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan3Enable = New CheckBox With {.Bounds = New Rectangle(25, 150, 20, 20), .Text = "", .Enabled = False}
        Me.Fan3Label1 = New Label With {.Bounds = New Rectangle(75, 152, 80, 18), .Text = "Fan 3"}
        Me.Fan3Use = New ComboBox With {.Bounds = New Rectangle(160, 150, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan4Enable = New CheckBox With {.Bounds = New Rectangle(25, 180, 20, 20), .Text = "", .Enabled = False}
        Me.Fan4Label1 = New Label With {.Bounds = New Rectangle(75, 182, 80, 18), .Text = "Fan 4"}
        Me.Fan4Use = New ComboBox With {.Bounds = New Rectangle(160, 180, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan5Enable = New CheckBox With {.Bounds = New Rectangle(25, 210, 20, 20), .Text = "", .Enabled = False}
        Me.Fan5Label1 = New Label With {.Bounds = New Rectangle(75, 212, 80, 18), .Text = "Fan 5"}
        Me.Fan5Use = New ComboBox With {.Bounds = New Rectangle(160, 210, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan6Enable = New CheckBox With {.Bounds = New Rectangle(25, 240, 20, 20), .Text = "", .Enabled = False}
        Me.Fan6Label1 = New Label With {.Bounds = New Rectangle(75, 242, 80, 18), .Text = "Fan 6"}
        Me.Fan6Use = New ComboBox With {.Bounds = New Rectangle(160, 240, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan7Enable = New CheckBox With {.Bounds = New Rectangle(25, 270, 20, 20), .Text = "", .Enabled = False}
        Me.Fan7Label1 = New Label With {.Bounds = New Rectangle(75, 272, 80, 18), .Text = "Fan 7"}
        Me.Fan7Use = New ComboBox With {.Bounds = New Rectangle(160, 270, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan8Enable = New CheckBox With {.Bounds = New Rectangle(25, 300, 20, 20), .Text = "", .Enabled = False}
        Me.Fan8Label1 = New Label With {.Bounds = New Rectangle(75, 302, 80, 18), .Text = "Fan 8"}
        Me.Fan8Use = New ComboBox With {.Bounds = New Rectangle(160, 300, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.PictureBox3 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label22 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Fan controllers", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label23 = New Label With {.Bounds = New Rectangle(10, 40, 680, 32), .Text = "Set each controller's usage, what it does below its minimum ('Min' holds the minimum duty, 'Off' stops the fan until the on duty), its signal frequency and its duty cycles."}
        Me.Label24 = New Label With {.Bounds = New Rectangle(35, 78, 85, 18), .Text = "Controller"}
        Me.Label28 = New Label With {.Bounds = New Rectangle(125, 78, 150, 18), .Text = "Usage"}
        Me.Label1 = New Label With {.Bounds = New Rectangle(285, 78, 60, 18), .Text = "Mode"}
        Me.Label29 = New Label With {.Bounds = New Rectangle(355, 78, 70, 18), .Text = "Freq. (Hz)"}
        Me.Label30 = New Label With {.Bounds = New Rectangle(430, 78, 65, 18), .Text = "Min duty"}
        Me.Label31 = New Label With {.Bounds = New Rectangle(500, 78, 65, 18), .Text = "On duty"}
        Me.Label32 = New Label With {.Bounds = New Rectangle(570, 78, 65, 18), .Text = "Max duty"}
        Me.Line1 = New Label With {.Bounds = New Rectangle(10, 97, 640, 2), .BorderStyle = BorderStyle.Fixed3D}
        Me.FC1Enable = New CheckBox With {.Bounds = New Rectangle(15, 104, 18, 20), .Text = ""}
        Me.FC1Label4 = New Label With {.Bounds = New Rectangle(35, 106, 85, 18), .Text = "Controller 1", .Enabled = False}
        Me.FC1Use = New ComboBox With {.Bounds = New Rectangle(125, 104, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan1Mode = New ComboBox With {.Bounds = New Rectangle(285, 104, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan1SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 104, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan1MinDC = New TextBox With {.Bounds = New Rectangle(430, 104, 45, 20), .Enabled = False}
        Me.FC1Label1 = New Label With {.Bounds = New Rectangle(477, 106, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan1OnDC = New TextBox With {.Bounds = New Rectangle(500, 104, 45, 20), .Enabled = False}
        Me.FC1Label2 = New Label With {.Bounds = New Rectangle(547, 106, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan1MaxDC = New TextBox With {.Bounds = New Rectangle(570, 104, 45, 20), .Enabled = False}
        Me.FC1Label3 = New Label With {.Bounds = New Rectangle(617, 106, 18, 18), .Text = "%", .Enabled = False}
        Me.FC2Enable = New CheckBox With {.Bounds = New Rectangle(15, 134, 18, 20), .Text = ""}
        Me.FC2Label4 = New Label With {.Bounds = New Rectangle(35, 136, 85, 18), .Text = "Controller 2", .Enabled = False}
        Me.FC2Use = New ComboBox With {.Bounds = New Rectangle(125, 134, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan2Mode = New ComboBox With {.Bounds = New Rectangle(285, 134, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan2SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 134, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan2MinDC = New TextBox With {.Bounds = New Rectangle(430, 134, 45, 20), .Enabled = False}
        Me.FC2Label1 = New Label With {.Bounds = New Rectangle(477, 136, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan2OnDC = New TextBox With {.Bounds = New Rectangle(500, 134, 45, 20), .Enabled = False}
        Me.FC2Label2 = New Label With {.Bounds = New Rectangle(547, 136, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan2MaxDC = New TextBox With {.Bounds = New Rectangle(570, 134, 45, 20), .Enabled = False}
        Me.FC2Label3 = New Label With {.Bounds = New Rectangle(617, 136, 18, 18), .Text = "%", .Enabled = False}
        Me.FC3Enable = New CheckBox With {.Bounds = New Rectangle(15, 164, 18, 20), .Text = ""}
        Me.FC3Label4 = New Label With {.Bounds = New Rectangle(35, 166, 85, 18), .Text = "Controller 3", .Enabled = False}
        Me.FC3Use = New ComboBox With {.Bounds = New Rectangle(125, 164, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan3Mode = New ComboBox With {.Bounds = New Rectangle(285, 164, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan3SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 164, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan3MinDC = New TextBox With {.Bounds = New Rectangle(430, 164, 45, 20), .Enabled = False}
        Me.FC3Label1 = New Label With {.Bounds = New Rectangle(477, 166, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan3OnDC = New TextBox With {.Bounds = New Rectangle(500, 164, 45, 20), .Enabled = False}
        Me.FC3Label2 = New Label With {.Bounds = New Rectangle(547, 166, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan3MaxDC = New TextBox With {.Bounds = New Rectangle(570, 164, 45, 20), .Enabled = False}
        Me.FC3Label3 = New Label With {.Bounds = New Rectangle(617, 166, 18, 18), .Text = "%", .Enabled = False}
        Me.FC4Enable = New CheckBox With {.Bounds = New Rectangle(15, 194, 18, 20), .Text = ""}
        Me.FC4Label4 = New Label With {.Bounds = New Rectangle(35, 196, 85, 18), .Text = "Controller 4", .Enabled = False}
        Me.FC4Use = New ComboBox With {.Bounds = New Rectangle(125, 194, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan4Mode = New ComboBox With {.Bounds = New Rectangle(285, 194, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan4SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 194, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan4MinDC = New TextBox With {.Bounds = New Rectangle(430, 194, 45, 20), .Enabled = False}
        Me.FC4Label1 = New Label With {.Bounds = New Rectangle(477, 196, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan4OnDC = New TextBox With {.Bounds = New Rectangle(500, 194, 45, 20), .Enabled = False}
        Me.FC4Label2 = New Label With {.Bounds = New Rectangle(547, 196, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan4MaxDC = New TextBox With {.Bounds = New Rectangle(570, 194, 45, 20), .Enabled = False}
        Me.FC4Label3 = New Label With {.Bounds = New Rectangle(617, 196, 18, 18), .Text = "%", .Enabled = False}
        Me.FC5Enable = New CheckBox With {.Bounds = New Rectangle(15, 224, 18, 20), .Text = ""}
        Me.FC5Label4 = New Label With {.Bounds = New Rectangle(35, 226, 85, 18), .Text = "Controller 5", .Enabled = False}
        Me.FC5Use = New ComboBox With {.Bounds = New Rectangle(125, 224, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan5Mode = New ComboBox With {.Bounds = New Rectangle(285, 224, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan5SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 224, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan5MinDC = New TextBox With {.Bounds = New Rectangle(430, 224, 45, 20), .Enabled = False}
        Me.FC5Label1 = New Label With {.Bounds = New Rectangle(477, 226, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan5OnDC = New TextBox With {.Bounds = New Rectangle(500, 224, 45, 20), .Enabled = False}
        Me.FC5Label2 = New Label With {.Bounds = New Rectangle(547, 226, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan5MaxDC = New TextBox With {.Bounds = New Rectangle(570, 224, 45, 20), .Enabled = False}
        Me.FC5Label3 = New Label With {.Bounds = New Rectangle(617, 226, 18, 18), .Text = "%", .Enabled = False}
        Me.FC6Enable = New CheckBox With {.Bounds = New Rectangle(15, 254, 18, 20), .Text = ""}
        Me.FC6Label4 = New Label With {.Bounds = New Rectangle(35, 256, 85, 18), .Text = "Controller 6", .Enabled = False}
        Me.FC6Use = New ComboBox With {.Bounds = New Rectangle(125, 254, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan6Mode = New ComboBox With {.Bounds = New Rectangle(285, 254, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan6SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 254, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan6MinDC = New TextBox With {.Bounds = New Rectangle(430, 254, 45, 20), .Enabled = False}
        Me.FC6Label1 = New Label With {.Bounds = New Rectangle(477, 256, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan6OnDC = New TextBox With {.Bounds = New Rectangle(500, 254, 45, 20), .Enabled = False}
        Me.FC6Label2 = New Label With {.Bounds = New Rectangle(547, 256, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan6MaxDC = New TextBox With {.Bounds = New Rectangle(570, 254, 45, 20), .Enabled = False}
        Me.FC6Label3 = New Label With {.Bounds = New Rectangle(617, 256, 18, 18), .Text = "%", .Enabled = False}
        Me.FC7Enable = New CheckBox With {.Bounds = New Rectangle(15, 284, 18, 20), .Text = ""}
        Me.FC7Label4 = New Label With {.Bounds = New Rectangle(35, 286, 85, 18), .Text = "Controller 7", .Enabled = False}
        Me.FC7Use = New ComboBox With {.Bounds = New Rectangle(125, 284, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan7Mode = New ComboBox With {.Bounds = New Rectangle(285, 284, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan7SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 284, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan7MinDC = New TextBox With {.Bounds = New Rectangle(430, 284, 45, 20), .Enabled = False}
        Me.FC7Label1 = New Label With {.Bounds = New Rectangle(477, 286, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan7OnDC = New TextBox With {.Bounds = New Rectangle(500, 284, 45, 20), .Enabled = False}
        Me.FC7Label2 = New Label With {.Bounds = New Rectangle(547, 286, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan7MaxDC = New TextBox With {.Bounds = New Rectangle(570, 284, 45, 20), .Enabled = False}
        Me.FC7Label3 = New Label With {.Bounds = New Rectangle(617, 286, 18, 18), .Text = "%", .Enabled = False}
        Me.FC8Enable = New CheckBox With {.Bounds = New Rectangle(15, 314, 18, 20), .Text = ""}
        Me.FC8Label4 = New Label With {.Bounds = New Rectangle(35, 316, 85, 18), .Text = "Controller 8", .Enabled = False}
        Me.FC8Use = New ComboBox With {.Bounds = New Rectangle(125, 314, 150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan8Mode = New ComboBox With {.Bounds = New Rectangle(285, 314, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan8SigFreq = New ComboBox With {.Bounds = New Rectangle(355, 314, 60, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.Fan8MinDC = New TextBox With {.Bounds = New Rectangle(430, 314, 45, 20), .Enabled = False}
        Me.FC8Label1 = New Label With {.Bounds = New Rectangle(477, 316, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan8OnDC = New TextBox With {.Bounds = New Rectangle(500, 314, 45, 20), .Enabled = False}
        Me.FC8Label2 = New Label With {.Bounds = New Rectangle(547, 316, 18, 18), .Text = "%", .Enabled = False}
        Me.Fan8MaxDC = New TextBox With {.Bounds = New Rectangle(570, 314, 45, 20), .Enabled = False}
        Me.FC8Label3 = New Label With {.Bounds = New Rectangle(617, 316, 18, 18), .Text = "%", .Enabled = False}
        Me.Line1A = New Label With {.Bounds = New Rectangle(10, 350, 640, 2), .BorderStyle = BorderStyle.Fixed3D}
        Me.Label54 = New Label With {.Bounds = New Rectangle(10, 358, 680, 18), .Text = "Duty cycles are in percent: min below max, and the on duty from min up to below max."}
        Me.Panel1 = New Panel With {.Bounds = New Rectangle(10, 101, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel2 = New Panel With {.Bounds = New Rectangle(10, 131, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel3 = New Panel With {.Bounds = New Rectangle(10, 161, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel4 = New Panel With {.Bounds = New Rectangle(10, 191, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel5 = New Panel With {.Bounds = New Rectangle(10, 221, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel6 = New Panel With {.Bounds = New Rectangle(10, 251, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel7 = New Panel With {.Bounds = New Rectangle(10, 281, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.Panel8 = New Panel With {.Bounds = New Rectangle(10, 311, 640, 27), .BorderStyle = BorderStyle.FixedSingle}
        Me.PictureBox4 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label57 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Acoustics", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label56 = New Label With {.Bounds = New Rectangle(10, 40, 680, 32), .Text = "Give each fan controller's acoustic value so that quieter controllers are weighted more, or choose 'No Acoustic Data' to weight by temperature alone."}
        Me.Label74 = New Label With {.Bounds = New Rectangle(10, 82, 100, 18), .Text = "Acoustic units:"}
        Me.WeightingUnits = New ComboBox With {.Bounds = New Rectangle(115, 80, 200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Fan1Label2 = New Label With {.Bounds = New Rectangle(30, 117, 100, 18), .Text = "Controller 1", .Enabled = False}
        Me.FanWeight1 = New TextBox With {.Bounds = New Rectangle(135, 115, 60, 20), .Enabled = False}
        Me.Units37 = New Label With {.Bounds = New Rectangle(200, 117, 40, 18), .Text = "", .Enabled = False}
        Me.Fan2Label2 = New Label With {.Bounds = New Rectangle(30, 145, 100, 18), .Text = "Controller 2", .Enabled = False}
        Me.FanWeight2 = New TextBox With {.Bounds = New Rectangle(135, 143, 60, 20), .Enabled = False}
        Me.Units38 = New Label With {.Bounds = New Rectangle(200, 145, 40, 18), .Text = "", .Enabled = False}
        Me.Fan3Label2 = New Label With {.Bounds = New Rectangle(30, 173, 100, 18), .Text = "Controller 3", .Enabled = False}
        Me.FanWeight3 = New TextBox With {.Bounds = New Rectangle(135, 171, 60, 20), .Enabled = False}
        Me.Units39 = New Label With {.Bounds = New Rectangle(200, 173, 40, 18), .Text = "", .Enabled = False}
        Me.Fan4Label2 = New Label With {.Bounds = New Rectangle(30, 201, 100, 18), .Text = "Controller 4", .Enabled = False}
        Me.FanWeight4 = New TextBox With {.Bounds = New Rectangle(135, 199, 60, 20), .Enabled = False}
        Me.Units40 = New Label With {.Bounds = New Rectangle(200, 201, 40, 18), .Text = "", .Enabled = False}
        Me.Fan5Label2 = New Label With {.Bounds = New Rectangle(30, 229, 100, 18), .Text = "Controller 5", .Enabled = False}
        Me.FanWeight5 = New TextBox With {.Bounds = New Rectangle(135, 227, 60, 20), .Enabled = False}
        Me.Units41 = New Label With {.Bounds = New Rectangle(200, 229, 40, 18), .Text = "", .Enabled = False}
        Me.Fan6Label2 = New Label With {.Bounds = New Rectangle(30, 257, 100, 18), .Text = "Controller 6", .Enabled = False}
        Me.FanWeight6 = New TextBox With {.Bounds = New Rectangle(135, 255, 60, 20), .Enabled = False}
        Me.Units42 = New Label With {.Bounds = New Rectangle(200, 257, 40, 18), .Text = "", .Enabled = False}
        Me.Fan7Label2 = New Label With {.Bounds = New Rectangle(30, 285, 100, 18), .Text = "Controller 7", .Enabled = False}
        Me.FanWeight7 = New TextBox With {.Bounds = New Rectangle(135, 283, 60, 20), .Enabled = False}
        Me.Units43 = New Label With {.Bounds = New Rectangle(200, 285, 40, 18), .Text = "", .Enabled = False}
        Me.Fan8Label2 = New Label With {.Bounds = New Rectangle(30, 313, 100, 18), .Text = "Controller 8", .Enabled = False}
        Me.FanWeight8 = New TextBox With {.Bounds = New Rectangle(135, 311, 60, 20), .Enabled = False}
        Me.Units44 = New Label With {.Bounds = New Rectangle(200, 313, 40, 18), .Text = "", .Enabled = False}
        Me.Label58 = New Label With {.Bounds = New Rectangle(10, 352, 130, 18), .Text = "Ambient temperature:"}
        Me.TAmbient = New TextBox With {.Bounds = New Rectangle(145, 350, 50, 20), .Text = "25"}
        Me.Label59 = New Label With {.Bounds = New Rectangle(200, 352, 120, 18), .Text = "°C (10 to 60)"}
        Me.PictureBox5 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label61 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Calculate the fan weights", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label60 = New Label With {.Bounds = New Rectangle(10, 40, 680, 45), .Text = "The fans are set to minimum and the system is loaded; then each controller in turn runs at its maximum duty while the temperatures settle. The live readings are plotted in a second window."}
        Me.Status1 = New Label With {.Bounds = New Rectangle(10, 95, 680, 60), .Text = ""}
        Me.ProgressBar1 = New ProgressBar With {.Bounds = New Rectangle(10, 170, 500, 22)}
        Me.CalculateButton = New Button With {.Bounds = New Rectangle(10, 205, 180, 28), .Text = "Calculate Weights"}
        Me.PictureBox6 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label62 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Fan weights", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label63 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "The weight (0 to 100 %) of each sensor (rows) for each fan controller (columns). Edit a cell to change it."}
        Me.Fan1Label3 = New Label With {.Bounds = New Rectangle(110, 68, 62, 18), .Text = "FC 1", .Enabled = False}
        Me.Fan2Label3 = New Label With {.Bounds = New Rectangle(180, 68, 62, 18), .Text = "FC 2", .Enabled = False}
        Me.Fan3Label3 = New Label With {.Bounds = New Rectangle(250, 68, 62, 18), .Text = "FC 3", .Enabled = False}
        Me.Fan4Label3 = New Label With {.Bounds = New Rectangle(320, 68, 62, 18), .Text = "FC 4", .Enabled = False}
        Me.Fan5Label3 = New Label With {.Bounds = New Rectangle(390, 68, 62, 18), .Text = "FC 5", .Enabled = False}
        Me.Fan6Label3 = New Label With {.Bounds = New Rectangle(460, 68, 62, 18), .Text = "FC 6", .Enabled = False}
        Me.Fan7Label3 = New Label With {.Bounds = New Rectangle(530, 68, 62, 18), .Text = "FC 7", .Enabled = False}
        Me.Fan8Label3 = New Label With {.Bounds = New Rectangle(600, 68, 62, 18), .Text = "FC 8", .Enabled = False}
        Me.Sensor1Label2 = New Label With {.Bounds = New Rectangle(20, 92, 85, 18), .Text = "Sensor 1", .Enabled = False}
        Me.Sensor2Label2 = New Label With {.Bounds = New Rectangle(20, 119, 85, 18), .Text = "Sensor 2", .Enabled = False}
        Me.Sensor3Label2 = New Label With {.Bounds = New Rectangle(20, 146, 85, 18), .Text = "Sensor 3", .Enabled = False}
        Me.Sensor4Label2 = New Label With {.Bounds = New Rectangle(20, 173, 85, 18), .Text = "Sensor 4", .Enabled = False}
        Me.Sensor5Label2 = New Label With {.Bounds = New Rectangle(20, 200, 85, 18), .Text = "Sensor 5", .Enabled = False}
        Me.Sensor6Label2 = New Label With {.Bounds = New Rectangle(20, 227, 85, 18), .Text = "Sensor 6", .Enabled = False}
        Me.Sensor7Label2 = New Label With {.Bounds = New Rectangle(20, 254, 85, 18), .Text = "Sensor 7", .Enabled = False}
        Me.Sensor8Label2 = New Label With {.Bounds = New Rectangle(20, 281, 85, 18), .Text = "Sensor 8", .Enabled = False}
        Me.Sensor9Label2 = New Label With {.Bounds = New Rectangle(20, 308, 85, 18), .Text = "Sensor 9", .Enabled = False}
        Me.Sensor10Label2 = New Label With {.Bounds = New Rectangle(20, 335, 85, 18), .Text = "Sensor 10", .Enabled = False}
        Me.Sensor11Label2 = New Label With {.Bounds = New Rectangle(20, 362, 85, 18), .Text = "Sensor 11", .Enabled = False}
        Me.Sensor12Label2 = New Label With {.Bounds = New Rectangle(20, 389, 85, 18), .Text = "Sensor 12", .Enabled = False}
        Me.GridBoxA1 = New TextBox With {.Bounds = New Rectangle(110, 90, 62, 20), .Enabled = False}
        Me.GridBoxA2 = New TextBox With {.Bounds = New Rectangle(180, 90, 62, 20), .Enabled = False}
        Me.GridBoxA3 = New TextBox With {.Bounds = New Rectangle(250, 90, 62, 20), .Enabled = False}
        Me.GridBoxA4 = New TextBox With {.Bounds = New Rectangle(320, 90, 62, 20), .Enabled = False}
        Me.GridBoxA5 = New TextBox With {.Bounds = New Rectangle(390, 90, 62, 20), .Enabled = False}
        Me.GridBoxA6 = New TextBox With {.Bounds = New Rectangle(460, 90, 62, 20), .Enabled = False}
        Me.GridBoxA7 = New TextBox With {.Bounds = New Rectangle(530, 90, 62, 20), .Enabled = False}
        Me.GridBoxA8 = New TextBox With {.Bounds = New Rectangle(600, 90, 62, 20), .Enabled = False}
        Me.GridBoxB1 = New TextBox With {.Bounds = New Rectangle(110, 117, 62, 20), .Enabled = False}
        Me.GridBoxB2 = New TextBox With {.Bounds = New Rectangle(180, 117, 62, 20), .Enabled = False}
        Me.GridBoxB3 = New TextBox With {.Bounds = New Rectangle(250, 117, 62, 20), .Enabled = False}
        Me.GridBoxB4 = New TextBox With {.Bounds = New Rectangle(320, 117, 62, 20), .Enabled = False}
        Me.GridBoxB5 = New TextBox With {.Bounds = New Rectangle(390, 117, 62, 20), .Enabled = False}
        Me.GridBoxB6 = New TextBox With {.Bounds = New Rectangle(460, 117, 62, 20), .Enabled = False}
        Me.GridBoxB7 = New TextBox With {.Bounds = New Rectangle(530, 117, 62, 20), .Enabled = False}
        Me.GridBoxB8 = New TextBox With {.Bounds = New Rectangle(600, 117, 62, 20), .Enabled = False}
        Me.GridBoxC1 = New TextBox With {.Bounds = New Rectangle(110, 144, 62, 20), .Enabled = False}
        Me.GridBoxC2 = New TextBox With {.Bounds = New Rectangle(180, 144, 62, 20), .Enabled = False}
        Me.GridBoxC3 = New TextBox With {.Bounds = New Rectangle(250, 144, 62, 20), .Enabled = False}
        Me.GridBoxC4 = New TextBox With {.Bounds = New Rectangle(320, 144, 62, 20), .Enabled = False}
        Me.GridBoxC5 = New TextBox With {.Bounds = New Rectangle(390, 144, 62, 20), .Enabled = False}
        Me.GridBoxC6 = New TextBox With {.Bounds = New Rectangle(460, 144, 62, 20), .Enabled = False}
        Me.GridBoxC7 = New TextBox With {.Bounds = New Rectangle(530, 144, 62, 20), .Enabled = False}
        Me.GridBoxC8 = New TextBox With {.Bounds = New Rectangle(600, 144, 62, 20), .Enabled = False}
        Me.GridBoxD1 = New TextBox With {.Bounds = New Rectangle(110, 171, 62, 20), .Enabled = False}
        Me.GridBoxD2 = New TextBox With {.Bounds = New Rectangle(180, 171, 62, 20), .Enabled = False}
        Me.GridBoxD3 = New TextBox With {.Bounds = New Rectangle(250, 171, 62, 20), .Enabled = False}
        Me.GridBoxD4 = New TextBox With {.Bounds = New Rectangle(320, 171, 62, 20), .Enabled = False}
        Me.GridBoxD5 = New TextBox With {.Bounds = New Rectangle(390, 171, 62, 20), .Enabled = False}
        Me.GridBoxD6 = New TextBox With {.Bounds = New Rectangle(460, 171, 62, 20), .Enabled = False}
        Me.GridBoxD7 = New TextBox With {.Bounds = New Rectangle(530, 171, 62, 20), .Enabled = False}
        Me.GridBoxD8 = New TextBox With {.Bounds = New Rectangle(600, 171, 62, 20), .Enabled = False}
        Me.GridBoxE1 = New TextBox With {.Bounds = New Rectangle(110, 198, 62, 20), .Enabled = False}
        Me.GridBoxE2 = New TextBox With {.Bounds = New Rectangle(180, 198, 62, 20), .Enabled = False}
        Me.GridBoxE3 = New TextBox With {.Bounds = New Rectangle(250, 198, 62, 20), .Enabled = False}
        Me.GridBoxE4 = New TextBox With {.Bounds = New Rectangle(320, 198, 62, 20), .Enabled = False}
        Me.GridBoxE5 = New TextBox With {.Bounds = New Rectangle(390, 198, 62, 20), .Enabled = False}
        Me.GridBoxE6 = New TextBox With {.Bounds = New Rectangle(460, 198, 62, 20), .Enabled = False}
        Me.GridBoxE7 = New TextBox With {.Bounds = New Rectangle(530, 198, 62, 20), .Enabled = False}
        Me.GridBoxE8 = New TextBox With {.Bounds = New Rectangle(600, 198, 62, 20), .Enabled = False}
        Me.GridBoxF1 = New TextBox With {.Bounds = New Rectangle(110, 225, 62, 20), .Enabled = False}
        Me.GridBoxF2 = New TextBox With {.Bounds = New Rectangle(180, 225, 62, 20), .Enabled = False}
        Me.GridBoxF3 = New TextBox With {.Bounds = New Rectangle(250, 225, 62, 20), .Enabled = False}
        Me.GridBoxF4 = New TextBox With {.Bounds = New Rectangle(320, 225, 62, 20), .Enabled = False}
        Me.GridBoxF5 = New TextBox With {.Bounds = New Rectangle(390, 225, 62, 20), .Enabled = False}
        Me.GridBoxF6 = New TextBox With {.Bounds = New Rectangle(460, 225, 62, 20), .Enabled = False}
        Me.GridBoxF7 = New TextBox With {.Bounds = New Rectangle(530, 225, 62, 20), .Enabled = False}
        Me.GridBoxF8 = New TextBox With {.Bounds = New Rectangle(600, 225, 62, 20), .Enabled = False}
        Me.GridBoxG1 = New TextBox With {.Bounds = New Rectangle(110, 252, 62, 20), .Enabled = False}
        Me.GridBoxG2 = New TextBox With {.Bounds = New Rectangle(180, 252, 62, 20), .Enabled = False}
        Me.GridBoxG3 = New TextBox With {.Bounds = New Rectangle(250, 252, 62, 20), .Enabled = False}
        Me.GridBoxG4 = New TextBox With {.Bounds = New Rectangle(320, 252, 62, 20), .Enabled = False}
        Me.GridBoxG5 = New TextBox With {.Bounds = New Rectangle(390, 252, 62, 20), .Enabled = False}
        Me.GridBoxG6 = New TextBox With {.Bounds = New Rectangle(460, 252, 62, 20), .Enabled = False}
        Me.GridBoxG7 = New TextBox With {.Bounds = New Rectangle(530, 252, 62, 20), .Enabled = False}
        Me.GridBoxG8 = New TextBox With {.Bounds = New Rectangle(600, 252, 62, 20), .Enabled = False}
        Me.GridBoxH1 = New TextBox With {.Bounds = New Rectangle(110, 279, 62, 20), .Enabled = False}
        Me.GridBoxH2 = New TextBox With {.Bounds = New Rectangle(180, 279, 62, 20), .Enabled = False}
        Me.GridBoxH3 = New TextBox With {.Bounds = New Rectangle(250, 279, 62, 20), .Enabled = False}
        Me.GridBoxH4 = New TextBox With {.Bounds = New Rectangle(320, 279, 62, 20), .Enabled = False}
        Me.GridBoxH5 = New TextBox With {.Bounds = New Rectangle(390, 279, 62, 20), .Enabled = False}
        Me.GridBoxH6 = New TextBox With {.Bounds = New Rectangle(460, 279, 62, 20), .Enabled = False}
        Me.GridBoxH7 = New TextBox With {.Bounds = New Rectangle(530, 279, 62, 20), .Enabled = False}
        Me.GridBoxH8 = New TextBox With {.Bounds = New Rectangle(600, 279, 62, 20), .Enabled = False}
        Me.GridBoxI1 = New TextBox With {.Bounds = New Rectangle(110, 306, 62, 20), .Enabled = False}
        Me.GridBoxI2 = New TextBox With {.Bounds = New Rectangle(180, 306, 62, 20), .Enabled = False}
        Me.GridBoxI3 = New TextBox With {.Bounds = New Rectangle(250, 306, 62, 20), .Enabled = False}
        Me.GridBoxI4 = New TextBox With {.Bounds = New Rectangle(320, 306, 62, 20), .Enabled = False}
        Me.GridBoxI5 = New TextBox With {.Bounds = New Rectangle(390, 306, 62, 20), .Enabled = False}
        Me.GridBoxI6 = New TextBox With {.Bounds = New Rectangle(460, 306, 62, 20), .Enabled = False}
        Me.GridBoxI7 = New TextBox With {.Bounds = New Rectangle(530, 306, 62, 20), .Enabled = False}
        Me.GridBoxI8 = New TextBox With {.Bounds = New Rectangle(600, 306, 62, 20), .Enabled = False}
        Me.GridBoxJ1 = New TextBox With {.Bounds = New Rectangle(110, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ2 = New TextBox With {.Bounds = New Rectangle(180, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ3 = New TextBox With {.Bounds = New Rectangle(250, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ4 = New TextBox With {.Bounds = New Rectangle(320, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ5 = New TextBox With {.Bounds = New Rectangle(390, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ6 = New TextBox With {.Bounds = New Rectangle(460, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ7 = New TextBox With {.Bounds = New Rectangle(530, 333, 62, 20), .Enabled = False}
        Me.GridBoxJ8 = New TextBox With {.Bounds = New Rectangle(600, 333, 62, 20), .Enabled = False}
        Me.GridBoxK1 = New TextBox With {.Bounds = New Rectangle(110, 360, 62, 20), .Enabled = False}
        Me.GridBoxK2 = New TextBox With {.Bounds = New Rectangle(180, 360, 62, 20), .Enabled = False}
        Me.GridBoxK3 = New TextBox With {.Bounds = New Rectangle(250, 360, 62, 20), .Enabled = False}
        Me.GridBoxK4 = New TextBox With {.Bounds = New Rectangle(320, 360, 62, 20), .Enabled = False}
        Me.GridBoxK5 = New TextBox With {.Bounds = New Rectangle(390, 360, 62, 20), .Enabled = False}
        Me.GridBoxK6 = New TextBox With {.Bounds = New Rectangle(460, 360, 62, 20), .Enabled = False}
        Me.GridBoxK7 = New TextBox With {.Bounds = New Rectangle(530, 360, 62, 20), .Enabled = False}
        Me.GridBoxK8 = New TextBox With {.Bounds = New Rectangle(600, 360, 62, 20), .Enabled = False}
        Me.GridBoxL1 = New TextBox With {.Bounds = New Rectangle(110, 387, 62, 20), .Enabled = False}
        Me.GridBoxL2 = New TextBox With {.Bounds = New Rectangle(180, 387, 62, 20), .Enabled = False}
        Me.GridBoxL3 = New TextBox With {.Bounds = New Rectangle(250, 387, 62, 20), .Enabled = False}
        Me.GridBoxL4 = New TextBox With {.Bounds = New Rectangle(320, 387, 62, 20), .Enabled = False}
        Me.GridBoxL5 = New TextBox With {.Bounds = New Rectangle(390, 387, 62, 20), .Enabled = False}
        Me.GridBoxL6 = New TextBox With {.Bounds = New Rectangle(460, 387, 62, 20), .Enabled = False}
        Me.GridBoxL7 = New TextBox With {.Bounds = New Rectangle(530, 387, 62, 20), .Enabled = False}
        Me.GridBoxL8 = New TextBox With {.Bounds = New Rectangle(600, 387, 62, 20), .Enabled = False}
        Me.PictureBox7 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label85 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Temperature control gains", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label86 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "Choose a preset, or check Advanced tuning to set the gains, then test them."}
        Me.GroupBox1 = New GroupBox With {.Bounds = New Rectangle(10, 60, 250, 285), .Text = "Presets (rows: Kp, columns: damping)"}
        Me.Label87 = New Label With {.Bounds = New Rectangle(3, 107, 32, 18), .Text = "2.0"}
        Me.Gain11 = New RadioButton With {.Bounds = New Rectangle(40, 105, 20, 20)}
        Me.Gain12 = New RadioButton With {.Bounds = New Rectangle(75, 105, 20, 20)}
        Me.Gain13 = New RadioButton With {.Bounds = New Rectangle(110, 105, 20, 20)}
        Me.Gain14 = New RadioButton With {.Bounds = New Rectangle(145, 105, 20, 20)}
        Me.Label88 = New Label With {.Bounds = New Rectangle(3, 139, 32, 18), .Text = "1.5"}
        Me.Gain21 = New RadioButton With {.Bounds = New Rectangle(40, 137, 20, 20)}
        Me.Gain22 = New RadioButton With {.Bounds = New Rectangle(75, 137, 20, 20)}
        Me.Gain23 = New RadioButton With {.Bounds = New Rectangle(110, 137, 20, 20)}
        Me.Gain24 = New RadioButton With {.Bounds = New Rectangle(145, 137, 20, 20)}
        Me.Label89 = New Label With {.Bounds = New Rectangle(3, 171, 32, 18), .Text = "1.0"}
        Me.Gain31 = New RadioButton With {.Bounds = New Rectangle(40, 169, 20, 20)}
        Me.Gain32 = New RadioButton With {.Bounds = New Rectangle(75, 169, 20, 20)}
        Me.Gain33 = New RadioButton With {.Bounds = New Rectangle(110, 169, 20, 20)}
        Me.Gain34 = New RadioButton With {.Bounds = New Rectangle(145, 169, 20, 20)}
        Me.Label90 = New Label With {.Bounds = New Rectangle(3, 203, 32, 18), .Text = "0.67"}
        Me.Gain41 = New RadioButton With {.Bounds = New Rectangle(40, 201, 20, 20)}
        Me.Gain42 = New RadioButton With {.Bounds = New Rectangle(75, 201, 20, 20)}
        Me.Gain43 = New RadioButton With {.Bounds = New Rectangle(110, 201, 20, 20)}
        Me.Gain44 = New RadioButton With {.Bounds = New Rectangle(145, 201, 20, 20)}
        Me.Label91 = New Label With {.Bounds = New Rectangle(43, 85, 20, 18), .Text = "1"}
        Me.Label92 = New Label With {.Bounds = New Rectangle(78, 85, 20, 18), .Text = "2"}
        Me.Label93 = New Label With {.Bounds = New Rectangle(113, 85, 20, 18), .Text = "3"}
        Me.Label94 = New Label With {.Bounds = New Rectangle(148, 85, 20, 18), .Text = "4"}
        Me.PLabel = New Label With {.Bounds = New Rectangle(280, 62, 200, 18), .Text = "Proportional gain (Kp)", .ForeColor = Color.Gray}
        Me.Proportional = New TrackBar With {.Bounds = New Rectangle(280, 80, 300, 45), .Minimum = KPMIN * PSCALE, .Maximum = KPMAX * PSCALE, .Value = KPMIN * PSCALE, .TickFrequency = (KPMAX * PSCALE - KPMIN * PSCALE) \ 10, .Enabled = False}
        Me.PLabelLow = New Label With {.Bounds = New Rectangle(285, 124, 60, 18), .Text = "0.25", .ForeColor = Color.Gray}
        Me.PLabelHigh = New Label With {.Bounds = New Rectangle(525, 124, 60, 18), .Text = "3.00", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.ILabel = New Label With {.Bounds = New Rectangle(280, 147, 200, 18), .Text = "Integral gain (Ki)", .ForeColor = Color.Gray}
        Me.Integral = New TrackBar With {.Bounds = New Rectangle(280, 165, 300, 45), .Minimum = KIMIN * ISCALE, .Maximum = KIMAX * ISCALE, .Value = KIMIN * ISCALE, .TickFrequency = (KIMAX * ISCALE - KIMIN * ISCALE) \ 10, .Enabled = False}
        Me.ILabelLow = New Label With {.Bounds = New Rectangle(285, 209, 60, 18), .Text = "1.5", .ForeColor = Color.Gray}
        Me.ILabelHigh = New Label With {.Bounds = New Rectangle(525, 209, 60, 18), .Text = "15", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.DLabel = New Label With {.Bounds = New Rectangle(280, 232, 200, 18), .Text = "Derivative gain (Kd)", .ForeColor = Color.Gray}
        Me.Derivative = New TrackBar With {.Bounds = New Rectangle(280, 250, 300, 45), .Minimum = KDMIN * DSCALE, .Maximum = KDMAX * DSCALE, .Value = KDMIN * DSCALE, .TickFrequency = (KDMAX * DSCALE - KDMIN * DSCALE) \ 10, .Enabled = False}
        Me.DLabelLow = New Label With {.Bounds = New Rectangle(285, 294, 60, 18), .Text = "50", .ForeColor = Color.Gray}
        Me.DLabelHigh = New Label With {.Bounds = New Rectangle(525, 294, 60, 18), .Text = "1200", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.AdvancedTuning = New CheckBox With {.Bounds = New Rectangle(280, 318, 200, 20), .Text = "Advanced tuning"}
        Me.Label18 = New Label With {.Bounds = New Rectangle(595, 92, 35, 18), .Text = "Kp ="}
        Me.PValue = New TextBox With {.Bounds = New Rectangle(635, 90, 60, 20), .Enabled = False}
        Me.Label19 = New Label With {.Bounds = New Rectangle(595, 177, 35, 18), .Text = "Ki ="}
        Me.IValue = New TextBox With {.Bounds = New Rectangle(635, 175, 60, 20), .Enabled = False}
        Me.Label20 = New Label With {.Bounds = New Rectangle(595, 262, 35, 18), .Text = "Kd ="}
        Me.DValue = New TextBox With {.Bounds = New Rectangle(635, 260, 60, 20), .Enabled = False}
        Me.TestGains = New Button With {.Bounds = New Rectangle(10, 360, 180, 28), .Text = "Test Temperature Gains"}
        Me.ProgressBar2 = New ProgressBar With {.Bounds = New Rectangle(200, 363, 300, 22)}
        Me.Label95 = New Label With {.Bounds = New Rectangle(10, 400, 200, 18), .Text = "Test results:"}
        Me.Label96 = New Label With {.Bounds = New Rectangle(10, 425, 230, 18), .Text = "Max CPU temperature overshoot (°C):"}
        Me.TOverMax = New TextBox With {.Bounds = New Rectangle(245, 423, 60, 20), .ReadOnly = True}
        Me.Label97 = New Label With {.Bounds = New Rectangle(10, 452, 230, 18), .Text = "Max duty cycle overshoot (%):"}
        Me.POverMax = New TextBox With {.Bounds = New Rectangle(245, 450, 60, 20), .ReadOnly = True}
        Me.Label98 = New Label With {.Bounds = New Rectangle(330, 440, 300, 18), .Text = "Smaller overshoots mean steadier control."}
        Me.PictureBox8 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label110 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "DTS specification parameters", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label111 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "Enter the processor's fan speed specification; each value is range-checked and written to the controller."}
        Me.GroupBox2 = New GroupBox With {.Bounds = New Rectangle(10, 62, 370, 215), .Text = "Thermal profile"}
        Me.Label47 = New Label With {.Bounds = New Rectangle(8, 24, 205, 18), .Text = "Intercept at Tcontrol (C/W):"}
        Me.DTSIntTc = New TextBox With {.Bounds = New Rectangle(215, 22, 70, 20)}
        Me.Label52 = New Label With {.Bounds = New Rectangle(290, 24, 70, 18), .Text = "0 to 3"}
        Me.Label48 = New Label With {.Bounds = New Rectangle(8, 50, 205, 18), .Text = "Slope at Tcontrol (C/W per °C):"}
        Me.DTSSlopeTc = New TextBox With {.Bounds = New Rectangle(215, 48, 70, 20)}
        Me.Label53 = New Label With {.Bounds = New Rectangle(290, 50, 70, 18), .Text = "0 to 0.1"}
        Me.Label49 = New Label With {.Bounds = New Rectangle(8, 76, 205, 18), .Text = "Intercept at throttle - 1 (C/W):"}
        Me.DTSIntNeg1 = New TextBox With {.Bounds = New Rectangle(215, 74, 70, 20)}
        Me.Label64 = New Label With {.Bounds = New Rectangle(290, 76, 70, 18), .Text = "0 to 3"}
        Me.Label50 = New Label With {.Bounds = New Rectangle(8, 102, 205, 18), .Text = "Slope at throttle - 1 (C/W per °C):"}
        Me.DTSSlopeNeg1 = New TextBox With {.Bounds = New Rectangle(215, 100, 70, 20)}
        Me.Label65 = New Label With {.Bounds = New Rectangle(290, 102, 70, 18), .Text = "0 to 0.1"}
        Me.Label51 = New Label With {.Bounds = New Rectangle(8, 128, 205, 18), .Text = "Max ambient temperature (°C):"}
        Me.DTSMaxAmbTemp = New TextBox With {.Bounds = New Rectangle(215, 126, 70, 20)}
        Me.Label66 = New Label With {.Bounds = New Rectangle(290, 128, 70, 18), .Text = "20 to 50"}
        Me.Label70 = New Label With {.Bounds = New Rectangle(8, 156, 200, 18), .Text = "Associated with:"}
        Me.Label67 = New Label With {.Bounds = New Rectangle(8, 180, 100, 18), .Text = "Ambient sensor:"}
        Me.DTSAssocTempMonitor = New ComboBox With {.Bounds = New Rectangle(110, 178, 100, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.Label68 = New Label With {.Bounds = New Rectangle(218, 180, 35, 18), .Text = "Fan:"}
        Me.DTSAssocFC = New ComboBox With {.Bounds = New Rectangle(255, 178, 100, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.GroupBox3 = New GroupBox With {.Bounds = New Rectangle(390, 62, 360, 215), .Text = "Fan speed points"}
        Me.Label71 = New Label With {.Bounds = New Rectangle(10, 20, 40, 18), .Text = "Point"}
        Me.Label72 = New Label With {.Bounds = New Rectangle(60, 20, 110, 18), .Text = "Psi_ca"}
        Me.Label75 = New Label With {.Bounds = New Rectangle(200, 20, 110, 18), .Text = "Fan speed"}
        Me.Label77 = New Label With {.Bounds = New Rectangle(20, 42, 30, 18), .Text = "1"}
        Me.DTSPsi1 = New TextBox With {.Bounds = New Rectangle(60, 40, 70, 20)}
        Me.Label78 = New Label With {.Bounds = New Rectangle(135, 42, 40, 18), .Text = "C/W"}
        Me.DTSRPM1 = New TextBox With {.Bounds = New Rectangle(200, 40, 70, 20)}
        Me.Label79 = New Label With {.Bounds = New Rectangle(275, 42, 40, 18), .Text = "RPM"}
        Me.Label80 = New Label With {.Bounds = New Rectangle(20, 69, 30, 18), .Text = "2"}
        Me.DTSPsi2 = New TextBox With {.Bounds = New Rectangle(60, 67, 70, 20)}
        Me.Label81 = New Label With {.Bounds = New Rectangle(135, 69, 40, 18), .Text = "C/W"}
        Me.DTSRPM2 = New TextBox With {.Bounds = New Rectangle(200, 67, 70, 20)}
        Me.Label82 = New Label With {.Bounds = New Rectangle(275, 69, 40, 18), .Text = "RPM"}
        Me.Label83 = New Label With {.Bounds = New Rectangle(20, 96, 30, 18), .Text = "3"}
        Me.DTSPsi3 = New TextBox With {.Bounds = New Rectangle(60, 94, 70, 20)}
        Me.Label84 = New Label With {.Bounds = New Rectangle(135, 96, 40, 18), .Text = "C/W"}
        Me.DTSRPM3 = New TextBox With {.Bounds = New Rectangle(200, 94, 70, 20)}
        Me.Label100 = New Label With {.Bounds = New Rectangle(275, 96, 40, 18), .Text = "RPM"}
        Me.Label101 = New Label With {.Bounds = New Rectangle(20, 123, 30, 18), .Text = "4"}
        Me.DTSPsi4 = New TextBox With {.Bounds = New Rectangle(60, 121, 70, 20)}
        Me.Label102 = New Label With {.Bounds = New Rectangle(135, 123, 40, 18), .Text = "C/W"}
        Me.DTSRPM4 = New TextBox With {.Bounds = New Rectangle(200, 121, 70, 20)}
        Me.Label103 = New Label With {.Bounds = New Rectangle(275, 123, 40, 18), .Text = "RPM"}
        Me.Label104 = New Label With {.Bounds = New Rectangle(20, 150, 30, 18), .Text = "5"}
        Me.DTSPsi5 = New TextBox With {.Bounds = New Rectangle(60, 148, 70, 20)}
        Me.Label105 = New Label With {.Bounds = New Rectangle(135, 150, 40, 18), .Text = "C/W"}
        Me.DTSRPM5 = New TextBox With {.Bounds = New Rectangle(200, 148, 70, 20)}
        Me.Label106 = New Label With {.Bounds = New Rectangle(275, 150, 40, 18), .Text = "RPM"}
        Me.Label107 = New Label With {.Bounds = New Rectangle(20, 177, 30, 18), .Text = "6"}
        Me.DTSPsi6 = New TextBox With {.Bounds = New Rectangle(60, 175, 70, 20)}
        Me.Label108 = New Label With {.Bounds = New Rectangle(135, 177, 40, 18), .Text = "C/W"}
        Me.DTSRPM6 = New TextBox With {.Bounds = New Rectangle(200, 175, 70, 20)}
        Me.Label109 = New Label With {.Bounds = New Rectangle(275, 177, 40, 18), .Text = "RPM"}
        Me.Panel12 = New Panel With {.Bounds = New Rectangle(10, 290, 740, 120), .BorderStyle = BorderStyle.FixedSingle}
        Me.Label112 = New Label With {.Bounds = New Rectangle(8, 6, 400, 18), .Text = "Ambient sensor reading and correction"}
        Me.Label7 = New Label With {.Bounds = New Rectangle(8, 34, 170, 18), .Text = "Fan speed (RPM):"}
        Me.DTSFanSpeed = New TextBox With {.Bounds = New Rectangle(180, 32, 70, 20), .ReadOnly = True}
        Me.Label10 = New Label With {.Bounds = New Rectangle(8, 62, 170, 18), .Text = "Ambient temperature (°C):"}
        Me.DTSAmbTemp = New TextBox With {.Bounds = New Rectangle(180, 60, 70, 20), .ReadOnly = True}
        Me.Label13 = New Label With {.Bounds = New Rectangle(300, 34, 160, 18), .Text = "Correction slope:"}
        Me.TempCorrSlope = New TextBox With {.Bounds = New Rectangle(465, 32, 70, 20)}
        Me.Label11 = New Label With {.Bounds = New Rectangle(540, 34, 120, 18), .Text = "-10 to 10"}
        Me.Label14 = New Label With {.Bounds = New Rectangle(300, 62, 160, 18), .Text = "Correction offset (°C):"}
        Me.TempCorrOffset = New TextBox With {.Bounds = New Rectangle(465, 60, 70, 20)}
        Me.Label12 = New Label With {.Bounds = New Rectangle(540, 62, 120, 18), .Text = "-128 to 128"}
        Me.PictureBox9 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label15 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "DTS fan speed control gains", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.Label16 = New Label With {.Bounds = New Rectangle(10, 40, 680, 18), .Text = "Choose a preset, or check Advanced tuning to set the RPM gains, then test them."}
        Me.GroupBox4 = New GroupBox With {.Bounds = New Rectangle(10, 60, 250, 285), .Text = "Presets (rows: Kp, columns: damping)"}
        Me.Label17 = New Label With {.Bounds = New Rectangle(3, 107, 32, 18), .Text = "2.0"}
        Me.DTSGain11 = New RadioButton With {.Bounds = New Rectangle(35, 105, 20, 20)}
        Me.DTSGain12 = New RadioButton With {.Bounds = New Rectangle(70, 105, 20, 20)}
        Me.DTSGain13 = New RadioButton With {.Bounds = New Rectangle(105, 105, 20, 20)}
        Me.DTSGain14 = New RadioButton With {.Bounds = New Rectangle(140, 105, 20, 20)}
        Me.Label21 = New Label With {.Bounds = New Rectangle(3, 139, 32, 18), .Text = "1.5"}
        Me.DTSGain21 = New RadioButton With {.Bounds = New Rectangle(35, 137, 20, 20)}
        Me.DTSGain22 = New RadioButton With {.Bounds = New Rectangle(70, 137, 20, 20)}
        Me.DTSGain23 = New RadioButton With {.Bounds = New Rectangle(105, 137, 20, 20)}
        Me.DTSGain24 = New RadioButton With {.Bounds = New Rectangle(140, 137, 20, 20)}
        Me.Label33 = New Label With {.Bounds = New Rectangle(3, 171, 32, 18), .Text = "1.0"}
        Me.DTSGain31 = New RadioButton With {.Bounds = New Rectangle(35, 169, 20, 20)}
        Me.DTSGain32 = New RadioButton With {.Bounds = New Rectangle(70, 169, 20, 20)}
        Me.DTSGain33 = New RadioButton With {.Bounds = New Rectangle(105, 169, 20, 20)}
        Me.DTSGain34 = New RadioButton With {.Bounds = New Rectangle(140, 169, 20, 20)}
        Me.Label34 = New Label With {.Bounds = New Rectangle(3, 203, 32, 18), .Text = "0.67"}
        Me.DTSGain41 = New RadioButton With {.Bounds = New Rectangle(35, 201, 20, 20)}
        Me.DTSGain42 = New RadioButton With {.Bounds = New Rectangle(70, 201, 20, 20)}
        Me.DTSGain43 = New RadioButton With {.Bounds = New Rectangle(105, 201, 20, 20)}
        Me.DTSGain44 = New RadioButton With {.Bounds = New Rectangle(140, 201, 20, 20)}
        Me.Label35 = New Label With {.Bounds = New Rectangle(38, 85, 20, 18), .Text = "1"}
        Me.Label36 = New Label With {.Bounds = New Rectangle(73, 85, 20, 18), .Text = "2"}
        Me.Label37 = New Label With {.Bounds = New Rectangle(108, 85, 20, 18), .Text = "3"}
        Me.Label38 = New Label With {.Bounds = New Rectangle(143, 85, 20, 18), .Text = "4"}
        Me.PrpmLabel = New Label With {.Bounds = New Rectangle(280, 62, 200, 18), .Text = "Proportional gain (Kp)", .ForeColor = Color.Gray}
        Me.ProportionalRPM = New TrackBar With {.Bounds = New Rectangle(280, 80, 300, 45), .Minimum = KPMIN * PSCALE, .Maximum = KPMAX * PSCALE, .Value = KPMIN * PSCALE, .TickFrequency = (KPMAX * PSCALE - KPMIN * PSCALE) \ 10, .Enabled = False}
        Me.PrpmLabelLow = New Label With {.Bounds = New Rectangle(285, 124, 60, 18), .Text = "0.25", .ForeColor = Color.Gray}
        Me.PrpmLabelHigh = New Label With {.Bounds = New Rectangle(525, 124, 60, 18), .Text = "3.00", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.IrpmLabel = New Label With {.Bounds = New Rectangle(280, 147, 200, 18), .Text = "Integral gain (Ki)", .ForeColor = Color.Gray}
        Me.IntegralRPM = New TrackBar With {.Bounds = New Rectangle(280, 165, 300, 45), .Minimum = KIMIN * ISCALE, .Maximum = KIMAX * ISCALE, .Value = KIMIN * ISCALE, .TickFrequency = (KIMAX * ISCALE - KIMIN * ISCALE) \ 10, .Enabled = False}
        Me.IrpmLabelLow = New Label With {.Bounds = New Rectangle(285, 209, 60, 18), .Text = "1.5", .ForeColor = Color.Gray}
        Me.IrpmLabelHigh = New Label With {.Bounds = New Rectangle(525, 209, 60, 18), .Text = "15", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.DrpmLabel = New Label With {.Bounds = New Rectangle(280, 232, 200, 18), .Text = "Derivative gain (Kd)", .ForeColor = Color.Gray}
        Me.DerivativeRPM = New TrackBar With {.Bounds = New Rectangle(280, 250, 300, 45), .Minimum = KDMIN * DSCALE, .Maximum = KDMAX * DSCALE, .Value = KDMIN * DSCALE, .TickFrequency = (KDMAX * DSCALE - KDMIN * DSCALE) \ 10, .Enabled = False}
        Me.DrpmLabelLow = New Label With {.Bounds = New Rectangle(285, 294, 60, 18), .Text = "50", .ForeColor = Color.Gray}
        Me.DrpmLabelHigh = New Label With {.Bounds = New Rectangle(525, 294, 60, 18), .Text = "1200", .ForeColor = Color.Gray, .TextAlign = ContentAlignment.TopRight}
        Me.DTSAdvancedTuning = New CheckBox With {.Bounds = New Rectangle(280, 318, 200, 20), .Text = "Advanced tuning"}
        Me.PrpmValue = New TextBox With {.Bounds = New Rectangle(635, 90, 60, 20)}
        Me.IrpmValue = New TextBox With {.Bounds = New Rectangle(635, 175, 60, 20)}
        Me.DrpmValue = New TextBox With {.Bounds = New Rectangle(635, 260, 60, 20)}
        Me.TestDTSGains = New Button With {.Bounds = New Rectangle(10, 360, 180, 28), .Text = "Test DTS RPM Gains"}
        Me.DTSProgressBar2 = New ProgressBar With {.Bounds = New Rectangle(200, 363, 300, 22)}
        Me.Panel9 = New Panel With {.Bounds = New Rectangle(10, 395, 600, 82), .BorderStyle = BorderStyle.FixedSingle}
        Me.Label40 = New Label With {.Bounds = New Rectangle(5, 4, 200, 18), .Text = "Test results:"}
        Me.Label41 = New Label With {.Bounds = New Rectangle(5, 28, 170, 18), .Text = "Max RPM overshoot:"}
        Me.RpmOvershoot = New TextBox With {.Bounds = New Rectangle(180, 26, 70, 20), .ReadOnly = True}
        Me.Label46 = New Label With {.Bounds = New Rectangle(255, 28, 40, 18), .Text = "RPM"}
        Me.Label42 = New Label With {.Bounds = New Rectangle(5, 54, 170, 18), .Text = "Average RPM error:"}
        Me.RPMAve = New TextBox With {.Bounds = New Rectangle(180, 52, 70, 20), .ReadOnly = True}
        Me.Label44 = New Label With {.Bounds = New Rectangle(255, 54, 40, 18), .Text = "RPM"}
        Me.Label43 = New Label With {.Bounds = New Rectangle(310, 28, 130, 18), .Text = "At or over throttle:"}
        Me.Throttled = New TextBox With {.Bounds = New Rectangle(445, 26, 60, 20), .ReadOnly = True}
        Me.Label39 = New Label With {.Bounds = New Rectangle(510, 28, 60, 18), .Text = "samples"}
        Me.PictureBox10 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Label99 = New Label With {.Bounds = New Rectangle(10, 8, 700, 26), .Text = "Finish", .Font = New Font(Font.FontFamily, 13, FontStyle.Bold)}
        Me.MEUpdate = New CheckBox With {.Bounds = New Rectangle(20, 60, 400, 20), .Text = "Save the settings to the controller"}
        Me.INIUpdate = New CheckBox With {.Bounds = New Rectangle(20, 90, 400, 20), .Text = "Save the settings to the .ini file"}
        Me.NewINI = New CheckBox With {.Bounds = New Rectangle(20, 120, 400, 20), .Text = "Save the settings to a new .ini file"}
        Me.FinishButton = New Button With {.Bounds = New Rectangle(20, 165, 120, 28), .Text = "Finish"}
        Me.PictureBox11 = New PictureBox With {.Bounds = New Rectangle(690, 8, 60, 40)}
        Me.Sensor1Use.Items.AddRange(SensorUsages)
        Me.Sensor2Use.Items.AddRange(SensorUsages)
        Me.Sensor3Use.Items.AddRange(SensorUsages)
        Me.Sensor4Use.Items.AddRange(SensorUsages)
        Me.Sensor5Use.Items.AddRange(SensorUsages)
        Me.Sensor6Use.Items.AddRange(SensorUsages)
        Me.Sensor7Use.Items.AddRange(SensorUsages)
        Me.Sensor8Use.Items.AddRange(SensorUsages)
        Me.Sensor9Use.Items.AddRange(SensorUsages)
        Me.Sensor10Use.Items.AddRange(SensorUsages)
        Me.Sensor11Use.Items.AddRange(SensorUsages)
        Me.Sensor12Use.Items.AddRange(SensorUsages)
        Me.Fan1Use.Items.AddRange(FanUsages)
        Me.Fan2Use.Items.AddRange(FanUsages)
        Me.Fan3Use.Items.AddRange(FanUsages)
        Me.Fan4Use.Items.AddRange(FanUsages)
        Me.Fan5Use.Items.AddRange(FanUsages)
        Me.Fan6Use.Items.AddRange(FanUsages)
        Me.Fan7Use.Items.AddRange(FanUsages)
        Me.Fan8Use.Items.AddRange(FanUsages)
        Me.FC1Use.Items.AddRange(FanUsages)
        Me.Fan1Mode.Items.AddRange(Modes)
        Me.Fan1SigFreq.Items.AddRange(Frequencies)
        Me.FC2Use.Items.AddRange(FanUsages)
        Me.Fan2Mode.Items.AddRange(Modes)
        Me.Fan2SigFreq.Items.AddRange(Frequencies)
        Me.FC3Use.Items.AddRange(FanUsages)
        Me.Fan3Mode.Items.AddRange(Modes)
        Me.Fan3SigFreq.Items.AddRange(Frequencies)
        Me.FC4Use.Items.AddRange(FanUsages)
        Me.Fan4Mode.Items.AddRange(Modes)
        Me.Fan4SigFreq.Items.AddRange(Frequencies)
        Me.FC5Use.Items.AddRange(FanUsages)
        Me.Fan5Mode.Items.AddRange(Modes)
        Me.Fan5SigFreq.Items.AddRange(Frequencies)
        Me.FC6Use.Items.AddRange(FanUsages)
        Me.Fan6Mode.Items.AddRange(Modes)
        Me.Fan6SigFreq.Items.AddRange(Frequencies)
        Me.FC7Use.Items.AddRange(FanUsages)
        Me.Fan7Mode.Items.AddRange(Modes)
        Me.Fan7SigFreq.Items.AddRange(Frequencies)
        Me.FC8Use.Items.AddRange(FanUsages)
        Me.Fan8Mode.Items.AddRange(Modes)
        Me.Fan8SigFreq.Items.AddRange(Frequencies)
        Me.WeightingUnits.Items.AddRange({"Sound Power (BA)", "Sound Pressure (dB)", "Relative Loudness (%)", "No Acoustic Data"})
        Me.Controls.AddRange(New Control() {Me.pnlIntro, Me.pnlStartup, Me.pnlTempSettings, Me.pnlFanSettings, Me.pnlFCSettings, Me.pnlWeighting, Me.pnlWeightCalc, Me.pnlResults, _
            Me.pnlGainTune, Me.pnlDTSParams, Me.pnlDTSGainTune, Me.pnlFinished, Me.LineBase, Me.BackButton, Me.NextButton})
        Me.pnlIntro.Controls.AddRange(New Control() {Me.Label55, Me.Line2A, Me.Label113, Me.TextBox1, Me.PictureBox1})
        Me.pnlStartup.Controls.AddRange(New Control() {Me.Label69, Me.Label73, Me.Label76, Me.ScreenSaver, Me.INIfileYN, Me.Label2, Me.INIFile, Me.INIBrowseButton, _
            Me.LogYN, Me.Label3, Me.LogFile, Me.LogBrowseButton, Me.DTSYN, Me.DTSiniYN, Me.DTSLabel, Me.DTSPath, _
            Me.DTSBrowse, Me.DTSLogFileLabel, Me.DTSLogFile, Me.PictureBox12})
        Me.pnlTempSettings.Controls.AddRange(New Control() {Me.lblTitle1, Me.Label5, Me.Label6, Me.Label8, Me.Label9, Me.Sensor1Enable, Me.Sensor1Label1, Me.Sensor1Use, _
            Me.Sensor1TempLimit, Me.Sensor1TempLabel, Me.Sensor2Enable, Me.Sensor2Label1, Me.Sensor2Use, Me.Sensor2TempLimit, Me.Sensor2TempLabel, Me.Sensor3Enable, _
            Me.Sensor3Label1, Me.Sensor3Use, Me.Sensor3TempLimit, Me.Sensor3TempLabel, Me.Sensor4Enable, Me.Sensor4Label1, Me.Sensor4Use, Me.Sensor4TempLimit, _
            Me.Sensor4TempLabel, Me.Sensor5Enable, Me.Sensor5Label1, Me.Sensor5Use, Me.Sensor5TempLimit, Me.Sensor5TempLabel, Me.Sensor6Enable, Me.Sensor6Label1, _
            Me.Sensor6Use, Me.Sensor6TempLimit, Me.Sensor6TempLabel, Me.Sensor7Enable, Me.Sensor7Label1, Me.Sensor7Use, Me.Sensor7TempLimit, Me.Sensor7TempLabel, _
            Me.Sensor8Enable, Me.Sensor8Label1, Me.Sensor8Use, Me.Sensor8TempLimit, Me.Sensor8TempLabel, Me.Sensor9Enable, Me.Sensor9Label1, Me.Sensor9Use, _
            Me.Sensor9TempLimit, Me.Sensor9TempLabel, Me.Sensor10Enable, Me.Sensor10Label1, Me.Sensor10Use, Me.Sensor10TempLimit, Me.Sensor10TempLabel, Me.Sensor11Enable, _
            Me.Sensor11Label1, Me.Sensor11Use, Me.Sensor11TempLimit, Me.Sensor11TempLabel, Me.Sensor12Enable, Me.Sensor12Label1, Me.Sensor12Use, Me.Sensor12TempLimit, _
            Me.Sensor12TempLabel, Me.PictureBox2})
        Me.pnlFanSettings.Controls.AddRange(New Control() {Me.Label4, Me.Label45, Me.Label25, Me.Label26, Me.Label27, Me.Fan1Enable, Me.Fan1Label1, Me.Fan1Use, _
            Me.Fan2Enable, Me.Fan2Label1, Me.Fan2Use, Me.Fan3Enable, Me.Fan3Label1, Me.Fan3Use, Me.Fan4Enable, Me.Fan4Label1, _
            Me.Fan4Use, Me.Fan5Enable, Me.Fan5Label1, Me.Fan5Use, Me.Fan6Enable, Me.Fan6Label1, Me.Fan6Use, Me.Fan7Enable, _
            Me.Fan7Label1, Me.Fan7Use, Me.Fan8Enable, Me.Fan8Label1, Me.Fan8Use, Me.PictureBox3})
        Me.pnlFCSettings.Controls.AddRange(New Control() {Me.Label22, Me.Label23, Me.Label24, Me.Label28, Me.Label1, Me.Label29, Me.Label30, Me.Label31, _
            Me.Label32, Me.Line1, Me.FC1Enable, Me.FC1Label4, Me.FC1Use, Me.Fan1Mode, Me.Fan1SigFreq, Me.Fan1MinDC, _
            Me.FC1Label1, Me.Fan1OnDC, Me.FC1Label2, Me.Fan1MaxDC, Me.FC1Label3, Me.FC2Enable, Me.FC2Label4, Me.FC2Use, _
            Me.Fan2Mode, Me.Fan2SigFreq, Me.Fan2MinDC, Me.FC2Label1, Me.Fan2OnDC, Me.FC2Label2, Me.Fan2MaxDC, Me.FC2Label3, _
            Me.FC3Enable, Me.FC3Label4, Me.FC3Use, Me.Fan3Mode, Me.Fan3SigFreq, Me.Fan3MinDC, Me.FC3Label1, Me.Fan3OnDC, _
            Me.FC3Label2, Me.Fan3MaxDC, Me.FC3Label3, Me.FC4Enable, Me.FC4Label4, Me.FC4Use, Me.Fan4Mode, Me.Fan4SigFreq, _
            Me.Fan4MinDC, Me.FC4Label1, Me.Fan4OnDC, Me.FC4Label2, Me.Fan4MaxDC, Me.FC4Label3, Me.FC5Enable, Me.FC5Label4, _
            Me.FC5Use, Me.Fan5Mode, Me.Fan5SigFreq, Me.Fan5MinDC, Me.FC5Label1, Me.Fan5OnDC, Me.FC5Label2, Me.Fan5MaxDC, _
            Me.FC5Label3, Me.FC6Enable, Me.FC6Label4, Me.FC6Use, Me.Fan6Mode, Me.Fan6SigFreq, Me.Fan6MinDC, Me.FC6Label1, _
            Me.Fan6OnDC, Me.FC6Label2, Me.Fan6MaxDC, Me.FC6Label3, Me.FC7Enable, Me.FC7Label4, Me.FC7Use, Me.Fan7Mode, _
            Me.Fan7SigFreq, Me.Fan7MinDC, Me.FC7Label1, Me.Fan7OnDC, Me.FC7Label2, Me.Fan7MaxDC, Me.FC7Label3, Me.FC8Enable, _
            Me.FC8Label4, Me.FC8Use, Me.Fan8Mode, Me.Fan8SigFreq, Me.Fan8MinDC, Me.FC8Label1, Me.Fan8OnDC, Me.FC8Label2, _
            Me.Fan8MaxDC, Me.FC8Label3, Me.Line1A, Me.Label54, Me.Panel1, Me.Panel2, Me.Panel3, Me.Panel4, _
            Me.Panel5, Me.Panel6, Me.Panel7, Me.Panel8, Me.PictureBox4})
        Me.pnlWeighting.Controls.AddRange(New Control() {Me.Label57, Me.Label56, Me.Label74, Me.WeightingUnits, Me.Fan1Label2, Me.FanWeight1, Me.Units37, Me.Fan2Label2, _
            Me.FanWeight2, Me.Units38, Me.Fan3Label2, Me.FanWeight3, Me.Units39, Me.Fan4Label2, Me.FanWeight4, Me.Units40, _
            Me.Fan5Label2, Me.FanWeight5, Me.Units41, Me.Fan6Label2, Me.FanWeight6, Me.Units42, Me.Fan7Label2, Me.FanWeight7, _
            Me.Units43, Me.Fan8Label2, Me.FanWeight8, Me.Units44, Me.Label58, Me.TAmbient, Me.Label59, Me.PictureBox5})
        Me.pnlWeightCalc.Controls.AddRange(New Control() {Me.Label61, Me.Label60, Me.Status1, Me.ProgressBar1, Me.CalculateButton, Me.PictureBox6})
        Me.pnlResults.Controls.AddRange(New Control() {Me.Label62, Me.Label63, Me.Fan1Label3, Me.Fan2Label3, Me.Fan3Label3, Me.Fan4Label3, Me.Fan5Label3, Me.Fan6Label3, _
            Me.Fan7Label3, Me.Fan8Label3, Me.Sensor1Label2, Me.Sensor2Label2, Me.Sensor3Label2, Me.Sensor4Label2, Me.Sensor5Label2, Me.Sensor6Label2, _
            Me.Sensor7Label2, Me.Sensor8Label2, Me.Sensor9Label2, Me.Sensor10Label2, Me.Sensor11Label2, Me.Sensor12Label2, Me.GridBoxA1, Me.GridBoxA2, _
            Me.GridBoxA3, Me.GridBoxA4, Me.GridBoxA5, Me.GridBoxA6, Me.GridBoxA7, Me.GridBoxA8, Me.GridBoxB1, Me.GridBoxB2, _
            Me.GridBoxB3, Me.GridBoxB4, Me.GridBoxB5, Me.GridBoxB6, Me.GridBoxB7, Me.GridBoxB8, Me.GridBoxC1, Me.GridBoxC2, _
            Me.GridBoxC3, Me.GridBoxC4, Me.GridBoxC5, Me.GridBoxC6, Me.GridBoxC7, Me.GridBoxC8, Me.GridBoxD1, Me.GridBoxD2, _
            Me.GridBoxD3, Me.GridBoxD4, Me.GridBoxD5, Me.GridBoxD6, Me.GridBoxD7, Me.GridBoxD8, Me.GridBoxE1, Me.GridBoxE2, _
            Me.GridBoxE3, Me.GridBoxE4, Me.GridBoxE5, Me.GridBoxE6, Me.GridBoxE7, Me.GridBoxE8, Me.GridBoxF1, Me.GridBoxF2, _
            Me.GridBoxF3, Me.GridBoxF4, Me.GridBoxF5, Me.GridBoxF6, Me.GridBoxF7, Me.GridBoxF8, Me.GridBoxG1, Me.GridBoxG2, _
            Me.GridBoxG3, Me.GridBoxG4, Me.GridBoxG5, Me.GridBoxG6, Me.GridBoxG7, Me.GridBoxG8, Me.GridBoxH1, Me.GridBoxH2, _
            Me.GridBoxH3, Me.GridBoxH4, Me.GridBoxH5, Me.GridBoxH6, Me.GridBoxH7, Me.GridBoxH8, Me.GridBoxI1, Me.GridBoxI2, _
            Me.GridBoxI3, Me.GridBoxI4, Me.GridBoxI5, Me.GridBoxI6, Me.GridBoxI7, Me.GridBoxI8, Me.GridBoxJ1, Me.GridBoxJ2, _
            Me.GridBoxJ3, Me.GridBoxJ4, Me.GridBoxJ5, Me.GridBoxJ6, Me.GridBoxJ7, Me.GridBoxJ8, Me.GridBoxK1, Me.GridBoxK2, _
            Me.GridBoxK3, Me.GridBoxK4, Me.GridBoxK5, Me.GridBoxK6, Me.GridBoxK7, Me.GridBoxK8, Me.GridBoxL1, Me.GridBoxL2, _
            Me.GridBoxL3, Me.GridBoxL4, Me.GridBoxL5, Me.GridBoxL6, Me.GridBoxL7, Me.GridBoxL8, Me.PictureBox7})
        Me.pnlGainTune.Controls.AddRange(New Control() {Me.Label85, Me.Label86, Me.GroupBox1, Me.PLabel, Me.Proportional, Me.PLabelLow, Me.PLabelHigh, Me.ILabel, _
            Me.Integral, Me.ILabelLow, Me.ILabelHigh, Me.DLabel, Me.Derivative, Me.DLabelLow, Me.DLabelHigh, Me.AdvancedTuning, _
            Me.Label18, Me.PValue, Me.Label19, Me.IValue, Me.Label20, Me.DValue, Me.TestGains, Me.ProgressBar2, _
            Me.Label95, Me.Label96, Me.TOverMax, Me.Label97, Me.POverMax, Me.Label98, Me.PictureBox8})
        Me.pnlDTSParams.Controls.AddRange(New Control() {Me.Label110, Me.Label111, Me.GroupBox2, Me.GroupBox3, Me.Panel12, Me.PictureBox9})
        Me.pnlDTSGainTune.Controls.AddRange(New Control() {Me.Label15, Me.Label16, Me.GroupBox4, Me.PrpmLabel, Me.ProportionalRPM, Me.PrpmLabelLow, Me.PrpmLabelHigh, Me.IrpmLabel, _
            Me.IntegralRPM, Me.IrpmLabelLow, Me.IrpmLabelHigh, Me.DrpmLabel, Me.DerivativeRPM, Me.DrpmLabelLow, Me.DrpmLabelHigh, Me.DTSAdvancedTuning, _
            Me.PrpmValue, Me.IrpmValue, Me.DrpmValue, Me.TestDTSGains, Me.DTSProgressBar2, Me.Panel9, Me.PictureBox10})
        Me.pnlFinished.Controls.AddRange(New Control() {Me.Label99, Me.MEUpdate, Me.INIUpdate, Me.NewINI, Me.FinishButton, Me.PictureBox11})
        Me.GroupBox1.Controls.AddRange(New Control() {Me.Label87, Me.Gain11, Me.Gain12, Me.Gain13, Me.Gain14, Me.Label88, Me.Gain21, Me.Gain22, _
            Me.Gain23, Me.Gain24, Me.Label89, Me.Gain31, Me.Gain32, Me.Gain33, Me.Gain34, Me.Label90, _
            Me.Gain41, Me.Gain42, Me.Gain43, Me.Gain44, Me.Label91, Me.Label92, Me.Label93, Me.Label94})
        Me.GroupBox2.Controls.AddRange(New Control() {Me.Label47, Me.DTSIntTc, Me.Label52, Me.Label48, Me.DTSSlopeTc, Me.Label53, Me.Label49, Me.DTSIntNeg1, _
            Me.Label64, Me.Label50, Me.DTSSlopeNeg1, Me.Label65, Me.Label51, Me.DTSMaxAmbTemp, Me.Label66, Me.Label70, _
            Me.Label67, Me.DTSAssocTempMonitor, Me.Label68, Me.DTSAssocFC})
        Me.GroupBox3.Controls.AddRange(New Control() {Me.Label71, Me.Label72, Me.Label75, Me.Label77, Me.DTSPsi1, Me.Label78, Me.DTSRPM1, Me.Label79, _
            Me.Label80, Me.DTSPsi2, Me.Label81, Me.DTSRPM2, Me.Label82, Me.Label83, Me.DTSPsi3, Me.Label84, _
            Me.DTSRPM3, Me.Label100, Me.Label101, Me.DTSPsi4, Me.Label102, Me.DTSRPM4, Me.Label103, Me.Label104, _
            Me.DTSPsi5, Me.Label105, Me.DTSRPM5, Me.Label106, Me.Label107, Me.DTSPsi6, Me.Label108, Me.DTSRPM6, _
            Me.Label109})
        Me.GroupBox4.Controls.AddRange(New Control() {Me.Label17, Me.DTSGain11, Me.DTSGain12, Me.DTSGain13, Me.DTSGain14, Me.Label21, Me.DTSGain21, Me.DTSGain22, _
            Me.DTSGain23, Me.DTSGain24, Me.Label33, Me.DTSGain31, Me.DTSGain32, Me.DTSGain33, Me.DTSGain34, Me.Label34, _
            Me.DTSGain41, Me.DTSGain42, Me.DTSGain43, Me.DTSGain44, Me.Label35, Me.Label36, Me.Label37, Me.Label38})
        Me.Panel12.Controls.AddRange(New Control() {Me.Label112, Me.Label7, Me.DTSFanSpeed, Me.Label10, Me.DTSAmbTemp, Me.Label13, Me.TempCorrSlope, Me.Label11, _
            Me.Label14, Me.TempCorrOffset, Me.Label12})
        Me.Panel9.Controls.AddRange(New Control() {Me.Label40, Me.Label41, Me.RpmOvershoot, Me.Label46, Me.Label42, Me.RPMAve, Me.Label44, Me.Label43, _
            Me.Throttled, Me.Label39})
        Me.WeightingUnits.SelectedIndex = 3
        Me.ClientSize = New Size(780, 540)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Fan and Thermal Tuning Wizard"
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region "Start-up and page navigation"
    ''' <summary>
    ''' Reads the device counts, builds the control arrays the handlers index (1-based, as they
    ''' use them), points the plot indices at frmPlot's limit lines and cursors, and shows page 1.
    ''' </summary>
    Private Sub frmWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lists the 96 grid boxes row by row: rows A to L are sensors 1 to 12, and columns 1 to 8
        ' within each row are the controllers. This lets the loop below turn a row and column into
        ' a flat index.
        Dim GridBoxes() As TextBox = {GridBoxA1, GridBoxA2, GridBoxA3, GridBoxA4, GridBoxA5, GridBoxA6, GridBoxA7, GridBoxA8, _
            GridBoxB1, GridBoxB2, GridBoxB3, GridBoxB4, GridBoxB5, GridBoxB6, GridBoxB7, GridBoxB8, _
            GridBoxC1, GridBoxC2, GridBoxC3, GridBoxC4, GridBoxC5, GridBoxC6, GridBoxC7, GridBoxC8, _
            GridBoxD1, GridBoxD2, GridBoxD3, GridBoxD4, GridBoxD5, GridBoxD6, GridBoxD7, GridBoxD8, _
            GridBoxE1, GridBoxE2, GridBoxE3, GridBoxE4, GridBoxE5, GridBoxE6, GridBoxE7, GridBoxE8, _
            GridBoxF1, GridBoxF2, GridBoxF3, GridBoxF4, GridBoxF5, GridBoxF6, GridBoxF7, GridBoxF8, _
            GridBoxG1, GridBoxG2, GridBoxG3, GridBoxG4, GridBoxG5, GridBoxG6, GridBoxG7, GridBoxG8, _
            GridBoxH1, GridBoxH2, GridBoxH3, GridBoxH4, GridBoxH5, GridBoxH6, GridBoxH7, GridBoxH8, _
            GridBoxI1, GridBoxI2, GridBoxI3, GridBoxI4, GridBoxI5, GridBoxI6, GridBoxI7, GridBoxI8, _
            GridBoxJ1, GridBoxJ2, GridBoxJ3, GridBoxJ4, GridBoxJ5, GridBoxJ6, GridBoxJ7, GridBoxJ8, _
            GridBoxK1, GridBoxK2, GridBoxK3, GridBoxK4, GridBoxK5, GridBoxK6, GridBoxK7, GridBoxK8, _
            GridBoxL1, GridBoxL2, GridBoxL3, GridBoxL4, GridBoxL5, GridBoxL6, GridBoxL7, GridBoxL8}
        ' Holds three boxes per controller in min, on, max order, which matches PWMBox column
        ' numbers 1, 2 and 3.
        Dim DutyBoxes() As TextBox = {Fan1MinDC, Fan1OnDC, Fan1MaxDC, Fan2MinDC, Fan2OnDC, Fan2MaxDC, Fan3MinDC, Fan3OnDC, Fan3MaxDC, _
            Fan4MinDC, Fan4OnDC, Fan4MaxDC, Fan5MinDC, Fan5OnDC, Fan5MaxDC, Fan6MinDC, Fan6OnDC, Fan6MaxDC, _
            Fan7MinDC, Fan7OnDC, Fan7MaxDC, Fan8MinDC, Fan8OnDC, Fan8MaxDC}
        Dim Row, Column As Integer

        ' Cleared first so that nothing the load sequence triggers writes to the device. ShowPage
        ' sets it true again once page 1 is shown.
        OKToWrite = False
        ' The device counts are read once, here. The controller page in ShowPage uses FCCount to
        ' decide which rows are enabled.
        SensorCount = GetTempCount()
        FCCount = GetPWMCount()
        FanCount = GetFanCount()
        ReDim TemperatureDB(12)
        ReDim PWMDB(8)
        ' An upper bound of 12 or 8 gives indexes from 0. The loops below start at 1, so slot 0 of
        ' Grid and PWMBox stays empty and sensors and controllers keep their 1-based numbers.
        ReDim Grid(12, 8)
        ReDim PWMBox(8, 3)
        For Row = 1 To 12
            For Column = 1 To 8
                ' The flat index is (Row - 1) * 8 + Column - 1. For sensor 2 and controller 3 this
                ' is 10, which is GridBoxB3.
                Grid(Row, Column) = GridBoxes((Row - 1) * 8 + Column - 1)
                ' These handlers are attached once, on load. Running the loop again would attach
                ' each handler a second time, so it would fire twice per event.
                AddHandler Grid(Row, Column).GotFocus, AddressOf GridBox_GotFocus
                AddHandler Grid(Row, Column).LostFocus, AddressOf GridBox_LostFocus
                AddHandler Grid(Row, Column).KeyPress, AddressOf GridBox_KeyPress
            Next
        Next
        For Row = 1 To 8
            For Column = 1 To 3
                ' The flat index is (Row - 1) * 3 + Column - 1. For controller 3, column 2 this is
                ' 7, which is Fan3OnDC.
                PWMBox(Row, Column) = DutyBoxes((Row - 1) * 3 + Column - 1)
                AddHandler PWMBox(Row, Column).GotFocus, AddressOf PWMBox_GotFocus
                AddHandler PWMBox(Row, Column).LostFocus, AddressOf PWMBox_LostFocus
                AddHandler PWMBox(Row, Column).KeyPress, AddressOf PWMBox_KeyPress
            Next
        Next
        ' Element 0 is Nothing, so FanWeight1 to FanWeight8 (and Fan1MaxDC to Fan8MaxDC on the
        ' next line) sit at indexes 1 to 8. Any loop over these arrays must start at 1.
        Acoustics = New TextBox() {Nothing, FanWeight1, FanWeight2, FanWeight3, FanWeight4, FanWeight5, FanWeight6, FanWeight7, FanWeight8}
        MaxPWM = New TextBox() {Nothing, Fan1MaxDC, Fan2MaxDC, Fan3MaxDC, Fan4MaxDC, Fan5MaxDC, Fan6MaxDC, Fan7MaxDC, Fan8MaxDC}

        ' frmPlot.Temperature holds two limit lines (the limit, then the throttle) and three cursors.
        TLimit = 0
        Tthrottle = 1
        CursorIndex1 = 0
        CursorIndex2 = 1
        CursorIndex3 = 2

        ' The user can check DTSYN only when the device reports DTS support. While it is
        ' unchecked, Next and Back skip pages 10 and 11.
        DTSYN.Enabled = DtsSupported()
        CurrentPage = 1
        ShowPage()
        ' Called last, after page 1 has been set up, with a 500 ms duration and the window handle
        ' passed as a 32-bit integer.
        AnimateWindow(Me.Handle.ToInt32, 500, AnimateStyles.Blend)
    End Sub

    Private Sub NextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        ' Leaving the start-up page applies its choices; a file that cannot be read keeps the user there.
        If CurrentPage = 2 Then
            ' AndAlso means ReadConfig is not called at all when the box is unchecked. The DTS
            ' test below uses And, which evaluates both sides, but both operands there are plain
            ' check-box states.
            If INIfileYN.Checked AndAlso Not ReadConfig(INIFile.Text) Then
                MsgBox("Unable to read the settings from " & INIFile.Text & ".", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                Exit Sub
            End If
            If DTSYN.Checked And DTSiniYN.Checked Then
                ' Tried only when both DTS boxes are checked. If it fails, the main .ini has
                ' already been read, so the next click on Next reads that file again.
                If Not ReadDtsConfig(DTSPath.Text) Then
                    MsgBox("Unable to read the DTS settings from " & DTSPath.Text & ".", MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal)
                    Exit Sub
                End If
            ElseIf DTSYN.Checked Then
                ' With DTS turned on but no DTS file chosen, the DTS settings are read from the
                ' device instead.
                GetDtsConfig()
            End If
            ' Or keeps the state found on the first pass, when the wizard walks back and forth.
            ScreenSaverState = ScreenSaverState Or EnableScreenSaver(False)
        End If
        ' Next from page 9 gives 10. Without DTS, the next line turns that into 12, skipping the
        ' DTS parameter and DTS gain pages.
        CurrentPage = CurrentPage + 1
        If CurrentPage = 10 And Not DTSYN.Checked Then CurrentPage = 12
        ShowPage()
    End Sub

    ''' <summary>
    ''' Back has no page-2 handling, so going back does not undo the settings that were read or the
    ''' screen-saver change.
    ''' </summary>
    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click
        ' This mirrors Next: Back from page 12 gives 11, which becomes 9 without DTS. Page 10
        ' cannot be reached with DTS off, so Back from it needs no test.
        CurrentPage = CurrentPage - 1
        If CurrentPage = 11 And Not DTSYN.Checked Then CurrentPage = 9
        ShowPage()
    End Sub

    ''' <summary>
    ''' Shows the panel of CurrentPage and runs that page's own code, filling its controls from the
    ''' device with OKToWrite False so that loading writes nothing back.
    ''' </summary>
    Private Sub ShowPage()
        ' The panels are listed in page order, so page N is Pages(N - 1). Adding a page means
        ' adding its panel here and updating the 12s in this method and in the Next and Back
        ' tests.
        Dim Pages() As Panel = {pnlIntro, pnlStartup, pnlTempSettings, pnlFanSettings, pnlFCSettings, pnlWeighting, _
            pnlWeightCalc, pnlResults, pnlGainTune, pnlDTSParams, pnlDTSGainTune, pnlFinished}
        ' These arrays are zero-based, so controller row Index is at Index - 1, while PWMBox is
        ' indexed with Index itself.
        Dim Enables() As CheckBox = {FC1Enable, FC2Enable, FC3Enable, FC4Enable, FC5Enable, FC6Enable, FC7Enable, FC8Enable}
        Dim Uses() As ComboBox = {FC1Use, FC2Use, FC3Use, FC4Use, FC5Use, FC6Use, FC7Use, FC8Use}
        Dim Modes() As ComboBox = {Fan1Mode, Fan2Mode, Fan3Mode, Fan4Mode, Fan5Mode, Fan6Mode, Fan7Mode, Fan8Mode}
        Dim Frequencies() As ComboBox = {Fan1SigFreq, Fan2SigFreq, Fan3SigFreq, Fan4SigFreq, Fan5SigFreq, Fan6SigFreq, Fan7SigFreq, Fan8SigFreq}
        Dim Index As Integer

        For Index = 1 To 12
            ' The panel whose number equals CurrentPage is shown, and the other eleven are hidden.
            Pages(Index - 1).Visible = (Index = CurrentPage)
        Next
        BackButton.Enabled = CurrentPage > 1
        ' Next is disabled on page 12, the last page. Page 2 overrides this setting in the Select
        ' below.
        NextButton.Enabled = CurrentPage < 12
        ' The live DTS readings refresh only while the DTS parameter page is shown. Leaving that
        ' page stops the timer.
        DTSTimer.Enabled = (CurrentPage = 10)
        ' Cleared before the page fills its controls, so that change events raised by the filling,
        ' such as DTSCombo_SelectedIndexChanged, show values without writing them back.
        OKToWrite = False
        Select Case CurrentPage
            Case 2
                ' Next stays disabled until the screen-saver acknowledgement is checked.
                NextButton.Enabled = ScreenSaver.Checked
            Case 3
                LoadpnlTempDefaults()
            Case 4
                LoadpnlFanDefaults()
            Case 5
                For Index = 1 To 8
                    ' Rows beyond FCCount are unchecked and disabled, and their other controls are
                    ' not filled, so they keep whatever they held before. With FCCount = 3, rows 4
                    ' to 8 are the ones affected.
                    Enables(Index - 1).Checked = (Index <= FCCount)
                    Enables(Index - 1).Enabled = (Index <= FCCount)
                    If Index <= FCCount Then
                        ' Device indexes are zero-based, so row Index reads controller Index - 1.
                        ' The returned usage is used directly as a SelectedIndex, so it must fall
                        ' between 0 and 15, the positions of the 16 FanUsages entries.
                        Uses(Index - 1).SelectedIndex = GetPWMUsage(Index - 1)
                        PWMBox(Index, 1).Text = GetPWMDutyMin(Index - 1)
                        PWMBox(Index, 2).Text = GetPWMDutyOn(Index - 1)
                        PWMBox(Index, 3).Text = GetPWMDutyMax(Index - 1)
                        ' Mode and frequency values are also used as list positions: 0 or 1 in the
                        ' Min/Off list, and 0 to 4 in the list of five frequencies from 10 to 94
                        ' Hz.
                        Modes(Index - 1).SelectedIndex = GetPWMMode(Index - 1)
                        Frequencies(Index - 1).SelectedIndex = GetPWMFrequency(Index - 1)
                    End If
                Next
                ' Called only after every row has been filled.
                SetFanModeDC()
            Case 7
                ConfigurepnlWeightCalc()
            Case 8
                SkipWeighting()
            Case 9
                ' CPUSensor - 1 converts to the device's zero-based index. Each bar holds the gain
                ' multiplied by its scale factor, rounded by CInt. A scaled value outside the
                ' bar's Minimum to Maximum (KPMIN to KPMAX times PSCALE, and likewise for Ki and
                ' Kd) makes the assignment throw.
                Proportional.Value = CInt(GetTempKp(CPUSensor - 1) * PSCALE)
                Integral.Value = CInt(GetTempKi(CPUSensor - 1) * ISCALE)
                Derivative.Value = CInt(GetTempKd(CPUSensor - 1) * DSCALE)
                ' Runs after all three bars have been set, so it compares the complete set of
                ' gains with the presets.
                CheckGainPreset()
                ConfigurepnlGainTune()
            Case 10
                ' The DTS page loads its values while OKToWrite is false, so the combo change
                ' events this raises refresh the readings without writing the selections.
                LoadpnlDTSDefaults()
            Case 11
                ' The DTS RPM gains are always read from index 0.
                ProportionalRPM.Value = CInt(GetDtsRpmKp(0) * PSCALE)
                IntegralRPM.Value = CInt(GetDtsRpmKi(0) * ISCALE)
                DerivativeRPM.Value = CInt(GetDtsRpmKd(0) * DSCALE)
                CheckDTSGainPreset()
                ConfigurepnlDTSGainTune()
            Case 12
                ConfigurepnlFinished()
        End Select
        ' From this point on, user edits on the page are written through.
        OKToWrite = True
    End Sub
#End Region

    '**********************************************
    'GLOBALS
    '**********************************************

    ''' <summary>
    ''' Validates and stores the DTS parameter box whose number is in CurrentDtsBox, when that box
    ''' loses focus.
    ''' </summary>
    Private Sub DTSParams_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSIntTc.LostFocus, DTSIntNeg1.LostFocus, DTSSlopeTc.LostFocus, DTSSlopeNeg1.LostFocus, DTSMaxAmbTemp.LostFocus, _
            TempCorrSlope.LostFocus, TempCorrOffset.LostFocus

        Dim TextBoxValue As String

        ' These ranges match the hints shown beside the boxes: 0 to 3, 0 to 0.1, 20 to 50, -10 to
        ' 10 and -128 to 128. Change a range and its hint together.
        Dim MinTcOffset As Single = 0.0
        Dim MaxTcOffset As Single = 3.0

        Dim MinTcSlope As Single = 0.0
        Dim MaxTcSlope As Single = 0.1

        Dim MinMaxAmbTemp As Single = 20.0
        Dim MaxMaxAmbTemp As Single = 50.0

        Dim MinCorrSlope As Single = -10.0
        Dim MaxCorrSlope As Single = 10.0

        Dim MinCorrOffset As Single = -128.0
        Dim MaxCorrOffset As Single = 128.0

        Dim Index As Integer

        ' Fired, set by the rejection branch below, makes this handler skip exactly one LostFocus,
        ' then it is cleared. Any keystroke in the box also clears it, through DTSParams_KeyPress.
        If Fired Then
            Fired = False
            Exit Sub
        End If

        ' If CurrentDtsBox is none of 1 to 7, this default is kept, no range test matches, and the
        ' rejection branch runs with no box to refocus.
        TextBoxValue = "0"

        ' A box holding a number is reformatted before its text is read, so the value checked and
        ' written is the rounded one, e.g. 1.23456 becomes 1.2346. Other text goes to the check as
        ' typed and is refused there.
        If CurrentDtsBox = 1 AndAlso IsNumeric(DTSIntTc.Text) Then
            DTSIntTc.Text = FormatNumber(DTSIntTc.Text, 4)
        End If

        If CurrentDtsBox = 2 AndAlso IsNumeric(DTSIntNeg1.Text) Then
            DTSIntNeg1.Text = FormatNumber(DTSIntNeg1.Text, 4)
        End If

        If CurrentDtsBox = 3 AndAlso IsNumeric(DTSSlopeTc.Text) Then
            DTSSlopeTc.Text = FormatNumber(DTSSlopeTc.Text, 4)
        End If

        If CurrentDtsBox = 4 AndAlso IsNumeric(DTSSlopeNeg1.Text) Then
            DTSSlopeNeg1.Text = FormatNumber(DTSSlopeNeg1.Text, 4)
        End If

        ' The maximum ambient temperature keeps one decimal, for example 35 becomes 35.0. The
        ' correction values below keep two decimals, and the intercepts and slopes above keep
        ' four.
        If CurrentDtsBox = 5 AndAlso IsNumeric(DTSMaxAmbTemp.Text) Then
            DTSMaxAmbTemp.Text = FormatNumber(DTSMaxAmbTemp.Text, 1)
        End If

        If CurrentDtsBox = 6 AndAlso IsNumeric(TempCorrSlope.Text) Then
            TempCorrSlope.Text = FormatNumber(TempCorrSlope.Text, 2)
        End If

        If CurrentDtsBox = 7 AndAlso IsNumeric(TempCorrOffset.Text) Then
            TempCorrOffset.Text = FormatNumber(TempCorrOffset.Text, 2)
        End If

        If CurrentDtsBox = 1 Then
            ' Only the box named by CurrentDtsBox is read, whichever box's event called the
            ' handler.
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
        If (CurrentDtsBox = 1 Or CurrentDtsBox = 2) And CheckBoxData(TextBoxValue, MinTcOffset, MaxTcOffset) Then
            ' OKToWrite gates every write to the tuning library; when it is false the entry is
            ' still formatted and range-checked but nothing is stored.
            If OKToWrite And CurrentDtsBox = 1 Then SetDtsTcOffset(CType(TextBoxValue, Single))
            If OKToWrite And CurrentDtsBox = 2 Then SetDtsTmOffset(CType(TextBoxValue, Single))
        Else
            ' Boxes 1 and 2 (the intercepts) are checked against 0 to 3 and written with the offset
            ' setters; boxes 3 and 4 (the slopes) are checked against 0 to 0.1 and written with the
            ' slope setters, each the setter of the value it is loaded from.
            If (CurrentDtsBox = 3 Or CurrentDtsBox = 4) And CheckBoxData(TextBoxValue, MinTcSlope, MaxTcSlope) Then
                If OKToWrite And CurrentDtsBox = 3 Then SetDtsTcSlope(CType(TextBoxValue, Single))
                If OKToWrite And CurrentDtsBox = 4 Then SetDtsTmSlope(CType(TextBoxValue, Single))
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
                            ' The box number is copied before the message box appears, and the
                            ' Select below refocuses from this copy.
                            Index = CurrentDtsBox
                            ' On rejection the box gets back the text held in OldText instead of
                            ' the invalid entry.
                            TextBoxValue = OldText
                            ' This message uses the default style and states no range, unlike the
                            ' Psi and RPM messages.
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

    ''' <summary>
    ''' Both combos share this handler, so changing either one refreshes both readings and writes
    ''' both selections.
    ''' </summary>
    Private Sub DTSCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSAssocTempMonitor.SelectedIndexChanged, DTSAssocFC.SelectedIndexChanged

        ' "NO Sensor" has no correction values or reading, so the boxes show N/A and the ambient
        ' box shows a fixed 40.
        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            ' Shown here with four decimals, while editing these boxes rounds them to two.
            TempCorrSlope.Text = FormatNumber(GetTempCorrSlope(DTSAssocTempMonitor.SelectedIndex), 4)
            ' The correction values are read for the same sensor index that DTSParams_LostFocus
            ' passes to SetTempCorrSlope and SetTempCorrOffset.
            TempCorrOffset.Text = FormatNumber(GetTempCorrOffset(DTSAssocTempMonitor.SelectedIndex), 4)
        Else
            TempCorrSlope.Text = "N/A"
            TempCorrOffset.Text = "N/A"
        End If

        ' The fan reading does not depend on the sensor choice, so it is refreshed in every case,
        ' rounded to a whole RPM.
        DTSFanSpeed.Text = FormatNumber(GetFanReading(DTSAssocFC.SelectedIndex), 0)

        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            DTSAmbTemp.Text = FormatNumber(GetTempReading(DTSAssocTempMonitor.SelectedIndex), 1)
        Else
            ' The fixed 40 is only displayed and is not written anywhere by this handler.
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
    Private Sub DTSPsi_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSPsi1.LostFocus, DTSPsi2.LostFocus, DTSPsi3.LostFocus, DTSPsi4.LostFocus, DTSPsi5.LostFocus, _
            DTSPsi6.LostFocus
        ' Reads its box through CurrentPsiBox and uses the same one-shot Fired skip and OldText
        ' restore as DTSParams_LostFocus.
        Dim TextBoxValue As String
        Dim MinPsi As Single = 0.0
        Dim MaxPsi As Single = 3.0
        Dim Index As Integer

        If Fired Then

            Fired = False
            Exit Sub

        End If

        ' If CurrentPsiBox is none of 1 to 6, this "0" is the value checked.
        TextBoxValue = "0"

        ' A numeric entry is rounded to four decimals before it is checked, for example 0.4
        ' becomes 0.4000.
        If CurrentPsiBox = 1 AndAlso IsNumeric(DTSPsi1.Text) Then
            DTSPsi1.Text = FormatNumber(DTSPsi1.Text, 4)
        End If

        If CurrentPsiBox = 2 AndAlso IsNumeric(DTSPsi2.Text) Then
            DTSPsi2.Text = FormatNumber(DTSPsi2.Text, 4)
        End If

        If CurrentPsiBox = 3 AndAlso IsNumeric(DTSPsi3.Text) Then
            DTSPsi3.Text = FormatNumber(DTSPsi3.Text, 4)
        End If

        If CurrentPsiBox = 4 AndAlso IsNumeric(DTSPsi4.Text) Then
            DTSPsi4.Text = FormatNumber(DTSPsi4.Text, 4)
        End If

        If CurrentPsiBox = 5 AndAlso IsNumeric(DTSPsi5.Text) Then
            DTSPsi5.Text = FormatNumber(DTSPsi5.Text, 4)
        End If

        If CurrentPsiBox = 6 AndAlso IsNumeric(DTSPsi6.Text) Then
            DTSPsi6.Text = FormatNumber(DTSPsi6.Text, 4)
        End If

        ' Only the box named by CurrentPsiBox is read, whichever Psi box raised the event.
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

            ' Set before the message box and the refocus, so the LostFocus these cause is skipped
            ' instead of validated again.
            Fired = True
            Index = CurrentPsiBox
            ' The rejected box gets back the text held in OldText.
            TextBoxValue = OldText

            ' SystemModal keeps the message on top; the text states the allowed range so it must
            ' follow MinPsi and MaxPsi.
            MsgBox("New Psi_ca value is invalid." & VB.ChrW(13) & VB.ChrW(13) & "Expecting a values between " & FormatNumber(MinPsi, 4) & " and " & FormatNumber(MaxPsi, 4) & " C/W", MsgBoxStyle.Information + MsgBoxStyle.SystemModal)

            Select Case Index
                Case 1
                    ' Focus first, then the old text is restored and fully selected, so the user
                    ' can type over it at once.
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
    Private Sub DTSRpm_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSRPM1.LostFocus, DTSRPM2.LostFocus, DTSRPM3.LostFocus, DTSRPM4.LostFocus, DTSRPM5.LostFocus, _
            DTSRPM6.LostFocus

        Dim TextBoxValue As String
        Dim MinRpm As Single = 0.0
        ' The message below prints these same bounds, so changing either limit also changes what
        ' the user is told.
        Dim MaxRpm As Single = 32000
        Dim Index As Integer

        ' This is the same one-shot skip as in the Psi handler. Fired is shared by all three
        ' LostFocus handlers and by DTSParams_KeyPress.
        If Fired Then

            Fired = False
            Exit Sub

        End If

        TextBoxValue = "0"

        ' Rounded to a whole number with no decimals before the check.
        If CurrentRpmBox = 1 AndAlso IsNumeric(DTSRPM1.Text) Then
            DTSRPM1.Text = FormatNumber(DTSRPM1.Text, 0)
        End If

        If CurrentRpmBox = 2 AndAlso IsNumeric(DTSRPM2.Text) Then
            DTSRPM2.Text = FormatNumber(DTSRPM2.Text, 0)
        End If

        If CurrentRpmBox = 3 AndAlso IsNumeric(DTSRPM3.Text) Then
            DTSRPM3.Text = FormatNumber(DTSRPM3.Text, 0)
        End If

        If CurrentRpmBox = 4 AndAlso IsNumeric(DTSRPM4.Text) Then
            DTSRPM4.Text = FormatNumber(DTSRPM4.Text, 0)
        End If

        If CurrentRpmBox = 5 AndAlso IsNumeric(DTSRPM5.Text) Then
            DTSRPM5.Text = FormatNumber(DTSRPM5.Text, 0)
        End If

        If CurrentRpmBox = 6 AndAlso IsNumeric(DTSRPM6.Text) Then
            DTSRPM6.Text = FormatNumber(DTSRPM6.Text, 0)
        End If

        ' Only the box named by CurrentRpmBox is read.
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

            ' Set before the message box, so the LostFocus that follows is skipped. The restore
            ' below matches the one in the Psi handler.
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
    ''' The RPM gain boxes are hooked here as well, so typing in them clears the same shared flag.
    ''' </summary>
    Private Sub DTSParams_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DTSIntTc.KeyPress, DTSIntNeg1.KeyPress, DTSSlopeTc.KeyPress, DTSSlopeNeg1.KeyPress, DTSMaxAmbTemp.KeyPress, _
            TempCorrSlope.KeyPress, TempCorrOffset.KeyPress, DTSPsi1.KeyPress, DTSPsi2.KeyPress, DTSPsi3.KeyPress, DTSPsi4.KeyPress, DTSPsi5.KeyPress, DTSPsi6.KeyPress, _
            DTSRPM1.KeyPress, DTSRPM2.KeyPress, DTSRPM3.KeyPress, DTSRPM4.KeyPress, DTSRPM5.KeyPress, DTSRPM6.KeyPress, _
            PrpmValue.KeyPress, IrpmValue.KeyPress, DrpmValue.KeyPress
        ' Any keystroke clears Fired, so a value typed after a rejection is always validated on
        ' the next LostFocus.
        Fired = False
    End Sub

    ''' <summary>
    ''' Refreshes the live fan and temperature readings with the same rules as the selection
    ''' handler, including the fixed 40 for "NO Sensor".
    ''' </summary>
    Private Sub DTSTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTSTimer.Tick

        ' Runs once a second (Interval 1000), and only while page 10 is shown, since ShowPage
        ' enables the timer there alone. Unlike the selection handler, it writes nothing and
        ' leaves the correction boxes unchanged.
        DTSFanSpeed.Text = FormatNumber(GetFanReading(DTSAssocFC.SelectedIndex), 0)

        If DTSAssocTempMonitor.SelectedItem <> "NO Sensor" Then
            DTSAmbTemp.Text = FormatNumber(GetTempReading(DTSAssocTempMonitor.SelectedIndex), 1)
        Else
            DTSAmbTemp.Text = "40"
        End If

    End Sub

End Class
