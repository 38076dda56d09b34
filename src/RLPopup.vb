Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RLPopup
    Inherits System.Windows.Forms.Form

    ' Explains the "Relative Loudness (%)" acoustics units; OK closes it (My.Forms makes a new
    ' one for the next Show).
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Explanation As System.Windows.Forms.Label
    ''' <summary>
    ''' AcceptButton is set to this button, so pressing Enter closes the popup the same way a click
    ''' does.
    ''' </summary>
    Friend WithEvents OKButton As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' InitializeComponent leaves components as Nothing, so only the base Dispose runs here,
        ' and it disposes the label and button as child controls.
        If Disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.Explanation = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Explanation
        '
        Me.Explanation.Location = New System.Drawing.Point(12, 12)
        Me.Explanation.Name = "Explanation"
        Me.Explanation.Size = New System.Drawing.Size(376, 110)
        Me.Explanation.Text = "Relative Loudness gives each fan controller's loudness as a percentage of the loudest one: " & _
            "enter 100 % for the loudest fan and smaller values for the quieter ones." & vbCrLf & vbCrLf & _
            "The weight calculation uses these values to favour the quieter fans."
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(313, 128)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 25)
        Me.OKButton.Text = "OK"
        '
        'RLPopup
        '
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(400, 165)
        Me.Controls.Add(Me.Explanation)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RLPopup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relative Loudness (%)"
        Me.ResumeLayout(False)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Close()
    End Sub
End Class
