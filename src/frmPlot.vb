Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPlot
    Inherits System.Windows.Forms.Form

    ' The three live plots of the tests, one above the other. Temperature has a channel per
    ' sensor (12) and one more, two limit lines (0 the temperature limit, 1 the throttle line)
    ' and three data cursors; FanPWM a channel per fan controller (8); FanRPM a channel per fan
    ' (8) and one for the DTS target.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PlotLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Temperature As iPlotLibrary.iPlot
    Friend WithEvents FanPWM As iPlotLibrary.iPlot
    Friend WithEvents FanRPM As iPlotLibrary.iPlot

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.PlotLayout = New System.Windows.Forms.TableLayoutPanel
        Me.Temperature = New iPlotLibrary.iPlot(13, 2, 3, "Sensor")
        Me.FanPWM = New iPlotLibrary.iPlot(8, 0, 0, "Fan controller")
        Me.FanRPM = New iPlotLibrary.iPlot(9, 0, 0, "Fan")
        Me.PlotLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'PlotLayout
        '
        Me.PlotLayout.ColumnCount = 1
        Me.PlotLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PlotLayout.RowCount = 3
        Me.PlotLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.PlotLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.PlotLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.PlotLayout.Controls.Add(Me.Temperature, 0, 0)
        Me.PlotLayout.Controls.Add(Me.FanPWM, 0, 1)
        Me.PlotLayout.Controls.Add(Me.FanRPM, 0, 2)
        Me.PlotLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PlotLayout.Name = "PlotLayout"
        '
        'Temperature
        '
        Me.Temperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Temperature.Name = "Temperature"
        Me.Temperature.Text = "Temperature (" & ChrW(176) & "C)"
        '
        'FanPWM
        '
        Me.FanPWM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanPWM.Name = "FanPWM"
        Me.FanPWM.Text = "Fan controller duty (%)"
        '
        'FanRPM
        '
        Me.FanRPM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanRPM.Name = "FanRPM"
        Me.FanRPM.Text = "Fan speed (RPM)"
        '
        'frmPlot
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 720)
        Me.Controls.Add(Me.PlotLayout)
        Me.Name = "frmPlot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Test Plots"
        Me.PlotLayout.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    ' The user's close only hides the window: the wizard shows it again for each test, and its
    ' own Close at exit is followed by End.
    Private Sub frmPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
