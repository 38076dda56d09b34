' Stand-in for the plot control of a bought plotting component that can't be had here. It has
' only the members the wizard calls (Channel, Limit, DataCursor, XAxis, ClearAllData), keeps the
' plotted data and paints the visible traces, limit lines and cursors plainly.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Global.iPlotLibrary

    Public Enum TxiPlotDataCursorStyle
        ''' <summary>
        ''' This stub defines only ipcsValueX, the one style the wizard sets, while the library's
        ''' cursor style enumeration also has other styles, such as ones that show the Y value or an
        ''' X delta.
        ''' </summary>
        ipcsValueX
    End Enum

    ''' <summary>A scrolling plot: the X axis shows the last Span units of the data.</summary>
    Public Class iPlot
        Inherits Control

        Private Shared ReadOnly Palette() As Color = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, _
            Color.Teal, Color.Brown, Color.Magenta, Color.Olive, Color.Navy, Color.DeepPink, Color.DarkCyan, Color.Black}

        Private ReadOnly Channels As New List(Of iPlotChannel)
        Private ReadOnly Limits As New List(Of iPlotLimit)
        Private ReadOnly DataCursors As New List(Of iPlotDataCursor)
        Private ReadOnly Axis As iPlotXAxis

        ' The owning form says how many channels, limit lines and data cursors the plot has;
        ' channels are titled ChannelTitle 1, ChannelTitle 2, ...
        Public Sub New(ByVal ChannelCount As Integer, ByVal LimitCount As Integer, ByVal CursorCount As Integer, ByVal ChannelTitle As String)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            For i As Integer = 0 To ChannelCount - 1
                Channels.Add(New iPlotChannel(Me, Palette(i Mod Palette.Length), ChannelTitle & " " & (i + 1)))
            Next
            For i As Integer = 1 To LimitCount
                Limits.Add(New iPlotLimit(Me))
            Next
            For i As Integer = 1 To CursorCount
                DataCursors.Add(New iPlotDataCursor(Me))
            Next
            Axis = New iPlotXAxis(Me)
        End Sub

        Public Function Channel(ByVal Index As Integer) As iPlotChannel
            Return Channels(Index)
        End Function

        Public Function get_Channel(ByVal Index As Integer) As iPlotChannel
            Return Channels(Index)
        End Function

        Public Function Limit(ByVal Index As Integer) As iPlotLimit
            Return Limits(Index)
        End Function

        Public Function get_Limit(ByVal Index As Integer) As iPlotLimit
            Return Limits(Index)
        End Function

        Public Function DataCursor(ByVal Index As Integer) As iPlotDataCursor
            Return DataCursors(Index)
        End Function

        Public Function get_DataCursor(ByVal Index As Integer) As iPlotDataCursor
            Return DataCursors(Index)
        End Function

        ' There is one X axis; the index is taken for the callers' sake.
        Public Function XAxis(ByVal Index As Integer) As iPlotXAxis
            ' Every index returns the same single axis in this stub, whereas the library plot
            ' keeps a list of X axes that this index selects from.
            Return Axis
        End Function

        Public Function get_XAxis(ByVal Index As Integer) As iPlotXAxis
            Return Axis
        End Function

        Public Sub ClearAllData()
            For Each c As iPlotChannel In Channels
                c.Count = 0
            Next
            Invalidate()
        End Sub

        ' Left end of the visible X range: the window follows the largest X plotted so far.
        Friend Function XMin() As Double
            Dim LastX As Double = 0
            For Each c As iPlotChannel In Channels
                If c.Count > 0 AndAlso c.X(c.Count - 1) > LastX Then LastX = c.X(c.Count - 1)
            Next
            Return Math.Max(0, LastX - Axis.Span)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim Legend As New List(Of iPlotChannel)
            Dim LegendWidth As Single = 160 ' a common width keeps the stacked plots' X axes in line
            For Each c As iPlotChannel In Channels
                If c.Visible And c.VisibleInLegend And c.Count > 0 Then
                    Legend.Add(c)
                    LegendWidth = Math.Max(LegendWidth, g.MeasureString(c.TitleText, Font).Width + 24)
                End If
            Next
            Dim Area As New RectangleF(50, Font.Height + 8, Width - 60 - LegendWidth, Height - 2 * Font.Height - 16)
            If Area.Width < 10 Or Area.Height < 10 Then Exit Sub
            g.DrawString(Text, Font, Brushes.Black, Area.Left, 2)

            ' Y range from the visible data and the visible limit lines.
            Dim X0 As Double = XMin(), X1 As Double = X0 + Axis.Span
            Dim Y0 As Double = Double.MaxValue, Y1 As Double = Double.MinValue
            For Each c As iPlotChannel In Channels
                If c.Visible Then
                    For i As Integer = 0 To c.Count - 1
                        If c.X(i) >= X0 And c.X(i) <= X1 Then Y0 = Math.Min(Y0, c.Y(i)) : Y1 = Math.Max(Y1, c.Y(i))
                    Next
                End If
            Next
            For Each l As iPlotLimit In Limits
                If l.Visible Then Y0 = Math.Min(Y0, l.Line1Position) : Y1 = Math.Max(Y1, l.Line1Position)
            Next
            If Y0 > Y1 Then Y0 = 0 : Y1 = 100
            If Y1 - Y0 < 1 Then Y0 -= 1 : Y1 += 1
            Dim Pad As Double = (Y1 - Y0) * 0.05
            Y0 -= Pad : Y1 += Pad

            ' Frame, grid and axis labels.
            Using GridPen As New Pen(Color.Gainsboro)
                For k As Integer = 0 To 4
                    Dim y As Single = Area.Bottom - k * Area.Height / 4
                    g.DrawLine(GridPen, Area.Left, y, Area.Right, y)
                    Dim Label As String = (Y0 + k * (Y1 - Y0) / 4).ToString("0.#")
                    g.DrawString(Label, Font, Brushes.Black, Area.Left - g.MeasureString(Label, Font).Width - 2, y - Font.Height / 2)
                Next
            End Using
            g.DrawRectangle(Pens.Black, Area.X, Area.Y, Area.Width, Area.Height)
            g.DrawString(X0.ToString("0"), Font, Brushes.Black, Area.Left, Area.Bottom + 2)
            Dim XLabel As String = X1.ToString("0")
            g.DrawString(XLabel, Font, Brushes.Black, Area.Right - g.MeasureString(XLabel, Font).Width, Area.Bottom + 2)

            Dim Sx As Double = Area.Width / Axis.Span, Sy As Double = Area.Height / (Y1 - Y0)
            g.SetClip(Area)
            For Each l As iPlotLimit In Limits
                If l.Visible Then
                    Using LimitPen As New Pen(Color.Red, 1.5F)
                        LimitPen.DashStyle = DashStyle.Dash
                        Dim y As Single = CSng(Area.Bottom - (l.Line1Position - Y0) * Sy)
                        g.DrawLine(LimitPen, Area.Left, y, Area.Right, y)
                    End Using
                End If
            Next
            For Each c As iPlotChannel In Channels
                If c.Visible Then
                    Dim Points As New List(Of PointF)
                    For i As Integer = 0 To c.Count - 1
                        If c.X(i) >= X0 And c.X(i) <= X1 Then
                            Points.Add(New PointF(CSng(Area.Left + (c.X(i) - X0) * Sx), CSng(Area.Bottom - (c.Y(i) - Y0) * Sy)))
                        End If
                    Next
                    Using TracePen As New Pen(c.Color, 1.5F)
                        If Points.Count > 1 Then g.DrawLines(TracePen, Points.ToArray())
                        If Points.Count = 1 Then g.DrawEllipse(TracePen, Points(0).X - 2, Points(0).Y - 2, 4, 4)
                    End Using
                End If
            Next
            For Each d As iPlotDataCursor In DataCursors
                If d.Visible And d.Pointer1Position >= 0 And d.Pointer1Position <= 100 Then
                    Dim x As Single = CSng(Area.Left + d.Pointer1Position / 100 * Area.Width)
                    g.DrawLine(Pens.DimGray, x, Area.Top, x, Area.Bottom)
                    If d.Style = TxiPlotDataCursorStyle.ipcsValueX Then
                        g.DrawString((X0 + d.Pointer1Position / 100 * Axis.Span).ToString("0"), Font, Brushes.DimGray, x + 2, Area.Top + 2)
                    End If
                End If
            Next
            g.ResetClip()

            ' Legend to the right of the plot area.
            For i As Integer = 0 To Legend.Count - 1
                Dim y As Single = Area.Top + i * (Font.Height + 2)
                Using Swatch As New SolidBrush(Legend(i).Color)
                    g.FillRectangle(Swatch, Area.Right + 8, y + Font.Height \ 2 - 2, 12, 4)
                End Using
                g.DrawString(Legend(i).TitleText, Font, Brushes.Black, Area.Right + 22, y)
            Next
        End Sub
    End Class

    Public Class iPlotChannel
        Private ReadOnly Owner As iPlot
        Private ReadOnly Xs As New List(Of Double)
        Private ReadOnly Ys As New List(Of Double)
        Private mTitleText As String
        Private mVisible As Boolean = True
        Private mVisibleInLegend As Boolean = True
        Friend ReadOnly Color As Color

        Friend Sub New(ByVal Owner As iPlot, ByVal Color As Color, ByVal TitleText As String)
            Me.Owner = Owner
            Me.Color = Color
            mTitleText = TitleText
        End Sub

        Public Property TitleText() As String
            Get
                Return mTitleText
            End Get
            Set(ByVal Value As String)
                mTitleText = Value
                Owner.Invalidate()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal Value As Boolean)
                mVisible = Value
                Owner.Invalidate()
            End Set
        End Property

        Public Property VisibleInLegend() As Boolean
            Get
                Return mVisibleInLegend
            End Get
            Set(ByVal Value As Boolean)
                mVisibleInLegend = Value
                Owner.Invalidate()
            End Set
        End Property

        Public Sub AddXY(ByVal X As Double, ByVal Y As Double)
            Xs.Add(X)
            Ys.Add(Y)
            Owner.Invalidate()
        End Sub

        ' Y of the Index-th point (0-based).
        Public Function DataY(ByVal Index As Integer) As Double
            Return Ys(Index)
        End Function

        ' Number of points; setting it lower drops the points past it (0 clears the channel).
        Public Property Count() As Integer
            Get
                Return Xs.Count
            End Get
            Set(ByVal Value As Integer)
                If Value < Xs.Count Then
                    Xs.RemoveRange(Value, Xs.Count - Value)
                    Ys.RemoveRange(Value, Ys.Count - Value)
                    Owner.Invalidate()
                End If
            End Set
        End Property

        Friend Function X(ByVal Index As Integer) As Double
            Return Xs(Index)
        End Function

        Friend Function Y(ByVal Index As Integer) As Double
            Return Ys(Index)
        End Function
    End Class

    ''' <summary>A horizontal limit line at the Y value Line1Position.</summary>
    Public Class iPlotLimit
        Private ReadOnly Owner As iPlot
        Private mLine1Position As Double
        Private mVisible As Boolean

        Friend Sub New(ByVal Owner As iPlot)
            Me.Owner = Owner
        End Sub

        Public Property Line1Position() As Double
            Get
                Return mLine1Position
            End Get
            Set(ByVal Value As Double)
                mLine1Position = Value
                Owner.Invalidate()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal Value As Boolean)
                mVisible = Value
                Owner.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>A vertical cursor at Pointer1Position percent of the visible X range.</summary>
    Public Class iPlotDataCursor
        Private ReadOnly Owner As iPlot
        Private mPointer1Position As Double
        Private mVisible As Boolean
        ''' <summary>
        ''' Painting reads only Style of these four fields, and UseChannelColor, Enabled and
        ''' HintShow are stored but change nothing in this stub, whereas in the library they choose
        ''' the cursor's colour, whether the cursor can be used and whether its hint is shown.
        ''' </summary>
        Public Style As TxiPlotDataCursorStyle
        Public UseChannelColor As Boolean
        Public Enabled As Boolean
        Public HintShow As Boolean

        Friend Sub New(ByVal Owner As iPlot)
            Me.Owner = Owner
        End Sub

        Public Property Pointer1Position() As Double
            Get
                Return mPointer1Position
            End Get
            Set(ByVal Value As Double)
                mPointer1Position = Value
                Owner.Invalidate()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal Value As Boolean)
                mVisible = Value
                Owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class iPlotXAxis
        Private ReadOnly Owner As iPlot
        Private mSpan As Double = 100

        Friend Sub New(ByVal Owner As iPlot)
            Me.Owner = Owner
        End Sub

        ' Width of the visible X range.
        Public Property Span() As Double
            Get
                Return mSpan
            End Get
            Set(ByVal Value As Double)
                If Value > 0 Then mSpan = Value
                Owner.Invalidate()
            End Set
        End Property

        ' Where X lies in the visible range, as a fraction (0 at the left edge, 1 at the right).
        Public Function PositionToPercent(ByVal X As Double) As Double
            Return (X - Owner.XMin()) / mSpan
        End Function
    End Class

End Namespace
